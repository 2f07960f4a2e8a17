Imports System.Data.SqlClient

''' <summary>
''' Guarda la lista de balanzas en la base MsSql para un login (tabla priBalanzasUsuario, una fila por
''' balanza con su texto serializado). Reemplaza la copia anterior de ese login.
''' </summary>
Public Class PersistenciaMsSql
    Private ReadOnly serializador As ISerializer(Of ScaleControl)
    Private ReadOnly conexion As PeldarexUtiles.Conexion

    Sub New(serializador As ISerializer(Of ScaleControl), conexion As PeldarexUtiles.Conexion)
        Me.serializador = serializador
        Me.conexion = conexion
    End Sub

    Public Function GuardarBalanzas(login As String, balanzas As List(Of ScaleControl), ByRef errorMsg As String) As Boolean
        errorMsg = ""
        Try
            ' Everything is serialized before the database is touched, so a bad scale leaves the old copy.
            Dim textos As New List(Of String)
            For Each balanza As ScaleControl In balanzas
                textos.Add(serializador.Serialize(balanza, errorMsg))
                If Not String.IsNullOrEmpty(errorMsg) Then Throw New Exception(errorMsg)
            Next

            conexion.EjecutarComando("DELETE FROM priBalanzasUsuario WHERE LOGIN = @login",
                                     {New SqlParameter("@login", login)}, 40)
            For i = 0 To textos.Count - 1
                conexion.EjecutarComando("INSERT INTO priBalanzasUsuario (LOGIN, orden, datos) VALUES (@login, @orden, @datos)",
                                         {New SqlParameter("@login", login), New SqlParameter("@orden", i + 1), New SqlParameter("@datos", textos(i))}, 40)
            Next
        Catch ex As Exception
            errorMsg = "Error. No se pudo guardar balanzas en base de datos. " & ex.Message
        Finally
            conexion.CerrarBD()
        End Try
        Return String.IsNullOrEmpty(errorMsg)
    End Function

End Class
