Imports System.IO
Imports System.Net
Imports Xunit
Imports AlveRa
Imports E = AlveRa.Tests.ValesAyudante

<Collection("Entorno")>
Public Class ValesLectorTests

    Const EncabezadoCsv = "Node,Offline,VoucherNumber,Date,SellerCode,TotalQuantity"
    Const DetalleCsv = "Node,Offline,VoucherNumber,Line,PluCode,Deleted,Quantity,Weight,UnitPrice,Price"

    Private Shared Function Estado(menu As FrmMenuPrincipal, ip As String) As ScaleControl
        Return menu.Balanzas.First(Function(b) b.Ip.ToString = ip)
    End Function

    ' Started at load (InicioAutomatico): buffers F92/F82 of the model-1 scale are cleared, the two
    ' vouchers of the Famadigi scale and the two of the CSV scale become order notes and leave the
    ' scales, the next pass finds nothing, the disabled scale is left alone, a second click stops it.
    ' Then a voucher already stored is put back: it is removed from the scale but not stored again.
    <Fact>
    Public Sub Vales_Lector_CreaNotasYVaciaLasBalanzas()
        Dim f81 = E.Bloque(11, 1, 101, 1500) & E.Bloque(12, 1, 102, 2000) & E.Bloque(12, 2, 103, 700, True) & E.Bloque(12, 3, 101, 300) & "E2"
        E.Preparar("127.0.0.30", ("F81.DAT", f81), ("F92.DAT", "0102E2"), ("F82.DAT", "0304E2"))
        E.Preparar("127.0.0.31", ("rtt0uall.csv", $"{EncabezadoCsv}{vbLf}1,0,21,2024-05-15 11:00:00,3,2{vbLf}1,0,22,2024-05-15 11:05:00,4,1{vbLf}"),
                   ("rtb0uall.csv", $"{DetalleCsv}{vbLf}1,0,21,1,101,0,1,500,3000,1500{vbLf}1,0,21,2,102,0,1,250,4000,1000{vbLf}1,0,22,1,103,0,1,0,990,990{vbLf}"))
        Dim apagada = E.Bloque(41, 1, 101, 100) & "E2"
        E.Preparar("127.0.0.33", ("F81.DAT", apagada))
        Dim balanzas As New List(Of ScaleControl) From {E.Balanza("127.0.0.30", 1), E.Balanza("127.0.0.31", 3), E.Balanza("127.0.0.33", 1, False)}

        Dim corrida = E.Lector(Cadena, balanzas, Function(log) log.Contains("Balanza (127.0.0.30): No tiene vales pendientes.") AndAlso
                                                                 log.Contains("Balanza (127.0.0.31): No tiene vales pendientes."))
        Dim menu = corrida.Item1
        Assert.True(Estado(menu, "127.0.0.30").Ok And Estado(menu, "127.0.0.31").Ok)
        E.Detener(menu, False)

        Assert.Equal("E2", File.ReadAllText(Memoria("127.0.0.30", "F92.DAT")))
        Assert.Equal("E2", File.ReadAllText(Memoria("127.0.0.30", "F82.DAT")))
        Assert.Equal("E2", File.ReadAllText(Memoria("127.0.0.30", "F81.DAT")))
        Assert.Equal(EncabezadoCsv, File.ReadAllText(Memoria("127.0.0.31", "rtt0uall.csv")).Trim())
        Assert.Equal(apagada, File.ReadAllText(Memoria("127.0.0.33", "F81.DAT")))
        Dim notas = E.Consulta("SELECT balanza, vale, total, vendedor FROM venNotasPedido WHERE balanza IN (30, 31, 33) ORDER BY vale")
        Assert.Equal({"30 11 1500 7", "30 12 2300 7", "31 21 2500 3", "31 22 990 4"},
                     notas.Rows.Cast(Of DataRow).Select(Function(r) $"{r(0)} {r(1)} {CDec(r(2)):0} {r(3)}"))

        E.Preparar("127.0.0.30", ("F81.DAT", E.Bloque(11, 1, 101, 1500) & "E2"))
        corrida = E.Lector(Cadena, balanzas, Function(log) log.Contains("Se ha eliminado exitosamente el vale (11) de la balanza (127.0.0.30)."))
        menu = corrida.Item1
        E.Detener(menu, False)
        Assert.Contains("El numero de vale (11), ip (127.0.0.30). Ya existe registrado en base de datos.", corrida.Item2)
        Assert.Equal("E2", File.ReadAllText(Memoria("127.0.0.30", "F81.DAT")))
        Assert.Equal(4, E.Consulta("SELECT COUNT(*) FROM venNotasPedido WHERE balanza IN (30, 31)").Rows(0)(0))
    End Sub

    ' A scale that does not answer is marked failed with the reader's error; with the database out of
    ' reach the voucher's note fails, so the voucher stays on its scale. While it reads, the cards can't
    ' be edited or deleted. Closing the window stops it, and saves the list all the same.
    <Fact>
    Public Sub Vales_Lector_Errores()
        Dim f81 = E.Bloque(13, 1, 101, 1500) & "E2"
        E.Preparar("127.0.0.30", ("F81.DAT", f81))
        Dim balanzas As New List(Of ScaleControl) From {E.Balanza("127.0.0.30", 1), E.Balanza("127.0.0.32", 1)}

        Dim corrida = E.Lector(SinServidor, balanzas, Function(log) log.Contains("Error lectura vales balanza (127.0.0.32)."))
        Dim menu = corrida.Item1
        Assert.False(Estado(menu, "127.0.0.32").btnEliminar.Enabled Or Estado(menu, "127.0.0.32").lblIp.Enabled)
        Ajustes.BalanzasSerializadas = ""
        Assert.Contains("Ip=127.0.0.32;", E.Detener(menu, True))

        Assert.Contains("Error, al crear Nota de Pedido de la balanza 127.0.0.30.", corrida.Item2)
        Assert.False(Estado(menu, "127.0.0.30").Ok)
        Assert.Contains("Error, al crear Nota de Pedido de la balanza.", Estado(menu, "127.0.0.30").UltimoError)
        Assert.Equal(f81, File.ReadAllText(Memoria("127.0.0.30", "F81.DAT")))
        Assert.False(Estado(menu, "127.0.0.32").Ok)
        Assert.Contains("No hubo respuesta de la balanza", Estado(menu, "127.0.0.32").UltimoError)
    End Sub

    ' A voucher with a deleted line, from each kind of scale: the header, the lines and the voucher
    ' row leave the deleted line out of quantity, total, lines and amount; the barcode is scale id,
    ' voucher number, amount and the EAN-13 check digit.
    <Fact(Timeout:=60000)>
    Public Async Function Vales_NotaDePedido_TresTablasSinLaLineaEliminada() As Task
        Dim famadigi As New EvteTia.VoucherPeldarexFormatDataObject
        famadigi.Header = New EvteTia.VoucherPresenter1Header With {.NroVale = 51, .CodigoVendedor = 7, .Fecha = #2024-05-15 10:30#}
        Dim csv As New BraleNo.VoucherPeldarexFormatDataObject
        csv.Header = New BraleNo.VoucherCsvHeader With {.NroVale = 52, .CodigoVendedor = 7, .Fecha = #2024-05-15 10:30#, .CantidadTotal = 2}
        For Each linea In {(1, 102, False, 2000), (2, 103, True, 700), (3, 101, False, 300)}
            famadigi.Details.Add(New EvteTia.VoucherPresenter1Details With {.NroItem = linea.Item1, .CodigoPLU = linea.Item2, .Eliminado = linea.Item3, .Cantidad = 1, .Peso = 500, .PrecioPorKilo = 2 * linea.Item4, .PrecioVenta = linea.Item4})
            csv.Details.Add(New BraleNo.VoucherCsvDetail With {.NroItem = linea.Item1, .CodigoPLU = linea.Item2, .Eliminado = linea.Item3, .Cantidad = 1, .Peso = 500, .PrecioPorKilo = 2 * linea.Item4, .PrecioVenta = linea.Item4})
        Next
        Dim ip = IPAddress.Parse("127.0.0.36")
        Dim gestor As New ValesPeldarexGestorBd(Cadena)
        Assert.True((Await gestor.CrearNotaPedido(New ValesPeldarexConvertidorEnDataTable(famadigi, ip, 1, 2, 3, "BALANZAS", 36))).Item1)
        Assert.True((Await gestor.CrearNotaPedidoCsv(New ValesCsvPeldarexConvertidorEnDataTable(csv, ip, 1, 2, 3, "BALANZAS", 36))).Item1)

        For Each vale In {51, 52}
            Dim nota = E.Consulta($"SELECT * FROM venNotasPedido WHERE balanza = 36 AND vale = {vale}").Rows(0)
            Assert.Equal("BALANZAS 2024-05-15 10:30 2 2300 7 1 2 3",
                         $"{nota("loging")} {nota("fecha_vale"):yyyy-MM-dd HH:mm} {CDec(nota("cantidad")):0} {CDec(nota("total")):0} {nota("vendedor")} {nota("codloc")} {nota("codbod")} {nota("unineg")}")
            Dim lineas = E.Consulta($"SELECT numlin, plu, cantidad, peso, precio FROM venNotasPedidoDetalle WHERE nronp = {nota("nronp")} ORDER BY numlin")
            Assert.Equal({"1 102 1 500 4000", "2 101 1 500 600"},
                         lineas.Rows.Cast(Of DataRow).Select(Function(r) $"{r(0)} {r(1)} {CDec(r(2)):0} {CDec(r(3)):0} {CDec(r(4)):0}"))
            Dim fila = E.Consulta($"SELECT * FROM venValesBalanza WHERE idBalanza = '36' AND nroVale = {vale}").Rows(0)
            Assert.Equal($"1 2024-05-15 10:30 2300 36{vale:0000}002300{If(vale = 51, 0, 7)} BALANZAS {nota("nronp")}",
                         $"{fila("codloc")} {fila("fechaVale"):yyyy-MM-dd HH:mm} {CDec(fila("monto")):0} {fila("codBarra")} {fila("loging")} {fila("nronp")}")
        Next
    End Function

    ' The voucher screen of a model-4 scale (Voucher60) and of a Famadigi scale lists each voucher
    ' with its seller, date, kept lines and amount, and clears them from the scale.
    <Fact>
    Public Sub Vales_Pantalla_MuestraYLimpiaLosVales()
        E.Preparar("127.0.0.34", ("rtt0uall.csv", $"{EncabezadoCsv}{vbLf}1,0,61,2024-05-15 11:00:00,3,2{vbLf}1,1,62,2024-05-15 11:05:00,4,1{vbLf}"),
                   ("rtb0uall.csv", $"{DetalleCsv}{vbLf}1,0,61,1,101,0,1,500,3000,1500{vbLf}1,0,61,2,102,1,1,250,4000,1000{vbLf}1,1,62,1,103,0,1,0,990,990{vbLf}"))
        E.Preparar("127.0.0.35", ("F81.DAT", E.Bloque(61, 1, 101, 1500) & E.Bloque(61, 2, 102, 1000, True) & E.Bloque(62, 1, 103, 990) & "E2"))
        For Each escala In {E.Balanza("127.0.0.34", 4), E.Balanza("127.0.0.35", 1)}
            Using form = Abrir(Function() New FrmVales(Conexion, escala, New EvteTia.Voucher, New BraleNo.Voucher80, New BraleNo.Voucher60))
                Assert.False(form.IsClosed)
                Dim leido = Esperar(form.LeerValesAsync())
                Assert.Equal("", leido.Item2)
                Assert.Equal({"61 1 1500", "62 1 990"}, leido.Item1.Rows.Cast(Of DataRow).Select(Function(r) $"{r("vale")} {r("lineas")} {r("monto")}"))
                Assert.Equal(If(escala.Modelo = 4, 4, 7), leido.Item1.Rows(1)("vendedor"))
                Assert.Equal((True, ""), Esperar(form.LimpiarValesAsync()))
                Assert.StartsWith("Datos de entrada indican que la balanza no tiene voucher", Esperar(form.LeerValesAsync()).Item2)
            End Using
        Next
    End Sub
End Class
