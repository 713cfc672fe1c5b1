// Stand-in for Act!'s OLE DB reporting provider (ACTOLEDB2.1), as an ADO.NET provider: registered under that name in
// system.data's DbProviderFactories (README), it opens the data file that "Data Source" names into an SQLite database
// in memory, with the reporting views over its records, and runs the SQL there.
using System;
using System.Data;
using System.Data.Common;
using Mono.Data.Sqlite;

namespace ActOleDb
{
    public sealed class ActOleDbFactory : DbProviderFactory
    {
        public static readonly ActOleDbFactory Instance = new ActOleDbFactory();

        public override DbConnection CreateConnection() { return new ActOleDbConnection(); }
        public override DbDataAdapter CreateDataAdapter() { return new SqliteDataAdapter(); }
        public override DbParameter CreateParameter() { return new SqliteParameter(); }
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
