' Turns one Peldarex voucher into three ADO.NET DataTables: a single-row voucher table with a
' barcode, a single-row header and one row per non-deleted detail line. The constructor stores the
' voucher together with the location, warehouse, business-unit, login and scale values, and each
' async method reads only those fields. Every call builds a fresh table inside Task.Run and
' returns it once the work is awaited. The methods share no mutable state, so they may be called
' in any order or more than once.
Imports System.ComponentModel
Imports System.Linq
Imports System.Net
Imports System.Threading.Tasks
Imports EvteTia

Public Class ValesPeldarexConvertidorEnDataTable
    Public ReadOnly voucher As VoucherPeldarexFormatDataObject
    Public ReadOnly ip As IPAddress
    Private ReadOnly codloc As Integer
    Private ReadOnly codbod As Integer
    Private ReadOnly unineg As Integer
    Private ReadOnly loging As String
    ''' <summary>
    ''' Used both as the leading part of the barcode and as the scale value in the voucher and
    ''' header rows.
    ''' </summary>
    Private ReadOnly idBalanza As Integer

    Public Sub New(voucherPeldarexFormat As VoucherPeldarexFormatDataObject, ip As IPAddress, codloc As Integer, codbod As Integer,
                   unineg As Integer, loging As String, idBalanza As Integer)
        voucher = voucherPeldarexFormat
        Me.ip = ip
        Me.codloc = codloc
        Me.codbod = codbod
        Me.unineg = unineg
        Me.loging = loging
        Me.idBalanza = idBalanza
    End Sub

    Public Async Function ObtenerVale() As Task(Of DataTable)
        Dim dtVale As New DataTable("vale")

        Await Task.Run(
            Sub()
                dtVale.Columns.Add("nroVale", Type.GetType("System.Int64"))
                dtVale.Columns.Add("fechaVale", Type.GetType("System.DateTime"))
                dtVale.Columns.Add("monto", Type.GetType("System.Decimal"))
                dtVale.Columns.Add("codloc", Type.GetType("System.Int64"))
                dtVale.Columns.Add("idBalanza", Type.GetType("System.String"))
                dtVale.Columns.Add("codBarra", Type.GetType("System.String"))
                dtVale.Columns.Add("loging", Type.GetType("System.String"))

                ' Only details whose Eliminado flag is false count toward the amount. If every
                ' detail is deleted or there are none, the sum is zero.
                Dim monto = CDec(voucher.Details.Where(Function(x) Not x.Eliminado).Sum(Function(x) x.PrecioVenta))
                Dim nroVale = voucher.Header.NroVale
                ' Builds the barcode from idBalanza, the voucher number padded to 4 digits and the
                ' amount padded to 6 digits. For example, idBalanza 3, NroVale 27 and monto 1500
                ' give "3" & "0027" & "001500". PadLeft never truncates, so longer values lengthen
                ' the code.
                Dim codigo = idBalanza & nroVale.ToString().PadLeft(4, "0"c) & monto.ToString().PadLeft(6, "0"c)
                ' Appends Item1 of the tuple that Utiles.ChecksumEAN13 returns for the code built
                ' so far.
                codigo &= Utiles.ChecksumEAN13(codigo).Item1

                ' Values are listed in the same order as the columns added above.
                dtVale.Rows.Add(nroVale, voucher.Header.Fecha, monto, codloc, idBalanza, codigo, loging)
            End Sub)

        Return dtVale

    End Function

    Public Async Function ObtenerEncabezadoAsync() As Task(Of DataTable)
        Dim dtEncabezado As New DataTable("encabezado")

        Await Task.Run(
            Sub()
                dtEncabezado.Columns.Add("loging", Type.GetType("System.String"))
                dtEncabezado.Columns.Add("fecha_ingreso", Type.GetType("System.DateTime"))
                dtEncabezado.Columns.Add("fecha_termino", Type.GetType("System.DateTime"))
                dtEncabezado.Columns.Add("fecha_validez", Type.GetType("System.DateTime"))
                dtEncabezado.Columns.Add("fecha_vale", Type.GetType("System.DateTime"))
                dtEncabezado.Columns.Add("cantidad", Type.GetType("System.Decimal"))
                dtEncabezado.Columns.Add("total", Type.GetType("System.Decimal"))
                dtEncabezado.Columns.Add("vendedor", Type.GetType("System.Int32"))
                dtEncabezado.Columns.Add("codloc", Type.GetType("System.Int32"))
                dtEncabezado.Columns.Add("codbod", Type.GetType("System.Int32"))
                dtEncabezado.Columns.Add("unineg", Type.GetType("System.Int32"))
                dtEncabezado.Columns.Add("balanza", Type.GetType("System.Int32"))
                dtEncabezado.Columns.Add("vale", Type.GetType("System.Int64"))

                ' Computed the same way as monto in ObtenerVale, so both tables agree on the
                ' voucher total.
                Dim total = CDec(voucher.Details.Where(Function(x) Not x.Eliminado).Sum(Function(x) x.PrecioVenta))

                ' Ingreso, termino and validez each read Now separately, so they can differ by a
                ' few ticks.
                dtEncabezado.Rows.Add(
                    loging,  'login
                    Now,  'fecha ingreso
                    Now, 'fecha termino
                    Now, 'fecha validez
                    voucher.Header.Fecha,  'fecha vale
                    voucher.Details.Where(Function(x) Not x.Eliminado).Sum(Function(x) x.Cantidad), 'cantidad
                    total, 'total
                    voucher.Header.CodigoVendedor,
                    codloc, 'codloc
                    codbod,  'codigo bodega
                    unineg,   'codigo de unidad de negocio
                    idBalanza, ' balanza
                    voucher.Header.NroVale)
            End Sub)

        Return dtEncabezado
    End Function

    Public Async Function ObtenerDetallesAsync() As Task(Of DataTable)
        Dim dtDetalles As New DataTable("detalles")

        Await Task.Run(
            Sub()
                dtDetalles.Columns.Add("numlin", Type.GetType("System.Int32"))
                dtDetalles.Columns.Add("plu", Type.GetType("System.String"))
                dtDetalles.Columns.Add("cantidad", Type.GetType("System.Decimal"))
                dtDetalles.Columns.Add("peso", Type.GetType("System.Decimal"))
                dtDetalles.Columns.Add("precio", Type.GetType("System.Decimal"))

                ' Line numbers start at 1 and advance only for kept details, so deleted lines
                ' leave no gaps.
                Dim numLin As Integer = 1
                For Each detalle As VoucherPresenter1Details In voucher.Details
                    If detalle.Eliminado Then
                        Continue For
                    End If

                    ' The precio column receives PrecioPorKilo, not the PrecioVenta that is summed
                    ' into the totals.
                    dtDetalles.Rows.Add(numLin, detalle.CodigoPLU, detalle.Cantidad, detalle.Peso, detalle.PrecioPorKilo)
                    numLin += 1
                Next
            End Sub)

        Return dtDetalles
    End Function
End Class
