' Lists articles from the database for a price list, filtered by free text, family, subfamily and
' article code, and lets the user tick rows to send as PLUs to the scale at a given IP. The same
' form can also read back the scale's PLUs or clear them. The constructor keeps the connection,
' address, model, FTP credentials and the three PLU objects, and every scale operation receives
' that same set. Filtering is handed to PlusComun.Filtrar, and scale work to the shared send, read
' and clear helpers. While a scale call runs, the visible progress bar blocks the other buttons,
' and closing the form disposes the connection and cancels the token source.
Imports System.ComponentModel
Imports System.Net
Imports System.Threading
Imports System.Threading.Tasks
Imports PeldarexUtiles
Imports EvteTia
Imports PeldarexAyudantes

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmPlus
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container exists only when the designer added components, so it is
        ' checked for Nothing before it is disposed.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form is disposed on every call, whether or not the container existed.
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnBalanzaCargar As System.Windows.Forms.Button
    Friend WithEvents dgvDetalle As System.Windows.Forms.DataGridView
    Friend WithEvents ProgressBarX1 As ProgressBar
    Friend WithEvents btnBalanzaLeer As Button
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As DataGridViewTextBoxColumn
    Friend WithEvents lblInfo As Label
    Friend WithEvents ContextMenuStripMarcarTodos As ContextMenuStrip
    Friend WithEvents ToolStripMenuItemMarcarTodo As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemDesmarcarTodo As ToolStripMenuItem
    Friend WithEvents Panel1 As Panel
    Friend WithEvents paFooter As Panel
    Friend WithEvents paHeader As Panel
    Friend WithEvents paDataGridView As Panel
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents txtFiltroGeneral As TextBox
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents btnBalanzaLimpiar As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents TableLayoutPanel_ListaPrecios As TableLayoutPanel
    Friend WithEvents cmbListaPrecios As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TableLayoutPanel_FiltroGeneral As TableLayoutPanel
    Friend WithEvents Label3 As Label
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Label1 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Panel2 As Panel
    Friend WithEvents btnFiltrosExactos As Button
    Friend WithEvents btnFiltrar As Button
    Friend WithEvents txtFamiliaCodigo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtSubFamiliaCodigo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtArticuloCodigo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents TxtFamiliaDescripcion As TextBox
    Friend WithEvents txtSubFamiliaDescripcion As TextBox
    Friend WithEvents cmbArticuloTipoBusqueda As ComboBox
    Friend WithEvents dgvDetalleSeleccion As DataGridViewCheckBoxColumn
    Friend WithEvents dgvDetallePlu As DataGridViewTextBoxColumn
    Friend WithEvents dgvDetalleCodbus As DataGridViewTextBoxColumn
    Friend WithEvents dgvDetalleDescripcion As DataGridViewTextBoxColumn
    Friend WithEvents dgvDetalleCodigoBarras As DataGridViewTextBoxColumn
    Friend WithEvents dgvDetalleTypeCodbar As DataGridViewTextBoxColumn
    Friend WithEvents dgvDetalleEAN As DataGridViewTextBoxColumn
    Friend WithEvents dgvDetalleUltimaModificacion As DataGridViewTextBoxColumn
    Friend WithEvents dgvDetalleCodigoFamlia As DataGridViewTextBoxColumn
    Friend WithEvents dgvDetalleNombreFamilia As DataGridViewTextBoxColumn
    Friend WithEvents dgvDetalleCodigoSubFamilia As DataGridViewTextBoxColumn
    Friend WithEvents dgvDetalleSubFamiliaDescripcion As DataGridViewTextBoxColumn
    Friend WithEvents dgvDetalleCodGrupo As DataGridViewTextBoxColumn
    Friend WithEvents dgvDetallePesable As DataGridViewTextBoxColumn
    Friend WithEvents dgvDetallePrecio As DataGridViewTextBoxColumn

#Region "Declaraciones"

    ''' <summary>
    ''' Owned by the form, which disposes it in FrmPlus_Closing; anything else sharing this instance
    ''' loses it when the form closes.
    ''' </summary>
    Private ReadOnly gestorBd As IPeldarexConexion

    ''' <summary>
    ''' Shown in the window title and passed to every load, read and clear call.
    ''' </summary>
    Private ReadOnly ip As IPAddress

    Private scalePlu As Plu

  ''' <summary>
  ''' Object to get comunication to scales
  ''' </summary>
  ''' <remarks>Created to get data in "csv" files</remarks>
  Private scalePluCsv80 As BraleNo.Plu80

  ''' <summary>
  ''' Object to get comunication to scales
  ''' </summary>
  ''' <remarks>Created to get data in "csv" files</remarks>
  Private scalePluCsv60 As BraleNo.Plu60

    ''' <summary>
    ''' Passed unchanged with the three PLU objects to the shared helpers, which receive all of them
    ''' on every call.
    ''' </summary>
    Private modelScale As ObriTor.EnumScalesModel

    ''' <summary>
    ''' Together with passFTP, sent with each scale operation.
    ''' </summary>
    Private userFTP As String

    Private passFTP As String

#Region "Progress Bar"
    ''' <summary>
    ''' Created only after the connection check passes, so it stays Nothing when the constructor
    ''' returns early.
    ''' </summary>
    Private cancellationTokenSource As CancellationTokenSource

    ''' <summary>
    ''' Taken from cancellationTokenSource when it is created.
    ''' </summary>
    Private cancellationToken As CancellationToken

    ''' <summary>
    ''' Set together with the bar's visibility in ActivateProgressBar.
    ''' </summary>
    Private showProgressBar As Boolean

    Private progressBarValue As Byte

  ''' <summary>
  ''' Set True when the connection check fails and again on closing, so the caller can tell the form
  ''' should not be used.
  ''' </summary>
  Public Property IsClosed As Boolean

    Public ProgressBarLoop As Task

#End Region

#End Region

#Region "INICIALIZAR OBJETO"

    ''' <summary>
    ''' InitializeComponent has to run first because every later step touches designer controls.
    ''' </summary>
    Public Sub New(gestorBd As IPeldarexConexion, ip As IPAddress, modelo As ObriTor.EnumScalesModel, userFtp As String, passFtp As String, scalePlu As Plu, scalePluCsv80 As BraleNo.Plu80, scalePluCsv60 As BraleNo.Plu60)
        InitializeComponent()
        Me.gestorBd = gestorBd
        Me.ip = ip
        Me.modelScale = modelo
        Me.userFTP = userFtp
        Me.passFTP = passFtp
        Me.scalePlu = scalePlu
        Me.scalePluCsv80 = scalePluCsv80
        Me.scalePluCsv60 = scalePluCsv60

        ' Sin conexión el formulario se cierra e IsClosed avisa al llamador que no lo muestre.
        If Not gestorBd.ValidarConexion() Then
            MessageBox.Show("Error de conexión con base de datos.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            IsClosed = True
            Return
        End If

        ' Created after the early return, so a form that closed on a failed connection never has a
        ' source; closing copes with that through the null-conditional call.
        cancellationTokenSource = New CancellationTokenSource
        cancellationToken = cancellationTokenSource.Token

        ' Only the designer columns are kept, which the code addresses through
        ' dgvDetalleSeleccion.Index.
        dgvDetalle.AutoGenerateColumns = False
        ' Filtrar reads this index, so it is set before the first load, and the Handles-bound
        ' SelectedIndexChanged already clears the article code at this point.
        cmbArticuloTipoBusqueda.SelectedIndex = 0
        ' La lista de precios se carga antes de Filtrar, que lee su valor.
        CargarListasPrecios(gestorBd, cmbListaPrecios)
        Filtrar()
        ' Se asocia después de la primera carga, para no filtrar de más mientras se arma la lista.
        AddHandler cmbListaPrecios.SelectedValueChanged, AddressOf cmbListaPrecios_SelectedValueChanged
        ' The address is shown with the scale's IP so that several open forms can be told apart.
        Me.Text = $"Plus - Balanza({ip.ToString()})"
    End Sub

#End Region

#Region "METODOS"

    ''' <summary>
    ''' The marquee style is used because no percentage is reported, and the visibility set here is
    ''' what the three scale buttons check as their busy flag.
    ''' </summary>
    Private Sub ActivateProgressBar(activate As Boolean)
        showProgressBar = activate
        ProgressBarX1.Style = ProgressBarStyle.Marquee
        ProgressBarX1.Visible = activate
    End Sub

    ''' <summary>
    ''' When no price list is selected, SelectedValue is Nothing and CInt gives 0, which is what the
    ''' shared filter then receives.
    ''' </summary>
    Private Sub Filtrar()
        PlusComun.Filtrar(gestorBd, dgvDetalle, lblInfo, CInt(cmbListaPrecios.SelectedValue), txtFiltroGeneral.Text, txtFamiliaCodigo.Text, txtSubFamiliaCodigo.Text,
                          cmbArticuloTipoBusqueda.SelectedIndex, txtArticuloCodigo.Text)
    End Sub

    ''' <summary>
    ''' Both buttons run the same call, so any difference between them comes only from what the user
    ''' typed into the filter boxes.
    ''' </summary>
    Private Sub btnFiltrar_Click(sender As Object, e As EventArgs) Handles btnFiltrar.Click, btnFiltrosExactos.Click
        Filtrar()
    End Sub

    Private Sub txtFiltroGeneral_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtFiltroGeneral.KeyPress
        ' Enter filtra; se marca como manejada para que no llegue al cuadro de texto.
        If e.KeyChar = Chr(13) Then
            Filtrar()
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' This handler has no Handles clause, because the constructor attaches it after the first
    ''' load.
    ''' </summary>
    Private Sub cmbListaPrecios_SelectedValueChanged(sender As Object, e As EventArgs)
        Filtrar()
    End Sub

    Private Sub cmbArticuloTipoBusqueda_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbArticuloTipoBusqueda.SelectedIndexChanged
        ' El valor escrito correspondía al tipo anterior.
        txtArticuloCodigo.Text = ""
    End Sub

    Private Sub txtFamiliaCodigo_ButtonCustomClick(sender As Object, e As EventArgs) Handles txtFamiliaCodigo.ButtonCustomClick
        AyudaFamilia(txtFamiliaCodigo, TxtFamiliaDescripcion, txtSubFamiliaCodigo, txtSubFamiliaDescripcion)
    End Sub

    Private Sub txtSubFamiliaCodigo_ButtonCustomClick(sender As Object, e As EventArgs) Handles txtSubFamiliaCodigo.ButtonCustomClick
        AyudaSubFamilia(txtFamiliaCodigo, TxtFamiliaDescripcion, txtSubFamiliaCodigo, txtSubFamiliaDescripcion)
    End Sub

    Private Sub txtArticuloCodigo_ButtonCustomClick(sender As Object, e As EventArgs) Handles txtArticuloCodigo.ButtonCustomClick
        AyudaArticulo(txtArticuloCodigo, cmbArticuloTipoBusqueda.SelectedIndex)
    End Sub

    ''' <summary>
    ''' The second custom button clears the code together with its description, so the two boxes
    ''' never disagree.
    ''' </summary>
    Private Sub txtFamiliaCodigo_ButtonCustom2Click(sender As Object, e As EventArgs) Handles txtFamiliaCodigo.ButtonCustom2Click
        txtFamiliaCodigo.Text = "" : TxtFamiliaDescripcion.Text = ""
    End Sub

    Private Sub txtSubFamiliaCodigo_ButtonCustom2Click(sender As Object, e As EventArgs) Handles txtSubFamiliaCodigo.ButtonCustom2Click
        txtSubFamiliaCodigo.Text = "" : txtSubFamiliaDescripcion.Text = ""
    End Sub

    Private Sub txtArticuloCodigo_ButtonCustom2Click(sender As Object, e As EventArgs) Handles txtArticuloCodigo.ButtonCustom2Click
        txtArticuloCodigo.Text = ""
    End Sub

    ''' <summary>
    ''' Double-clicking any cell toggles the selection column of that row.
    ''' </summary>
    Private Sub dgvDetalle_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDetalle.CellDoubleClick
        AlternarSeleccion(dgvDetalle, dgvDetalleSeleccion.Index, e.RowIndex)
    End Sub

    ''' <summary>
    ''' Marks every row's selection column; the next handler does the same with False.
    ''' </summary>
    Private Sub ToolStripMenuItemMarcarTodo_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemMarcarTodo.Click
        MarcarTodo(dgvDetalle, dgvDetalleSeleccion.Index, True)
    End Sub

    Private Sub ToolStripMenuItemDesmarcarTodo_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemDesmarcarTodo.Click
        MarcarTodo(dgvDetalle, dgvDetalleSeleccion.Index, False)
    End Sub

    ''' <summary>
    ''' Envía los PLUs marcados; los que no se pueden codificar se informan en Item2 y no se envían.
    ''' </summary>
    Public Async Function CargarPlusAsync() As Task(Of (Boolean, String))
        ' Only the rows marked in dgvDetalleSeleccion are sent.
        Return Await EnviarPlusAsync(ip, modelScale, userFTP, passFTP, FilasMarcadas(dgvDetalle, dgvDetalleSeleccion), scalePlu, scalePluCsv80, scalePluCsv60)
    End Function

    Public Async Function LeerPlusAsync() As Task(Of (String, String))
        Return Await PlusComun.LeerPlusAsync(ip, modelScale, userFTP, passFTP, scalePlu, scalePluCsv80, scalePluCsv60)
    End Function

    Public Async Function LimpiarPlusAsync() As Task(Of (Boolean, String))
        Return Await PlusComun.LimpiarPlusAsync(ip, modelScale, userFTP, passFTP, scalePlu, scalePluCsv80, scalePluCsv60)
    End Function

    Private Async Sub btnBalanzaCargar_Click(sender As Object, e As EventArgs) Handles btnBalanzaCargar.Click
        ' La barra visible marca una operación en curso.
        If ProgressBarX1.Visible = True Then Exit Sub
        ActivateProgressBar(True)
        Dim resultado = Await CargarPlusAsync()
        ' Three outcomes: success with an empty message shows information; success with a message
        ' shows a warning with that text appended; failure shows only the message as an error.
        If resultado.Item1 AndAlso resultado.Item2 = "" Then
            MessageBox.Show("Envio exitoso", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ElseIf resultado.Item1 Then
            MessageBox.Show("Envio exitoso. " & resultado.Item2, "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            MessageBox.Show(resultado.Item2, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        ' The bar is hidden only after the message box closes, so the buttons stay blocked until
        ' the user dismisses the result.
        ActivateProgressBar(False)
    End Sub

    Private Async Sub btnBalanzaLeer_Click(sender As Object, e As EventArgs) Handles btnBalanzaLeer.Click
        If ProgressBarX1.Visible = True Then Exit Sub
        ActivateProgressBar(True)
        ' The pair of strings read from the scale goes straight to the report with the "PLUS"
        ' title and the scale address.
        MostrarReporte("PLUS", ip, Await LeerPlusAsync())
        ActivateProgressBar(False)
    End Sub

    Private Async Sub btnBalanzaLimpiar_Click(sender As Object, e As EventArgs) Handles btnBalanzaLimpiar.Click
        If ProgressBarX1.Visible = True Then Exit Sub
        ActivateProgressBar(True)
        ' The pair is passed with the success text that MostrarResultado can show.
        MostrarResultado(Await LimpiarPlusAsync(), "Eliminado exitoso")
        ActivateProgressBar(False)
    End Sub

    ''' <summary>
    ''' Al volver del Await el cierre ya siguió su curso; la demora no retiene el formulario.
    ''' </summary>
    Private Async Sub FrmPlus_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Everything before the Await runs while the closing event is still being raised, so the
        ' connection is disposed, the token cancelled and IsClosed set before the form finishes
        ' closing.
        CType(gestorBd, IDisposable).Dispose()
        Me.cancellationTokenSource?.Cancel()
        Me.IsClosed = True
        Await Task.Delay(3000)
    End Sub

#End Region

End Class
