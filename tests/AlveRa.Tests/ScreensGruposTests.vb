Imports System.Net
Imports Xunit
Imports AlveRa
Imports ObriTor
Imports E = AlveRa.Tests.ScreensEntorno

<Collection("Screens")>
Public Class ScreensGruposTests

    Private Shared Function Abrir(ip As IPAddress, Optional modelo As EnumScalesModel? = Nothing) As FrmGrupos
        Return E.Abrir(Function() New FrmGrupos(E.Conexion, ip, If(modelo, E.Modelo(ip)), "user", "pass", New EvteTia.Group, New BraleNo.Group80, New BraleNo.Group60))
    End Function

    ' The database's groups 2 and 4 (of 1-4) go with their department to each kind of scale and come back.
    <Fact>
    Public Sub Grupos_EnviaYLee_EnCadaTipoDeBalanza()
        For Each ip In {E.Famadigi, E.Csv80, E.Csv60}
            Using form = Abrir(ip)
                Assert.Equal(4, form.dgvDetalle.Rows.Count)
                E.Marcar(form.dgvDetalle, 2, 4)
                E.Ok(E.Esperar(form.EnviarGruposAsync()), ip)
                Dim leido = E.Esperar(form.LeerGruposBalanzaAsync())
                Assert.Equal("", leido.Item2)
                Assert.Contains("Cantidad de registros: 2", leido.Item1)
                Assert.Contains("     02      01   CERDO", leido.Item1)
                Assert.Contains("     04      03   PAN", leido.Item1)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub Grupos_Limpia_EnCadaTipoDeBalanza()
        For Each ip In {E.Famadigi, E.Csv80, E.Csv60}
            Using form = Abrir(ip)
                form.ToolStripMenuItemMarcarTodo.PerformClick()
                E.Ok(E.Esperar(form.EnviarGruposAsync()), ip)
                E.Ok(E.Esperar(form.LimpiarGruposBalanzaAsync()), ip)
                Assert.Contains("no tiene grupos", E.Esperar(form.LeerGruposBalanzaAsync()).Item2)
            End Using
        Next
    End Sub

    ' Nothing ticked and a department out of range send nothing; a scale that does not answer is reported.
    <Fact>
    Public Sub Grupos_Errores()
        Using form = Abrir(E.Famadigi)
            Assert.StartsWith("Seleccione al menos", E.Esperar(form.EnviarGruposAsync()).Item2)
            E.Cambiar(form.dgvDetalle, 0, "coddep", 97)
            E.Marcar(form.dgvDetalle, 1)
            Assert.Contains("entre 1 y 96", E.Esperar(form.EnviarGruposAsync()).Item2)
        End Using
        For Each modelo In {EnumScalesModel.DI_15p, EnumScalesModel.DIGI_SM_60}
            Using form = Abrir(E.Muda, modelo)
                E.Marcar(form.dgvDetalle, 1)
                Assert.False(E.Esperar(form.EnviarGruposAsync()).Item1)
                Assert.NotEqual("", E.Esperar(form.LeerGruposBalanzaAsync()).Item2)
            End Using
        Next
    End Sub
End Class
