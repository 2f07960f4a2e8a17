Imports System.Net
Imports Xunit
Imports AlveRa
Imports ObriTor

''' <summary>
''' Checks ScaleControlSerializer and PersistenciaLocal without a database. The local test writes
''' Ajustes.BalanzasSerializadas directly, so the last value it leaves there is "basura|".
''' </summary>
Public Class PersistenciaTests

    ' El texto de una balanza no lleva "|" y vuelve igual, aun con "|", ";", "=" y "%" en sus datos.
    <Fact>
    Public Sub Persistencia_SerializadorIdaYVuelta()
        ' errorMsg starts as "x", so the later assertion that it equals "" shows that Serialize
        ' clears it on success instead of leaving an earlier value.
        Dim s As New ScaleControlSerializer, errorMsg As String = "x"
        ' The description mixes "|", ";", "=" and "%", and the next line gives the password the
        ' same mix. The round trip therefore covers every character that could clash with the
        ' separators of the text, such as the ";" and "=" seen in "Ip=...;IdBalanza=...".
        Dim b = Balanza("127.0.0.60", "12", 3, "NORTE|SUR;A=B%")
        b.Modelo = EnumScalesModel.DIGI_SM_60 : b.UserFtp = "usr" : b.PassFtp = "p|a;s=s" : b.Habilitado = False
        Dim texto = s.Serialize(b, errorMsg)
        Assert.Equal("", errorMsg)
        Assert.DoesNotContain("|", texto)
        Dim c = s.Unserialize(texto, errorMsg)
        Assert.Equal("", errorMsg)
        ' One tuple compared with another checks all eight fields in a single assertion.
        ' Habilitado was set to False, so that value has to survive too.
        Assert.Equal((b.Ip, "12", EnumScalesModel.DIGI_SM_60, "usr", "p|a;s=s", 3, "NORTE|SUR;A=B%", False),
                     (c.Ip, c.IdBalanza, c.Modelo, c.UserFtp, c.PassFtp, c.SucursalCodigo, c.SucursalDescripcion, c.Habilitado))
    End Sub

    ' Texto que no es una balanza: error y Nothing.
    <Theory>
    <InlineData("basura")>
    <InlineData("Ip=127.0.0.60;IdBalanza=1")>
    <InlineData("Ip=999.0.0.1;IdBalanza=1;Modelo=1;UserFtp=;PassFtp=;SucursalCodigo=1;SucursalDescripcion=;Habilitado=True")>
    Public Sub Persistencia_SerializadorErrorEnTextoMalo(texto As String)
        ' errorMsg starts empty, so the StartsWith check proves that Unserialize wrote the
        ' message.
        Dim errorMsg As String = ""
        Assert.Null(New ScaleControlSerializer().Unserialize(texto, errorMsg))
        Assert.StartsWith("Error. Texto de balanza no válido", errorMsg)
    End Sub

    ' PersistenciaLocal: una IP repetida al leer queda la primera; sin datos o con texto malo, False y el error.
    <Fact>
    Public Sub Persistencia_LocalIpRepetidaSinDatosYTextoMalo()
        ' Three controls are saved, and two of them share 127.0.0.61. Reading them back must keep
        ' only the first of those two.
        Dim p As New PersistenciaLocal(New ScaleControlSerializer), errorMsg As String = ""
        Assert.True(p.GuardarBalanzas(New List(Of ScaleControl) From {Balanza("127.0.0.61", "1", 1), Balanza("127.0.0.61", "2", 2), Balanza("127.0.0.62", "3", 1)}, errorMsg))
        Dim leidas As New List(Of ScaleControl)
        Assert.True(p.LeerBalanzas(leidas, errorMsg))
        Assert.Equal("127.0.0.61/1 127.0.0.62/3", String.Join(" ", leidas.Select(Function(b) $"{b.Ip}/{b.IdBalanza}")))

        ' Emptying the shared setting stands for having no saved data. The read then fails with a
        ' fixed message. The leidas list from the first read is passed in again here.
        Ajustes.BalanzasSerializadas = ""
        Assert.False(p.LeerBalanzas(leidas, errorMsg))
        Assert.Equal("Error. No se pudo leer balanzas. No hay datos guardados.", errorMsg)
        ' A stored value that holds no valid balanza makes the read fail. The serializer's error
        ' text then appears inside the message.
        Ajustes.BalanzasSerializadas = "basura|"
        Assert.False(p.LeerBalanzas(New List(Of ScaleControl), errorMsg))
        Assert.Contains("Texto de balanza no válido", errorMsg)
    End Sub

End Class

<Collection("Entorno")>
Public Class PersistenciaMsSqlTests

    ''' <summary>
    ''' Reads the rows of priBalanzasUsuario for one login in "orden" order and turns each "datos"
    ''' back into a ScaleControl. It returns only the IP texts. A row that does not unserialize
    ''' gives Nothing, and reading .Ip on it throws.
    ''' </summary>
    Public Shared Function Guardadas(cadena As String, login As String) As String()
        Dim errorMsg As String = ""
        Using conexion As New PeldarexUtiles.Conexion(cadena, errorMsg)
            Dim dt As New DataTable
            dt.Load(conexion.ObtenerDatos($"SELECT datos FROM priBalanzasUsuario WHERE LOGIN = '{login}' ORDER BY orden", 40))
            conexion.CerrarBD()
            Return dt.Rows.Cast(Of DataRow).Select(Function(r) New ScaleControlSerializer().Unserialize(r("datos"), errorMsg).Ip.ToString).ToArray
        End Using
    End Function

    ' Guardar reemplaza la copia de ese login y no toca la de otro.
    <Fact>
    Public Sub Persistencia_MsSqlReemplazaLaCopiaDelLogin()
        Dim errorMsg As String = ""
        ' Each call builds a new PersistenciaMsSql and a new connection. All the calls share
        ' errorMsg.
        Dim guardar = Function(login As String, balanzas As ScaleControl()) New PersistenciaMsSql(New ScaleControlSerializer, New PeldarexUtiles.Conexion(Cadena, "")).GuardarBalanzas(login, balanzas.ToList, errorMsg)
        Assert.True(guardar("A", {Balanza("127.0.0.63", "1", 1), Balanza("127.0.0.64", "2", 1)}))
        Assert.True(guardar("B", {Balanza("127.0.0.65", "1", 1)}))
        ' Saving login A a second time, with one scale, must replace both earlier rows of A and
        ' leave B's single row as it was. The two assertions below check exactly that.
        Assert.True(guardar("A", {Balanza("127.0.0.66", "3", 1)}))
        Assert.Equal({"127.0.0.66"}, Guardadas(Cadena, "A"))
        Assert.Equal({"127.0.0.65"}, Guardadas(Cadena, "B"))
        ' Here the connection is built from SinServidor and the list is empty. The save must
        ' return False and the message must carry the database error prefix.
        Assert.False(New PersistenciaMsSql(New ScaleControlSerializer, New PeldarexUtiles.Conexion(SinServidor, "")).GuardarBalanzas("A", New List(Of ScaleControl), errorMsg))
        Assert.StartsWith("Error. No se pudo guardar balanzas en base de datos.", errorMsg)
    End Sub

    ' La cadena de conexión que arma Utiles y su prueba: abre contra el servidor, falla con otra clave o sin servidor.
    <Fact>
    Public Sub Persistencia_CrearCadenaYValidarConexion()
        ' Pins the exact text of Cadena, including pool limits and the 40-second connect timeout.
        Assert.Equal("Data Source= 127.0.0.1,14336;Min Pool Size=0;Max Pool Size=10024;Pooling=true;Initial Catalog=ERP;Persist Security Info=False;User ID=sa;Password=alvera;Connect Timeout=40", Cadena)
        Assert.True(Utiles.ValidarConexion(Cadena))
        ' Same server and catalog but a different password: ValidarConexion must return False
        ' rather than throw.
        Assert.False(Utiles.ValidarConexion(Utiles.CrearCadenaConexion("127.0.0.1,14336", "ERP", "sa", "otra")))
        Assert.False(Utiles.ValidarConexion(SinServidor))
    End Sub

End Class
