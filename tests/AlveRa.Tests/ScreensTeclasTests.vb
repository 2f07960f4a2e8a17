Imports System.Net
Imports Xunit
Imports AlveRa
Imports ObriTor

<Collection("Entorno")>
Public Class ScreensTeclasTests

    Private Shared Function Abrir(ip As IPAddress, Optional modelo As EnumScalesModel? = Nothing) As FrmTeclas
        ' Uses the model passed in, or the one ModeloDe gives for the IP when none is passed.
        Return Ayudante.Abrir(Function() New FrmTeclas(Conexion, ip, If(modelo, ModeloDe(ip)), "user", "pass", New EvteTia.Key, New BraleNo.Key80, New BraleNo.Key60))
    End Function

    ' Keys 1 (PLU 101) and 3 (seller 1) of the database go to each kind of scale and come back.
    <Fact>
    Public Sub Teclas_EnviaYLee_EnCadaTipoDeBalanza()
        For Each ip In {Famadigi, Csv80, Csv60}
            Using form = Abrir(ip)
                ' The grid lists all three keys of the database.
                Assert.Equal(3, form.dgvDetalle.Rows.Count)
                Marcar(form.dgvDetalle, 1, "1", "3")
                Ok(Esperar(form.EnviarTeclasAsync()), ip)
                Dim leido = Esperar(form.LeerTeclasBalanzaAsync())
                Assert.Equal("", leido.Item2)
                Assert.Contains("Cantidad de registros: 2", leido.Item1)
                ' A report line shows the key number, the kind of key and its value, in fixed
                ' columns.
                Assert.Contains("   01   Plu      101", leido.Item1)
                Assert.Contains("   03   Seller   1", leido.Item1)
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Sends every key ticked from the menu, clears the scale, and expects the read to report "no
    ''' tiene teclas".
    ''' </summary>
    <Fact>
    Public Sub Teclas_Limpia_EnCadaTipoDeBalanza()
        For Each ip In {Famadigi, Csv80, Csv60}
            Using form = Abrir(ip)
                form.ToolStripMenuItemMarcarTodo.PerformClick()
                Ok(Esperar(form.EnviarTeclasAsync()), ip)
                Ok(Esperar(form.LimpiarTeclasBalanzaAsync()), ip)
                Assert.Contains("no tiene teclas", Esperar(form.LeerTeclasBalanzaAsync()).Item2)
            End Using
        Next
    End Sub

    ' Nothing ticked, a key out of range (57) and a seller key out of range send nothing; a scale
    ' that does not answer is reported.
    <Fact>
    Public Sub Teclas_Errores()
        Using form = Abrir(Famadigi)
            Assert.StartsWith("Seleccione al menos", Esperar(form.EnviarTeclasAsync()).Item2)
            ' Row 0 gets key number 57 and row 2 gets value 99. Ticking 57 and 3 makes a single
            ' send report both range errors.
            Cambiar(form.dgvDetalle, 0, "nrotec", 57)
            Cambiar(form.dgvDetalle, 2, "valor", 99)
            Marcar(form.dgvDetalle, 1, "57", "3")
            Dim enviado = Esperar(form.EnviarTeclasAsync()).Item2
            Assert.Contains("[1-56]", enviado)
            Assert.Contains("entre 1 y 98", enviado)
        End Using
        ' Two models aimed at Muda: both the send and the read must fail with a message.
        For Each modelo In {EnumScalesModel.DI_15p, EnumScalesModel.DIGI_SM_120}
            Using form = Abrir(Muda, modelo)
                Marcar(form.dgvDetalle, 1, "1")
                Assert.False(Esperar(form.EnviarTeclasAsync()).Item1)
                Assert.NotEqual("", Esperar(form.LeerTeclasBalanzaAsync()).Item2)
            End Using
        Next
    End Sub
End Class
