#Region "Imports"

Imports System.Threading
Imports EvteTia
Imports PeldarexUtiles
Imports DevComponents.DotNetBar.Controls
Imports PeldarexUtiles.Validaciones
Imports ObriTor.Helpers
#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmPlusMasivos
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only free managed components when called from Dispose(), not from the finalizer.
        ' components stays Nothing when the designer adds no non-visual components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Always call the base so the form's window handle and child controls are released, even
        ' when components is Nothing.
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
    ''' ReadOnly fields can only be set in their declaration or in a constructor, so these keep the
    ''' same instances for the life of the form.
    ''' </summary>
    Private ReadOnly gestorBd As IPeldarexConexion
    Private ReadOnly balanzas As List(Of ScaleControl)

    Dim scalePlu As Plu
    Dim scalePluCsv As BraleNo.Plu80
    Dim scalePluCsv60 As BraleNo.Plu60

    ' Making cancelation
    Private cancellationTokenSource As CancellationTokenSource
    ''' <summary>
    ''' CancellationToken is a value copied from the source's Token. If a new
    ''' CancellationTokenSource is created for another transfer, this field must be read again from
    ''' it, or it keeps watching the old source.
    ''' </summary>
    Private cancellationToken As CancellationToken

    Public ProgressBarLoop As Task

    Dim showProgressBar As Boolean
    ''' <summary>
    ''' Byte holds 0 to 255. Visual Basic checks integer overflow by default, so arithmetic past
    ''' that range raises OverflowException; keep the value as a 0 to 100 percentage.
    ''' </summary>
    Dim progressBarValue As Byte
    Public Property IsClosed As Boolean

    Private blockObject As Boolean

#End Region

    Public Sub New(gestorBd As IPeldarexConexion, balanzas As List(Of ScaleControl), scalePlu As Plu, scalePluCsv As BraleNo.Plu80, scalePluCsv60 As BraleNo.Plu60)
        Me.gestorBd = gestorBd
        Me.balanzas = balanzas
        Me.scalePlu = scalePlu
        Me.scalePluCsv = scalePluCsv
        Me.scalePluCsv60 = scalePluCsv60
    End Sub

End Class
