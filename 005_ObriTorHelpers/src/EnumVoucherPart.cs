namespace ObriTor
{
    /// <summary>
    /// The two voucher tables of a scale.
    /// </summary>
    public enum EnumVoucherPart
    {
        VoucherHeader,
        VoucherDetail
    }
}
