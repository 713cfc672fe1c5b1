using System;
using System.Data;
using System.Data.SqlClient;
using System.Windows.Forms;
using Act.Framework;
using System.Collections.Generic;
using OrphanAttachmentRemover;

namespace Norreren.SQLFunctions
{
    /// <summary>
    /// SQLFunctions Object
    /// </summary>
    public class SQLFunctions : IDisposable
    {
        #region " Local Variables"

        /// <summary>
        ///  Sql Connection object for the current connection
        /// </summary>
        public SqlConnection sqlConnection;
        /// <summary>
        /// Set only by the Guid overload of ConnectToServer; it becomes the Application Name in the
        /// connection string.
        /// </summary>
        public Guid currentUserID;
        /// <summary>
        /// Stays OK unless a constructor login attempt fails or the stored login preference is
        /// empty.
        /// </summary>
        public LoginReturn LOGINRETURN;
        public string ERRORMESSAGE;
        #endregion

        #region " Public Class Properties"
        public SQLConnectionInfo SqlConnectionInfo;
        #endregion

        #region " Dispose"
        public void Dispose()
        {
            if (sqlConnection != null)
            {
                sqlConnection.Dispose();
                sqlConnection = null;
            }
        }
        #endregion

        #region " Login Properties"
        public string SQLServer = "";
        public string SQLDatabase = "";
        public string SQLUsername = "";
        public string SQLPassword = "";
        public string SQLConnectionString = "";
        #endregion
        /// <summary>
        /// Constructor for SQLFunctions class
        /// </summary>
        public SQLFunctions()
        {
        }


        /// <summary>
        /// Constructor, allows for Windows authentication due to ACTFM class
        /// </summary>
        /// <param name="ACTFM">Active ACT Framework class object for this session.  </param>
        /// <param name="databaseName">Name of the Database on the SQL Server to connect.  </param>
        public SQLFunctions(ActFramework ACTFM, string databaseName, string passwordNorrerenApplications = "")
        {
            LOGINRETURN = LoginReturn.OK;
            ERRORMESSAGE = "";
            // The local-host check picks Windows login against the local instance; any other host
            // uses the stored SQL login instead.
            if (ACTFM.CurrentHost.ToUpper().Trim() == System.Environment.MachineName.ToUpper().Trim())
            {
                sqlConnection = GetSQLConnectionWindowsAuthentication(databaseName, ACTFM.CurrentUser.ID.ToString());
                // A trivial query proves the login works, because building a SqlConnection never
                // contacts the server.
                if(GetTable("SELECT 1").IsError == true)
                {
                    LOGINRETURN = LoginReturn.WINAUTHFAIL;
                    ERRORMESSAGE = "Error logging into server: " + ACTFM.ActDatabase.Machine + "\r\nusing Windows Authentication.\r\n\r\nPlease ensure you have rights to this server.";
                }

                // Returns early so the SQL-login branch below never runs for a local host.
                return;
            }

            else
            {
                // The preference only signals that the login exists; the password comes from the
                // caller, not from this value.
                string preference = ACTFM.Preferences.UserPreferencesDB.GetDBPreference("NorrerenApplications")?.ToString();
                // A null or empty preference means the login was never created, reported as
                // KEYAPPMISSING with no connection made.
                if (preference != null && preference != "")
                {
                    sqlConnection = GetSQLConnection(ACTFM.ActDatabase.Machine, databaseName, "NorrerenApplications", passwordNorrerenApplications, ACTFM.CurrentUser.ID);
                    SQLConnectionString = sqlConnection.ConnectionString;
                    SQLServer = ACTFM.ActDatabase.Machine;
                    SQLUsername = "NorrerenApplications";
                    SQLDatabase = databaseName;
                    SQLPassword = passwordNorrerenApplications;
                    // Fields are filled before the test query, so they hold the attempted
                    // credentials even when login fails.
                    if (GetTable("SELECT 1").IsError == true)
                    {
                        LOGINRETURN = LoginReturn.PASSFAIL;
                        ERRORMESSAGE = "Error logging into server: " + ACTFM.ActDatabase.Machine + "\r\nusing the 'NorrerenApplications' login.\r\n" +
                            "Invalid Password.\r\n\r\n" +
                            "Please run Norreren SQL Login Creator on your Act SQL server.";
                        return;
                    }

                }
                else
                {
                    LOGINRETURN = LoginReturn.KEYAPPMISSING;
                    ERRORMESSAGE = "The 'NorrerenApplications' login does not exist.\r\n\r\n" +
                        "Please run Norreren SQL Login Creator on your Act SQL server.";
                }
            }
        }


        /// <summary>
        /// Connect to the database using Windows authentication
        /// </summary>
        /// <param name="databaseName">Server database name to connect to.</param>
        /// <param name="userID">Guid of the user you want to identify yourself as</param>
        public SqlConnection GetSQLConnectionWindowsAuthentication(string databaseName, string userID)
        {
            string sqlConnectString;

            // The server is always the local ACT7 instance, whatever database is asked for;
            // Application Name carries the user ID.
            sqlConnectString = string.Format(@"Data Source=.\ACT7;Initial Catalog=" + databaseName + ";Persist Security Info=True;Integrated Security=True;;Application Name=" + userID);
            SQLServer = @".\ACT7";
            SQLDatabase = databaseName;
            SQLUsername = "";
            SQLPassword = "";
            SQLConnectionString = sqlConnectString;

            return new SqlConnection(sqlConnectString);
        }

        /// <summary>
        /// Decrypts the password stored in the NorrerenApplications preference; any decryption
        /// failure returns an empty string.
        /// </summary>
        public static string GetNorrerenApplicationPass(ActFramework ACTFM, string seed, string shared)
        {
            string encryptedPassword = ACTFM.Preferences.UserPreferencesDB.GetDBPreference("NorrerenApplications")?.ToString();
            Crypto MyCrypt = new Crypto(seed, shared);
            try
            {
                return MyCrypt.DecryptStringAES(encryptedPassword);

            }
            catch (Exception)
            {
                return "";
            }
        }
        /// <summary>
        /// Connect to the database using SQL Server authentication or through a Terminal Services instance of ACT! (provides the default Terminal Services user name and password for SQL Server authentication)
        /// </summary>
        /// <param name="sqlServer">Name of the database server (localhost = this computer)</param>
        /// <param name="sqlDatabase">Name of the database on the database server</param>
        /// <param name="sqlUserID">User name for a user account that is setup in Microsoft SQL Server Enterprise Manager or for a terminal services instance of ACT!</param>
        /// <param name="sqlPassword">Password for a user account that is setup in Microsoft SQL Server Enterprise Manager or for a terminal services instance of ACT!</param>
        public void ConnectToServer(string sqlServer, string sqlDatabase, string sqlUserID, string sqlPassword)
        {
            //Get back a SQL connection
            sqlConnection = GetSQLConnection(sqlServer, sqlDatabase, sqlUserID, sqlPassword);

        }
        /// <summary>
        /// Connect to the database using SQL Server authentication or through a Terminal Services instance of ACT! (provides the default Terminal Services user name and password for SQL Server authentication)
        /// </summary>
        /// <param name="sqlServer">Name of the database server (localhost = this computer)</param>
        /// <param name="sqlDatabase">Name of the database on the database server</param>
        /// <param name="sqlUserID">User name for a user account that is setup in Microsoft SQL Server Enterprise Manager or for a terminal services instance of ACT!</param>
        /// <param name="sqlPassword">Password for a user account that is setup in Microsoft SQL Server Enterprise Manager or for a terminal services instance of ACT!</param>
        /// <param name="userID">Guid of the user you want to identify yourself as</param>
        public void ConnectToServer(string sqlServer, string sqlDatabase, string sqlUserID, string sqlPassword, Guid userID)
        {
            // Stored first so the same Guid is written into the Application Name of the new
            // connection.
            currentUserID = userID;
            //Get back a SQL connection
            sqlConnection = GetSQLConnection(sqlServer, sqlDatabase, sqlUserID, sqlPassword, currentUserID);

        }
        /// <summary>
        /// Determines is the table exists in the database.
        /// </summary>
        /// <param name="tableName">The table name to test</param>
        /// <returns>Returns true if the table exists in the database otherwise returns false.</returns>
        public bool DoesTableExist(string tableName)
        {
            bool tableExist = false;
            try
            {
                SqlCommand sqlCommand;
                // Parameterised, so the name is matched as data; the query returns 1 or 0.
                sqlCommand = new SqlCommand("select case when exists((select * from information_schema.tables where table_name = @tableName)) then 1 else 0 end", sqlConnection);
                sqlCommand.Parameters.AddWithValue("@tableName", tableName);
                if (sqlConnection.State == ConnectionState.Closed)
                    sqlConnection.Open();
                // Opens the shared connection and leaves it open for later calls; any error,
                // including a failed open, gives false.
                tableExist = ((int)sqlCommand.ExecuteScalar() == 1);
            }
            //dont handle err just return false
            catch
            {
                return false;
            }

            return tableExist;
        }

        /// <summary>
        /// Connect to the database using SQL Server authentication or through a Terminal Services instance of ACT! (provides the default Terminal Services user name and password for SQL Server authentication)
        /// </summary>
        /// <param name="sqlServer">Name of the database server (localhost = this computer)</param>
        /// <param name="sqlDatabase">Name of the database on the database server</param>
        /// <param name="sqlUserID">User name for a user account that is setup in Microsoft SQL Server Enterprise Manager or for a terminal services instance of ACT!</param>
        /// <param name="sqlPassword">Password for a user account that is setup in Microsoft SQL Server Enterprise Manager or for a terminal services instance of ACT!</param>
        public SqlConnection GetSQLConnection(string sqlServer, string sqlDatabase, string sqlUserID, string sqlPassword)
        {

            //Build connection string
            string sqlConnectString =
                string.Format(@"Data Source={0};Initial Catalog={1};Persist Security Info=True;User ID={2};Password={3}",
                    sqlServer, sqlDatabase, sqlUserID, sqlPassword);
            // Every call overwrites the public login fields, so they always describe the most
            // recently built connection.
            SQLConnectionString = sqlConnectString;
            SQLServer = sqlServer;
            SQLUsername = sqlUserID;
            SQLDatabase = sqlDatabase;
            SQLPassword = sqlPassword;
            return new SqlConnection(sqlConnectString);

        }
        /// <summary>
        /// Connect to the database using SQL Server authentication or through a Terminal Services instance of ACT! (provides the default Terminal Services user name and password for SQL Server authentication)
        /// </summary>
        /// <param name="sqlServer">Name of the database server (localhost = this computer)</param>
        /// <param name="sqlDatabase">Name of the database on the database server</param>
        /// <param name="sqlUserID">User name for a user account that is setup in Microsoft SQL Server Enterprise Manager or for a terminal services instance of ACT!</param>
        /// <param name="sqlPassword">Password for a user account that is setup in Microsoft SQL Server Enterprise Manager or for a terminal services instance of ACT!</param>
        public SqlConnection GetSQLConnection(string sqlServer, string sqlDatabase, string sqlUserID, string sqlPassword, Guid userID)
        {
            //Build connection string
            string sqlConnectString =
                string.Format(@"Data Source={0};Initial Catalog={1};Persist Security Info=True;User ID={2};Password={3};Application Name={4}",
                    sqlServer, sqlDatabase, sqlUserID, sqlPassword, userID);
            // Same as the overload above, plus the user Guid as Application Name so the session
            // can be told apart on the server.
            SQLConnectionString = sqlConnectString;
            SQLServer = sqlServer;
            SQLUsername = sqlUserID;
            SQLDatabase = sqlDatabase;
            SQLPassword = sqlPassword;
            return new SqlConnection(sqlConnectString);

        }

        /// <summary>
        /// Closes the SQL connection for this instance of SQLFunctions
        /// </summary>
        public void CloseSQLConnection()
        {
            // The field keeps the disposed object, so later calls through this instance will fail.
            sqlConnection.Close();
            sqlConnection.Dispose();
        }

        /// <summary>
        /// Take a SQL query string and return a DataTable, needs a shared SQLConnection object
        /// </summary>
        /// <param name="command">Sql Query as a string</param>
        /// <returns>DataTable of the query results</returns>
        public DataReturn GetTable(SqlCommand command)
        {
            //table is the database table to be returned

            DataReturn dataReturn = new DataReturn();
            dataReturn.DataTable = new DataTable();

            // One hour, in seconds, so long maintenance queries are not cut off at the 30-second
            // default.
            command.CommandTimeout = 3600;
            // The command is moved onto the shared connection, whatever connection it came with.
            command.Connection = sqlConnection;

            //Handle already open Connection


            if (sqlConnection.State == ConnectionState.Closed)
            {
                // An open failure returns an error result instead of throwing, which the
                // constructors use to detect bad logins.
                try
                {
                    sqlConnection.Open();
                }
                catch (SqlException ex)
                {
                    dataReturn.DataTable = null;
                    dataReturn.IsError = true;
                    dataReturn.ErrorMessage = ex.ToString();
                    return dataReturn;
                }
                catch (Exception ex)
                {
                    dataReturn.DataTable = null;
                    dataReturn.IsError = true;
                    dataReturn.ErrorMessage = ex.ToString();
                    return dataReturn;
                }
            }

            //Try to load query into a datatable, if doesn't work, return the error
            try
            {
                // The reader is not closed explicitly; DataTable.Load reads it to the end.
                dataReturn.DataTable.Load(command.ExecuteReader());
            }
            catch (Exception ex)
            {
                dataReturn.DataTable = null;
                dataReturn.IsError = true;
                dataReturn.ErrorMessage = ex.ToString();
            }

            return dataReturn;
        }


        /// <summary>
        /// Take a SQL query string and return a DataTable, needs a shared SQLConnection object
        /// </summary>
        /// <param name="sqlStatement">Sql Query as a string</param>
        /// <returns>DataTable of the query results</returns>
        public DataReturn GetTable(string sqlStatement)
        {
            //table is the database table to be returned
            DataReturn dataReturn = new DataReturn();
            dataReturn.DataTable = new DataTable();

            // Unlike the SqlCommand overload, the text runs unparameterised, so callers must not
            // pass user input into it.
            SqlCommand command = sqlConnection.CreateCommand();
            command.CommandTimeout = 3600;
            command.CommandText = sqlStatement;

            //Handle already open Connection
            if (sqlConnection.State == ConnectionState.Closed)
            {
                try
                {
                    sqlConnection.Open();
                }
                catch (SqlException ex)
                {
                    dataReturn.DataTable = null;
                    dataReturn.IsError = true;
                    dataReturn.ErrorMessage = ex.ToString();
                    return dataReturn;
                }
                catch (Exception ex)
                {
                    dataReturn.DataTable = null;
                    dataReturn.IsError = true;
                    dataReturn.ErrorMessage = ex.ToString();
                    return dataReturn;
                }
            }

            //Try to load query into a datatable, if doesn't work, return the error
            try
            {
                dataReturn.DataTable.Load(command.ExecuteReader());
            }
            catch (Exception ex)
            {
                dataReturn.DataTable = null;
                dataReturn.IsError = true;
                dataReturn.ErrorMessage = ex.ToString();
            }

            return dataReturn;
        }


        /// <summary>
        /// Takes a SQL query term that returns Views then returns a string array of all the view names in the database
        /// </summary>
        /// <returns>A string array of all the Views inside the given database</returns>
        public List<string> GetViews()
        {
            //Get a list of views
            DataTable viewTable = GetTable("SELECT DISTINCT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_TYPE != 'BASE TABLE' ORDER BY TABLE_NAME").DataTable;

            //declare a new string array
            List<string> views = new List<string>();

            //loop through the table returned
            foreach (DataRow dr in viewTable.Rows)
            {
                //add the table name to our return table
                views.Add((string)dr["TABLE_NAME"]);
            }
            // Reads DataTable with no IsError check, so a failed query throws
            // NullReferenceException here.
            return views;
        }

        /// <summary>
        /// Takes a SQL query term that returns Tables then returns a string array of all the table names in the database
        /// </summary>
        /// <param name="IncludeViews">True if we want to bring back Views as well</param>
        /// <returns>A string array of all the Tables inside the given database</returns>

        public string[] GetTables(bool IncludeViews = false)
        {
            SqlDataAdapter da;
            //if they don't want to include the views, don't
            if (!IncludeViews)
            {
                da = new SqlDataAdapter("SELECT DISTINCT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_TYPE = 'BASE TABLE' ORDER BY TABLE_NAME", sqlConnection);


            }
            else//if they do include views...include them
            {
                da = new SqlDataAdapter("SELECT DISTINCT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES ORDER BY TABLE_NAME", sqlConnection);
            }



            DataSet ds = new DataSet();
            try
            {
                da.Fill(ds);

                // Only the first result table is used; null names come back as empty strings
                // through GetString.
                string[] tables = new string[ds.Tables[0].Rows.Count];

                for (int i = 0; i <= ds.Tables[0].Rows.Count - 1; i++)
                {
                    tables[i] = GetString(ds.Tables[0].Rows[i][0]);
                }
                return tables;
            }
            catch (SqlException ex)
            {
                // Only SqlException is rethrown here; other exceptions propagate unchanged.
                throw ex;
            }
        }

        public List<string> GetDatabaseList()
        {
            List<string> databases = new List<string>();
            DataReturn dr = GetTable("SELECT name from sys.databases");
            if (dr.IsError)
                return databases;

            // Drops the system databases and the Act e-mail store, then sorts by name.
            databases = new List<string>();

            foreach (DataRow dataRow in dr.DataTable.Rows)
            {
                string databaseName = dataRow["name"]?.ToString();
                if (databaseName != "master" && databaseName != "tempdb" && databaseName != "model" && databaseName != "msdb" && databaseName != "ActEmailMessageStore")
                    databases.Add(databaseName);
            }

            databases.Sort();
            return databases;
        }

        /// <summary>
        /// Takes a SQL query term that returns databases then returns a string array of all the databases of the server
        /// </summary>
        /// <returns>A string array of all the databases on the server</returns>
        public string[] GetDatabases(bool IncludeSystemDatabases)
        {
            SqlDataAdapter da;

            //if we don't want to include system databases, don't
            if (!IncludeSystemDatabases)
            {
                // NOT LIKE without wildcards acts as equality, so the same five databases as
                // GetDatabaseList are excluded.
                da = new SqlDataAdapter("SELECT * FROM master..sysdatabases WHERE (name NOT LIKE 'master') AND (name NOT LIKE 'model') AND (name NOT LIKE 'msdb') AND (name NOT LIKE 'ActEmailMessageStore') AND (name NOT LIKE 'tempdb')", sqlConnection);

            }
            else
            {
                da = new SqlDataAdapter("SELECT * FROM master..sysdatabases", sqlConnection);
            }



            DataSet ds = new DataSet();
            try
            {
                da.Fill(ds, "master");

                string[] databases = new string[ds.Tables["master"].Rows.Count];

                for (int i = 0; i <= ds.Tables["master"].Rows.Count - 1; i++)
                {
                    // Column 0 of sysdatabases is the name; a SqlException returns null, not an
                    // empty array.
                    databases[i] = GetString(ds.Tables["master"].Rows[i][0]);
                }
                return databases;
            }
            catch (SqlException)
            {
                //bury the error
            }
            return null;
        }

        public DataReturn ExecuteScalar(SqlCommand command)
        {
            DataReturn dataReturn = new DataReturn();
            dataReturn.DataTable = null;
            dataReturn.ErrorMessage = "";
            dataReturn.IsError = false;
            dataReturn.ScalarReturn = "";

            command.CommandTimeout = 3600;
            command.Connection = sqlConnection;

            //Handle already open Connection
            if (sqlConnection.State == ConnectionState.Closed)
            {
                try
                {
                    sqlConnection.Open();
                }
                catch (SqlException ex)
                {
                    dataReturn.IsError = true;
                    dataReturn.ErrorMessage = ex.ToString();
                    return dataReturn;
                }
                catch (Exception ex)
                {
                    dataReturn.IsError = true;
                    dataReturn.ErrorMessage = ex.ToString();
                    return dataReturn;
                }
            }


            //Run ExecuteScalar and put results into a table then return it
            try
            {
                // A null result, meaning no rows, is reported as an error with the NODATA message;
                // DBNull becomes an empty string.
                object scalarReturn = command.ExecuteScalar();

                if (scalarReturn != null)
                {
                    dataReturn.ScalarReturn = GetString(scalarReturn);
                    return dataReturn;
                }
                else
                {
                    dataReturn.IsError = true;
                    dataReturn.ErrorMessage = "NODATA";
                    return dataReturn;
                }
            }
            catch (Exception ex)
            {
                dataReturn.IsError = true;
                dataReturn.ErrorMessage = ex.ToString();
                return dataReturn;
            }
        }

        /// <summary>
        /// Takes a SQL query term that does not return results, only executes the query using a given connection
        /// </summary>
        /// <param name="command">The query to execute</param>
        /// <returns>An empty string if successful, otherwise the error text</returns>
        public string ExecuteNonQuerySQLStatement(SqlCommand command)
        {
            command.CommandTimeout = 3600;

            command.Connection = sqlConnection;
            //Handle already open Connection
            if (sqlConnection.State == ConnectionState.Closed)
            {
                try
                {
                    sqlConnection.Open();
                }
                catch (SqlException ex)
                {
                    return ex.ToString();
                }
                catch (Exception ex)
                {
                    return ex.ToString();
                }
            }

            try
            {
                command.ExecuteNonQuery();
            }

            catch (Exception ex)
            {
                return ex.ToString();
            }

            // Empty string means success; any other value is the full exception text.
            return "";

        }

        /// <summary>
        /// Takes a SQL query term that does not return results, only executes the query using a given connection
        /// </summary>
        /// <param name="sqlStatement">The query to execute</param>
        /// <returns>An empty string if successful, otherwise the error text</returns>
        public string ExecuteNonQuerySQLStatement(string sqlStatement)
        {
            SqlCommand command = sqlConnection.CreateCommand();
            command.CommandText = sqlStatement;
            command.CommandTimeout = 3600;

            if (sqlConnection.State == ConnectionState.Closed)
            {
                try
                {
                    sqlConnection.Open();
                }
                catch (SqlException ex)
                {
                    return ex.ToString();
                }
                catch (Exception ex)
                {
                    return ex.ToString();
                }
            }

            try
            {
                command.ExecuteNonQuery();
            }

            catch (Exception ex)
            {
                return ex.ToString();
            }

            return "";

        }
        public string ReindexDatabase(string databaseName)
        {
            //need to be connected to a database on the server for the sp's to work

            bool noErrors = true;
            string myError = "";
            // Doubling closing brackets keeps the name inside the bracketed identifier; null
            // becomes an empty name.
            string safeDatabaseName = (databaseName ?? "").Replace("]", "]]");
            //do this for the current database, connected for the sp to work
            string SQL = "EXEC [" + safeDatabaseName + "].dbo.sp_MSforEachTable N'ALTER INDEX ALL ON ? REBUILD;';";

            SqlCommand command = sqlConnection.CreateCommand();
            command.CommandText = SQL;
            command.CommandTimeout = 3600;

            if (sqlConnection.State == ConnectionState.Closed)
            {
                try
                {
                    sqlConnection.Open();
                }
                catch (SqlException ex)
                {
                    return "Reindex Failed\r\n\r\nError: " + ex.Message;
                }
                catch (Exception ex)
                {
                    return "Reindex Failed\r\n\r\nError: " + ex.Message;
                }
            }

            try
            {
                command.ExecuteNonQuery();
            }
            catch (SqlException)
            {
                try
                {
                    //if we get an error on the first one we are creating the index, so run it twice
                    command.ExecuteNonQuery();
                    // The shrink runs only after a first-pass SqlException; 10 is the percent of free
                    // space left after shrinking.
                    SQL = command.CommandText = "DBCC SHRINKDATABASE([" + safeDatabaseName + "], 10)";
                    command.ExecuteNonQuery();
                }
                catch (Exception ex)
                {
                    myError = ex.Message;
                    noErrors = false;
                }
            }

            catch (Exception ex)
            {
                // Only non-Sql exceptions from the first pass land here; the retry and shrink
                // report their own errors above.
                myError = ex.Message;
                noErrors = false;
            }

            if (noErrors)
            {
                return "Reindex Completed";
            }
            else
            {
                return "Reindex Failed\r\n\r\nError: " + myError;
            }

        }



        /// <summary>
        /// parse null values as empty strings.
        /// </summary>
        /// <param name="valueIn">The incoming value to test for the empty string.</param>
        private static string GetString(object valueIn)
        {
            //test for nulls and return empty string
            if (valueIn == null || valueIn == System.DBNull.Value || (valueIn as string) == "")
            {
                // Null, DBNull and "" all become empty; other values are converted with ToString
                // and trimmed.
                return string.Empty;
            }
            //else return the incoming value as a trimmed string
            return valueIn.ToString().Trim();
        }
       

    }
}
