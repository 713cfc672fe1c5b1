// Stand-in for Act!'s OLE DB reporting provider (ACTOLEDB2.1), as an ADO.NET provider: registered under that name in
// system.data's DbProviderFactories (README), it opens the data file that "Data Source" names into an SQLite database
// in memory, with the reporting views over its records, and runs the SQL there.
using System;
using System.Data;
using System.Collections.Generic;
using System.Data.Common;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace ActOleDb
{
    public sealed class ActOleDbFactory : DbProviderFactory
    {
        public static readonly ActOleDbFactory Instance = new ActOleDbFactory();

        public override DbConnection CreateConnection() { return new ActOleDbConnection(); }
        public override DbDataAdapter CreateDataAdapter() { return new ActOleDbDataAdapter(); }
        public override DbParameter CreateParameter() { return new SqliteParameter(); }
    }

    /// <summary>Fills tables through the SQLite database, taking SQL Server's date functions as Act!'s provider does:
    /// DATEPART(d|m|yy|hh|mi|s, date) as the number of that part, GETUTCDATE() as now in UTC and GETUTCDATE() - n or
    /// + n as n days before or after it, in the form the dates are kept in.</summary>
    public sealed class ActOleDbDataAdapter : DbDataAdapter
    {
        private static readonly Dictionary<string, string> Parts = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
            { { "d", "%d" }, { "m", "%m" }, { "yy", "%Y" }, { "hh", "%H" }, { "mi", "%M" }, { "s", "%S" } };

        protected override int Fill(DataTable[] dataTables, int startRecord, int maxRecords, IDbCommand command, CommandBehavior behavior)
        {
            string sql = Regex.Replace(command.CommandText, @"\bDATEPART\(\s*(d|m|yy|hh|mi|s)\s*,", m => "0+strftime('" + Parts[m.Groups[1].Value] + "',", RegexOptions.IgnoreCase);
            sql = Regex.Replace(sql, @"\bGETUTCDATE\(\)\s*([-+])\s*([0-9.]+)", "datetime('now', '$1$2 days')", RegexOptions.IgnoreCase);
            command.CommandText = Regex.Replace(sql, @"\bGETUTCDATE\(\)", "datetime('now')", RegexOptions.IgnoreCase);
            return base.Fill(dataTables, startRecord, maxRecords, command, behavior);
        }
    }

    /// <summary>A connection to one data file; each Open reads the file as it is then, so a record saved to it is found.
    /// Its commands are the SQLite database's: it is opened before they run.</summary>
    public sealed class ActOleDbConnection : DbConnection
    {
        private readonly SqliteConnection _db = new SqliteConnection("Data Source=:memory:");
        private string _connectionString = "";

        public override string ConnectionString
        {
            get { return _connectionString; }
            set { _connectionString = value ?? ""; }
        }

        public override string DataSource
        {
            get { return Convert.ToString(new DbConnectionStringBuilder { ConnectionString = _connectionString }["Data Source"]); }
        }

        public override string Database { get { return ""; } }
        public override string ServerVersion { get { return _db.ServerVersion; } }
        public override ConnectionState State { get { return _db.State; } }

        public override void Open()
        {
            _db.Open();
            ReportingDatabase.Load(DataSource, _db);
        }

        public override void Close() { _db.Close(); }
        public override void ChangeDatabase(string databaseName) { throw new NotSupportedException(); }
        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel) { return _db.BeginTransaction(isolationLevel); }
        protected override DbCommand CreateDbCommand() { return _db.CreateCommand(); }

        protected override void Dispose(bool disposing)
        {
            if (disposing) _db.Dispose();
            base.Dispose(disposing);
        }
    }
}
