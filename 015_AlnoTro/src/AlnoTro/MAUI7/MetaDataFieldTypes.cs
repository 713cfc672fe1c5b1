/*
 * Values run 0 to 13 in order, then jump: Lowercase is 15 and DateTime is 16, so 14 is unnamed.
 */
namespace AlnoTro.MAUI7
{
    public enum MetaDataFieldTypes
    {
        Unknown,
        AnnualEvent,
        Character,
        Date,
        Decimal,
        Email,
        Memo,
        Number,
        Phone,
        Picture,
        Uppercase,
        Url,
        YesNo,
        Currency,
        Lowercase = 15,
        DateTime = 16
    }
}
