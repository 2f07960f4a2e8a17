Imports System.IO
Imports System.Net
Imports PeldarexUtiles

''' <summary>
''' Stand-ins for the PLU tests: stubs/ on PATH, a scale memory of their own (SCALES_DIR), Famadigi
''' scales at 127.0.0.50 and .53, FTP scales at .51 (model 3), .52 and .54 (model 4), and the SQL Server
''' stand-in on 127.0.0.1:14359 with the sample rows plus articles 104 (price 0), 105 (barcode type 3)
''' and an expiry of 10 days for 103.
''' </summary>
Public Class PluEntorno
    Implements IDisposable

    Public Shared ReadOnly Famadigi As IPAddress = IPAddress.Parse("127.0.0.50")
    Public Shared ReadOnly Csv80 As IPAddress = IPAddress.Parse("127.0.0.51")
    Public Shared ReadOnly Csv60 As IPAddress = IPAddress.Parse("127.0.0.52")
    Public Shared ReadOnly Famadigi2 As IPAddress = IPAddress.Parse("127.0.0.53")
    Public Shared ReadOnly Csv60b As IPAddress = IPAddress.Parse("127.0.0.54")
    Const Cadena = "Data Source=127.0.0.1,14359;Initial Catalog=ERP;User ID=sa;Password=alvera;Pooling=false;Connect Timeout=4"
    Private ReadOnly escalas As String = Path.Combine(Path.GetTempPath(), "plu-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly raiz As String = AppDomain.CurrentDomain.BaseDirectory
    Private ReadOnly servidor As Process

    Public Sub New()
        Do Until File.Exists(Path.Combine(raiz, "AlveRa.sln"))
            raiz = Path.GetDirectoryName(raiz.TrimEnd("/"c))
        Loop
        Environment.SetEnvironmentVariable("PATH", Path.Combine(raiz, "stubs") & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Environment.SetEnvironmentVariable("SCALES_DIR", escalas)
        Directory.CreateDirectory(Path.Combine(escalas, Famadigi.ToString))
        Directory.CreateDirectory(Path.Combine(escalas, Famadigi2.ToString))
        Ejecutar(Path.Combine(raiz, "stubs", "ftp-scales"), $"start {Csv80}:user:pass {Csv60}:user:pass {Csv60b}:user:pass").WaitForExit()
        Dim salida = Path.Combine(Path.GetTempPath(), "alvera-sqlserver-plu")
        For intento = 1 To 2 ' another test project may be building the same stand-in at the same time
            Dim build = Ejecutar("dotnet", $"build ""{Path.Combine(raiz, "stubs", "SqlServer")}"" -o ""{salida}""")
            build.WaitForExit()
            If build.ExitCode = 0 Then Exit For
        Next
        servidor = Ejecutar("dotnet", $"""{Path.Combine(salida, "SqlServer.dll")}"" --port 14359 --schema 003_AlveRa/db/schema.sql --data stubs/SqlServer/sample.sql")
        Xunit.Assert.Contains("listening", If(servidor.StandardOutput.ReadLine(), "(server ended)"))
        Using conexion = PluEntorno.Conexion()
            conexion.EjecutarComando("INSERT INTO invArticulos VALUES (1004, 104, 'CERO', 'Sin precio', '2010400000000', 8, 20, '2024-05-05 10:00:00', 1, 1, 1, 1),
              (1005, 105, 'MALO', 'Codigo malo', '2010500000000', 3, 20, '2024-05-05 10:00:00', 1, 1, 1, 1);
              INSERT INTO venListasPreciosDetalle VALUES (1, 1004, 0), (1, 1005, 990);
              INSERT INTO invArticulosVencimiento VALUES (1003, 10)", {}, 10)
        End Using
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
        Return If(ip.Equals(Csv80), ObriTor.EnumScalesModel.DIGI_SM_120, If(ip.Equals(Csv60) Or ip.Equals(Csv60b), ObriTor.EnumScalesModel.DIGI_SM_60, ObriTor.EnumScalesModel.DI_15p))
    End Function

    ''' <summary>
    ''' Waits for a form's operation: the form installed the WinForms context, so its continuations
    ''' come back on this thread's message loop, which is pumped here.
    ''' </summary>
    Public Shared Function Esperar(Of T)(tarea As Task(Of T)) As T
        Dim reloj = Stopwatch.StartNew
        Do Until tarea.IsCompleted
            If reloj.Elapsed.TotalSeconds > 60 Then Throw New TimeoutException
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return tarea.Result
    End Function

    ''' <summary>Ticks the rows whose value in the column is one of the values.</summary>
    Public Shared Sub Marcar(dgv As DataGridView, columna As Integer, ParamArray valores As String())
        For Each fila As DataGridViewRow In dgv.Rows
            fila.Cells(0).Value = valores.Contains(fila.Cells(columna).Value.ToString)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        servidor.Kill()
        servidor.WaitForExit()
        Ejecutar(Path.Combine(raiz, "stubs", "ftp-scales"), "stop").WaitForExit()
    End Sub
End Class
