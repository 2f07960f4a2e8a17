Imports System.Net
Imports Xunit
Imports AlveRa
Imports ObriTor

<Collection("Entorno")>
Public Class ScreensGruposTests

    ''' <summary>
    ''' Uses the model passed in, or the one ModeloDe gives for the IP when none is passed.
    ''' </summary>
    Private Shared Function Abrir(ip As IPAddress, Optional modelo As EnumScalesModel? = Nothing) As FrmGrupos
        Return Ayudante.Abrir(Function() New FrmGrupos(Conexion, ip, If(modelo, ModeloDe(ip)), "user", "pass", New EvteTia.Group, New BraleNo.Group80, New BraleNo.Group60))
    End Function

    ' The database's groups 2 and 4 (of 1-4) go with their department to each kind of scale and come back.
    <Fact>
    Public Sub Grupos_EnviaYLee_EnCadaTipoDeBalanza()
        For Each ip In {Famadigi, Csv80, Csv60}
            Using form = Abrir(ip)
                ' The grid lists all four groups of the database.
                Assert.Equal(4, form.dgvDetalle.Rows.Count)
                Marcar(form.dgvDetalle, 1, "2", "4")
                Ok(Esperar(form.EnviarGruposAsync()), ip)
                Dim leido = Esperar(form.LeerGruposBalanzaAsync())
                Assert.Equal("", leido.Item2)
                Assert.Contains("Cantidad de registros: 2", leido.Item1)
                ' Each line shows the group code, its department code and its name. Group 2 goes
                ' with department 01 and group 4 with department 03.
                Assert.Contains("     02      01   CERDO", leido.Item1)
                Assert.Contains("     04      03   PAN", leido.Item1)
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Sends every group ticked from the menu, clears the scale, and expects the read to report "no
    ''' tiene grupos".
    ''' </summary>
    <Fact>
    Public Sub Grupos_Limpia_EnCadaTipoDeBalanza()
        For Each ip In {Famadigi, Csv80, Csv60}
            Using form = Abrir(ip)
                form.ToolStripMenuItemMarcarTodo.PerformClick()
                Ok(Esperar(form.EnviarGruposAsync()), ip)
                Ok(Esperar(form.LimpiarGruposBalanzaAsync()), ip)
                Assert.Contains("no tiene grupos", Esperar(form.LeerGruposBalanzaAsync()).Item2)
            End Using
        Next
    End Sub

    ' Nothing ticked and a department out of range send nothing; a scale that does not answer is reported.
    <Fact>
    Public Sub Grupos_Errores()
        Using form = Abrir(Famadigi)
            Assert.StartsWith("Seleccione al menos", Esperar(form.EnviarGruposAsync()).Item2)
            ' Department 97 is written into row 0 and group 1 is ticked. The send must be refused
            ' with the 1-96 range message.
            Cambiar(form.dgvDetalle, 0, "coddep", 97)
            Marcar(form.dgvDetalle, 1, "1")
            Assert.Contains("entre 1 y 96", Esperar(form.EnviarGruposAsync()).Item2)
        End Using
        ' Both models aimed at Muda must fail to send, and a read must also return a message.
        For Each modelo In {EnumScalesModel.DI_15p, EnumScalesModel.DIGI_SM_60}
            Using form = Abrir(Muda, modelo)
                Marcar(form.dgvDetalle, 1, "1")
                Assert.False(Esperar(form.EnviarGruposAsync()).Item1)
                Assert.NotEqual("", Esperar(form.LeerGruposBalanzaAsync()).Item2)
            End Using
        Next
    End Sub
End Class
