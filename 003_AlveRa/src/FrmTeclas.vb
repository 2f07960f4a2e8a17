Imports EvteTia
Imports PeldarexUtiles
Imports ObriTor

''' <summary>
''' Key list for one scale. It loads the key assignments (key 1-56 bound to a PLU or a seller) from the
''' database, filtered by text, and sends, reads or clears them on the scale at ip. DIGI_SM_120 and
''' DIGI_SM_60 use CSV over FTP (Key80, Key60); other models are reached directly (F65).
''' </summary>
Public Class FrmTeclas
    Private ReadOnly gestorBd As IPeldarexConexion
    Private ReadOnly ip As System.Net.IPAddress
    Private modelScale As EnumScalesModel
    Private userFTP As String
    Private passFTP As String
    Private scaleKey As Key
    Private scaleKeyCsv As BraleNo.CsvScaleTable(Of BraleNo.KeyCsvRawDataObject, BraleNo.KeyCsvPeldarexFormatDataObject)
    Private ReadOnly barra As BarraProgreso
    Public Property IsClosed As Boolean = False

    Public Sub New(gestorBd As IPeldarexConexion, ip As System.Net.IPAddress, modelo As EnumScalesModel, userFtp As String, passFtp As String, scaleKey As Key, scaleKeyCsv80 As BraleNo.Key80, scaleKeyCsv60 As BraleNo.Key60)

        InitializeComponent()

        Me.gestorBd = gestorBd
        Me.ip = ip
        Me.scaleKey = scaleKey
        Me.scaleKeyCsv = If(modelo = EnumScalesModel.DIGI_SM_60, CObj(scaleKeyCsv60), scaleKeyCsv80)
        modelScale = modelo
        Me.userFTP = userFtp
        Me.passFTP = passFtp
        barra = New BarraProgreso(ProgressBarX1)

        If Not gestorBd.ValidarConexion() Then
            MessageBox.Show("Error de conexión con base de datos.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            IsClosed = True
            Return
        End If

        dgvDetalle.AutoGenerateColumns = False
        Filtrar()
        Me.Text = $"Teclas - Balanza({ip.ToString()})"

    End Sub

    Private Sub Filtrar()
        CargarGrilla(gestorBd, "
SELECT nrotec, tipo, valor
FROM venTeclas
WHERE nrotec LIKE @filtro OR UPPER(tipo) LIKE @filtro OR valor LIKE @filtro
ORDER BY nrotec", txtFiltro.Text, dgvDetalle, lblInfo, "teclas")
    End Sub

    Private Sub btnFiltrar_Click(sender As Object, e As EventArgs) Handles btnFiltrar.Click
        Filtrar()
    End Sub

    Private Sub txtFiltro_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtFiltro.KeyPress
        If e.KeyChar = Chr(13) Then
            Filtrar()
            e.Handled = True
        End If
    End Sub

    Private Sub dgvDetalle_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDetalle.CellDoubleClick
        AlternarSeleccion(dgvDetalle, dgvDetalleSeleccion.Index, e.RowIndex)
    End Sub

    Private Sub ToolStripMenuItemMarcarTodo_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemMarcarTodo.Click
        MarcarTodo(dgvDetalle, dgvDetalleSeleccion.Index, True)
    End Sub

    Private Sub ToolStripMenuItemDesmarcarTodo_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemDesmarcarTodo.Click
        MarcarTodo(dgvDetalle, dgvDetalleSeleccion.Index, False)
    End Sub

    Private Sub FrmTeclas_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        CType(gestorBd, IDisposable).Dispose()
        barra.Detener()
        Me.IsClosed = True
    End Sub

    Private Async Sub btnLeerBalanza_Click(sender As Object, e As EventArgs) Handles btnLeerBalanza.Click
        ' The bar's flag is the busy mark, set at once: a click is ignored while another operation runs.
        If barra.Activa Then Exit Sub
        barra.Activar(True)
        MostrarReporte("TECLAS", ip, Await LeerTeclasBalanzaAsync())
        barra.Activar(False)
    End Sub

    Private Async Sub btnCargar_Click(sender As Object, e As EventArgs) Handles btnCargar.Click
        If barra.Activa Then Exit Sub
        barra.Activar(True)
        MostrarResultado(Await EnviarTeclasAsync(), "Envio exitoso")
        barra.Activar(False)
    End Sub

    Private Async Sub btnLimpiar_Click(sender As Object, e As EventArgs) Handles btnLimpiar.Click
        If barra.Activa Then Exit Sub
        barra.Activar(True)
        MostrarResultado(Await LimpiarTeclasBalanzaAsync(), "Eliminado exitoso")
        barra.Activar(False)
    End Sub

    ''' <summary>
    ''' Sends the ticked keys. KeySendDataParameter checks the key (1-56) and its value (PLU 1-99999,
    ''' seller 1-98) for every model; the type is the text 'Plu' or 'Seller'. The CSV scales get the
    ''' same values, their function numbers being the same codes (Plu 00, Seller 02).
    ''' </summary>
    Public Async Function EnviarTeclasAsync() As Task(Of (Boolean, String))
        Dim seleccion = LeerSeleccion(dgvDetalle, dgvDetalleSeleccion.Index, Function(itm) New KeySendDataParameter(CType(itm.Cells(dgvDetalleTecla.Index).Value, Integer), CType(itm.Cells(dgvDetalleValor.Index).Value, Integer), KeyUtils.GetEnumKeyFunctionType(itm.Cells(dgvDetalleTipo.Index).Value)), "teclas")
        If seleccion.Item2 <> "" Then Return (False, seleccion.Item2)
        If EsCsv(modelScale) Then
            Return Await scaleKeyCsv.SendCsvAsync(ip, seleccion.Item1.Select(Function(x) New BraleNo.KeyCsvRawDataObject(CInt(x.KeyNumber).ToString, CInt(x.KeyValue).ToString, CType(CInt(x.KeyFunction), BraleNo.EnumCsvKeyFunctionType))).ToList, userFTP, passFTP, 10000)
        End If
        Return Await scaleKey.SendF65Async(ip, seleccion.Item1, 10000)
    End Function

    ''' <summary>
    ''' The keys the scale holds, as report text (Item1) or an error (Item2).
    ''' </summary>
    Public Async Function LeerTeclasBalanzaAsync() As Task(Of (String, String))
        Dim teclas As (List(Of (Integer, String, Integer)), String)
        If EsCsv(modelScale) Then
            Dim leidos = Await LeerTablaCsvAsync(scaleKeyCsv, ip, userFTP, passFTP)
            teclas = (leidos.Item1.Select(Function(x) (x.KeyNumber, x.KeyFunctionType.ToString, x.KeyValue)).ToList, leidos.Item2)
        Else
            Dim hexData = Await scaleKey.GetHexDataF65Async(ip, 10000)
            If Not String.IsNullOrEmpty(hexData.Item2) Then Return ("", hexData.Item2)
            Dim crudos = Await scaleKey.ConvertF65ToObjectAsync(hexData.Item1.Data)
            If Not String.IsNullOrEmpty(crudos.Item2) Then Return ("", crudos.Item2)
            Dim leidos = Await scaleKey.ConvertAsync(crudos.Item1)
            teclas = (leidos.Item1.Select(Function(x) (x.KeyNumber, x.KeyFunctionType.ToString, x.KeyValue)).ToList, leidos.Item2)
        End If
        Return Reporte("Tecla   Tipo     Valor", (teclas.Item1.Select(Function(x) $"{x.Item1.ToString("0#").PadLeft(5, " "c)}   {x.Item2.PadRight(6, " "c)}   {x.Item3}").ToList, teclas.Item2))
    End Function

    Public Async Function LimpiarTeclasBalanzaAsync() As Task(Of (Boolean, String))
        If EsCsv(modelScale) Then Return Await LimpiarTablaCsvAsync(scaleKeyCsv, ip, userFTP, passFTP)
        Return Await scaleKey.ClearBufferF65Async(ip, 10000)
    End Function
End Class
