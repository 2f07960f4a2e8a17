Imports System.IO
Imports System.Net
Imports AlveRa

<Xunit.CollectionDefinition("Entorno")>
Public Class EntornoColeccion
    Implements Xunit.ICollectionFixture(Of Entorno)
End Class

''' <summary>
''' The stand-ins every test class shares, started once: stubs/ on PATH, one scale memory (SCALES_DIR)
''' with Famadigi scales at 127.0.0.40 and .43 (the voucher tests prepare .30, .33 and .35), FTP scales
''' at .41 (model 3), .42 and .44 (model 4) with user/pass and .31 (model 3), .34 (model 4) with vales/clave,
''' and the SQL Server stand-in on 127.0.0.1:14336 with the sample rows plus articles 104 (price 0),
''' 105 (barcode type 3) and an expiry of 10 days for 103.
''' </summary>
Public Class Entorno
    Implements IDisposable

    Private ReadOnly escalasAnterior As String = Environment.GetEnvironmentVariable("SCALES_DIR")
    Private ReadOnly servidor As Process

    Public Sub New()
        Environment.SetEnvironmentVariable("PATH", Path.Combine(Raiz, "stubs") & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Environment.SetEnvironmentVariable("SCALES_DIR", Path.Combine(Path.GetTempPath(), "alvera-tests-" & Guid.NewGuid().ToString("N")))
        For Each ip In {"127.0.0.40", "127.0.0.43"}
            Directory.CreateDirectory(Memoria(ip, ""))
        Next
        Dim ftp = Ejecutar(Path.Combine(Raiz, "stubs", "ftp-scales"), "start 127.0.0.41:user:pass 127.0.0.42:user:pass 127.0.0.44:user:pass 127.0.0.31:vales:clave 127.0.0.34:vales:clave")
        ftp.WaitForExit()
        Xunit.Assert.Equal(0, ftp.ExitCode) ' an FTP scale of an earlier run still listening?
        ' Mono's WinForms context posts to the thread that first made one: the tests use their own (Abrir).
        WindowsFormsSynchronizationContext.AutoInstall = False
        Dim salida = Path.Combine(Path.GetTempPath(), "alvera-sqlserver-tests")
        For intento = 1 To 2 ' another test project may be building the same stand-in at the same time
            Dim build = Ejecutar("dotnet", $"build ""{Path.Combine(Raiz, "stubs", "SqlServer")}"" -o ""{salida}""")
            build.WaitForExit()
            If build.ExitCode = 0 Then Exit For
        Next
        servidor = Ejecutar("dotnet", $"""{Path.Combine(salida, "SqlServer.dll")}"" --port 14336 --schema 003_AlveRa/db/schema.sql --data stubs/SqlServer/sample.sql")
        Xunit.Assert.Contains("listening", If(servidor.StandardOutput.ReadLine(), "(server ended)"))
        Using conexion = Ayudante.Conexion()
            For Each articulo In {(1004, 104, "CERO", "Sin precio", "2010400000000", 8, 0), (1005, 105, "MALO", "Codigo malo", "2010500000000", 3, 990)}
                conexion.EjecutarComando("INSERT INTO invArticulos VALUES (@id, @codalt, @codbus, @nomart, @codbar, @tipo, 20, '2024-05-05 10:00:00', 1, 1, 1, 1)",
                  {New SqlClient.SqlParameter("@id", articulo.Item1), New SqlClient.SqlParameter("@codalt", articulo.Item2), New SqlClient.SqlParameter("@codbus", articulo.Item3),
                   New SqlClient.SqlParameter("@nomart", articulo.Item4), New SqlClient.SqlParameter("@codbar", articulo.Item5), New SqlClient.SqlParameter("@tipo", articulo.Item6)}, 10)
                conexion.EjecutarComando("INSERT INTO venListasPreciosDetalle VALUES (1, @id, @precio)",
                  {New SqlClient.SqlParameter("@id", articulo.Item1), New SqlClient.SqlParameter("@precio", articulo.Item7)}, 10)
            Next
            conexion.EjecutarComando("INSERT INTO invArticulosVencimiento VALUES (1003, 10)", {}, 10)
        End Using
    End Sub

    Private Shared Function Ejecutar(programa As String, argumentos As String) As Process
        Dim info As New ProcessStartInfo(programa, argumentos) With {.WorkingDirectory = Raiz, .UseShellExecute = False, .RedirectStandardOutput = True}
        For Each nombre In {"MSBuildExtensionsPath", "MSBuildSDKsPath", "MSBUILD_EXE_PATH", "DOTNET_HOST_PATH"}
            info.EnvironmentVariables.Remove(nombre)
        Next
        Return Process.Start(info)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        servidor.Kill()
        servidor.WaitForExit()
        Ejecutar(Path.Combine(Raiz, "stubs", "ftp-scales"), "stop").WaitForExit()
        Environment.SetEnvironmentVariable("SCALES_DIR", escalasAnterior)
    End Sub
End Class

''' <summary>
''' What the tests share: the stand-ins' addresses, the menu opened as a user does, the dialogs'
''' answers and the wait for the forms' async work.
''' </summary>
Public Module Ayudante

    Public ReadOnly Raiz As String = BuscarRaiz()
    Public ReadOnly Cadena As String = Utiles.CrearCadenaConexion("127.0.0.1,14336", "ERP", "sa", "alvera")
    ''' <summary>Nothing listens there.</summary>
    Public ReadOnly SinServidor As String = Utiles.CrearCadenaConexion("127.0.0.1,1", "ERP", "sa", "alvera")

    Private Function BuscarRaiz() As String
        Dim dir = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(dir, "AlveRa.sln"))
            dir = Path.GetDirectoryName(dir.TrimEnd("/"c))
        Loop
        Return dir
    End Function

    Public Function Conexion() As PeldarexUtiles.Conexion
        Return New PeldarexUtiles.Conexion(Cadena, "")
    End Function

    ''' <summary>The model of a test scale: .41 CSV model 3, .42 and .44 CSV model 4, any other Famadigi.</summary>
    Public Function ModeloDe(ip As IPAddress) As ObriTor.EnumScalesModel
        Select Case ip.GetAddressBytes()(3)
            Case 41 : Return ObriTor.EnumScalesModel.DIGI_SM_120
            Case 42, 44 : Return ObriTor.EnumScalesModel.DIGI_SM_60
            Case Else : Return ObriTor.EnumScalesModel.DI_15p
        End Select
    End Function

    ''' <summary>Path of a file in a scale's memory.</summary>
    Public Function Memoria(ip As Object, archivo As String) As String
        Return Path.Combine(Environment.GetEnvironmentVariable("SCALES_DIR"), ip.ToString, archivo)
    End Function

    ''' <summary>Ticks the grid rows whose value in the column is one of the values.</summary>
    Public Sub Marcar(dgv As DataGridView, columna As Integer, ParamArray valores As String())
        For Each fila As DataGridViewRow In dgv.Rows
            fila.Cells(0).Value = valores.Contains(fila.Cells(columna).Value.ToString)
        Next
    End Sub

    Friend ReadOnly Property Ajustes As AlveRa.My.MySettings
        Get
            Return AlveRa.My.MySettings.Default
        End Get
    End Property

    ''' <summary>
    ''' What the forms' Awaits come back to: a message of this thread, run by its message loop (a dialog's
    ''' or EsperarQue's), as the WinForms context does in the program.
    ''' </summary>
    Private Class ContextoDelHilo
        Inherits Threading.SynchronizationContext
        Private ReadOnly destino As New Control
        Public Sub New()
            destino.CreateControl()
        End Sub
        Public Overrides Sub Post(d As Threading.SendOrPostCallback, state As Object)
            destino.BeginInvoke(d, state)
        End Sub
        Public Overrides Function CreateCopy() As Threading.SynchronizationContext
            Return Me
        End Function
    End Class

    <ThreadStatic> Private contexto As ContextoDelHilo

    ''' <summary>Creates a form with this thread's context installed, so that its Awaits come back here.</summary>
    Public Function Abrir(Of T)(crear As Func(Of T)) As T
        If contexto Is Nothing Then contexto = New ContextoDelHilo
        Threading.SynchronizationContext.SetSynchronizationContext(contexto)
        Return crear()
    End Function

    ''' <summary>Pumps this thread's messages (and with them the Awaits) until the condition holds.</summary>
    Public Function EsperarQue(condicion As Func(Of Boolean), Optional segundos As Integer = 60) As Boolean
        Dim reloj = Stopwatch.StartNew
        Do Until condicion() OrElse reloj.Elapsed.TotalSeconds > segundos
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return condicion()
    End Function

    ''' <summary>A form's operation, waited for as the program's message loop would.</summary>
    Public Function Esperar(Of T)(tarea As Task(Of T)) As T
        If Not EsperarQue(Function() tarea.IsCompleted) Then Throw New TimeoutException
        Return tarea.Result
    End Function

    ''' <summary>
    ''' Abre el menú con esas balanzas guardadas (como las deja PersistenciaLocal) y esa cadena de conexión.
    ''' </summary>
    Public Function NuevoMenu(cadena As String, ParamArray balanzas As ScaleControl()) As FrmMenuPrincipal
        Dim errorMsg As String = ""
        Ajustes.BalanzasSerializadas = ""
        If balanzas.Length > 0 Then Call New PersistenciaLocal(New ScaleControlSerializer).GuardarBalanzas(balanzas.ToList, errorMsg)
        Ajustes.CadenaConexion = cadena
        Ajustes.InicioAutomatico = False
        Return AbrirMenu()
    End Function

    <ThreadStatic> Private vigilante As Timer

    ''' <summary>Opens the menu with what the settings hold; once it is closed, MasterLog forgets it.</summary>
    Public Function AbrirMenu(Optional anotar As EventHandler(Of MasterLogArgs) = Nothing) As FrmMenuPrincipal
        ' A dialog nobody answers is closed after 30 to 60 s, so a failing test fails instead of hanging.
        If vigilante Is Nothing Then
            Dim vistos As New HashSet(Of Form)
            vigilante = New Timer With {.Interval = 30000}
            AddHandler vigilante.Tick, Sub()
                                           For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso x.Visible).ToList
                                               If Not vistos.Add(f) Then f.Close()
                                           Next
                                       End Sub
            vigilante.Start()
        End If
        Desuscribir()
        If anotar IsNot Nothing Then AddHandler MasterLog.Notificaciones, anotar
        Dim menu = Abrir(Function() New FrmMenuPrincipal)
        AddHandler menu.FormClosed, Sub() Desuscribir()
        AddHandler menu.Disposed, Sub() Desuscribir()
        menu.Show()
        Application.DoEvents()
        Return menu
    End Function

    ' A closed menu stays subscribed to MasterLog (the program never unsubscribes: closing its only window
    ' ends it) and would throw on BeginInvoke; the program's own event field is cleared.
    Public Sub Desuscribir()
        GetType(MasterLog).GetField("NotificacionesEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, Nothing)
    End Sub

    Public Function Balanza(ip As String, id As String, sucursal As Integer, Optional descripcion As String = "CENTRO") As ScaleControl
        Return New ScaleControl With {.Ip = IPAddress.Parse(ip), .IdBalanza = id, .Modelo = ObriTor.EnumScalesModel.DI_15p,
                                      .SucursalCodigo = sucursal, .SucursalDescripcion = descripcion}
    End Function

    ''' <summary>
    ''' Contesta, en orden y una vez cada uno, los diálogos que se abran; cada respuesta recibe el formulario.
    ''' Un diálogo anidado (que abre una respuesta) necesita su propio Responder: el Timer no se repite dentro de su Tick.
    ''' </summary>
    Public Sub Responder(ParamArray respuestas As Action(Of Form)())
        Dim pendientes As New Queue(Of Action(Of Form))(respuestas)
        Dim contestados As New HashSet(Of Form)
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   If pendientes.Count = 0 Then timer.Stop() : Return
                                   Dim dialogo = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                                   If dialogo Is Nothing OrElse Not contestados.Add(dialogo) Then Return
                                   pendientes.Dequeue()(dialogo)
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' Escribe en el primer cuadro de texto editable del diálogo (InputBox, nombre de archivo) y pulsa el botón.
    ''' </summary>
    Public Function Escribir(texto As String, boton As String) As Action(Of Form)
        Return Sub(f)
                   Dim controles = Todos(f)
                   If texto IsNot Nothing Then controles.First(Function(c) TypeOf c Is TextBox OrElse (TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown)).Text = texto
                   controles.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = boton).PerformClick()
               End Sub
    End Function

    Public Function Pulsar(boton As String) As Action(Of Form)
        Return Escribir(Nothing, boton)
    End Function

    ''' <summary>
    ''' Levanta un evento de un control como lo haría el usuario (OnDoubleClick, OnKeyDown...).
    ''' </summary>
    Public Sub Disparar(control As Control, metodo As String, Optional e As EventArgs = Nothing)
        GetType(Control).GetMethod(metodo, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(control, {If(e, EventArgs.Empty)})
    End Sub

    Public Function Todos(control As Control) As List(Of Control)
        Dim lista As New List(Of Control)
        For Each hijo As Control In control.Controls
            lista.Add(hijo)
            lista.AddRange(Todos(hijo))
        Next
        Return lista
    End Function

End Module
