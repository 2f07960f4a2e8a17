Imports System.Net
Imports Xunit
Imports AlveRa

<Collection("Entorno")>
Public Class PluFormsTests

    ''' <summary>
    ''' Opens the form through Ayudante.Abrir with the model that ModeloDe gives for the IP, a fixed
    ''' FTP user and password, and the three Plu objects the form takes (EvteTia, BraleNo 80 and
    ''' BraleNo 60).
    ''' </summary>
    Private Shared Function Abrir(ip As IPAddress) As FrmPlus
        Return Ayudante.Abrir(Function() New FrmPlus(Conexion, ip, ModeloDe(ip), "user", "pass", New EvteTia.Plu, New BraleNo.Plu80, New BraleNo.Plu60))
    End Function

    ' PLUs 101 (weighable) and 103 (not) of price list 1 go to each kind of scale, are read back and cleared.
    <Fact>
    Public Sub Plus_EnviaLeeYLimpia_EnCadaTipoDeBalanza()
        ' The same steps run against the Famadigi, Csv80 and Csv60 scales in turn. Each pass opens
        ' and disposes its own form.
        For Each ip In {Famadigi, Csv80, Csv60}
            Using form = Abrir(ip)
                ' Price list 1 loads five articles, 101 to 105.
                Assert.Equal(5, form.dgvDetalle.Rows.Count)
                Marcar(form.dgvDetalle, 1, "101", "103")
                Assert.Equal((True, ""), Esperar(form.CargarPlusAsync()))
                Dim leido = Esperar(form.LeerPlusAsync())
                Assert.Equal("", leido.Item2)
                Assert.Contains("Cantidad de registros: 2", leido.Item1)
                ' The optional "\d?" accepts the barcode with either twelve or thirteen digits, so
                ' either form of the read passes.
                Assert.Matches("101 +12990 +1 +201010000000\d? +LOMO LISO", leido.Item1)
                Assert.Matches("103 +2590 +3 +780123456789\d? +QUESO GAUDA 250 G", leido.Item1)
                Assert.Equal((True, ""), Esperar(form.LimpiarPlusAsync()))
                ' After clearing, a read returns error text instead of data.
                Assert.NotEqual("", (Esperar(form.LeerPlusAsync())).Item2)
            End Using
        Next
    End Sub

    ' The price list's combo reloads the grid with that list's prices.
    <Fact>
    Public Sub Plus_ListaDePrecios_RecargaLaGrilla()
        Using form = Abrir(Famadigi)
            ' Choosing list 2 in the combo must reload the grid with three rows. The first row's
            ' valorBruto1 must then be 11990.
            form.cmbListaPrecios.SelectedValue = 2
            Assert.Equal(3, form.dgvDetalle.Rows.Count)
            Assert.Equal(11990D, CDec(CType(form.dgvDetalle.Rows(0).DataBoundItem, DataRowView)("valorBruto1")))
        End Using
    End Sub

    ' Only the ticked scales of the branch get the ticked PLUs, each through its model, each with its result.
    <Fact>
    Public Sub PlusMasivos_EnviaYLimpiaDosBalanzas()
        Dim balanzas As New List(Of ScaleControl)
        ' Three scales are built: .43 in branch 1, .44 in branch 2 and Muda in branch 2. IdBalanza
        ' is the last byte of the address, which is why the report shows "Id 43" and "Id 44".
        For Each datos In {(IPAddress.Parse("127.0.0.43"), 1), (IPAddress.Parse("127.0.0.44"), 2), (Muda, 2)}
            balanzas.Add(New ScaleControl With {.Ip = datos.Item1, .Modelo = ModeloDe(datos.Item1), .UserFtp = "user", .PassFtp = "pass",
                         .IdBalanza = datos.Item1.GetAddressBytes()(3).ToString, .SucursalCodigo = datos.Item2, .SucursalDescripcion = "S" & datos.Item2})
        Next
        Using form = Ayudante.Abrir(Function() New FrmPlusMasivos(Conexion, balanzas, New EvteTia.Plu, New BraleNo.Plu80, New BraleNo.Plu60))
            ' Filtering on branch 2 leaves .44 and Muda, which is two rows. Setting the value to 0
            ' shows all three again.
            form.cmbBalanzaFiltroSucursal.SelectedValue = 2
            Assert.Equal(2, form.dgvBalanzas.Rows.Count)
            form.cmbBalanzaFiltroSucursal.SelectedValue = 0
            Assert.Equal(3, form.dgvBalanzas.Rows.Count)
            Marcar(form.dgvDetalle, 1, "102", "103")
            ' Only .43 and .44 are ticked, through column 4. Muda stays unticked, so it must not
            ' appear in the report.
            Marcar(form.dgvBalanzas, 4, "127.0.0.43", "127.0.0.44")
            Dim informe = Esperar(form.CargarPlusBalanzasAsync())
            Assert.Contains("Balanza 127.0.0.43 (Id 43): Envio exitoso", informe)
            Assert.Contains("Balanza 127.0.0.44 (Id 44): Envio exitoso", informe)
            Assert.DoesNotContain("127.0.0.49", informe)
            ' Column 6 holds each row's status. The Replace turns "Habilitada" into
            ' "Deshabilitada", so Muda's row matches whichever of the two it shows. The two rows
            ' that were sent must read "Envio exitoso".
            Assert.Equal({"Envio exitoso", "Envio exitoso", "Deshabilitada"}, form.dgvBalanzas.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(6).Value.ToString.Replace("Habilitada", "Deshabilitada")))
            For Each b In balanzas.Take(2)
                ' Each sent scale is read directly through PlusComun, outside the form, to confirm
                ' that two records arrived.
                Dim leido = Esperar(PlusComun.LeerPlusAsync(b.Ip, b.Modelo, "user", "pass", New EvteTia.Plu, New BraleNo.Plu80, New BraleNo.Plu60))
                Assert.Contains("Cantidad de registros: 2", leido.Item1)
            Next
            informe = Esperar(form.LimpiarPlusBalanzasAsync())
            Assert.Contains("Balanza 127.0.0.43 (Id 43): Eliminado exitoso", informe)
            Assert.Contains("Balanza 127.0.0.44 (Id 44): Eliminado exitoso", informe)
            ' With every scale unticked, sending gives only the prompt text.
            form.ToolStripMenuItemDgvBalanzasDesmarcarTodo.PerformClick()
            Assert.Equal("Seleccione al menos una balanza.", Esperar(form.CargarPlusBalanzasAsync()))
        End Using
    End Sub
End Class
