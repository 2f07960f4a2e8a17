Imports System.ComponentModel
Imports System.Net
Imports System.Threading.Tasks
Imports PeldarexUtiles
Imports EvteTia
Imports ObriTor.Core
Imports PeldarexAyudantes

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmPlus
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is False when this runs from the finalizer, where other managed objects
        ' may already be gone, so the container is released only on an explicit Dispose.
        ' components stays Nothing if nothing on the form needed a container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Called last and in every case, so the base form still frees its handle and child
        ' controls even when there is no container.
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
    ''' ReadOnly, so only a constructor or initializer of this class can set it; one connection
    ''' serves the form for its whole life.
    ''' </summary>
    Private ReadOnly gestorBd As IPeldarexConexion

    ''' <summary>
    ''' ReadOnly as well, so a form instance always talks to the same scale address.
    ''' </summary>
    Private ReadOnly ip As IPAddress

    Private scalePlu As Plu

    Private scalePluCsv As BraleNo.Plu

    Private modelScale As ObriTor.EnumScalesModel

    Private userFTP As String

    Private passFTP As String

#Region "Progress Bar"
    ''' <summary>
    ''' A token stays tied to the source it came from, so a new source also needs a fresh token
    ''' taken from it.
    ''' </summary>
    Private cancellationTokenSource As Threading.CancellationTokenSource

    Private cancellationToken As Threading.CancellationToken

    Private showProgressBar As Boolean

    ''' <summary>
    ''' Byte holds only 0 to 255; a percentage from 0 to 100 fits, but converting a larger value
    ''' throws OverflowException.
    ''' </summary>
    Private progressBarValue As Byte

    Private blockObject As Boolean

    Private Property IsClosed As Boolean

    Public ProgressBarLoop As Task

#End Region

#End Region

End Class
