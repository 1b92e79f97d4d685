// Stand-in for System.Data.OleDb.OleDbCommand, OleDbParameter and OleDbParameterCollection.
// As with Jet, parameters bind by position: the n-th placeholder of the SQL (@name, ? or, in a
// VALUES list, a bare name) takes the n-th parameter of the collection, whatever their names.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Data.OleDb;
using System.Text.RegularExpressions;
using Microsoft.Data.Sqlite;

namespace OleDbStandIn
{
    /// <summary>
    /// Runs Jet SQL on the connection's SQLite database. Build translates the text through JetSql
    /// and prepares it. Each time SQLite reports a new unknown column, Build adds that name to the
    /// set and tries again, so the name becomes a parameter. It then binds the first placeholders
    /// from the collection in order. The execute methods all go through Build and turn a
    /// SqliteException into an OleDbException.
    /// </summary>
    public class OleDbCommand : DbCommand, ICloneable
    {
        private string commandText = "";
        private OleDbConnection connection;
        private OleDbTransaction transaction;
        private readonly OleDbParameterCollection parameters = new OleDbParameterCollection();

        public OleDbCommand() { }
        public OleDbCommand(string cmdText) { CommandText = cmdText; }
        public OleDbCommand(string cmdText, OleDbConnection connection) { CommandText = cmdText; this.connection = connection; }
        public OleDbCommand(string cmdText, OleDbConnection connection, OleDbTransaction transaction) : this(cmdText, connection) { this.transaction = transaction; }

        public override string CommandText { get { return commandText; } set { commandText = value ?? ""; } }
        public override int CommandTimeout { get; set; } = 30;
        /// <summary>
        /// CommandType is stored but never read, so the text always runs as SQL, where
        /// System.Data.OleDb runs a stored query for StoredProcedure and a whole table for
        /// TableDirect.
        /// </summary>
        public override CommandType CommandType { get; set; } = CommandType.Text;
        public override bool DesignTimeVisible { get; set; }
        public override UpdateRowSource UpdatedRowSource { get; set; } = UpdateRowSource.None;

        public new OleDbConnection Connection { get { return connection; } set { connection = value; } }
        protected override DbConnection DbConnection { get { return connection; } set { connection = (OleDbConnection)value; } }
        public new OleDbTransaction Transaction { get { return transaction; } set { transaction = value; } }
        protected override DbTransaction DbTransaction { get { return transaction; } set { transaction = (OleDbTransaction)value; } }
        public new OleDbParameterCollection Parameters { get { return parameters; } }
        protected override DbParameterCollection DbParameterCollection { get { return parameters; } }

        /// <summary>
        /// Both do nothing here; in System.Data.OleDb, Cancel tries to stop the running command and
        /// Prepare prepares it at the provider.
        /// </summary>
        public override void Cancel() { }
        public override void Prepare() { }
        protected override DbParameter CreateDbParameter() { return new OleDbParameter(); }
        public new OleDbParameter CreateParameter() { return new OleDbParameter(); }
        public object Clone()
        {
            OleDbCommand c = new OleDbCommand(commandText, connection, transaction) { CommandType = CommandType, CommandTimeout = CommandTimeout };
            foreach (OleDbParameter p in parameters) c.Parameters.Add(new OleDbParameter(p.ParameterName, p.Value) { OleDbType = p.OleDbType, Size = p.Size, SourceColumn = p.SourceColumn });
            return c;
        }

        /// <summary>Builds the SQLite command: Jet SQL turned into SQLite's, parameters by position.</summary>
        private SqliteCommand Build()
        {
            if (connection == null || connection.Inner == null)
                throw new InvalidOperationException("ExecuteReader: Connection property has not been initialized or is not open.");
            if (connection.CurrentTransaction != null && transaction != connection.CurrentTransaction)
                throw new InvalidOperationException("Execute requires the command to have a transaction object when the connection assigned to the command is in a pending local transaction.");
            int placeholders;
            HashSet<string> unknownNames = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            SqliteCommand cmd;
            while (true)
            {
                cmd = connection.Inner.CreateCommand();
                cmd.CommandText = JetSql.Translate(connection, commandText, unknownNames, out placeholders);
                cmd.CommandTimeout = CommandTimeout;
                if (transaction != null) cmd.Transaction = transaction.Inner;
                try
                {
                    cmd.Prepare();
                    break;
                }
                catch (SqliteException ex)
                {
                    // A name that is no column is a parameter to Jet (e.g. "ORDERINGUSERCODE=p_USER").
                    Match m = Regex.Match(ex.Message, @"no such column: ([\w.]+)");
                    cmd.Dispose();
                    if (!m.Success || !unknownNames.Add(m.Groups[1].Value)) throw new OleDbException(ex.Message, ex);
                }
            }
            if (placeholders > parameters.Count)
                throw new OleDbException("No value given for one or more required parameters.");
            for (int i = 0; i < placeholders; i++)
            {
                OleDbParameter p = (OleDbParameter)parameters[i];
                if (p.Value == null)
                    throw new OleDbException("Parameter " + p.ParameterName + " has no default value.");
                cmd.Parameters.AddWithValue("?" + (i + 1), JetSql.ToSqlite(p.Value));
            }
            return cmd;
        }

        public override int ExecuteNonQuery()
        {
            using (SqliteCommand cmd = Build())
            {
                try { return cmd.ExecuteNonQuery(); }
                catch (SqliteException ex) { throw new OleDbException(ex.Message, ex); }
            }
        }

        public override object ExecuteScalar()
        {
            using (OleDbDataReader r = ExecuteReader())
                return r.Read() ? r.GetValue(0) : null;
        }

        public new OleDbDataReader ExecuteReader() { return ExecuteReader(CommandBehavior.Default); }
        public new OleDbDataReader ExecuteReader(CommandBehavior behavior) { return (OleDbDataReader)ExecuteDbDataReader(behavior); }

        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior)
        {
            SqliteCommand cmd = Build();
            try
            {
                return new OleDbDataReader(cmd.ExecuteReader(), (behavior & CommandBehavior.CloseConnection) != 0 ? connection : null);
            }
            catch (SqliteException ex) { throw new OleDbException(ex.Message, ex); }
        }
    }

    public class OleDbParameter : DbParameter
    {
        private string name = "";
        private string sourceColumn = "";
        private OleDbType oleDbType = OleDbType.VarWChar;

        public OleDbParameter() { }
        public OleDbParameter(string name, object value) { ParameterName = name; Value = value; }
        public OleDbParameter(string name, OleDbType dataType) { ParameterName = name; OleDbType = dataType; }
        public OleDbParameter(string name, OleDbType dataType, int size) : this(name, dataType) { Size = size; }
        public OleDbParameter(string name, OleDbType dataType, int size, string srcColumn) : this(name, dataType, size) { SourceColumn = srcColumn; }

        /// <summary>
        /// OleDbType and DbType are kept apart, neither follows Value, and Build binds the value
        /// alone; in System.Data.OleDb, setting one sets the other, and an unset type is taken from
        /// the value.
        /// </summary>
        public OleDbType OleDbType { get { return oleDbType; } set { oleDbType = value; } }
        public override DbType DbType { get; set; } = DbType.String;
        public override ParameterDirection Direction { get; set; } = ParameterDirection.Input;
        public override bool IsNullable { get; set; }
        public override string ParameterName { get { return name; } set { name = value ?? ""; } }
        public override int Size { get; set; }
        public override string SourceColumn { get { return sourceColumn; } set { sourceColumn = value ?? ""; } }
        public override bool SourceColumnNullMapping { get; set; }
        public override DataRowVersion SourceVersion { get; set; } = DataRowVersion.Current;
        public override object Value { get; set; }
        public override void ResetDbType() { DbType = DbType.String; }
    }

    public class OleDbParameterCollection : DbParameterCollection
    {
        private readonly List<OleDbParameter> items = new List<OleDbParameter>();

        public OleDbParameter Add(OleDbParameter value) { items.Add(value); return value; }
        public OleDbParameter Add(string name, OleDbType type) { return Add(new OleDbParameter(name, type)); }
        public OleDbParameter Add(string name, OleDbType type, int size) { return Add(new OleDbParameter(name, type, size)); }
        public OleDbParameter Add(string name, OleDbType type, int size, string sourceColumn) { return Add(new OleDbParameter(name, type, size, sourceColumn)); }
        public OleDbParameter AddWithValue(string name, object value) { return Add(new OleDbParameter(name, value)); }

        public new OleDbParameter this[int index] { get { return items[index]; } set { items[index] = value; } }
        public new OleDbParameter this[string name] { get { return items[IndexOf(name)]; } set { items[IndexOf(name)] = value; } }

        public override int Add(object value) { items.Add((OleDbParameter)value); return items.Count - 1; }
        public override void AddRange(Array values) { foreach (object v in values) Add(v); }
        public override void Clear() { items.Clear(); }
        public override bool Contains(object value) { return items.Contains((OleDbParameter)value); }
        public override bool Contains(string value) { return IndexOf(value) >= 0; }
        public override void CopyTo(Array array, int index) { ((ICollection)items).CopyTo(array, index); }
        public override int Count { get { return items.Count; } }
        public override IEnumerator GetEnumerator() { return items.GetEnumerator(); }
        public override int IndexOf(object value) { return items.IndexOf((OleDbParameter)value); }
        public override int IndexOf(string parameterName) { return items.FindIndex(p => string.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase)); }
        public override void Insert(int index, object value) { items.Insert(index, (OleDbParameter)value); }
        public override bool IsFixedSize { get { return false; } }
        public override bool IsReadOnly { get { return false; } }
        public override bool IsSynchronized { get { return false; } }
        public override void Remove(object value) { items.Remove((OleDbParameter)value); }
        public override void RemoveAt(int index) { items.RemoveAt(index); }
        public override void RemoveAt(string parameterName) { items.RemoveAt(IndexOf(parameterName)); }
        public override object SyncRoot { get { return items; } }
        protected override DbParameter GetParameter(int index) { return items[index]; }
        protected override DbParameter GetParameter(string parameterName) { return items[IndexOf(parameterName)]; }
        protected override void SetParameter(int index, DbParameter value) { items[index] = (OleDbParameter)value; }
        protected override void SetParameter(string parameterName, DbParameter value) { items[IndexOf(parameterName)] = (OleDbParameter)value; }
    }
}
