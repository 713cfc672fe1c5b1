namespace Norreren.SQLFunctions
{
    /// <summary>
    /// How the login of an SQLFunctions constructor ended: OK, Windows authentication refused,
    /// the NorrerenApplications password refused, or that login not set up.
    /// </summary>
    public enum LoginReturn
    {
        OK,
        WINAUTHFAIL,
        PASSFAIL,
        KEYAPPMISSING
    }
}
