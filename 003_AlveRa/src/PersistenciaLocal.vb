''' <summary>
''' Saves a list of ScaleControl objects to the application settings and loads them back, turning
''' each object into text with the injected serializer. On save, each object's text is followed by
''' "|". On load, the stored text is split on that character. Both methods report success through an
''' empty errorMsg.
''' </summary>
Public Class PersistenciaLocal
    Private ReadOnly serializador As ISerializer(Of ScaleControl)
    Sub New(serializador As ISerializer(Of ScaleControl))
        Me.serializador = serializador
    End Sub


    Public Function GuardarBalanzas(ByRef balanzas As List(Of ScaleControl), ByRef errorMsg As String) As Boolean

        Dim cadenaFinal As String = ""
        errorMsg = ""


        Try
            For Each balanza As ScaleControl In balanzas
                Dim txtBalanza = serializador.Serialize(balanza, errorMsg)
                ' The separator follows every entry, so the stored text ends with "|". Reading
                ' skips the empty piece after it.
                cadenaFinal &= txtBalanza & "|"
                ' The first serializer error stops the loop before the settings are written, so
                ' the previously saved value stays in place.
                If Not String.IsNullOrEmpty(errorMsg) Then Throw New Exception(errorMsg)
            Next

            My.Settings.BalanzasSerializadas = cadenaFinal
            My.Settings.Save()

        Catch ex As Exception
            errorMsg = "Error. No se pudo persistir datos de balanza. " & ex.Message

        End Try

        Return String.IsNullOrEmpty(errorMsg)

    End Function

    Public Function LeerBalanzas(ByRef balanzas As List(Of ScaleControl), ByRef errorMsg As String) As Boolean
        Try
            If String.IsNullOrEmpty(My.Settings.BalanzasSerializadas) Then Throw New Exception("No hay datos guardados.")

            If IsNothing(balanzas) Then balanzas = New List(Of ScaleControl)

            Dim cadenas As String() = My.Settings.BalanzasSerializadas.Split("|"c)


            For Each cadena In cadenas
                ' Skips the empty piece after the trailing separator and any empty pieces between
                ' separators.
                If String.IsNullOrEmpty(cadena) Then Continue For

                Dim balanza = serializador.Unserialize(cadena, errorMsg)

                If Not String.IsNullOrEmpty(errorMsg) Then Throw New Exception(errorMsg)
                ' Entries whose Ip is already in the list are skipped, so loading into a filled
                ' list merges without duplicates. Entries added before an error stay in the list.
                If Not balanzas.Exists(Function(x) x.Ip.Equals(balanza.Ip)) Then balanzas.Add(balanza)

            Next

        Catch ex As Exception
            errorMsg = "Error. No se pudo leer balanzas. " & ex.Message

        End Try
        ' An empty settings value also returns False, with the "No hay datos guardados." message.
        Return String.IsNullOrEmpty(errorMsg)


    End Function

End Class
