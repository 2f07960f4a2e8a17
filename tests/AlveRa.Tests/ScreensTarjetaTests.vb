Imports Xunit
Imports AlveRa

<Collection("Entorno")>
Public Class ScreensTarjetaTests

    ' The four screens open from a scale's card as the user opens them, each listing its database rows.
    <Fact>
    Public Sub Pantallas_AbrenDesdeLaTarjeta()
        ' Gathers "<form type> <grid row count>" for each screen that gets opened.
        Dim abiertas As New List(Of String)
        Using menu = NuevoMenu(Cadena, Balanza(Famadigi.ToString, "1", 1))
            Dim tarjeta = menu.flowPanelBalanzas.Controls.OfType(Of ScaleControl).Single
            For Each boton In {tarjeta.btnVendedores, tarjeta.btnDepartamentos, tarjeta.btnGrupos, tarjeta.btnTeclas}
                ' Before each click, waits for the menu's progress bar to hide.
                Assert.True(EsperarQue(Function() Not menu.ProgressBarX1.Visible, 5))
                ' The handler is set up before the click. It records the screen that opens and
                ' closes it, so the next button can run.
                Responder(Sub(f)
                              abiertas.Add($"{f.GetType.Name} {Todos(f).OfType(Of DataGridView).Single.Rows.Count}")
                              f.Close()
                          End Sub)
                Dim antes = abiertas.Count
                boton.PerformClick()
                ' Waits until a new entry appears. The button's name identifies which screen
                ' failed to open.
                Assert.True(EsperarQue(Function() abiertas.Count > antes, 20), boton.Name)
            Next
        End Using
        ' The order follows the button order, and the row counts match the per-screen tests.
        Assert.Equal({"FrmVendedores 3", "FrmDepartamentos 3", "FrmGrupos 4", "FrmTeclas 3"}, abiertas)
    End Sub
End Class
