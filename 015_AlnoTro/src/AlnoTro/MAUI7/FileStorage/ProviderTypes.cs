/*
 * Storage backend kinds; FileSystem is first, so it is the default.
 */
namespace AlnoTro.MAUI7.FileStorage
{
    public enum ProviderTypes
    {
        FileSystem,
        FTP,
        OneDrive,
        GoogleDrive,
        DropBox
    }
}
