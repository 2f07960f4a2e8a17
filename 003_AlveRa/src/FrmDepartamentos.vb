Imports EvteTia
Imports PeldarexUtiles
Imports ObriTor

''' <summary>
''' Department list for one scale. It loads departments from the database, filtered by text, and sends,
''' reads or clears them on the scale at ip. DIGI_SM_120 and DIGI_SM_60 use CSV over FTP (Department80,
''' Department60); other models are reached directly (F32).
''' </summary>
Public Class FrmDepartamentos
    ''' <summary>
    ''' Owned by the form: FrmDepartamentos_Closing disposes it, so the caller must not keep using
    ''' it after the form closes.
    ''' </summary>
    Private ReadOnly gestorBd As IPeldarexConexion
    Private ReadOnly ip As System.Net.IPAddress
    Private modelScale As EnumScalesModel
    Private userFTP As String
    Private passFTP As String
    ''' <summary>
    ''' Only one of the three scale objects is used, chosen by modelScale. The two CSV tables serve
    ''' DIGI_SM_120 and DIGI_SM_60, and this one serves every other model.
    ''' </summary>
    Private scaleDepartment As Department
    Private scaleDepartmentCsv80 As BraleNo.Department80
    Private scaleDepartmentCsv60 As BraleNo.Department60
    ''' <summary>
    ''' Its Activa flag is the single busy mark shared by the read, send and clear handlers.
    ''' </summary>
    Private ReadOnly barra As BarraProgreso
    ''' <summary>
    ''' Lets the caller know the constructor has already closed the form, so it should not be shown.
    ''' </summary>
    Public Property IsClosed As Boolean = False

    Public Sub New(gestorBd As IPeldarexConexion, ip As System.Net.IPAddress, scaleDepartment As Department, scaleDepartmentCsv80 As BraleNo.Department80, scaleDepartmentCsv60 As BraleNo.Department60, modelo As EnumScalesModel, userFtp As String, passFtp As String)

        InitializeComponent()

        Me.gestorBd = gestorBd
        Me.ip = ip
        Me.scaleDepartment = scaleDepartment
        Me.scaleDepartmentCsv80 = scaleDepartmentCsv80
        Me.scaleDepartmentCsv60 = scaleDepartmentCsv60
        modelScale = modelo
        Me.userFTP = userFtp
        Me.passFTP = passFtp
        barra = New BarraProgreso(ProgressBarX1)

        ' Without a database the form is closed inside the constructor, before it is ever shown.
        ' IsClosed is set explicitly so the caller can detect this.
        If Not gestorBd.ValidarConexion() Then
            MessageBox.Show("Error de conexión con base de datos.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            IsClosed = True
            Return
        End If

        ' Keeps only the grid's designed columns instead of adding one per query column.
        dgvDetalle.AutoGenerateColumns = False
        ' The first load uses whatever the filter box holds at construction time.
        Filtrar()
        Me.Text = $"Departamentos - Balanza({ip.ToString()})"

    End Sub

    Private Sub Filtrar()
        ' The code and the upper-cased name are both compared with the same @filtro parameter that
        ' CargarGrilla fills from the filter text.
        CargarGrilla(gestorBd, "
SELECT coddep, UPPER(nomdep) AS nomdep
FROM invDepartamentos
WHERE coddep LIKE @filtro OR UPPER(nomdep) LIKE @filtro
ORDER BY coddep", txtFiltro.Text, dgvDetalle, lblInfo, "departamentos")
    End Sub

    Private Sub btnFiltrar_Click(sender As Object, e As EventArgs) Handles btnFiltrar.Click
        Filtrar()
    End Sub

    Private Sub txtFiltro_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtFiltro.KeyPress
        ' Enter filters like the button, and Handled stops the key from being processed further by
        ' the text box.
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

    Private Sub FrmDepartamentos_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Disposed before the bar is stopped. IsClosed is also set here, so a normal close is
        ' visible to the caller.
        CType(gestorBd, IDisposable).Dispose()
        barra.Detener()
        Me.IsClosed = True
    End Sub

    Private Async Sub btnLeerBalanza_Click(sender As Object, e As EventArgs) Handles btnLeerBalanza.Click
        ' The bar's flag is the busy mark, set at once: a click is ignored while another operation runs.
        If barra.Activa Then Exit Sub
        barra.Activar(True)
        ' The bar is switched off only after the awaited read returns and the report is shown.
        MostrarReporte("DEPARTAMENTOS", ip, Await LeerDepartamentosBalanzaAsync())
        barra.Activar(False)
    End Sub

    Private Async Sub btnCargar_Click(sender As Object, e As EventArgs) Handles btnCargar.Click
        If barra.Activa Then Exit Sub
        barra.Activar(True)
        MostrarResultado(Await EnviarDepartamentosAsync(), "Envio exitoso")
        barra.Activar(False)
    End Sub

    Private Async Sub btnLimpiar_Click(sender As Object, e As EventArgs) Handles btnLimpiar.Click
        If barra.Activa Then Exit Sub
        barra.Activar(True)
        MostrarResultado(Await LimpiarDepartamentosBalanzaAsync(), "Eliminado exitoso")
        barra.Activar(False)
    End Sub

    ''' <summary>
    ''' Sends the ticked departments. DepartmentSendDataParameter checks the code (1-96) and cuts the
    ''' description to 18 upper-case characters for every model; the CSV scales get the same values.
    ''' </summary>
    Public Async Function EnviarDepartamentosAsync() As Task(Of (Boolean, String))
        ' LeerSeleccion builds one DepartmentSendDataParameter per ticked row and returns the list
        ' with an error text. A non-empty text means a row was rejected, and nothing is sent.
        Dim seleccion = LeerSeleccion(dgvDetalle, dgvDetalleSeleccion.Index, Function(itm) New DepartmentSendDataParameter(CType(itm.Cells(dgvDetalleCodigo.Index).Value, Integer), itm.Cells(dgvDetalleDescripcion.Index).Value), "departamentos")
        If seleccion.Item2 <> "" Then Return (False, seleccion.Item2)
        Dim departamentos = seleccion.Item1
        If modelScale = EnumScalesModel.DIGI_SM_120 Then
            ' The code goes as plain decimal digits. TrimEnd drops trailing spaces from the cut
            ' description, so "CARNES   " is sent as "CARNES".
            Return Await scaleDepartmentCsv80.SendCsvAsync(ip, departamentos.Select(Function(x) New BraleNo.Department80RawDataObject(CInt(x.Code).ToString, x.DescriptionDecode.TrimEnd)).ToList, userFTP, passFTP, 10000)
        ElseIf modelScale = EnumScalesModel.DIGI_SM_60 Then
            Return Await scaleDepartmentCsv60.SendCsvAsync(ip, departamentos.Select(Function(x) New BraleNo.Department60RawDataObject(CInt(x.Code).ToString, x.DescriptionDecode.TrimEnd)).ToList, userFTP, passFTP, 10000)
        End If
        ' Models without CSV receive the parameter objects unchanged, with the same 10000 passed
        ' as in the CSV calls.
        Return Await scaleDepartment.SendF32Async(ip, departamentos, 10000)
    End Function

    ''' <summary>
    ''' The departments the scale holds, as report text (Item1) or an error (Item2).
    ''' </summary>
    Public Async Function LeerDepartamentosBalanzaAsync() As Task(Of (String, String))
        ' Every branch reduces its rows to (code, description) plus an error text, so one
        ' formatting step serves all models.
        Dim departamentos As (List(Of (Integer, String)), String)
        If modelScale = EnumScalesModel.DIGI_SM_120 Then
            Dim leidos = Await LeerTablaCsvAsync(scaleDepartmentCsv80, ip, userFTP, passFTP)
            departamentos = (leidos.Item1.Select(Function(x) (x.Code, x.Description)).ToList, leidos.Item2)
        ElseIf modelScale = EnumScalesModel.DIGI_SM_60 Then
            Dim leidos = Await LeerTablaCsvAsync(scaleDepartmentCsv60, ip, userFTP, passFTP)
            departamentos = (leidos.Item1.Select(Function(x) (x.Code, x.Description)).ToList, leidos.Item2)
        Else
            ' The direct read runs in three stages: fetch hex data, convert it to raw objects,
            ' then convert those. The first two stages abort with only their error.
            Dim hexData = Await scaleDepartment.GetHexDataF32Async(ip, 10000)
            If Not String.IsNullOrEmpty(hexData.Item2) Then Return ("", hexData.Item2)
            Dim crudos = Await scaleDepartment.ConvertF32ToObjectAsync(hexData.Item1.Data)
            If Not String.IsNullOrEmpty(crudos.Item2) Then Return ("", crudos.Item2)
            Dim leidos = Await scaleDepartment.ConvertAsync(crudos.Item1)
            ' An error from the last conversion is kept beside the rows it did produce, and both
            ' reach Reporte.
            departamentos = (leidos.Item1.Select(Function(x) (x.Code, x.Description)).ToList, leidos.Item2)
        End If
        ' "0#" gives at least two digits, then PadLeft(6) aligns under the six letters of
        ' "Codigo". For example, 5 becomes "    05" and 123 becomes "   123".
        Return Reporte("Codigo   Descripcion", (departamentos.Item1.Select(Function(x) $"{x.Item1.ToString("0#").PadLeft(6, " "c)}   {x.Item2}").ToList, departamentos.Item2))
    End Function

    Public Async Function LimpiarDepartamentosBalanzaAsync() As Task(Of (Boolean, String))
        ' DIGI_SM_120 and DIGI_SM_60 clear their CSV table over FTP; every other model clears the
        ' F32 buffer.
        If modelScale = EnumScalesModel.DIGI_SM_120 Then Return Await LimpiarTablaCsvAsync(scaleDepartmentCsv80, ip, userFTP, passFTP)
        If modelScale = EnumScalesModel.DIGI_SM_60 Then Return Await LimpiarTablaCsvAsync(scaleDepartmentCsv60, ip, userFTP, passFTP)
        Return Await scaleDepartment.ClearBufferF32Async(ip, 10000)
    End Function
End Class
