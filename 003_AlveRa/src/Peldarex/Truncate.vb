Imports System.Runtime.CompilerServices

Namespace Global.PeldarexUtilesCSharp

    Public Module StringExtensions
        ''' <summary>
        ''' Corta el texto a maxLength caracteres; Nothing o un texto más corto vuelven sin cambio.
        ''' </summary>
        <Extension()>
        Public Function Truncate(value As String, maxLength As Integer) As String
            If String.IsNullOrEmpty(value) OrElse value.Length <= maxLength Then Return value
            Return value.Substring(0, maxLength)
        End Function
    End Module

End Namespace
