' placeholder: replaced by issue 7
Imports PeldarexUtiles

Public Class FrmVales
    Inherits Form

    Public Property IsClosed As Boolean

    Public Sub New(gestorBd As IPeldarexConexion, balanza As ScaleControl, scaleVoucher As EvteTia.Voucher, scaleVoucherCsv80 As BraleNo.Voucher80, scaleVoucherCsv60 As BraleNo.Voucher60)
    End Sub
End Class
