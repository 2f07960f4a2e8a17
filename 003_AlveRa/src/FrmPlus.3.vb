Imports System.Net
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmPlus
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only dispose the container when called from Dispose(), not from the finalizer, and only
        ' if the designer created it.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on every path so the form's own resources are released even when
        ' there is no component container.
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms

#Region "VARIABLES"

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

#End Region

#Region "PROPERTIES"

  ''' <summary>
  ''' The property starts as False until code sets it.
  ''' </summary>
  Public Property IsClosed As Boolean

#End Region

#Region "METODOS"

#End Region

End Class
