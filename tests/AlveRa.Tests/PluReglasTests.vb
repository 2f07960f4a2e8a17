Imports Xunit
Imports AlveRa
Imports EvteTia.System1

<Collection("Entorno")>
Public Class PluReglasTests

    Private Shared Function Articulos(Optional filtro As String = "", Optional codfam As Integer = 0, Optional codsub As Integer = 0,
                                      Optional tipo As Integer = 0, Optional articulo As String = "", Optional codlis As Integer = 1) As Integer()
        Return PlusComun.ObtenerArticulos(Conexion, codlis, filtro, codfam, codsub, tipo, articulo).Rows.Cast(Of DataRow).Select(Function(f) CInt(f("codalt"))).ToArray()
    End Function

    ' Weighable or not, and with expiry days (103 has 10) or not, picks the PLU kind; the row's barcode
    ' carries weight when weighable and price when not.
    <Fact>
    Public Sub Plu_ElTipoSegunPesableYVencimiento()
        Assert.Equal(EnumPluType.WeighableWithExpiration, PlusComun.CrearPluParametro(1, 100, EnumCodeBarFormat.EAN13, "20", 1, True, 5, "A").PluType)
        Assert.Equal(EnumPluType.UnweighableWithoutExpiration, PlusComun.CrearPluParametro(1, 100, EnumCodeBarFormat.EAN13, "20", 1, False, 0, "A").PluType)
        Dim filas = PlusComun.ObtenerArticulos(Conexion, 1, "", 0, 0, 0, "").Rows.Cast(Of DataRow).Where(Function(f) {101, 103}.Contains(CInt(f("codalt")))).ToList()
        Dim errores = ""
        Dim plus = PlusComun.ArmarPlus(filas, errores)
        Assert.Equal("", errores)
        Assert.Equal(New EnumPluType() {EnumPluType.WeighableWithoutExpiration, EnumPluType.UnweighableWithExpiration}, plus.Select(Function(p) p.PluType).ToArray())
        Assert.Equal({"01", "00"}, plus.Select(Function(p) p.CodeBarFormatValueXX))
        Assert.Equal({"01", "00"}, PlusComun.ArmarPlusCsv(filas, errores).Select(Function(p) p.FlagForWeighted))
    End Sub

    ' A price of 0 (104) and a barcode type that is not EAN13/EAN8/UPC13 (105) are reported and skipped;
    ' the rest is sent. On a CSV scale the bad barcode is skipped too.
    <Fact>
    Public Sub Plu_FilaConPrecioOCodigoDeBarrasMalo_SeInformaYNoSeEnvia()
        Using form = Ayudante.Abrir(Function() New FrmPlus(Conexion, Famadigi, ModeloDe(Famadigi), "", "", New EvteTia.Plu, New BraleNo.Plu80, New BraleNo.Plu60))
            Marcar(form.dgvDetalle, 1, "101", "104", "105")
            Dim enviado = Esperar(form.CargarPlusAsync())
            Assert.True(enviado.Item1)
            Assert.Contains("PLU 104 SIN PRECIO: Error de codificación PLU", enviado.Item2)
            Assert.Contains("PLU 105 CODIGO MALO: Código de barras '2010500000000' (tipo 3) no válido.", enviado.Item2)
            Assert.Contains("Cantidad de registros: 1", (Esperar(form.LeerPlusAsync())).Item1)
            Marcar(form.dgvDetalle, 1, "104", "105")
            Assert.False((Esperar(form.CargarPlusAsync())).Item1)
            Dim errores = ""
            Assert.Single(PlusComun.ArmarPlusCsv(PlusComun.FilasMarcadas(form.dgvDetalle, form.dgvDetalleSeleccion), errores))
            Assert.Contains("PLU 105", errores)
            form.ToolStripMenuItemDesmarcarTodo.PerformClick()
            Assert.Equal((False, "Seleccione al menos un PLU."), Esperar(form.CargarPlusAsync()))
        End Using
    End Sub

    ' The general filter matches part of the code, name, barcode or PLU; the exact ones match family,
    ' sub-family and the article by the chosen kind (0 any, 1 code, 2 barcode, 3 PLU, 4 name).
    <Fact>
    Public Sub Plu_Filtros()
        Assert.Equal({101, 102, 103, 104, 105}, Articulos())
        Assert.Equal({101}, Articulos("lomo"))
        Assert.Equal({101, 102, 104, 105}, Articulos("2010"))
        Assert.Equal({103}, Articulos("3456"))
        Assert.Equal({103}, Articulos(codfam:=2))
        Assert.Equal({102}, Articulos(codfam:=1, codsub:=2))
        Assert.Equal({102}, Articulos(tipo:=1, articulo:="chuleta"))
        Assert.Equal({101}, Articulos(tipo:=2, articulo:="2010100000000"))
        Assert.Equal({103}, Articulos(tipo:=3, articulo:="103"))
        Assert.Empty(Articulos(tipo:=3, articulo:="1"))
        Assert.Equal({103}, Articulos(tipo:=4, articulo:="queso gauda 250 g"))
        Assert.Equal({102}, Articulos(tipo:=0, articulo:="CHULETA"))
        Assert.Equal({101, 102, 103}, Articulos(codlis:=2))
    End Sub
End Class
