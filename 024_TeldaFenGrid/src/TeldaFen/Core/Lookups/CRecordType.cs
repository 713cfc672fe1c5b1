namespace TeldaFen.Core.Lookups
{
    /// <summary>The entity a lookup column is read from.</summary>
    public enum CRecordType
    {
        Main,
        CustomTable,
        Contact,
        Group,
        Company,
        Opporunity,
        Product
    }
}
