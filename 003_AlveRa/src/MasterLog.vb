''' <summary>
''' Registro de notificaciones de todo el proceso. Quien se suscribe a Notificaciones recibe cada
''' mensaje; MostrarEnRichTextBox lo agrega a un RichTextBox (se pasa a BeginInvoke desde el hilo de UI).
''' </summary>
Public Class MasterLog

    Public Shared Event Notificaciones As EventHandler(Of MasterLogArgs)

    Public Shared ReadOnly MostrarEnRichTextBox As Action(Of RichTextBox, String) =
        Sub(rtb As RichTextBox, mensaje As String)
            rtb.AppendText(mensaje & vbCrLf)
            rtb.ScrollToCaret()
        End Sub

    Public Shared Sub Notificar(mensaje As String)
        RaiseEvent Notificaciones(Nothing, New MasterLogArgs(mensaje))
    End Sub

    Public Shared Sub Notificar(mensajes As List(Of String))
        For Each mensaje In mensajes
            Notificar(mensaje)
        Next
    End Sub

End Class

Public Class MasterLogArgs
    Inherits EventArgs

    Public ReadOnly Property Mensaje As String

    Public Sub New(mensaje As String)
        Me.Mensaje = mensaje
    End Sub
End Class
