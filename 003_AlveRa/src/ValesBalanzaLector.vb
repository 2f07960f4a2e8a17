' Reads voucher records from a scale at one IP address by two routes: LeerAsync pulls hex data and
' converts it using the scale model, while LeerCsvAsync pulls CSV data with FTP credentials. Each
' route runs fetch, parse and convert in that order, and each step's result feeds the next. Each
' step reports failure as a message, and the first non-empty message stops the route. An early
' stop returns the empty list created at the start along with that message.
Imports System.Net
Imports ObriTor

Public Class ValesBalanzaLector
    ReadOnly scaleVoucher As New EvteTia.Voucher
    ReadOnly scaleVoucherCsv As New BraleNo.Voucher80
    ReadOnly ip As IPAddress
    Private userFTP As String
    Private passFTP As String

    ReadOnly model As EnumScalesModel

    ''' <summary>
    ''' The passed voucher objects replace the instances created by the field initializers.
    ''' </summary>
    Sub New(scaleVoucher As EvteTia.Voucher,
            scaleVoucherCsv As BraleNo.Voucher80,
            userFtp As String,
            passFtp As String,
            ip As IPAddress,
            model As EnumScalesModel)
        Me.scaleVoucher = scaleVoucher
        Me.scaleVoucherCsv = scaleVoucherCsv
        Me.ip = ip
        Me.userFTP = userFtp
        Me.passFTP = passFtp
        Me.model = model
    End Sub

    ''' <summary>
    ''' There is no Try here, so exceptions thrown by the awaited calls reach the caller, unlike in
    ''' the CSV eliminator.
    ''' </summary>
    Async Function LeerAsync() As Task(Of (List(Of EvteTia.VoucherPeldarexFormatDataObject), String))
        Dim retdata = (New List(Of EvteTia.VoucherPeldarexFormatDataObject), "")


        Dim voucherHexData = Await scaleVoucher.GetHexDataF81Async(ip, 10000)
        If Not String.IsNullOrEmpty(voucherHexData.Item2) Then
            retdata.Item2 = voucherHexData.Item2 : Return retdata
        End If

        Dim voucherObjectList = Await scaleVoucher.ConvertHexDataF81ToObjectAsync(voucherHexData.Item1.Data, Nothing)
        If Not String.IsNullOrEmpty(voucherObjectList.Item2) Then
            retdata.Item2 = voucherObjectList.Item2 : Return retdata
        End If

        ' The converter's tuple is returned as it is, so any message it carries reaches the caller
        ' unchanged.
        retdata = Await scaleVoucher.ConvertAsync(voucherObjectList.Item1, model)

        Return retdata
    End Function

    Async Function LeerCsvAsync() As Task(Of (List(Of BraleNo.VoucherPeldarexFormatDataObject), String))
        Dim retdata = (New List(Of BraleNo.VoucherPeldarexFormatDataObject), "")


        ' The fetch yields three items: the PathData of the first two both go to the parser, and
        ' the third holds the message.
        Dim voucherCsvData = Await scaleVoucherCsv.GetCsvDataAsync(ip, userFTP, passFTP, 10000)
        If Not String.IsNullOrEmpty(voucherCsvData.Item3) Then
            retdata.Item2 = voucherCsvData.Item3 : Return retdata
        End If

        Dim voucherObjectList = Await scaleVoucherCsv.ConvertCsvDataToObjectAsync(voucherCsvData.Item1.PathData, voucherCsvData.Item2.PathData, Nothing)
        If Not String.IsNullOrEmpty(voucherObjectList.Item2) Then
            retdata.Item2 = voucherObjectList.Item2 : Return retdata
        End If

        retdata = Await scaleVoucherCsv.ConvertAsync(voucherObjectList.Item1)

        Return retdata
    End Function

End Class
