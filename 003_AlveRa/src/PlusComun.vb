Imports System.Data.SqlClient
Imports System.Net
Imports EvteTia
Imports EvteTia.System1
Imports ObriTor
Imports PeldarexUtiles

''' <summary>
''' Lo que FrmPlus y FrmPlusMasivos hacen igual: listas de precios, artículos filtrados, ayudas F4, y
''' el envío, lectura y limpieza de los PLUs de una balanza según su modelo (3 y 4 por CSV, los demás
''' directo).
''' </summary>
Public Module PlusComun

    Public Sub CargarListasPrecios(gestorBd As IPeldarexConexion, cmb As ComboBox)
        Dim sql = "SELECT codlis, UPPER(nomlis) AS nomlis FROM venListasPrecios ORDER BY codlis"
        Try
            Dim dt As New DataTable
            dt.Load(gestorBd.ObtenerDatos(sql, 40))
            With cmb
                .DataSource = dt
                .DisplayMember = "nomlis"
                .ValueMember = "codlis"
            End With
        Catch ex As Exception
            MessageBox.Show("Error al cargar listas de precios. Revise cadena conexión. " & ex.Message)
        Finally
            gestorBd.CerrarBD()
        End Try
    End Sub

    ''' <summary>
    ''' Artículos de la lista de precios. Filtro general: parte del código, nombre, código de barras o
    ''' PLU. Filtros exactos (0 o "" no filtran): familia, sub-familia y artículo, este según tipo
    ''' (índice de cmbArticuloTipoBusqueda: 0 todos, 1 código, 2 código de barras, 3 PLU, 4 nombre).
    ''' </summary>
    Public Function ObtenerArticulos(gestorBd As IPeldarexConexion, codlis As Integer, filtro As String, codfam As Integer, codsub As Integer, tipo As Integer, articulo As String) As DataTable
        Dim sql As String = "
SELECT a.codalt, a.codbus, UPPER(a.nomart) AS nomart, a.codbar, a.codbarType, a.EAN, a.fecmod, a.codfam, f.nomfam, a.codsub, s.nomsub,
       a.codGrupo, a.pesable, d.valorBruto1, ISNULL(v.diasVencimiento, 0) AS diasVencimiento
FROM invArticulos a
JOIN invFamilias f ON f.codfam = a.codfam
JOIN invSubFamilias s ON s.codfam = a.codfam AND s.codsub = a.codsub
JOIN venListasPreciosDetalle d ON d.codart = a.codart
LEFT JOIN invArticulosVencimiento v ON v.codart = a.codart
WHERE d.codlis = @codlis
AND (@filtro = '' OR a.codbus LIKE @filtroLike OR UPPER(a.nomart) LIKE @filtroLike OR a.codbar LIKE @filtroLike OR CAST(a.codalt AS VARCHAR(20)) LIKE @filtroLike)
AND (@codfam = 0 OR a.codfam = @codfam)
AND (@codsub = 0 OR a.codsub = @codsub)
AND (@articulo = ''
    OR (@tipo IN (0, 1) AND a.codbus = @articulo)
    OR (@tipo IN (0, 2) AND a.codbar = @articulo)
    OR (@tipo IN (0, 3) AND CAST(a.codalt AS VARCHAR(20)) = @articulo)
    OR (@tipo IN (0, 4) AND UPPER(a.nomart) = @articulo))
ORDER BY a.codalt"
        filtro = filtro.Trim().ToUpper()
        articulo = articulo.Trim().ToUpper()
        Dim parametros = {New SqlParameter("@codlis", codlis), New SqlParameter("@filtro", filtro), New SqlParameter("@filtroLike", $"%{filtro}%"),
            New SqlParameter("@codfam", codfam), New SqlParameter("@codsub", codsub), New SqlParameter("@tipo", tipo), New SqlParameter("@articulo", articulo)}
        Dim dt As New DataTable
        Try
            dt.Load(gestorBd.ObtenerDatos(sql, parametros, 40))
        Finally
            gestorBd.CerrarBD()
        End Try
        Return dt
    End Function

    Public Sub Filtrar(gestorBd As IPeldarexConexion, dgv As DataGridView, lblInfo As Label, codlis As Integer, filtro As String, codfam As String, codsub As String, tipo As Integer, articulo As String)
        Try
            Dim dt = ObtenerArticulos(gestorBd, codlis, filtro, Val(codfam), Val(codsub), tipo, articulo)
            dgv.DataSource = dt
            lblInfo.Text = $"Se obtuvieron ({dt.Rows.Count}) registros."
        Catch ex As Exception
            MessageBox.Show("Error al cargar artículos. Revise cadena de conexión. " & ex.Message)
            lblInfo.Text = "Error al cargar artículos."
            dgv.DataSource = Nothing
        End Try
    End Sub

    Public Function FilasMarcadas(dgv As DataGridView, columna As DataGridViewColumn) As List(Of DataRow)
        Dim filas As New List(Of DataRow)
        For Each itm As DataGridViewRow In dgv.Rows
            ' Una casilla nunca marcada vale Nothing, que no es True.
            If itm.Cells(columna.Index).Value = True Then filas.Add(CType(itm.DataBoundItem, DataRowView).Row)
        Next
        Return filas
    End Function

#Region "Ayudas F4"

    Private Function Ayuda(sql As String) As DataRow
        Dim ayudante = New PeldarexAyudantes.AyuUniversal1(My.Settings.CadenaConexion, sql, New String() {"Codigo"}, "", 490, 370, "No hay datos para esta categoria")
        Dim dr As DataRow = Nothing
        If Not ayudante.isClosed Then
            dr = ayudante.ShowDialog()
        End If
        Return dr
    End Function

    ''' <summary>
    ''' Elegir una familia deja la sub-familia vacía, ya que pertenece a otra familia.
    ''' </summary>
    Public Sub AyudaFamilia(txtFamilia As TextBox, txtFamiliaDescripcion As TextBox, txtSubFamilia As TextBox, txtSubFamiliaDescripcion As TextBox)
        Try
            Dim dr = Ayuda("SELECT codfam AS Codigo, UPPER(nomfam) AS Descripcion FROM invFamilias")
            If Not IsNothing(dr) AndAlso Not String.IsNullOrEmpty(dr("Codigo").ToString) Then
                txtFamilia.Text = dr("Codigo").ToString : txtFamiliaDescripcion.Text = dr("Descripcion").ToString
                txtSubFamilia.Text = "" : txtSubFamiliaDescripcion.Text = ""
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' La sub-familia se identifica con su familia, así que elegirla también fija la familia.
    ''' </summary>
    Public Sub AyudaSubFamilia(txtFamilia As TextBox, txtFamiliaDescripcion As TextBox, txtSubFamilia As TextBox, txtSubFamiliaDescripcion As TextBox)
        Try
            Dim dr = Ayuda("SELECT s.codsub AS Codigo, UPPER(s.nomsub) AS Descripcion, s.codfam AS Familia, UPPER(f.nomfam) AS NombreFamilia FROM invSubFamilias s JOIN invFamilias f ON f.codfam = s.codfam")
            If Not IsNothing(dr) AndAlso Not String.IsNullOrEmpty(dr("Codigo").ToString) Then
                txtSubFamilia.Text = dr("Codigo").ToString : txtSubFamiliaDescripcion.Text = dr("Descripcion").ToString
                txtFamilia.Text = dr("Familia").ToString : txtFamiliaDescripcion.Text = dr("NombreFamilia").ToString
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Escribe del artículo elegido el dato que busca el tipo (todos y código: codbus).
    ''' </summary>
    Public Sub AyudaArticulo(txtArticulo As TextBox, tipo As Integer)
        Try
            Dim dr = Ayuda("SELECT codbus AS Codigo, UPPER(nomart) AS Descripcion, codbar AS CodigoBarras, codalt AS Plu FROM invArticulos")
            If Not IsNothing(dr) AndAlso Not String.IsNullOrEmpty(dr("Codigo").ToString) Then
                Dim columnas = New String() {"Codigo", "Codigo", "CodigoBarras", "Plu", "Descripcion"}
                txtArticulo.Text = dr(columnas(Math.Max(tipo, 0))).ToString
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "Balanza"

    Public Function EsCsv(modelo As EnumScalesModel) As Boolean
        Return modelo = EnumScalesModel.DIGI_SM_120 Or modelo = EnumScalesModel.DIGI_SM_60
    End Function

    Private Function TablaCsv(modelo As EnumScalesModel, scalePluCsv80 As BraleNo.Plu80, scalePluCsv60 As BraleNo.Plu60) As Object
        If modelo = EnumScalesModel.DIGI_SM_120 Then Return scalePluCsv80
        Return scalePluCsv60
    End Function

    ''' <summary>
    ''' El tipo de PLU según sea pesable o no y tenga días de vencimiento o no. El código de barras es
    ''' de precio en los no pesables y de peso en los pesables. Los constructores no lanzan: DataOk
    ''' y ErrorMsg dicen si se pudo codificar.
    ''' </summary>
    Public Function CrearPluParametro(numeroPlu As Integer, precio As Integer, tipoCodigoBarras As EnumCodeBarFormat, codigoBarras As String, codigoGrupo As Integer,
                                      pesable As Boolean, diasVencimiento As Integer, descripcion As String) As IPluSendDataParameter
        If pesable Then
            If diasVencimiento > 0 Then
                Return New PluSendDataParameter_WeighableWithExpiration(numeroPlu, precio, tipoCodigoBarras, codigoBarras, EnumCodeBarFormat_ValueXx.Weight, codigoGrupo, diasVencimiento, descripcion)
            End If
            Return New PluSendDataParameter_WeighableWithoutExpiration(numeroPlu, precio, tipoCodigoBarras, codigoBarras, EnumCodeBarFormat_ValueXx.Weight, codigoGrupo, descripcion)
        End If
        If diasVencimiento > 0 Then
            Return New PluSendDataParameter_UnweighableWithExpiration(numeroPlu, precio, tipoCodigoBarras, codigoBarras, EnumCodeBarFormat_ValueXx.Price, codigoGrupo, diasVencimiento, 1, descripcion)
        End If
        Return New PluSendDataParameter_UnweighableWithoutExpiration(numeroPlu, precio, tipoCodigoBarras, codigoBarras, EnumCodeBarFormat_ValueXx.Price, codigoGrupo, 1, descripcion)
    End Function

    ''' <summary>
    ''' Tipo de código de barras de la fila; uno que no es EAN13 (8), EAN8 (10) o UPC13 (5), o un código
    ''' con algo más que dígitos, no se puede enviar.
    ''' </summary>
    Private Function TipoCodigoBarras(fila As DataRow) As EnumCodeBarFormat
        Dim tipo As Integer = CInt(fila("codbarType"))
        If Not [Enum].IsDefined(GetType(EnumCodeBarFormat), tipo) OrElse Not fila("codbar").ToString.All(AddressOf Char.IsDigit) Then
            Throw New Exception($"Código de barras '{fila("codbar")}' (tipo {tipo}) no válido.")
        End If
        Return CType(tipo, EnumCodeBarFormat)
    End Function

    ''' <summary>
    ''' PLUs directos de las filas; una fila que no se puede codificar se omite y se anota en errores.
    ''' </summary>
    Public Function ArmarPlus(filas As List(Of DataRow), ByRef errores As String) As List(Of IPluSendDataParameter)
        Dim plus As New List(Of IPluSendDataParameter)
        For Each fila In filas
            Try
                Dim plu = CrearPluParametro(CInt(fila("codalt")), CInt(fila("valorBruto1")), TipoCodigoBarras(fila), fila("codbar").ToString, CInt(fila("codGrupo")),
                                            CBool(fila("pesable")), CInt(fila("diasVencimiento")), fila("nomart").ToString)
                If Not plu.DataOk Then Throw New Exception(plu.ErrorMsg)
                plus.Add(plu)
            Catch ex As Exception
                errores &= $"PLU {fila("codalt")} {fila("nomart")}: {ex.Message}{vbNewLine}"
            End Try
        Next
        Return plus
    End Function

    Public Function ArmarPlusCsv(filas As List(Of DataRow), ByRef errores As String) As List(Of BraleNo.PluCsvRawDataObject)
        Dim plus As New List(Of BraleNo.PluCsvRawDataObject)
        For Each fila In filas
            Try
                plus.Add(New BraleNo.PluCsvRawDataObject(CInt(fila("codalt")), CInt(fila("valorBruto1")), CType(TipoCodigoBarras(fila), EnumCsvCodeBarFormat), fila("codbar").ToString,
                                                         If(CBool(fila("pesable")), EnumCsvCodeBarFormat_ValueXx.Weight, EnumCsvCodeBarFormat_ValueXx.Price), CInt(fila("codGrupo")), fila("nomart").ToString))
            Catch ex As Exception
                errores &= $"PLU {fila("codalt")} {fila("nomart")}: {ex.Message}{vbNewLine}"
            End Try
        Next
        Return plus
    End Function

    ''' <summary>
    ''' Envía las filas a la balanza. Las filas que no se pueden codificar no se envían y van al
    ''' mensaje; el resto se envía igual.
    ''' </summary>
    Public Async Function EnviarPlusAsync(ip As IPAddress, modelo As EnumScalesModel, userFtp As String, passFtp As String, filas As List(Of DataRow),
                                          scalePlu As Plu, scalePluCsv80 As BraleNo.Plu80, scalePluCsv60 As BraleNo.Plu60) As Task(Of (Boolean, String))
        Dim resultado As (Boolean, String) = (False, "")
        Dim errores As String = ""
        If filas.Count < 1 Then
            resultado.Item2 = "Seleccione al menos un PLU."
            Return resultado
        End If
        If EsCsv(modelo) Then
            Dim plus = ArmarPlusCsv(filas, errores)
            If plus.Count > 0 Then resultado = Await TablaCsv(modelo, scalePluCsv80, scalePluCsv60).SendCsvAsync(ip, plus, userFtp, passFtp, 15000)
        Else
            Dim plus = ArmarPlus(filas, errores)
            If plus.Count > 0 Then resultado = Await scalePlu.SendF37Async(ip, plus, 10000)
        End If
        If errores <> "" Then resultado.Item2 = $"PLUs no enviados:{vbNewLine}{errores}{resultado.Item2}"
        Return resultado
    End Function

    ''' <summary>
    ''' Informe de los PLUs de la balanza (Item1), o el error (Item2).
    ''' </summary>
    Public Async Function LeerPlusAsync(ip As IPAddress, modelo As EnumScalesModel, userFtp As String, passFtp As String,
                                        scalePlu As Plu, scalePluCsv80 As BraleNo.Plu80, scalePluCsv60 As BraleNo.Plu60) As Task(Of (String, String))
        Dim result As (String, String) = ("", "")
        Dim plus As Object
        If EsCsv(modelo) Then
            Dim tabla = TablaCsv(modelo, scalePluCsv80, scalePluCsv60)
            Dim lectura = Await LeerCsvAsync(tabla, ip, userFtp, passFtp)
            If Not String.IsNullOrEmpty(lectura.Item2) Then
                result.Item2 = lectura.Item2
                Return result
            End If
            plus = Await tabla.ConvertAsync(lectura.Item1)
        Else
            Dim hexData = Await scalePlu.GetHexDataF37Async(ip, 10000)
            If Not String.IsNullOrEmpty(hexData.Item2) Then
                result.Item2 = hexData.Item2
                Return result
            End If
            Dim raw = Await scalePlu.ConvertF37ToObjectAsync(hexData.Item1.Data)
            If Not String.IsNullOrEmpty(raw.Item2) Then
                result.Item2 = raw.Item2
                Return result
            End If
            plus = Await scalePlu.ConvertAsync(raw.Item1)
        End If
        If Not String.IsNullOrEmpty(plus.Item2) Then
            result.Item2 = plus.Item2
            Return result
        End If
        result.Item1 = $"{vbNewLine}Resumen:{vbNewLine}Cantidad de registros: {plus.Item1.Count}{vbNewLine}{vbNewLine}Detalles:{vbNewLine}     Plu      Precio   Grupo   Cod. barras    Descripcion{vbNewLine}"
        For Each itm In plus.Item1
            ' Los PLUs directos traen la descripción en FirstLine_Description; los CSV en Description.
            Dim descripcion = If(EsCsv(modelo), itm.Description, itm.FirstLine_Description)
            result.Item1 &= $"{vbNewLine}     {itm.NumberPlu.ToString.PadLeft(5)}   {itm.Price.ToString.PadLeft(8)}   {itm.CodeGroup.ToString.PadLeft(5)}   {itm.CodeBar,-13}  {descripcion}"
        Next
        Return result
    End Function

    ''' <summary>
    ''' Descarga y lee la tabla CSV; el archivo local se borra tras leerlo bien.
    ''' </summary>
    Private Async Function LeerCsvAsync(tabla As Object, ip As IPAddress, userFtp As String, passFtp As String) As Task(Of (Object, String))
        Dim path = Await tabla.GetCsvAsync(ip, userFtp, passFtp, 15000)
        If Not String.IsNullOrEmpty(path.Item2) Then Return (Nothing, path.Item2)
        Dim lectura = Await tabla.ConvertCsvToObjectAsync(path.Item1.PathData)
        If Not String.IsNullOrEmpty(lectura.Item2) Then Return (Nothing, lectura.Item2)
        IO.File.Delete(path.Item1.PathData)
        Return (lectura.Item1, "")
    End Function

    Public Async Function LimpiarPlusAsync(ip As IPAddress, modelo As EnumScalesModel, userFtp As String, passFtp As String,
                                           scalePlu As Plu, scalePluCsv80 As BraleNo.Plu80, scalePluCsv60 As BraleNo.Plu60) As Task(Of (Boolean, String))
        If Not EsCsv(modelo) Then Return Await scalePlu.ClearBufferF37Async(ip, 10000)
        Dim tabla = TablaCsv(modelo, scalePluCsv80, scalePluCsv60)
        Dim lectura = Await LeerCsvAsync(tabla, ip, userFtp, passFtp)
        If Not String.IsNullOrEmpty(lectura.Item2) Then Return (False, lectura.Item2)
        Return Await tabla.ClearBufferCsvAsync(ip, lectura.Item1, userFtp, passFtp, 15000)
    End Function

#End Region

End Module
