Imports EvteTia
Imports PeldarexUtiles
Imports ObriTor

''' <summary>
''' Group list for one scale. It loads groups with their department from the database, filtered by
''' text, and sends, reads or clears them on the scale at ip. DIGI_SM_120 and DIGI_SM_60 use CSV over
''' FTP (Group80, Group60); other models are reached directly (F35).
''' </summary>
Public Class FrmGrupos
    ''' <summary>
    ''' Owned by the form and disposed in FrmGrupos_Closing.
    ''' </summary>
    Private ReadOnly gestorBd As IPeldarexConexion
    Private ReadOnly ip As System.Net.IPAddress
    Private modelScale As EnumScalesModel
    Private userFTP As String
    Private passFTP As String
    Private scaleGroup As Group
    ''' <summary>
    ''' A single CSV table typed as the shared generic base, so send, read and clear need no
    ''' per-model branches.
    ''' </summary>
    Private scaleGroupCsv As BraleNo.CsvScaleTable(Of BraleNo.GroupCsvRawDataObject, BraleNo.GroupCsvPeldarexFormatDataObject)
    Private ReadOnly barra As BarraProgreso
    Public Property IsClosed As Boolean = False

    ''' <summary>
    ''' Both CSV tables are received, but only the one matching the model is kept.
    ''' </summary>
    Public Sub New(gestorBd As IPeldarexConexion, ip As System.Net.IPAddress, modelo As EnumScalesModel, userFtp As String, passFtp As String, scaleGroup As Group, scaleGroupCsv80 As BraleNo.Group80, scaleGroupCsv60 As BraleNo.Group60)

        InitializeComponent()

        Me.gestorBd = gestorBd
        Me.ip = ip
        Me.scaleGroup = scaleGroup
        ' CObj types the If as Object so both branches agree. The assignment converts it back to
        ' the shared base at run time: DIGI_SM_60 keeps Group60, and any other model keeps
        ' Group80, which is used only when EsCsv is true.
        Me.scaleGroupCsv = If(modelo = EnumScalesModel.DIGI_SM_60, CObj(scaleGroupCsv60), scaleGroupCsv80)
        modelScale = modelo
        Me.userFTP = userFtp
        Me.passFTP = passFtp
        barra = New BarraProgreso(ProgressBarX1)

        ' As in the department form, a failed check closes the form before it is shown, and
        ' IsClosed reports it.
        If Not gestorBd.ValidarConexion() Then
            MessageBox.Show("Error de conexión con base de datos.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            IsClosed = True
            Return
        End If

        dgvDetalle.AutoGenerateColumns = False
        Filtrar()
        Me.Text = $"Grupos - Balanza({ip.ToString()})"

    End Sub

    Private Sub Filtrar()
        ' Besides the group code and name, the department code is also matched, so the filter can
        ' list the groups of one department.
        CargarGrilla(gestorBd, "
SELECT codgru, coddep, UPPER(nomgru) AS nomgru
FROM invGrupos
WHERE codgru LIKE @filtro OR coddep LIKE @filtro OR UPPER(nomgru) LIKE @filtro
ORDER BY codgru", txtFiltro.Text, dgvDetalle, lblInfo, "grupos")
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

    Private Sub FrmGrupos_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Disposed before the bar is stopped, and IsClosed is set for a normal close as well.
        CType(gestorBd, IDisposable).Dispose()
        barra.Detener()
        Me.IsClosed = True
    End Sub

    Private Async Sub btnLeerBalanza_Click(sender As Object, e As EventArgs) Handles btnLeerBalanza.Click
        ' The bar's flag is the busy mark, set at once: a click is ignored while another operation runs.
        If barra.Activa Then Exit Sub
        barra.Activar(True)
        ' The bar is switched off only after the awaited read returns and the report is shown.
        MostrarReporte("GRUPOS", ip, Await LeerGruposBalanzaAsync())
        barra.Activar(False)
    End Sub

    Private Async Sub btnCargar_Click(sender As Object, e As EventArgs) Handles btnCargar.Click
        If barra.Activa Then Exit Sub
        barra.Activar(True)
        MostrarResultado(Await EnviarGruposAsync(), "Envio exitoso")
        barra.Activar(False)
    End Sub

    Private Async Sub btnLimpiar_Click(sender As Object, e As EventArgs) Handles btnLimpiar.Click
        If barra.Activa Then Exit Sub
        barra.Activar(True)
        MostrarResultado(Await LimpiarGruposBalanzaAsync(), "Eliminado exitoso")
        barra.Activar(False)
    End Sub

    ''' <summary>
    ''' Sends the ticked groups. GroupSendDataParameter checks the group (1-99) and department (1-96)
    ''' codes and cuts the description to 17 upper-case characters for every model; the CSV scales get
    ''' the same values.
    ''' </summary>
    Public Async Function EnviarGruposAsync() As Task(Of (Boolean, String))
        ' Each ticked row yields a GroupSendDataParameter from the group, department and
        ' description cells. A non-empty error text means a row was rejected, and nothing is sent.
        Dim seleccion = LeerSeleccion(dgvDetalle, dgvDetalleSeleccion.Index, Function(itm) New GroupSendDataParameter(CType(itm.Cells(dgvDetalleCodigo.Index).Value, Integer), CType(itm.Cells(dgvDetalleDepartamento.Index).Value, Integer), itm.Cells(dgvDetalleDescripcion.Index).Value), "grupos")
        If seleccion.Item2 <> "" Then Return (False, seleccion.Item2)
        ' When EsCsv is true, the table chosen in the constructor is used; otherwise the
        ' parameters go to the F35 buffer unchanged.
        If EsCsv(modelScale) Then
            ' Both codes go as plain decimal digits, and the description loses its trailing
            ' spaces.
            Return Await scaleGroupCsv.SendCsvAsync(ip, seleccion.Item1.Select(Function(x) New BraleNo.GroupCsvRawDataObject(CInt(x.GroupCode).ToString, CInt(x.DepartmentCode).ToString, x.DescriptionDecode.TrimEnd)).ToList, userFTP, passFTP, 10000)
        End If
        Return Await scaleGroup.SendF35Async(ip, seleccion.Item1, 10000)
    End Function

    ''' <summary>
    ''' The groups the scale holds, as report text (Item1) or an error (Item2).
    ''' </summary>
    Public Async Function LeerGruposBalanzaAsync() As Task(Of (String, String))
        ' Both read paths reduce to (group, department, description) plus an error text for the
        ' one report.
        Dim grupos As (List(Of (Integer, Integer, String)), String)
        If EsCsv(modelScale) Then
            Dim leidos = Await LeerTablaCsvAsync(scaleGroupCsv, ip, userFTP, passFTP)
            grupos = (leidos.Item1.Select(Function(x) (x.CodeGroup, x.CodeDepartment, x.Description)).ToList, leidos.Item2)
        Else
            ' The direct read has three stages; the first two abort with only their error.
            Dim hexData = Await scaleGroup.GetHexDataF35Async(ip, 10000)
            If Not String.IsNullOrEmpty(hexData.Item2) Then Return ("", hexData.Item2)
            Dim crudos = Await scaleGroup.ConvertF35ToObjectAsync(hexData.Item1.Data)
            If Not String.IsNullOrEmpty(crudos.Item2) Then Return ("", crudos.Item2)
            Dim leidos = Await scaleGroup.ConvertAsync(crudos.Item1)
            ' The F35 objects expose the same data under their own member names.
            grupos = (leidos.Item1.Select(Function(x) (x.CodeGroupInt, x.CodeDepartmentInt, x.CodeGroupDescription)).ToList, leidos.Item2)
        End If
        ' Group 7 in department 12 prints as "    07" (PadLeft 6, under "Codigo") and "   12"
        ' (PadLeft 5, under "Depto").
        Return Reporte("Codigo   Depto   Descripcion", (grupos.Item1.Select(Function(x) $"{x.Item1.ToString("0#").PadLeft(6, " "c)}   {x.Item2.ToString("0#").PadLeft(5, " "c)}   {x.Item3}").ToList, grupos.Item2))
    End Function

    Public Async Function LimpiarGruposBalanzaAsync() As Task(Of (Boolean, String))
        ' CSV models clear their table over FTP; every other model clears the F35 buffer.
        If EsCsv(modelScale) Then Return Await LimpiarTablaCsvAsync(scaleGroupCsv, ip, userFTP, passFTP)
        Return Await scaleGroup.ClearBufferF35Async(ip, 10000)
    End Function
End Class
