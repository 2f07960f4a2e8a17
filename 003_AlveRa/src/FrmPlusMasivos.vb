' Lists articles from the database, filtered by price list, family, subfamily and code, next to a
' grid of scales filtered by branch. The user marks rows in both grids and then sends the marked
' PLUs to the marked scales, or clears the marked scales. The scales are handled one at a time,
' each result goes to its row's Estado column, and a text report opens in a viewer. The
' constructor checks the connection first and stops early if it fails. It fills the lists before
' attaching the combo change handlers. A visible progress bar marks an operation in progress and
' blocks a second one.
#Region "Imports"

Imports System.Threading
Imports EvteTia
Imports PeldarexUtiles
Imports DevComponents.DotNetBar.Controls
Imports ObriTor.Helpers
#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmPlusMasivos
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose; during finalization only
        ' the base class runs.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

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

#Region "Variables Formulario"
    ''' <summary>
    ''' Shared by the price list load and every filter call, and released when the form closes.
    ''' </summary>
    Private ReadOnly gestorBd As IPeldarexConexion
    ''' <summary>
    ''' The full list from the caller; both the branch combo and the scale grid are built from it,
    ''' and the grid shows a subset of it.
    ''' </summary>
    Private ReadOnly balanzas As List(Of ScaleControl)

    ''' <summary>
    ''' These three PLU objects are passed unchanged to every send and clear call; this form never
    ''' reads them itself.
    ''' </summary>
    Dim scalePlu As Plu
    Dim scalePluCsv As BraleNo.Plu80
    Dim scalePluCsv60 As BraleNo.Plu60

    ' Making cancelation
    Private cancellationTokenSource As CancellationTokenSource
    ''' <summary>
    ''' Taken from the source created in the constructor; cancelling the source in Closing cancels
    ''' this token too.
    ''' </summary>
    Private cancellationToken As CancellationToken

    Public ProgressBarLoop As Task

    ''' <summary>
    ''' Mirrors the bar's visibility as set by ActivateProgressBar.
    ''' </summary>
    Dim showProgressBar As Boolean
    Dim progressBarValue As Byte
    ''' <summary>
    ''' Set to True both when the connection check fails and when the form closes, so a caller can
    ''' check it before showing the form.
    ''' </summary>
    Public Property IsClosed As Boolean

#End Region

    Public Sub New(gestorBd As IPeldarexConexion, balanzas As List(Of ScaleControl), scalePlu As Plu, scalePluCsv As BraleNo.Plu80, scalePluCsv60 As BraleNo.Plu60)
        InitializeComponent()
        Me.gestorBd = gestorBd
        Me.balanzas = balanzas
        Me.scalePlu = scalePlu
        Me.scalePluCsv = scalePluCsv
        Me.scalePluCsv60 = scalePluCsv60

        ' Sin conexión el formulario se cierra e IsClosed avisa al llamador que no lo muestre.
        If Not gestorBd.ValidarConexion() Then
            MessageBox.Show("Error de conexión con base de datos.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            IsClosed = True
            Return
        End If

        ' The source is created only after a good connection; on the early return it stays
        ' Nothing, which is why Closing uses ?.Cancel.
        cancellationTokenSource = New CancellationTokenSource
        cancellationToken = cancellationTokenSource.Token

        ' The grid keeps its designer columns instead of creating one per column of the bound
        ' data.
        dgvDetalle.AutoGenerateColumns = False
        ' Filtrar reads this index, so it must be set before the first call.
        cmbArticuloTipoBusqueda.SelectedIndex = 0
        ' Filtrar reads this combo's SelectedValue as the price list code, so the lists must be
        ' loaded first.
        CargarListasPrecios(gestorBd, cmbListaPrecios)
        Filtrar()
        ' CargarBalanzas reads this combo's SelectedValue; binding the table selects its first
        ' row, (TODAS) with code 0, so every scale is listed at start.
        CargarCmbSucursal()
        CargarBalanzas()
        ' Se asocian después de la primera carga, para no recargar mientras se arman las listas.
        AddHandler cmbListaPrecios.SelectedValueChanged, AddressOf cmbListaPrecios_SelectedValueChanged
        AddHandler cmbBalanzaFiltroSucursal.SelectedValueChanged, AddressOf cmbBalanzaFiltroSucursal_SelectedValueChanged
    End Sub

#Region "Balanzas"

    ''' <summary>
    ''' Las sucursales de las balanzas recibidas, más (TODAS) con código 0.
    ''' </summary>
    Private Sub CargarCmbSucursal()
        Dim dt As New DataTable
        dt.Columns.Add("codsuc", GetType(Integer))
        dt.Columns.Add("nomsuc")
        ' Added first so that it is the default selection; code 0 means no branch filter in
        ' CargarBalanzas.
        dt.Rows.Add(0, "(TODAS)")
        ' Keeps one scale per branch code and takes the description from the first one. For scales
        ' with codes 3, 3 and 5, the rows are 0, 3 and 5, in order of first appearance.
        For Each balanza In balanzas.GroupBy(Function(x) x.SucursalCodigo).Select(Function(g) g.First())
            dt.Rows.Add(balanza.SucursalCodigo, balanza.SucursalDescripcion)
        Next
        With cmbBalanzaFiltroSucursal
            .DataSource = dt
            .DisplayMember = "nomsuc"
            .ValueMember = "codsuc"
        End With
    End Sub

    ''' <summary>
    ''' Una fila por balanza de la sucursal elegida; la fila guarda su balanza en Tag.
    ''' </summary>
    Private Sub CargarBalanzas()
        dgvBalanzas.Rows.Clear()
        For Each balanza In balanzas
            ' With code 0 every scale passes; otherwise only scales whose branch code matches
            ' pass.
            If CInt(cmbBalanzaFiltroSucursal.SelectedValue) = 0 OrElse balanza.SucursalCodigo = CInt(cmbBalanzaFiltroSucursal.SelectedValue) Then
                ' The order of these values must match the order of the grid's columns, starting
                ' with the unmarked checkbox.
                Dim i = dgvBalanzas.Rows.Add(False, balanza.SucursalCodigo, balanza.SucursalDescripcion, balanza.IdBalanza, balanza.Ip.ToString, balanza.Modelo.ToString,
                                             If(balanza.Habilitado, "Habilitada", "Deshabilitada"))
                ' PorBalanzaAsync reads the ScaleControl back from this Tag, so every row must get
                ' one.
                dgvBalanzas.Rows(i).Tag = balanza
            End If
        Next
    End Sub

    Private Sub cmbBalanzaFiltroSucursal_SelectedValueChanged(sender As Object, e As EventArgs)
        CargarBalanzas()
    End Sub

    ''' <summary>
    ''' Hace la acción en cada balanza marcada, una tras otra, y deja su resultado en la columna Estado
    ''' y en el informe devuelto.
    ''' </summary>
    Private Async Function PorBalanzaAsync(accion As Func(Of ScaleControl, Task(Of (Boolean, String))), exito As String) As Task(Of String)
        Dim informe As String = ""
        ' Each action is awaited before the next row starts, so only one scale is contacted at a
        ' time.
        For Each fila As DataGridViewRow In dgvBalanzas.Rows
            ' A cell that was never set counts as unmarked in this comparison.
            If fila.Cells(dgvBalanzasSeleccion.Index).Value = True Then
                Dim balanza As ScaleControl = fila.Tag
                Dim resultado = Await accion(balanza)
                ' Example: success with "x" gives "Envio exitoso. x"; success with "" gives "Envio
                ' exitoso"; a failure shows only the returned text.
                Dim texto = If(resultado.Item1, exito & If(resultado.Item2 = "", "", ". " & resultado.Item2), resultado.Item2)
                ' Line breaks are flattened for the single-line grid cell, but the report keeps
                ' them.
                fila.Cells(dgvBalanzasEstado.Index).Value = texto.Replace(vbNewLine, " ")
                informe &= $"Balanza {balanza.Ip} (Id {balanza.IdBalanza}): {texto}{vbNewLine}"
            End If
        Next
        ' The report is empty only when no row was marked, since every marked row adds a line.
        If informe = "" Then informe = "Seleccione al menos una balanza."
        Return informe
    End Function

    ''' <summary>
    ''' Envía los PLUs marcados a cada balanza marcada, por la clase de su modelo.
    ''' </summary>
    Public Async Function CargarPlusBalanzasAsync() As Task(Of String)
        ' The marked articles are read once, before the loop, so every scale gets the same set.
        Dim filas = FilasMarcadas(dgvDetalle, dgvDetalleSeleccion)
        Return Await PorBalanzaAsync(Function(b) EnviarPlusAsync(b.Ip, b.Modelo, b.UserFtp, b.PassFtp, filas, scalePlu, scalePluCsv, scalePluCsv60), "Envio exitoso")
    End Function

    Public Async Function LimpiarPlusBalanzasAsync() As Task(Of String)
        Return Await PorBalanzaAsync(Function(b) LimpiarPlusAsync(b.Ip, b.Modelo, b.UserFtp, b.PassFtp, scalePlu, scalePluCsv, scalePluCsv60), "Eliminado exitoso")
    End Function

    Private Sub ActivateProgressBar(activate As Boolean)
        showProgressBar = activate
        ' Marquee is an indeterminate animation, so no value is tracked while it runs.
        ProgressBarX1.Style = ProgressBarStyle.Marquee
        ProgressBarX1.Visible = activate
    End Sub

    Private Async Sub btnBalanzaCargar_Click(sender As Object, e As EventArgs) Handles btnBalanzaCargar.Click
        ' La barra visible marca una operación en curso.
        If ProgressBarX1.Visible = True Then Exit Sub
        ActivateProgressBar(True)
        Dim informe = Await CargarPlusBalanzasAsync()
        ActivateProgressBar(False)
        ' The viewer is shown without blocking, so the form stays usable while the report is open.
        Dim visor As New FrmVisorTexto("PLUS", "CARGA MASIVA", informe)
        visor.Show()
    End Sub

    Private Async Sub btnBalanzaLimpiar_Click(sender As Object, e As EventArgs) Handles btnBalanzaLimpiar.Click
        If ProgressBarX1.Visible = True Then Exit Sub
        ActivateProgressBar(True)
        Dim informe = Await LimpiarPlusBalanzasAsync()
        ActivateProgressBar(False)
        Dim visor As New FrmVisorTexto("PLUS", "LIMPIEZA MASIVA", informe)
        visor.Show()
    End Sub

    Private Sub ToolStripMenuItemDgvBalanzasMarcarTodo_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemDgvBalanzasMarcarTodo.Click
        MarcarTodo(dgvBalanzas, dgvBalanzasSeleccion.Index, True)
    End Sub

    Private Sub ToolStripMenuItemDgvBalanzasDesmarcarTodo_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemDgvBalanzasDesmarcarTodo.Click
        MarcarTodo(dgvBalanzas, dgvBalanzasSeleccion.Index, False)
    End Sub

    Private Sub dgvBalanzas_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvBalanzas.CellDoubleClick
        AlternarSeleccion(dgvBalanzas, dgvBalanzasSeleccion.Index, e.RowIndex)
    End Sub

#End Region

#Region "Articulos"

    Private Sub Filtrar()
        ' Passes the current values of every filter control; an empty text is passed as it is.
        PlusComun.Filtrar(gestorBd, dgvDetalle, lblInfo, CInt(cmbListaPrecios.SelectedValue), txtFiltroGeneral.Text, txtFamiliaCodigo.Text, txtSubFamiliaCodigo.Text,
                          cmbArticuloTipoBusqueda.SelectedIndex, txtArticuloCodigo.Text)
    End Sub

    Private Sub btnFiltrar_Click(sender As Object, e As EventArgs) Handles btnFiltrar.Click
        Filtrar()
    End Sub

    ''' <summary>
    ''' Same filter as btnFiltrar, with the same inputs.
    ''' </summary>
    Private Sub btnFiltrosExactos_Click(sender As Object, e As EventArgs) Handles btnFiltrosExactos.Click
        Filtrar()
    End Sub

    Private Sub txtFiltroGeneral_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtFiltroGeneral.KeyPress
        ' Enter runs the filter, and Handled keeps the character from reaching the TextBox.
        If e.KeyChar = Chr(13) Then
            Filtrar()
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Attached in the constructor only after the first load, so filling the combo does not run the
    ''' filter early.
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

    Private Sub txtFamiliaCodigo_ButtonCustom2Click(sender As Object, e As EventArgs) Handles txtFamiliaCodigo.ButtonCustom2Click
        ' Code and description are cleared together so they never disagree.
        txtFamiliaCodigo.Text = "" : TxtFamiliaDescripcion.Text = ""
    End Sub

    Private Sub txtSubFamiliaCodigo_ButtonCustom2Click(sender As Object, e As EventArgs) Handles txtSubFamiliaCodigo.ButtonCustom2Click
        txtSubFamiliaCodigo.Text = "" : txtSubFamiliaDescripcion.Text = ""
    End Sub

    Private Sub txtArticuloCodigo_ButtonCustom2Click(sender As Object, e As EventArgs) Handles txtArticuloCodigo.ButtonCustom2Click
        txtArticuloCodigo.Text = ""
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

    ''' <summary>
    ''' Plegar o desplegar el pie cambia el alto de la grilla de artículos; la fila actual se vuelve a
    ''' mostrar.
    ''' </summary>
    Private Sub ExpandableSplitter2_Click(sender As Object, e As EventArgs) Handles ExpandableSplitter2.Click
        ' Without a current row there is nothing to scroll back to.
        If dgvDetalle.CurrentRow IsNot Nothing Then dgvDetalle.FirstDisplayedScrollingRowIndex = dgvDetalle.CurrentRow.Index
    End Sub

#End Region

    Private Async Sub FrmPlusMasivos_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' The cast requires the connection object to implement IDisposable; it is released before
        ' the form finishes closing.
        CType(gestorBd, IDisposable).Dispose()
        ' ?. covers the constructor's early return, where the source was never created.
        Me.cancellationTokenSource?.Cancel()
        Me.IsClosed = True
        ' The handler returns to its caller at this Await, so the delay does not hold back the
        ' form's closing.
        Await Task.Delay(3000)
    End Sub

End Class
