Imports System.IO

<Xunit.CollectionDefinition("MenuSql")>
Public Class MenuSqlColeccion
    Implements Xunit.ICollectionFixture(Of MenuSqlServidor)
End Class

''' <summary>
''' Compila y levanta stubs/SqlServer (esquema y filas de muestra) en 127.0.0.1:14336 para las pruebas.
''' </summary>
Public Class MenuSqlServidor
    Implements IDisposable

    Public Shared ReadOnly Cadena As String = Utiles.CrearCadenaConexion("127.0.0.1,14336", "ERP", "sa", "alvera")
    Public Shared ReadOnly Raiz As String = BuscarRaiz()
    Private ReadOnly servidor As Process

    Public Sub New()
        Dim salida = Path.Combine(Path.GetTempPath(), "alvera-sqlserver-vb")
        Ejecutar($"build ""{Path.Combine(Raiz, "stubs", "SqlServer")}"" -o ""{salida}""").WaitForExit()
        servidor = Ejecutar($"""{Path.Combine(salida, "SqlServer.dll")}"" --port 14336 --schema 003_AlveRa/db/schema.sql --data stubs/SqlServer/sample.sql")
        Xunit.Assert.Contains("listening", If(servidor.StandardOutput.ReadLine(), "(server ended)"))
    End Sub

    Private Shared Function BuscarRaiz() As String
        Dim dir = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(dir, "AlveRa.sln"))
            dir = Path.GetDirectoryName(dir.TrimEnd("/"c))
        Loop
        Return dir
    End Function

    Private Shared Function Ejecutar(argumentos As String) As Process
        Dim info As New ProcessStartInfo("dotnet", argumentos) With {.WorkingDirectory = Raiz, .UseShellExecute = False, .RedirectStandardOutput = True}
        For Each nombre In {"MSBuildExtensionsPath", "MSBuildSDKsPath", "MSBUILD_EXE_PATH", "DOTNET_HOST_PATH"}
            info.EnvironmentVariables.Remove(nombre)
        Next
        Return Process.Start(info)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        servidor.Kill()
        servidor.WaitForExit()
    End Sub
End Class
