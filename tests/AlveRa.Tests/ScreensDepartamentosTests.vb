Imports System.Net
Imports Xunit
Imports AlveRa
Imports ObriTor

<Collection("Entorno")>
Public Class ScreensDepartamentosTests

    ''' <summary>
    ''' Uses the model passed in, or the one ModeloDe gives for the IP when none is passed. The
    ''' model comes after the three department objects, unlike the order used by the other screens.
    ''' </summary>
    Private Shared Function Abrir(ip As IPAddress, Optional modelo As EnumScalesModel? = Nothing) As FrmDepartamentos
        Return Ayudante.Abrir(Function() New FrmDepartamentos(Conexion, ip, New EvteTia.Department, New BraleNo.Department80, New BraleNo.Department60, If(modelo, ModeloDe(ip)), "user", "pass"))
    End Function

    ' The database's departments 1 and 3 (of 1-3) go to each kind of scale and come back in the report.
    <Fact>
    Public Sub Departamentos_EnviaYLee_EnCadaTipoDeBalanza()
        For Each ip In {Famadigi, Csv80, Csv60}
            Using form = Abrir(ip)
                ' The grid lists all three departments of the database.
                Assert.Equal(3, form.dgvDetalle.Rows.Count)
                Marcar(form.dgvDetalle, 1, "1", "3")
                Ok(Esperar(form.EnviarDepartamentosAsync()), ip)
                Dim leido = Esperar(form.LeerDepartamentosBalanzaAsync())
                Assert.Equal("", leido.Item2)
                Assert.Contains("Cantidad de registros: 2", leido.Item1)
                ' The report lays out code and name in fixed-width columns. These expected strings
                ' include that padding, so any layout change breaks them.
                Assert.Contains("     01   CARNICERIA", leido.Item1)
                Assert.Contains("     03   PANADERIA", leido.Item1)
            End Using
        Next
    End Sub

    ' Everything ticked through the grid's menu is sent, then cleared: the scale reads back empty.
    <Fact>
    Public Sub Departamentos_Limpia_EnCadaTipoDeBalanza()
        For Each ip In {Famadigi, Csv80, Csv60}
            Using form = Abrir(ip)
                ' Everything is ticked from the menu, sent and then cleared. A read afterwards
                ' must report "no tiene departamentos" in its error text.
                form.ToolStripMenuItemMarcarTodo.PerformClick()
                Ok(Esperar(form.EnviarDepartamentosAsync()), ip)
                Ok(Esperar(form.LimpiarDepartamentosBalanzaAsync()), ip)
                Assert.Contains("no tiene departamentos", Esperar(form.LeerDepartamentosBalanzaAsync()).Item2)
            End Using
        Next
    End Sub

    ' Nothing ticked and a code out of range send nothing; a scale that does not answer is reported.
    <Fact>
    Public Sub Departamentos_Errores()
        Using form = Abrir(Famadigi)
            Assert.StartsWith("Seleccione al menos", Esperar(form.EnviarDepartamentosAsync()).Item2)
            ' Cambiar unlocks the column and writes 97 into row 0. Ticking 97 together with 2 must
            ' send nothing and return the 1-96 range message.
            Cambiar(form.dgvDetalle, 0, "coddep", 97)
            Marcar(form.dgvDetalle, 1, "97", "2")
            Assert.Contains("entre 1 y 96", Esperar(form.EnviarDepartamentosAsync()).Item2)
        End Using
        ' Two models are aimed at Muda, which never answers. Each send must return False with a
        ' non-empty message.
        For Each modelo In {EnumScalesModel.DI_15p, EnumScalesModel.DIGI_SM_120}
            Using form = Abrir(Muda, modelo)
                Marcar(form.dgvDetalle, 1, "1")
                Dim enviado = Esperar(form.EnviarDepartamentosAsync())
                Assert.False(enviado.Item1)
                Assert.NotEqual("", enviado.Item2)
            End Using
        Next
    End Sub
End Class
