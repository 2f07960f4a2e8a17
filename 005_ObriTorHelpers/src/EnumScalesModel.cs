namespace ObriTor
{
    /// <summary>
    /// Scale models. The numbers are stored with each scale and compared by the program
    /// (1: buffers F92/F82 are cleared; 3 and 4: CSV scales over FTP), so they must not change.
    /// </summary>
    public enum EnumScalesModel
    {
        DI_Default = 0,
        DI_15p = 1,
        DI_Cl3000 = 2,
        DIGI_SM_120 = 3,
        DIGI_SM_60 = 4,
        Unknown = 5,
        Onelabel = 6,
        Twolabels = 7
    }
}
