/*
 * Declares two CSV key function types, Seller and Plu, each with an explicit numeric code.
 */
namespace BraleNo
{
    public enum EnumCsvKeyFunctionType
    {
        Seller = 2,
        Plu = 0
    }
}
