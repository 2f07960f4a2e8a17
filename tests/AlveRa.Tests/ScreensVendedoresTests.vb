Imports System.IO
Imports System.Net
Imports System.Reflection
Imports Xunit
Imports AlveRa
Imports ObriTor

' FrmVendedores (first commit) keeps its send functions private: they are called as its buttons call
' them, with the scale objects and FTP user the constructor stored.
<Collection("Entorno")>
Public Class ScreensVendedoresTests

    ''' <summary>
    ''' Also puts "1234" into TxbPasswordVend. The first test later finds this value inside the CSV
    ''' scale's sellers.csv.
    ''' </summary>
    Private Shared Function Abrir(ip As IPAddress, Optional modelo As EnumScalesModel? = Nothing) As FrmVendedores
        Dim form = Ayudante.Abrir(Function() New FrmVendedores(Conexion, ip, If(modelo, ModeloDe(ip)), "user", "pass", New EvteTia.Seller, New BraleNo.Seller80, New BraleNo.Seller60))
        form.TxbPasswordVend.Text = "1234"
        Return form
    End Function

    ''' <summary>
    ''' Reads a private instance field by name through reflection. If the field is renamed, GetField
    ''' returns Nothing and GetValue then throws.
    ''' </summary>
    Private Shared Function Campo(form As FrmVendedores, nombre As String) As Object
        Return GetType(FrmVendedores).GetField(nombre, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
    End Function

    ''' <summary>
    ''' The stored modelScale decides the branch, so Enviar, Leer and Limpiar all take the same
    ''' branch for a given form.
    ''' </summary>
    Private Shared Function Csv(form As FrmVendedores) As Boolean
        Return PlusComun.EsCsv(Campo(form, "modelScale"))
    End Function

    Private Shared Function Enviar(form As FrmVendedores, ip As IPAddress) As (Boolean, String)
        ' The CSV path gets the IP, FTP user, password and CSV seller object. The other path gets
        ' the IP and scaleSeller. Invoke passes these by position, so their order must match the
        ' private method's parameters.
        Dim args = If(Csv(form), {ip, Campo(form, "userFTP"), Campo(form, "passFTP"), Campo(form, "scaleSellerCsv")}, {ip, Campo(form, "scaleSeller")})
        ' The method is picked by name among the non-public instance members. Invoke returns an
        ' Object, which is cast back to the task type before waiting on it.
        Dim metodo = GetType(FrmVendedores).GetMethod(If(Csv(form), "EnviarDatosVendedoresCsvAsync", "EnviarDatosVendedoresAsync"), BindingFlags.NonPublic Or BindingFlags.Instance)
        Return Esperar(CType(metodo.Invoke(form, args), Task(Of (Boolean, String))))
    End Function

    Private Shared Function Leer(form As FrmVendedores, ip As IPAddress) As (String, String)
        ' The read and clear methods are Shared, so they are called on the type with the fields
        ' taken from the form.
        If Csv(form) Then Return Esperar(FrmVendedores.LeerVendedoresBalanzaCsvAsync(ip, Campo(form, "userFTP"), Campo(form, "passFTP"), Campo(form, "scaleSellerCsv")))
        Return Esperar(FrmVendedores.LeerVendedoresBalanzaAsStringAsync(ip, Campo(form, "scaleSeller")))
    End Function

    Private Shared Function Limpiar(form As FrmVendedores, ip As IPAddress) As (Boolean, String)
        If Csv(form) Then Return Esperar(FrmVendedores.LimpiarDatosCsvBalanzaAsync(ip, Campo(form, "userFTP"), Campo(form, "passFTP"), Campo(form, "scaleSellerCsv")))
        Return Esperar(FrmVendedores.LimpiarDatosBalanzaAsync(ip, Campo(form, "scaleSeller")))
    End Function

    ' Sellers 1 and 3 of the database go to each kind of scale (the CSV ones with the password) and come back.
    <Fact>
    Public Sub Vendedores_EnviaYLee_EnCadaTipoDeBalanza()
        For Each ip In {Famadigi, Csv80, Csv60}
            Using form = Abrir(ip)
                Assert.Equal(3, form.dgvDetalle.Rows.Count)
                Marcar(form.dgvDetalle, 1, "1", "3")
                ' Seller 1 and seller 3 are sent, and the read must count two records.
                Ok(Enviar(form, ip), ip)
                Dim leido = Leer(form, ip)
                Assert.Equal("", leido.Item2)
                Assert.Contains("Cantidad de registros: 2", leido.Item1)
                Assert.Contains("    03   PEDRO ROJAS", leido.Item1)
            End Using
        Next
        ' After the loop, the sellers.csv that Memoria gives for Csv60 must hold the password
        ' between commas.
        Assert.Contains(",1234,", File.ReadAllText(Memoria(Csv60, "sellers.csv")))
    End Sub

    <Fact>
    Public Sub Vendedores_Limpia_EnCadaTipoDeBalanza()
        For Each ip In {Famadigi, Csv80, Csv60}
            Using form = Abrir(ip)
                ' Everything is ticked, sent and cleared. A read must then report "no tiene
                ' vendedores".
                form.ToolStripMenuItemMarcarTodo.PerformClick()
                Ok(Enviar(form, ip), ip)
                Ok(Limpiar(form, ip), ip)
                Assert.Contains("no tiene vendedores", Leer(form, ip).Item2)
            End Using
        Next
    End Sub

    ' After a first read, two quick clicks on Leer read the scale once more, not twice: the second comes
    ' before the bar shows, while the read runs. The seller screen and the screens of BarraProgreso
    ' (departments) keep their own busy mark.
    <Fact>
    Public Sub Pantallas_DobleClicLeeUnaVez()
        ' These forms are not in a Using block, because they are shown and closed inside the loop
        ' below.
        Dim vendedores = Abrir(Famadigi)
        vendedores.ToolStripMenuItemMarcarTodo.PerformClick()
        ' Both screens send their data first, so each read has something to show.
        Ok(Enviar(vendedores, Famadigi), Famadigi)
        Dim departamentos = Ayudante.Abrir(Function() New FrmDepartamentos(Conexion, Famadigi, New EvteTia.Department, New BraleNo.Department80, New BraleNo.Department60, ModeloDe(Famadigi), "user", "pass"))
        departamentos.ToolStripMenuItemMarcarTodo.PerformClick()
        Ok(Esperar(departamentos.EnviarDepartamentosAsync()), Famadigi)
        For Each form As Form In {vendedores, departamentos}
            form.Show()
            ' Every report or message that a read shows is counted, then closed.
            Dim mostrados As New HashSet(Of Form)
            ' A Forms timer ticking every 100 ms on the UI thread closes each report or modal form
            ' and counts it. HashSet.Add returning False keeps a form that was already counted
            ' from being closed again.
            Dim observador As New Timer With {.Interval = 100}
            AddHandler observador.Tick, Sub()
                                            ' ToList copies the open forms first, because closing
                                            ' one changes Application.OpenForms during the loop.
                                            For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso (TypeOf x Is FrmVisorTexto OrElse x.Modal)).ToList
                                                If mostrados.Add(f) Then f.Close()
                                            Next
                                        End Sub
            observador.Start()
            Dim leer = Todos(form).OfType(Of Button).Single(Function(b) b.Name = "btnLeerBalanza")
            leer.PerformClick()
            ' The first read must show one report and hide the progress bar within the wait.
            Assert.True(EsperarQue(Function() mostrados.Count = 1 AndAlso Not Todos(form).OfType(Of ProgressBar).Single.Visible, 20), form.Name)
            ' Two clicks back to back: the second one arrives while the read is still running. The
            ' count must reach 2 and then stay there for five more, so the extra click reads
            ' nothing.
            leer.PerformClick() : leer.PerformClick()
            Assert.True(EsperarQue(Function() mostrados.Count = 2, 20), form.Name)
            Assert.False(EsperarQue(Function() mostrados.Count > 2, 5), form.Name)
            observador.Stop()
            ' Every counted form must be a FrmVisorTexto, so no modal message was among them.
            Assert.All(mostrados, Sub(f) Assert.IsType(Of FrmVisorTexto)(f))
            ' Closes this screen before the next one is tried.
            form.Close()
        Next
    End Sub

    ' Nothing ticked and a code out of range send nothing; a scale that does not answer is reported.
    <Fact>
    Public Sub Vendedores_Errores()
        Using form = Abrir(Famadigi)
            Assert.StartsWith("Seleccione al menos", Enviar(form, Famadigi).Item2)
            ' Row 0's codven becomes 99, which is outside 1-98. Ticking it must send nothing.
            Cambiar(form.dgvDetalle, 0, "codven", 99)
            Marcar(form.dgvDetalle, 1, "99")
            Assert.Contains("entre 1 y 98", Enviar(form, Famadigi).Item2)
        End Using
        ' Both models aimed at Muda must fail to send, and reading must return a message.
        For Each modelo In {EnumScalesModel.DI_15p, EnumScalesModel.DIGI_SM_60}
            Using form = Abrir(Muda, modelo)
                Marcar(form.dgvDetalle, 1, "1")
                Assert.False(Enviar(form, Muda).Item1)
                Assert.NotEqual("", Leer(form, Muda).Item2)
            End Using
        Next
    End Sub
End Class
