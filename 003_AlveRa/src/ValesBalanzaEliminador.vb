Imports System.Net

''' <summary>
''' Elimina de una balanza de conexión directa (Famadigi) el vale ya convertido en nota de pedido,
''' solo por IP. Gemelo de ValesCsvBalanzaEliminador.
''' </summary>
Public Class ValesBalanzaEliminador

    ReadOnly voucher As New PelriRia.Voucher
    ReadOnly ip As IPAddress
    ReadOnly vale As EvteTia.VoucherPeldarexFormatDataObject
    Sub New(ip As IPAddress, vale As EvteTia.VoucherPeldarexFormatDataObject)
        Me.ip = ip
        Me.vale = vale
    End Sub


    ''' <summary>
    ''' Borra línea a línea (cada paso borra también el encabezado del vale); la primera línea que
    ''' falla detiene el borrado. Toda falla, incluida una excepción, vuelve como False con su mensaje.
    ''' </summary>
    Async Function EliminarAsync() As Task(Of (Boolean, String))
        Dim retData = (False, "")

        Try
            For Each detalle In vale.Details
                retData = Await voucher.ClearBuffer(ip, vale.Header.NroVale, detalle.NroItem, 10000)
                If Not retData.Item1 Then Exit For
            Next
        Catch ex As Exception
            retData.Item2 = ex.Message
        End Try

        Return retData
    End Function

End Class
