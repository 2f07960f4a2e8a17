' Turns one parsed voucher and this station's settings into three single-row or multi-row
' DataTables: a voucher row with a barcode, a header row, and numbered detail lines. Every method
' reads only the readonly fields set in the constructor, so the methods can be called in any order
' and more than once, and each call returns a new table. The voucher and header totals both sum
' PrecioVenta over details whose Eliminado is False, so the two tables always carry the same
' total.
Imports System.Net
Imports BraleNo

Public Class ValesCsvPeldarexConvertidorEnDataTable
    Public ReadOnly voucher As VoucherPeldarexFormatDataObject
    Public ReadOnly ip As IPAddress
    Private ReadOnly codloc As Integer
    Private ReadOnly codbod As Integer
    Private ReadOnly unineg As Integer
    Private ReadOnly loging As String
    Private ReadOnly idBalanza As Integer


    Public Sub New(voucherPeldarexFormat As VoucherPeldarexFormatDataObject,
                   ip As IPAddress,
                   codloc As Integer,
                   codbod As Integer,
                   unineg As Integer,
                   loging As String,
                   idBalanza As Integer)
        Me.voucher = voucherPeldarexFormat
        Me.ip = ip
        Me.codloc = codloc
        Me.codbod = codbod
        Me.unineg = unineg
        Me.loging = loging
        Me.idBalanza = idBalanza
    End Sub

    Public Async Function ObtenerVale() As Task(Of DataTable)
        Dim rpta As New DataTable("vale")
        ' The table is filled inside a thread-pool task and awaited before it is returned, so
        ' callers always receive it fully built.
        Await Task.Run(Sub()
                           rpta.Columns.Add("nroVale", Type.GetType("System.Int64"))
                           rpta.Columns.Add("fechaVale", Type.GetType("System.DateTime"))
                           rpta.Columns.Add("monto", Type.GetType("System.Decimal"))
                           rpta.Columns.Add("codloc", Type.GetType("System.Int64"))
                           rpta.Columns.Add("idBalanza", Type.GetType("System.String"))
                           rpta.Columns.Add("codBarra", Type.GetType("System.String"))
                           rpta.Columns.Add("loging", Type.GetType("System.String"))

                           ' Only details with Eliminado False count toward the total; a voucher
                           ' with no kept lines gives 0.
                           Dim montoTotal As Decimal = voucher.Details.Where(Function(x) x.Eliminado = False).Sum(Function(x) x.PrecioVenta)
                           Dim nroVale As Integer = voucher.Header.NroVale
                           ' PadLeft only pads and never cuts, so longer values lengthen the code.
                           ' For example, idBalanza 2, nroVale 37 and total 1250 give "2" + "0037"
                           ' + "001250" = "20037001250".
                           Dim codigoBarraFormatoEAN13 As String = Me.idBalanza & nroVale.ToString.PadLeft(4, "0"c) & montoTotal.ToString.PadLeft(6, "0"c)
                           ' Appends Item1 of the tuple that Utiles.ChecksumEAN13 returns for the
                           ' digits built so far.
                           codigoBarraFormatoEAN13 &= Utiles.ChecksumEAN13(codigoBarraFormatoEAN13).Item1
                           ' Row values are positional, so their order must match the Columns.Add
                           ' calls above.
                           rpta.Rows.Add(nroVale, voucher.Header.Fecha, montoTotal, Me.codloc, Me.idBalanza, codigoBarraFormatoEAN13, Me.loging)
                       End Sub)

        Return rpta
    End Function

    Public Async Function ObtenerEncabezadoAsync() As Task(Of DataTable)
        Dim rpta As New DataTable("encabezado")
        Await Task.Run(Sub()
                           rpta.Columns.Add("loging", Type.GetType("System.String"))
                           rpta.Columns.Add("fecha_ingreso", Type.GetType("System.DateTime"))
                           rpta.Columns.Add("fecha_termino", Type.GetType("System.DateTime"))
                           rpta.Columns.Add("fecha_validez", Type.GetType("System.DateTime"))
                           rpta.Columns.Add("fecha_vale", Type.GetType("System.DateTime"))
                           rpta.Columns.Add("cantidad", Type.GetType("System.Decimal"))
                           rpta.Columns.Add("total", Type.GetType("System.Decimal"))
                           rpta.Columns.Add("vendedor", Type.GetType("System.Int32"))
                           rpta.Columns.Add("codloc", Type.GetType("System.Int32"))
                           rpta.Columns.Add("codbod", Type.GetType("System.Int32"))
                           rpta.Columns.Add("unineg", Type.GetType("System.Int32"))
                           rpta.Columns.Add("balanza", Type.GetType("System.Int32"))
                           rpta.Columns.Add("vale", Type.GetType("System.Int64"))

                           Dim total As Decimal = voucher.Details.Where(Function(x) x.Eliminado = False).Sum(Function(x) x.PrecioVenta)
                           ' Now is read separately for each of the three date columns, so they
                           ' can differ by a few ticks. The header's balanza column holds
                           ' idBalanza as Int32, while the voucher table holds it as a string.
                           rpta.Rows.Add(Me.loging,
                                         Now,
                                         Now,
                                         Now,
                                         voucher.Header.Fecha,
                                         voucher.Header.CantidadTotal,
                                         total,
                                         voucher.Header.CodigoVendedor,
                                         Me.codloc,
                                         Me.codbod,
                                         Me.unineg,
                                         Me.idBalanza,
                                         voucher.Header.NroVale)
                       End Sub)

        Return rpta
    End Function

    Public Async Function ObtenerDetallesAsync() As Task(Of DataTable)
        Dim rpta As New DataTable("detalles")
        Await Task.Run(Sub()
                           rpta.Columns.Add("numlin", Type.GetType("System.Int32"))
                           rpta.Columns.Add("plu", Type.GetType("System.String"))
                           rpta.Columns.Add("cantidad", Type.GetType("System.Decimal"))
                           rpta.Columns.Add("peso", Type.GetType("System.Decimal"))
                           rpta.Columns.Add("precio", Type.GetType("System.Decimal"))

                           ' The line number advances only for kept lines, so numbering stays
                           ' consecutive. For details marked deleted, kept, kept, the rows are
                           ' numbered 1 and 2.
                           Dim nroLinea As Integer = 1
                           For Each det In Me.voucher.Details
                               If det.Eliminado = True Then
                                   Continue For
                               End If
                               ' The precio column takes PrecioPorKilo, not the PrecioVenta that
                               ' is summed for the totals.
                               rpta.Rows.Add(nroLinea, det.CodigoPLU, det.Cantidad, det.Peso, det.PrecioPorKilo)
                               nroLinea += 1
                           Next
                       End Sub)

        Return rpta
    End Function

End Class
