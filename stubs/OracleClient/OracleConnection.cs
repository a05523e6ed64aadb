// Stand-in for System.Data.OracleClient.OracleConnection. There is no Oracle server here: the
// connection goes to the PostgreSQL (+ orafce) server that db/start.sh starts on this machine.
//
// The Data Source of the Oracle connection string (a TNS alias such as TAXDEV01) is looked up in
// the setting "OracleStandIn.<Data Source>" (appSettings of the program's .config), which holds
// an Npgsql connection string. Without it the environment variable ORACLE_STANDIN_PG is used,
// and without that "Host=localhost;Port=55432;Database=mvptax". The User ID and Password of the
// Oracle string are the PostgreSQL login, unless the mapped string names its own Username.
using System.Configuration;
using System.Data.Common;
using Npgsql;

namespace System.Data.OracleClient
{
    public sealed class OracleConnection : DbConnection
    {
        internal const string DefaultServer = "Host=localhost;Port=55432;Database=mvptax";

        private string mConnectionString = "";
        private NpgsqlConnection mInner;
        private string mDataSource = "";

        public OracleConnection() { }

        public OracleConnection(string connectionString)
        {
            ConnectionString = connectionString;
        }

        public override string ConnectionString
        {
            get { return mConnectionString; }
            set { mConnectionString = value ?? ""; }
        }

        public override string Database { get { return ""; } }

        public override string DataSource { get { return mDataSource; } }

        public override string ServerVersion
        {
            get { return mInner != null && mInner.State == ConnectionState.Open ? mInner.ServerVersion : ""; }
        }

        public override ConnectionState State
        {
            get { return mInner == null ? ConnectionState.Closed : mInner.State; }
        }

        /// <summary>The transaction begun on this connection and not yet ended, if any.</summary>
        internal OracleTransaction CurrentTransaction { get; set; }

        internal NpgsqlConnection Inner
        {
            get
            {
                if (mInner == null || mInner.State != ConnectionState.Open)
                    throw new InvalidOperationException("Invalid operation. The connection is closed.");
                return mInner;
            }
        }

        public override void Open()
        {
            if (State == ConnectionState.Open)
                throw new InvalidOperationException("The connection is already open.");
            mInner = new NpgsqlConnection(MapConnectionString(mConnectionString, out mDataSource));
            mInner.Open();
            CurrentTransaction = null;
        }

        public override void Close()
        {
            if (mInner != null)
            {
                mInner.Close();
                mInner.Dispose();
                mInner = null;
            }
            CurrentTransaction = null;
        }

        public override void ChangeDatabase(string databaseName)
        {
            throw new NotSupportedException();
        }

        public new OracleTransaction BeginTransaction()
        {
            return BeginTransaction(IsolationLevel.ReadCommitted);
        }

        public new OracleTransaction BeginTransaction(IsolationLevel il)
        {
            if (CurrentTransaction != null)
                throw new InvalidOperationException("OracleConnection does not support parallel transactions.");
            if (il == IsolationLevel.Unspecified) il = IsolationLevel.ReadCommitted;
            CurrentTransaction = new OracleTransaction(this, Inner.BeginTransaction(il), il);
            return CurrentTransaction;
        }

        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel)
        {
            return BeginTransaction(isolationLevel);
        }

        public new OracleCommand CreateCommand()
        {
            return new OracleCommand { Connection = this };
        }

        protected override DbCommand CreateDbCommand()
        {
            return CreateCommand();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) Close();
            base.Dispose(disposing);
        }

        /// <summary>Turns an Oracle connection string into the Npgsql one its Data Source maps to.</summary>
        internal static string MapConnectionString(string oracleString, out string dataSource)
        {
            var ora = new DbConnectionStringBuilder();
            ora.ConnectionString = oracleString ?? "";
            dataSource = Lookup(ora, "Data Source", "DataSource", "Server") ?? "";
            string userId = Lookup(ora, "User ID", "UserID", "User Id", "UID", "User");
            string password = Lookup(ora, "Password", "PWD");

            string mapped = null;
            if (dataSource.Length > 0)
                mapped = ConfigurationManager.AppSettings["OracleStandIn." + dataSource];
            if (string.IsNullOrEmpty(mapped))
                mapped = Environment.GetEnvironmentVariable("ORACLE_STANDIN_PG");
            if (string.IsNullOrEmpty(mapped))
                mapped = DefaultServer;

            var pg = new NpgsqlConnectionStringBuilder(mapped);
            if (string.IsNullOrEmpty(pg.Username) && !string.IsNullOrEmpty(userId))
            {
                pg.Username = userId;
                pg.Password = password;
            }
            return pg.ConnectionString;
        }

        private static string Lookup(DbConnectionStringBuilder b, params string[] keys)
        {
            foreach (string k in keys)
            {
                object v;
                if (b.TryGetValue(k, out v) && v != null) return v.ToString();
            }
            return null;
        }
    }
}
