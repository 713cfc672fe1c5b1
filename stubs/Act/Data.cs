// Stand-in for the Act! data layer (Act.Data, Act.Framework.Security.SessionManager): the SQL Server connection of
// the session and a processor that runs SQL on it. No SQL Server runs here, so its calls reach SqlClient and fail there.
using System;
using System.Data;
using System.Data.SqlClient;

namespace Act.Data
{
    public enum FieldDataType { String, Integer, Decimal, DateTime, Boolean, Guid, Binary }

    /// <summary>The connection of a session to its SQL Server database.</summary>
    public partial class CommandLoader
    {
        internal CommandLoader(string connectionString) { ConnectionString = connectionString; }
        public string ConnectionString { get; }
    }

    public partial class ProcessorException : Exception
    {
        public ProcessorException(string message, Exception inner) : base(message, inner) { }
    }

    /// <summary>Runs SQL against a connection string.</summary>
    public partial class CommandProcessor
    {
        internal CommandProcessor() { }

        public int ExecuteNonQuery(string connectionString, string sql)
        {
            try
            {
                using (var c = new SqlConnection(connectionString))
                using (var cmd = new SqlCommand(sql, c))
                {
                    c.Open();
                    return cmd.ExecuteNonQuery();
                }
            }
            catch (SqlException e) { throw new ProcessorException(e.Message, e); }
        }

        public DataTable ExecuteDataTable(string connectionString, string sql)
        {
            try
            {
                var t = new DataTable();
                using (var a = new SqlDataAdapter(sql, connectionString)) a.Fill(t);
                return t;
            }
            catch (SqlException e) { throw new ProcessorException(e.Message, e); }
        }

        public object ExecuteScalar(string connectionString, string sql)
        {
            try
            {
                using (var c = new SqlConnection(connectionString))
                using (var cmd = new SqlCommand(sql, c))
                {
                    c.Open();
                    return cmd.ExecuteScalar();
                }
            }
            catch (SqlException e) { throw new ProcessorException(e.Message, e); }
        }
    }

    /// <summary>The command loader and processor of a logged-on framework.</summary>
    public partial class ACTDB
    {
        public ACTDB(Act.Framework.ActFramework framework)
        {
            CommandLoader = framework.SessionManager.CommandLoader;
            CommandProcessor = new CommandProcessor();
        }

        public CommandLoader CommandLoader { get; }
        public CommandProcessor CommandProcessor { get; }
    }
}

namespace Act.Framework.Security
{
    public partial class SessionManager
    {
        private readonly ActFramework _fwk;
        internal SessionManager(ActFramework fwk) { _fwk = fwk; }

        /// <summary>The data file's SQL Server connection: its "ConnectionString" property, else the local server's database of its name.</summary>
        internal Act.Data.CommandLoader CommandLoader
        {
            get
            {
                string cs = _fwk.Store.Data.ExtendedProperties["ConnectionString"] as string;
                return new Act.Data.CommandLoader(cs ?? "Data Source=(local)\\ACT7;Initial Catalog=" + _fwk.DatabaseName + ";Integrated Security=True");
            }
        }
    }
}
