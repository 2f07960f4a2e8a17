Imports System.Net
Imports ObriTor

''' <summary>
''' Texto de una balanza: "Campo=valor" separados por ";", cada valor escapado como en una URI, así el
''' texto nunca lleva "|" (separador de balanzas en la persistencia y en el archivo .peldarex).
''' Ejemplo: "Ip=127.0.0.60;IdBalanza=1;Modelo=3;UserFtp=u;PassFtp=p;SucursalCodigo=2;SucursalDescripcion=CENTRO;Habilitado=True".
''' </summary>
Public Class ScaleControlSerializer
    Implements ISerializer(Of ScaleControl)

    ''' <summary>
    ''' Fields go out in a fixed order joined by ";". Text values pass through Uri.EscapeDataString,
    ''' so a ";", "=" or "|" inside one becomes %3B, %3D or %7C and cannot split the text. Ip and
    ''' IdBalanza have no Nothing fallback, so either being Nothing ends in the Catch, which returns
    ''' "" with the message.
    ''' </summary>
    Public Function Serialize(obj As ScaleControl, ByRef errorMsg As String) As String Implements ISerializer(Of ScaleControl).Serialize
        errorMsg = ""
        Try
            Dim campos As New List(Of String) From {
                "Ip=" & Uri.EscapeDataString(obj.Ip.ToString),
                "IdBalanza=" & Uri.EscapeDataString(obj.IdBalanza),
                "Modelo=" & CInt(obj.Modelo).ToString,
                "UserFtp=" & Uri.EscapeDataString(If(obj.UserFtp, "")),
                "PassFtp=" & Uri.EscapeDataString(If(obj.PassFtp, "")),
                "SucursalCodigo=" & obj.SucursalCodigo.ToString,
                "SucursalDescripcion=" & Uri.EscapeDataString(If(obj.SucursalDescripcion, "")),
                "Habilitado=" & obj.Habilitado.ToString}
            Return String.Join(";", campos)
        Catch ex As Exception
            errorMsg = "Error al serializar balanza. " & ex.Message
            Return ""
        End Try
    End Function

    Public Function Unserialize(text As String, ByRef errorMsg As String) As ScaleControl Implements ISerializer(Of ScaleControl).Unserialize
        errorMsg = ""
        Try
            Dim campos As New Dictionary(Of String, String)
            ' Each part splits at its first "=". A part with no "=" or an empty name throws, so
            ' empty text or a trailing ";" fails.
            For Each parte In text.Split(";"c)
                Dim i = parte.IndexOf("="c)
                If i < 1 Then Throw New Exception($"Campo inválido '{parte}'.")
                ' A repeated name keeps its last value and unknown names are ignored. A missing
                ' name makes the lookups below throw KeyNotFoundException.
                campos(parte.Substring(0, i)) = Uri.UnescapeDataString(parte.Substring(i + 1))
            Next
            Dim balanza As New ScaleControl
            balanza.Ip = IPAddress.Parse(campos("Ip"))
            balanza.IdBalanza = campos("IdBalanza")
            ' Any integer is accepted here, even one that no enum member has.
            balanza.Modelo = CType(Integer.Parse(campos("Modelo")), EnumScalesModel)
            balanza.UserFtp = campos("UserFtp")
            balanza.PassFtp = campos("PassFtp")
            balanza.SucursalCodigo = Integer.Parse(campos("SucursalCodigo"))
            balanza.SucursalDescripcion = campos("SucursalDescripcion")
            balanza.Habilitado = Boolean.Parse(campos("Habilitado"))
            Return balanza
        Catch ex As Exception
            ' Any failure returns Nothing, with the whole input quoted in the message.
            errorMsg = $"Error. Texto de balanza no válido ({text}). {ex.Message}"
            Return Nothing
        End Try
    End Function

End Class
