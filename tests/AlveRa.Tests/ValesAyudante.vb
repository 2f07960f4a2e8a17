Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports AlveRa

''' <summary>
''' What the voucher tests share (see Entorno): FTP scales at 127.0.0.31 (model 3) and 127.0.0.34
''' (model 4) with vales/clave; Famadigi scales get a memory folder when a test prepares them.
''' </summary>
Public NotInheritable Class ValesAyudante

    ''' <summary>A fresh memory for the scale at ip with the given files (name, content).</summary>
    Public Shared Sub Preparar(ip As String, ParamArray archivos As (String, String)())
        Dim carpeta = Memoria(ip, "")
        If Directory.Exists(carpeta) Then Directory.Delete(carpeta, True)
        Directory.CreateDirectory(carpeta)
        For Each archivo In archivos
            File.WriteAllText(Memoria(ip, archivo.Item1), archivo.Item2)
        Next
    End Sub

    ''' <summary>
    ''' One 728-character F81 block (a voucher line): seller 7, 15/05/24 10:30, quantity 1, weight 500.
    ''' </summary>
    Public Shared Function Bloque(vale As Integer, linea As Integer, plu As Integer, precio As Integer, Optional eliminada As Boolean = False) As String
        Dim b = New String("0"c, 728).ToCharArray
        For Each campo In {(0, vale.ToString("0000")), (4, linea.ToString("X4")), (12, If(eliminada, "44", "40")), (20, plu.ToString("D8")),
                           (36, "00000001"), (44, "00000500"), (52, (precio * 2).ToString("D8")), (84, precio.ToString("D8")),
                           (162, "0007"), (214, "1505241030")}
            campo.Item2.CopyTo(0, b, campo.Item1, campo.Item2.Length)
        Next
        Return New String(b)
    End Function

    Public Shared Function Balanza(ip As String, modelo As Integer, Optional habilitada As Boolean = True) As ScaleControl
        Return New ScaleControl With {.Ip = IPAddress.Parse(ip), .IdBalanza = ip.Split("."c)(3), .Modelo = modelo, .UserFtp = "vales",
                                      .PassFtp = "clave", .SucursalCodigo = 1, .SucursalDescripcion = "CENTRO", .Habilitado = habilitada}
    End Function

    Public Shared Function Consulta(sql As String) As DataTable
        Dim tabla As New DataTable
        Using conexion As New SqlConnection(Cadena)
            conexion.Open()
            tabla.Load(New SqlCommand(sql, conexion).ExecuteReader())
        End Using
        Return tabla
    End Function

    ''' <summary>
    ''' Starts the program as a user does with these scales saved and InicioAutomatico set, and pumps
    ''' its messages until the log (lines of this run) satisfies hasta. The menu is left open.
    ''' </summary>
    Public Shared Function Lector(cadenaConexion As String, balanzas As List(Of ScaleControl), hasta As Func(Of List(Of String), Boolean)) As (FrmMenuPrincipal, List(Of String))
        With AlveRa.My.MySettings.Default
            .CadenaConexion = cadenaConexion
            .codloc = 1 : .codbod = 2 : .unineg = 3 : .login = "BALANZAS"
            .InicioAutomatico = True
        End With
        Dim err = ""
        Call New PersistenciaLocal(New ScaleControlSerializer).GuardarBalanzas(balanzas, err)
        SyncLock registro
            registro.Clear()
        End SyncLock
        Dim menu = AbrirMenu(AddressOf Anotar)
        If Not EsperarQue(Function()
                              SyncLock registro
                                  Return hasta(registro)
                              End SyncLock
                          End Function, 90) Then Throw New TimeoutException($"Estado {menu.Estado}. Registro: " & String.Join(vbLf, registro))
        Return (menu, registro)
    End Function

    ''' <summary>The log lines of the current run (MasterLog, any thread).</summary>
    Private Shared ReadOnly registro As New List(Of String)

    Private Shared Sub Anotar(sender As Object, e As MasterLogArgs)
        SyncLock registro
            registro.Add(e.Mensaje)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Stops the reader by a second click, or by closing the window, and waits until it is off; returns the
    ''' scales that closing saved.
    ''' </summary>
    Public Shared Function Detener(menu As FrmMenuPrincipal, cerrando As Boolean) As String
        If cerrando Then
            menu.Close()
            Xunit.Assert.Equal(FrmMenuPrincipal.enumEstadoLectorVales.Desactivando, menu.Estado)
        Else
            menu.btnActivarLectorVales.PerformClick()
        End If
        Xunit.Assert.True(EsperarQue(Function() menu.Estado = FrmMenuPrincipal.enumEstadoLectorVales.Desactivado, 90), "El lector no se detuvo a tiempo.")
        If Not cerrando Then menu.Close()
        ' Closing saved the settings: later tests must not find the reader starting by itself.
        Dim guardadas = AlveRa.My.MySettings.Default.BalanzasSerializadas
        AlveRa.My.MySettings.Default.InicioAutomatico = False
        AlveRa.My.MySettings.Default.BalanzasSerializadas = ""
        AlveRa.My.MySettings.Default.Save()
        Return guardadas
    End Function
End Class
