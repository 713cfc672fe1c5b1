/*
 * Holds the parts of an SQL Server login (server, catalog, user, password, provider, application
 * name) plus a whole connection string, as plain settable text with no checks.
 */
namespace Norreren.SQLFunctions
{
    public class SQLConnectionInfo
    {
        public string ApplicationName { get; set; }
        public string DataSource { get; set; }
        public string InitialCatalog { get; set; }
        public string Password { get; set; }
        public string Provider { get; set; }
        public string UserId { get; set; }
        public string ConnectionString { get; set; }

        public SQLConnectionInfo()
        {
        }
    }
    
}
