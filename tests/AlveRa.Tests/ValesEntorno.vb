Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Threading
Imports AlveRa

''' <summary>
''' Stand-ins for the voucher tests: stubs/ on PATH, a scale memory of their own (SCALES_DIR), FTP
''' scales at 127.0.0.31 (model 3) and 127.0.0.34 (model 4), and the SQL Server stand-in (schema only)
''' on 127.0.0.1:14370. Famadigi scales get a memory folder when a test prepares them.
''' </summary>
Public Class ValesEntorno
    Implements IDisposable

    Public Const Cadena = "Data Source=127.0.0.1,14370;Initial Catalog=ERP;User ID=sa;Password=alvera;Pooling=false;Connect Timeout=4"
    Private ReadOnly escalasAnterior As String = Environment.GetEnvironmentVariable("SCALES_DIR")
    Private ReadOnly raiz As String = AppDomain.CurrentDomain.BaseDirectory
    Private ReadOnly servidor As Process

    Public Sub New()
        Do Until File.Exists(Path.Combine(raiz, "AlveRa.sln"))
            raiz = Path.GetDirectoryName(raiz.TrimEnd("/"c))
        Loop
        Environment.SetEnvironmentVariable("PATH", Path.Combine(raiz, "stubs") & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Environment.SetEnvironmentVariable("SCALES_DIR", Path.Combine(Path.GetTempPath(), "vales-" & Guid.NewGuid().ToString("N")))
        Ejecutar(Path.Combine(raiz, "stubs", "ftp-scales"), "start 127.0.0.31:vales:clave 127.0.0.34:vales:clave").WaitForExit()
        Dim salida = Path.Combine(Path.GetTempPath(), "alvera-sqlserver-vales")
        For intento = 1 To 2 ' another test project may be building the same stand-in at the same time
            Dim build = Ejecutar("dotnet", $"build ""{Path.Combine(raiz, "stubs", "SqlServer")}"" -o ""{salida}""")
            build.WaitForExit()
            If build.ExitCode = 0 Then Exit For
        Next
        servidor = Ejecutar("dotnet", $"""{Path.Combine(salida, "SqlServer.dll")}"" --port 14370 --schema 003_AlveRa/db/schema.sql")
        Xunit.Assert.Contains("listening", If(servidor.StandardOutput.ReadLine(), "(server ended)"))
    End Sub

    Private Function Ejecutar(programa As String, argumentos As String) As Process
        Dim info As New ProcessStartInfo(programa, argumentos) With {.WorkingDirectory = raiz, .UseShellExecute = False, .RedirectStandardOutput = True}
        For Each nombre In {"MSBuildExtensionsPath", "MSBuildSDKsPath", "MSBUILD_EXE_PATH", "DOTNET_HOST_PATH"}
            info.EnvironmentVariables.Remove(nombre)
        Next
        Return Process.Start(info)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        servidor.Kill()
        servidor.WaitForExit()
        Ejecutar(Path.Combine(raiz, "stubs", "ftp-scales"), "stop").WaitForExit()
        Environment.SetEnvironmentVariable("SCALES_DIR", escalasAnterior)
    End Sub

    ''' <summary>Path of a file in a scale's memory.</summary>
    Public Shared Function Memoria(ip As String, archivo As String) As String
        Return Path.Combine(Environment.GetEnvironmentVariable("SCALES_DIR"), ip, archivo)
    End Function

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
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
        With AlveRa.My.MySettings.Default
            .CadenaConexion = cadenaConexion
            .codloc = 1 : .codbod = 2 : .unineg = 3 : .login = "BALANZAS"
            .InicioAutomatico = True
        End With
        Dim err = ""
        Call New PersistenciaLocal(New ScaleControlSerializer).GuardarBalanzas(balanzas, err)
        Desuscribir()
        AddHandler MasterLog.Notificaciones, AddressOf Anotar
        SyncLock registro
            registro.Clear()
        End SyncLock
        Dim menu As New FrmMenuPrincipal
        menu.Show()
        Try
            Esperar(Function()
                        SyncLock registro
                            Return hasta(registro)
                        End SyncLock
                    End Function)
        Catch ex As TimeoutException
            Throw New TimeoutException($"Estado {menu.Estado}. Registro: " & String.Join(vbLf, registro))
        End Try
        Return (menu, registro)
    End Function

    ''' <summary>The log lines of the current run (MasterLog, any thread).</summary>
    Private Shared ReadOnly registro As New List(Of String)

    Private Shared Sub Anotar(sender As Object, e As MasterLogArgs)
        SyncLock registro
            registro.Add(e.Mensaje)
        End SyncLock
    End Sub

    ''' <summary>Waits for a form's task, pumping the form's messages (its awaits resume there).</summary>
    Public Shared Function Resultado(Of T)(tarea As Task(Of T)) As T
        Esperar(Function() tarea.IsCompleted)
        Return tarea.Result
    End Function

    ' Menus closed by earlier runs stay subscribed to MasterLog (the program never unsubscribes: closing
    ' its only window ends it) and would throw on BeginInvoke; the program's own event field is cleared.
    Public Shared Sub Desuscribir()
        GetType(MasterLog).GetField("NotificacionesEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, Nothing)
    End Sub

    ''' <summary>Stops the reader by a second click, or by closing the window, and waits until it is off.</summary>
    Public Shared Sub Detener(menu As FrmMenuPrincipal, cerrando As Boolean)
        If cerrando Then
            menu.Close()
            Xunit.Assert.Equal(FrmMenuPrincipal.enumEstadoLectorVales.Desactivando, menu.Estado)
            Desuscribir()
        Else
            menu.btnActivarLectorVales.PerformClick()
        End If
        Esperar(Function() menu.Estado = FrmMenuPrincipal.enumEstadoLectorVales.Desactivado)
        If Not cerrando Then menu.Close() : Desuscribir()
        ' Closing saved the settings: later tests must not find the reader starting by itself.
        AlveRa.My.MySettings.Default.InicioAutomatico = False
        AlveRa.My.MySettings.Default.BalanzasSerializadas = ""
        AlveRa.My.MySettings.Default.Save()
    End Sub

    Public Shared Sub Esperar(condicion As Func(Of Boolean), Optional segundos As Integer = 90)
        Dim limite = Now.AddSeconds(segundos)
        Do Until condicion()
            If Now > limite Then Throw New TimeoutException("La condición no se cumplió a tiempo.")
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub
End Class
