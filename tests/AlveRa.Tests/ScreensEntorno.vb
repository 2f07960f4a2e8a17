Imports System.IO
Imports System.Net
Imports PeldarexUtiles

<Xunit.CollectionDefinition("Screens")>
Public Class ScreensColeccion
    Implements Xunit.ICollectionFixture(Of ScreensEntorno)
End Class

''' <summary>
''' Stand-ins for the scale-screen tests: stubs/ on PATH, a scale memory of their own (SCALES_DIR),
''' FTP scales at 127.0.0.41 (model 3) and 127.0.0.42 (model 4), a Famadigi scale at 127.0.0.40, and
''' the SQL Server stand-in (schema and sample rows) on 127.0.0.1:14348.
''' </summary>
Public Class ScreensEntorno
    Implements IDisposable

    Public Shared ReadOnly Famadigi As IPAddress = IPAddress.Parse("127.0.0.40")
    Public Shared ReadOnly Csv80 As IPAddress = IPAddress.Parse("127.0.0.41")
    Public Shared ReadOnly Csv60 As IPAddress = IPAddress.Parse("127.0.0.42")
    ''' <summary>No memory folder and no FTP server: neither kind of scale answers here.</summary>
    Public Shared ReadOnly Muda As IPAddress = IPAddress.Parse("127.0.0.49")
    Public Shared ReadOnly Cadena As String = Utiles.CrearCadenaConexion("127.0.0.1,14348", "ERP", "sa", "alvera")
    Private ReadOnly escalasAnterior As String = Environment.GetEnvironmentVariable("SCALES_DIR")
    Private ReadOnly escalas As String = Path.Combine(Path.GetTempPath(), "screens-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly raiz As String = AppDomain.CurrentDomain.BaseDirectory
    Private ReadOnly servidor As Process

    Public Sub New()
        Do Until File.Exists(Path.Combine(raiz, "AlveRa.sln"))
            raiz = Path.GetDirectoryName(raiz.TrimEnd("/"c))
        Loop
        Environment.SetEnvironmentVariable("PATH", Path.Combine(raiz, "stubs") & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Environment.SetEnvironmentVariable("SCALES_DIR", escalas)
        Directory.CreateDirectory(Path.Combine(escalas, Famadigi.ToString))
        Ejecutar(Path.Combine(raiz, "stubs", "ftp-scales"), $"start {Csv80}:user:pass {Csv60}:user:pass").WaitForExit()
        Dim salida = Path.Combine(Path.GetTempPath(), "alvera-sqlserver-screens")
        Ejecutar("dotnet", $"build ""{Path.Combine(raiz, "stubs", "SqlServer")}"" -o ""{salida}""").WaitForExit()
        servidor = Ejecutar("dotnet", $"""{Path.Combine(salida, "SqlServer.dll")}"" --port 14348 --schema 003_AlveRa/db/schema.sql --data stubs/SqlServer/sample.sql")
        Xunit.Assert.Contains("listening", If(servidor.StandardOutput.ReadLine(), "(server ended)"))
    End Sub

    Private Function Ejecutar(programa As String, argumentos As String) As Process
        Dim info As New ProcessStartInfo(programa, argumentos) With {.WorkingDirectory = raiz, .UseShellExecute = False, .RedirectStandardOutput = True}
        For Each nombre In {"MSBuildExtensionsPath", "MSBuildSDKsPath", "MSBUILD_EXE_PATH", "DOTNET_HOST_PATH"}
            info.EnvironmentVariables.Remove(nombre)
        Next
        Return Process.Start(info)
    End Function

    Public Shared Function Conexion() As Conexion
        Return New Conexion(Cadena, "")
    End Function

    Public Shared Function Modelo(ip As IPAddress) As ObriTor.EnumScalesModel
        Return If(ip.Equals(Csv80), ObriTor.EnumScalesModel.DIGI_SM_120, If(ip.Equals(Csv60), ObriTor.EnumScalesModel.DIGI_SM_60, ObriTor.EnumScalesModel.DI_15p))
    End Function

    ''' <summary>Ticks the grid rows whose first data column is one of the codes.</summary>
    Public Shared Sub Marcar(dgv As DataGridView, ParamArray codigos As Integer())
        For Each fila As DataGridViewRow In dgv.Rows
            fila.Cells(0).Value = codigos.Contains(CInt(fila.Cells(1).Value))
        Next
    End Sub

    ''' <summary>A value the database would not hold, put into a grid row (its loaded columns are read-only).</summary>
    Public Shared Sub Cambiar(dgv As DataGridView, fila As Integer, columna As String, valor As Object)
        Dim tabla = CType(dgv.DataSource, DataTable)
        tabla.Columns(columna).ReadOnly = False
        tabla.Rows(fila)(columna) = valor
    End Sub

    ''' <summary>
    ''' What the screens' Awaits come back to: this thread, when Esperar runs them. (Mono's WinForms
    ''' context posts to the thread that first made one, which may be another test's thread.)
    ''' </summary>
    Private Class ContextoDelHilo
        Inherits Threading.SynchronizationContext
        Public ReadOnly Pendientes As New Concurrent.ConcurrentQueue(Of Action)
        Public Overrides Sub Post(d As Threading.SendOrPostCallback, state As Object)
            Pendientes.Enqueue(Sub() d(state))
        End Sub
    End Class

    Private Shared ReadOnly contexto As New ContextoDelHilo

    Public Shared Function Abrir(Of T)(crear As Func(Of T)) As T
        Dim form = crear()
        Threading.SynchronizationContext.SetSynchronizationContext(contexto)
        Return form
    End Function

    ''' <summary>
    ''' Pumps this thread's messages and the Awaits that came back to it until the condition holds.
    ''' </summary>
    Public Shared Function EsperarQue(condicion As Func(Of Boolean), Optional segundos As Integer = 60) As Boolean
        Dim reloj = Stopwatch.StartNew
        Do Until condicion() OrElse reloj.Elapsed.TotalSeconds > segundos
            Application.DoEvents()
            Dim pendiente As Action = Nothing
            If contexto.Pendientes.TryDequeue(pendiente) Then pendiente() Else Threading.Thread.Sleep(10)
        Loop
        Return condicion()
    End Function

    ''' <summary>A screen's operation, waited for as the program's message loop would.</summary>
    Public Shared Function Esperar(Of T)(tarea As Task(Of T)) As T
        If Not EsperarQue(Function() tarea.IsCompleted) Then Throw New TimeoutException
        Return tarea.Result
    End Function

    Public Shared Sub Ok(resultado As (Boolean, String), ip As IPAddress)
        Xunit.Assert.True(resultado.Item1, $"{ip}: {resultado.Item2}")
    End Sub

    Public Shared Function Memoria(ip As IPAddress, archivo As String) As String
        Return File.ReadAllText(Path.Combine(Environment.GetEnvironmentVariable("SCALES_DIR"), ip.ToString, archivo))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        servidor.Kill()
        servidor.WaitForExit()
        Ejecutar(Path.Combine(raiz, "stubs", "ftp-scales"), "stop").WaitForExit()
        Environment.SetEnvironmentVariable("SCALES_DIR", escalasAnterior)
    End Sub
End Class
