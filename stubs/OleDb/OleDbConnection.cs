// Stand-in for System.Data.OleDb.OleDbConnection (Jet/Access through OLE DB), which Mono does not
// implement. It opens the file named by "Data Source" as an SQLite database through
// Microsoft.Data.Sqlite; JetSql turns the Jet forms of the SQL into SQLite's.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.IO;
using Microsoft.Data.Sqlite;

namespace OleDbStandIn
{
    public class OleDbConnection : DbConnection
    {
        static OleDbConnection()
        {
            // The e_sqlite3 library ships beside the assemblies (libe_sqlite3.so under Mono).
            SQLitePCL.raw.SetProvider(new SQLitePCL.SQLite3Provider_e_sqlite3());
        }

        private string connectionString = "";
        internal SqliteConnection Inner;
        internal OleDbTransaction CurrentTransaction;
        internal int TempTables;

        public OleDbConnection() { }
        public OleDbConnection(string connectionString) { this.connectionString = connectionString ?? ""; }

        public override string ConnectionString
        {
            get { return connectionString; }
            set { connectionString = value ?? ""; }
        }

        /// <summary>The "Data Source" of the OLE DB connection string: the database file.</summary>
        public override string DataSource
        {
            get
            {
                foreach (string part in connectionString.Split(';'))
                {
                    int eq = part.IndexOf('=');
                    if (eq > 0 && part.Substring(0, eq).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase))
                        return JetSql.LocalPath(part.Substring(eq + 1).Trim());
                }
                return "";
            }
        }

        public override string Database { get { return DataSource; } }
        /// <summary>
        /// When closed this gives an empty string, where the real OleDbConnection throws
        /// InvalidOperationException.
        /// </summary>
        public override string ServerVersion { get { return Inner != null ? Inner.ServerVersion : ""; } }
        public override ConnectionState State { get { return Inner == null ? ConnectionState.Closed : Inner.State; } }

        public override void Open()
        {
            // An already open connection is left as it is, whereas the real OleDbConnection throws
            // InvalidOperationException when Open is called on an open connection.
            if (Inner != null && Inner.State == ConnectionState.Open) return;
            string file = DataSource;
            // Jet opens only an existing file; the schema (db/*.sql) makes it.
            if (!File.Exists(file))
                throw new OleDbException("Could not find file '" + file + "'.");
            Inner = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = file, Mode = SqliteOpenMode.ReadWrite, DefaultTimeout = 30 }.ToString());
            Inner.Open();
            JetSql.RegisterFunctions(Inner);
        }

        public override void Close()
        {
            if (Inner != null) { Inner.Close(); Inner.Dispose(); Inner = null; }
            CurrentTransaction = null;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) Close();
            base.Dispose(disposing);
        }

        /// <summary>
        /// Always throws here, where the real OleDbConnection changes the current database for
        /// providers that allow it.
        /// </summary>
        public override void ChangeDatabase(string databaseName) { throw new NotSupportedException(); }

        public new OleDbTransaction BeginTransaction() { return (OleDbTransaction)BeginDbTransaction(IsolationLevel.Unspecified); }

        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel)
        {
            if (State != ConnectionState.Open) throw new InvalidOperationException("The connection is not open.");
            // The requested isolation level is dropped and SQLite's default is used, unlike the
            // real class, which hands the level on to the provider.
            CurrentTransaction = new OleDbTransaction(this, Inner.BeginTransaction());
            return CurrentTransaction;
        }

        public new OleDbCommand CreateCommand() { return new OleDbCommand("", this); }
        protected override DbCommand CreateDbCommand() { return CreateCommand(); }
    }

    public class OleDbTransaction : DbTransaction
    {
        private OleDbConnection connection;
        internal SqliteTransaction Inner;

        internal OleDbTransaction(OleDbConnection connection, SqliteTransaction inner)
        {
            this.connection = connection;
            Inner = inner;
        }

        public new OleDbConnection Connection { get { return connection; } }
        protected override DbConnection DbConnection { get { return connection; } }
        public override IsolationLevel IsolationLevel { get { return Inner.IsolationLevel; } }

        public override void Commit() { Inner.Commit(); Done(); }
        public override void Rollback() { Inner.Rollback(); Done(); }

        private void Done()
        {
            if (connection != null && connection.CurrentTransaction == this) connection.CurrentTransaction = null;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && Inner != null)
            {
                Inner.Dispose();
                Done();
            }
            base.Dispose(disposing);
        }
    }

    /// <summary>The error an OLE DB call reports.</summary>
    public class OleDbException : DbException
    {
        public OleDbException(string message) : base(message) { }
        public OleDbException(string message, Exception inner) : base(message, inner) { }
    }
}
