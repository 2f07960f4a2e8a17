' Re-reads and parses a scale's CSV voucher data over FTP. It then passes the parsed list to
' ClearBufferAsync, together with the Nodo, Offline and NroVale header values of one voucher, each
' converted to a string. A failure at any step ends the attempt and returns False with its
' message.
Imports System.Net

Public Class ValesCsvBalanzaEliminador

    ''' <summary>
    ''' This instance is not injected, so it always comes from the field initializer.
    ''' </summary>
    ReadOnly voucherCsv As New BraleNo.Voucher80
    ReadOnly ip As IPAddress
    ReadOnly userFTP As String
    ReadOnly passFTP As String
    ReadOnly vale As BraleNo.VoucherPeldarexFormatDataObject
    Sub New(ip As IPAddress, userFtp As String, passFtp As String, vale As BraleNo.VoucherPeldarexFormatDataObject)
        Me.ip = ip
        Me.vale = vale
        Me.userFTP = userFtp
        Me.passFTP = passFtp
    End Sub


    Async Function EliminarAsync() As Task(Of (Boolean, String))
        Dim retData = (False, "")

        Try
            Dim voucherCsvData = Await voucherCsv.GetCsvDataAsync(ip, userFTP, passFTP, 10000)
            If Not String.IsNullOrEmpty(voucherCsvData.Item3) Then
                ' Exit Try skips the clearing call, so the message is returned with Item1 still
                ' False.
                retData.Item2 = voucherCsvData.Item3 : Exit Try
            End If

            Dim voucherObjectList = Await voucherCsv.ConvertCsvDataToObjectAsync(voucherCsvData.Item1.PathData, voucherCsvData.Item2.PathData, Nothing)
            If Not String.IsNullOrEmpty(voucherObjectList.Item2) Then
                retData.Item2 = voucherObjectList.Item2 : Exit Try
            End If

            retData = Await voucherCsv.ClearBufferAsync(ip, voucherObjectList.Item1, vale.Header.Nodo.ToString, vale.Header.Offline.ToString, vale.Header.NroVale.ToString, userFTP, passFTP, 10000)
        Catch ex As Exception
            retData.Item2 = ex.Message
        End Try

        Return retData
    End Function

End Class
