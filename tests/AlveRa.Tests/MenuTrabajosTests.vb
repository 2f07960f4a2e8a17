Imports System.IO
Imports System.Net
Imports Xunit
Imports AlveRa
Imports ObriTor

''' <summary>
''' Los trabajos de la ventana principal, como los hace el usuario: los diálogos los contesta Responder.
''' </summary>
<Collection("Entorno")>
Public Class MenuTrabajosTests

    Private Shared Function Ips(balanzas As IEnumerable(Of ScaleControl)) As String
        Return String.Join(" ", balanzas.Select(Function(b) $"{b.Ip}/{b.IdBalanza}/{b.SucursalCodigo}"))
    End Function

    ' El inicio, como lo hace el usuario: AlveRa.exe en su propio proceso, con una conexión que funciona y dos
    ' balanzas guardadas en los ajustes de usuario (los de Mono, bajo un HOME propio), sigue abierto en 10 de 10 inicios.
    <Fact>
    Public Sub Menu_Inicio()
        Dim exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AlveRa.exe")
        Dim home = Path.Combine(Path.GetTempPath(), "alvera-inicio-" & Guid.NewGuid().ToString("N"))
        Dim hash = String.Concat(System.Security.Cryptography.SHA1.Create().ComputeHash(Text.Encoding.UTF8.GetBytes("file://" & exe)).Select(Function(b) b.ToString("x2")))
        Dim carpeta = Directory.CreateDirectory(Path.Combine(home, ".local", "share", "AlveRa", "AlveRa.exe_Url_" & hash)).FullName
        Dim errorMsg As String = ""
        Dim balanzas = String.Concat({Balanza("127.0.0.40", "1", 1), Balanza("127.0.0.43", "2", 1)}.Select(Function(b) New ScaleControlSerializer().Serialize(b, errorMsg) & "|"))
        Dim tipo = ", System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089"
        Dim config = <configuration>
                         <configSections>
                             <sectionGroup name="userSettings" type=<%= "System.Configuration.UserSettingsGroup" & tipo %>>
                                 <section name="AlveRa.My.MySettings" type=<%= "System.Configuration.ClientSettingsSection" & tipo %>/>
                             </sectionGroup>
                         </configSections>
                         <userSettings>
                             <AlveRa.My.MySettings>
                                 <setting name="CadenaConexion" serializeAs="String"><value><%= Cadena %></value></setting>
                                 <setting name="BalanzasSerializadas" serializeAs="String"><value><%= balanzas %></value></setting>
                             </AlveRa.My.MySettings>
                         </userSettings>
                     </configuration>
        config.Save(Path.Combine(carpeta, "user.config"))
        Dim info As New ProcessStartInfo("mono", $"""{exe}""") With {.WorkingDirectory = Path.GetDirectoryName(exe), .UseShellExecute = False}
        info.EnvironmentVariables("HOME") = home
        info.EnvironmentVariables.Remove("XDG_DATA_HOME")
        For inicio = 1 To 10
            Using programa = Process.Start(info)
                Threading.Thread.Sleep(5000)
                Assert.False(programa.HasExited, $"El inicio {inicio} terminó solo.")
                programa.Kill()
                programa.WaitForExit()
            End Using
        Next
    End Sub

    ' Trabajo 1: el diálogo (con la ayuda F4 de sucursal), el ping y el guardado; una IP repetida pregunta y "Sí" aborta.
    <Fact>
    Public Sub Menu_AgregarBalanza()
        Using menu = NuevoMenu(Cadena)
            Dim llenar = Function(ip As String) As Action(Of Form)
                             Return Sub(f)
                                        Dim d = CType(f, FrmAgregarBalanza)
                                        d.txtIp.Text = ip : d.nudId.Value = 7 : d.cmbModelo.SelectedItem = EnumScalesModel.DIGI_SM_120
                                        d.txtUserFtp.Text = "u" : d.txtPassFtp.Text = "p"
                                        Responder(Pulsar("Aceptar")) : d.btnSucursal.PerformClick()
                                        d.btnAceptar.PerformClick()
                                    End Sub
                         End Function
            Responder(llenar("127.0.0.60"))
            menu.btnAgregaBalanza.PerformClick()
            Dim b = menu.Balanzas.Single
            Assert.Equal(("127.0.0.60/7/1", EnumScalesModel.DIGI_SM_120, "u", "p", "CASA MATRIZ", True), (Ips(menu.Balanzas), b.Modelo, b.UserFtp, b.PassFtp, b.SucursalDescripcion, b.Ok))
            Assert.StartsWith("Ip=127.0.0.60;", Ajustes.BalanzasSerializadas)

            Responder(llenar("127.0.0.60"), Pulsar("Yes"), Pulsar("OK"))
            menu.btnAgregaBalanza.PerformClick()
            Assert.Single(menu.Balanzas)
            menu.Close()
        End Using
    End Sub

    ' Trabajo 2: doble clic en IP, ID y sucursal de la tarjeta; un ID fuera de 1-99 no cambia nada; deshabilitar y eliminar.
    <Fact>
    Public Sub Menu_EditarBalanza()
        Using menu = NuevoMenu(Cadena, Balanza("127.0.0.61", "1", 2), Balanza("127.0.0.62", "2", 2))
            Dim b = menu.Balanzas(0)
            Responder(Escribir("127.0.0.63", "OK")) : Disparar(b.lblIp, "OnDoubleClick")
            Responder(Escribir("15", "OK")) : Disparar(b.lblId, "OnDoubleClick")
            Responder(Escribir("100", "OK"), Pulsar("OK")) : Disparar(b.lblId, "OnDoubleClick")
            Responder(Pulsar("Aceptar")) : Disparar(b.lblSucursal, "OnDoubleClick")
            Assert.Equal("127.0.0.63/15/1 127.0.0.62/2/2", Ips(menu.Balanzas))

            b.Habilitado = False
            Assert.EndsWith(" 1", menu.lblCantBalanzasDeshabilitadas.Text)

            Responder(Pulsar("Yes")) : b.btnEliminar.PerformClick()
            Assert.Equal("127.0.0.62/2/2", Ips(menu.Balanzas))
            Assert.True(EsperarQue(Function() menu.flowPanelBalanzas.Controls.Count = 1, 5))
            menu.Close()
        End Using
    End Sub

    ' Trabajo 3: el filtro por sucursal, los conteos, el estado de la conexión y las notificaciones.
    <Fact>
    Public Sub Menu_FiltroConteosConexionNotificaciones()
        Using menu = NuevoMenu(Cadena, Balanza("127.0.0.64", "1", 1), Balanza("127.0.0.65", "2", 2, "NORTE"), Balanza("127.0.0.66", "3", 2, "NORTE"))
            Assert.Equal(3, menu.cmbBalanzasFiltroSucursales.Items.Count)
            menu.cmbBalanzasFiltroSucursales.SelectedValue = 2
            Assert.Equal("127.0.0.65/2/2 127.0.0.66/3/2", Ips(menu.flowPanelBalanzas.Controls.Cast(Of ScaleControl)))
            Assert.True(EsperarQue(Function() menu.lblCantBalanzas.Text.EndsWith("2/3") AndAlso menu.lblConexion.Text = "Conexión: Ok", 15), menu.lblCantBalanzas.Text & menu.lblConexion.Text)
            Assert.Contains("- Se agregó exitosamente la balanza '127.0.0.66'.", menu.rtbNotificaciones.Text)
            menu.Close()
        End Using
        ' A server that takes the connection and never answers (no pool, so every check tries it): each
        ' check waits out its 4 s away from the window, which keeps answering meanwhile.
        Dim mudo As New Net.Sockets.TcpListener(IPAddress.Loopback, 0)
        mudo.Start()
        Using menu = NuevoMenu($"Data Source=127.0.0.1,{CType(mudo.LocalEndpoint, IPEndPoint).Port};Initial Catalog=ERP;User ID=sa;Password=alvera;Pooling=false;Connect Timeout=40")
            Dim reloj = Stopwatch.StartNew, masLargo = TimeSpan.Zero
            Do While reloj.Elapsed.TotalSeconds < 11
                Dim paso = Stopwatch.StartNew
                Application.DoEvents()
                If paso.Elapsed > masLargo Then masLargo = paso.Elapsed
                Threading.Thread.Sleep(10)
            Loop
            Assert.Equal("Conexión: Error", menu.lblConexion.Text)
            Assert.True(masLargo.TotalSeconds < 1, $"La ventana no respondió durante {masLargo}.")
            menu.Close()
        End Using
        mudo.Stop()
    End Sub

    ' Trabajo 4: exportar al .peldarex (nombre con los datos estáticos), importarlo con sus datos estáticos,
    ' y la lista se conserva al cerrar y volver a abrir.
    <Fact>
    Public Sub Menu_ExportarImportarYPersistir()
        Dim carpeta = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "alvera-peldarex-" & Guid.NewGuid.ToString("N"))).FullName
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", carpeta)
        Dim archivo = Path.Combine(carpeta, "1-Retai_20-Centr_3-Bodeg_.peldarex")
        Using menu = NuevoMenu("", Balanza("127.0.0.67", "1", 1), Balanza("127.0.0.68", "2", 2))
            Ajustes.unineg = 1 : Ajustes.UniNegDescripcion = "Retail" : Ajustes.codloc = 20 : Ajustes.localDescripcion = " Centro Sur "
            Ajustes.codbod = 3 : Ajustes.bodegaDescripcion = "Bo/dega"
            Responder(Pulsar("OK"), Pulsar("OK")) : menu.btnBalanzasExportar.PerformClick()
            menu.Close()
        End Using
        Assert.Equal(2, File.ReadAllText(archivo).Split("|"c).Count(Function(x) x <> ""))

        Using menu = NuevoMenu("", Balanza("127.0.0.69", "9", 9))
            Ajustes.codloc = 0 : Ajustes.localDescripcion = ""
            Responder(Escribir(archivo, "Open"), Pulsar("Yes")) : menu.btnBalanzasImportar.PerformClick()
            Assert.Equal("127.0.0.67/1/1 127.0.0.68/2/2", Ips(menu.Balanzas))
            Assert.Equal((20, "Centr"), (Ajustes.codloc, Ajustes.localDescripcion))
            menu.Close()
        End Using
        Using menu = AbrirMenu()
            Assert.Equal("127.0.0.67/1/1 127.0.0.68/2/2", Ips(menu.Balanzas))
            menu.Close()
        End Using
    End Sub

    ' Trabajo 5: guardar en MsSql con la clave de administrador; otra clave no guarda.
    <Fact>
    Public Sub Menu_GuardarBalanzasMsSql()
        Using menu = NuevoMenu(Cadena, Balanza("127.0.0.60", "1", 1), Balanza("127.0.0.61", "2", 1))
            Ajustes.login = "MENU"
            Responder(Escribir("2410", "OK"), Pulsar("OK")) : menu.btnGuardarBalanzasMsSql.PerformClick()
            menu.Balanzas.RemoveAt(0)
            Responder(Escribir("1234", "OK"), Pulsar("OK")) : menu.btnGuardarBalanzasMsSql.PerformClick()
            menu.Close()
        End Using
        Assert.Equal({"127.0.0.60", "127.0.0.61"}, PersistenciaMsSqlTests.Guardadas(Cadena, "MENU"))
    End Sub

    ' Trabajo 6: los parámetros con las ayudas F4 sobre la base y el guardado de la cadena de conexión.
    <Fact>
    Public Sub Menu_Parametros()
        Using menu = NuevoMenu(""), f As New FrmParametros(menu)
            f.Show()
            f.txtCnxMaestraDataSource.Text = "127.0.0.1,14336" : f.txtCnxMaestraInitialCatalog.Text = "ERP"
            ' Usuario es CharacterCasing.Upper: el "sa" que se escribe queda "SA".
            f.txtCnxMaestraUser.Text = "SA" : f.txtCnxMaestraPass.Text = "alvera"
            For Each txt In {f.txtLocal, f.txtUnineg, f.txtBodega, f.txtLogin}
                Responder(Pulsar("Aceptar")) : Disparar(txt, "OnKeyDown", New KeyEventArgs(Keys.F4))
            Next
            Assert.Equal({"1 | CASA MATRIZ", "1 | CARNES", "1 | BODEGA CENTRAL", "ADMIN"}, {f.txtLocal.Text, f.txtUnineg.Text, f.txtBodega.Text, f.txtLogin.Text})
            Responder(Pulsar("OK")) : f.btnGuardar.PerformClick()
            menu.Close()
        End Using
        Assert.Equal((Utiles.CrearCadenaConexion("127.0.0.1,14336", "ERP", "SA", "alvera"), 1, "CARNES", "ADMIN"), (Ajustes.CadenaConexion, Ajustes.unineg, Ajustes.UniNegDescripcion, Ajustes.login))
    End Sub

End Class
