/*
 * Members name, aliasName and columnName are numbered 0 to 2, and ToString returns these exact
 * spellings.
 */
namespace AlnoTro.MAUI7
{
    public enum MetaDataFieldKeys
    {
        name,
        aliasName,
        columnName
    }
}
