// Stand-in for System.Data.OleDb.OleDbDataReader and OleDbDataAdapter over SQLite. Each column gets
// the .NET type Jet would give it: from the declared column type (TEXT, LONG, DOUBLE, DATETIME,
// BIT ...), else from the first row's value; later values are converted to that type.
using System;
using System.Collections;
using System.Data;
using System.Data.Common;
using System.Globalization;
using Microsoft.Data.Sqlite;

namespace OleDbStandIn
{
    public class OleDbDataReader : DbDataReader
    {
        private readonly SqliteDataReader inner;
        private readonly OleDbConnection closeWith;
        private Type[] types;
        private bool prefetched, prefetchResult, first = true;

        internal OleDbDataReader(SqliteDataReader inner, OleDbConnection closeWith)
        {
            this.inner = inner;
            this.closeWith = closeWith;
            Prefetch();
        }

        private void Prefetch()
        {
            prefetchResult = inner.FieldCount > 0 && inner.Read();
            prefetched = true;
            first = true;
            types = new Type[inner.FieldCount];
            for (int i = 0; i < types.Length; i++)
            {
                Type t = JetSql.TypeOfDeclared(SafeDeclared(i));
                if (t == null)
                {
                    t = typeof(string);
                    if (prefetchResult && !inner.IsDBNull(i))
                    {
                        object v = inner.GetValue(i);
                        if (v is long) t = typeof(int);
                        else if (v is double) t = typeof(double);
                    }
                }
                types[i] = t;
            }
        }

        private string SafeDeclared(int i)
        {
            try { return inner.GetDataTypeName(i); } catch { return ""; }
        }

        public override bool Read()
        {
            if (prefetched) { prefetched = false; return prefetchResult; }
            first = false;
            return inner.Read();
        }

        public override bool NextResult()
        {
            if (!inner.NextResult()) return false;
            Prefetch();
            return true;
        }

        public override object GetValue(int ordinal)
        {
            if (inner.IsDBNull(ordinal)) return DBNull.Value;
            return JetSql.Convert(inner.GetValue(ordinal), types[ordinal]);
        }

        public override int GetValues(object[] values)
        {
            int n = Math.Min(values.Length, FieldCount);
            for (int i = 0; i < n; i++) values[i] = GetValue(i);
            return n;
        }

        public override Type GetFieldType(int ordinal) { return types[ordinal]; }
        /// <summary>
        /// Gives the .NET type name, such as Int32, whereas the real OleDbDataReader names the OLE
        /// DB type, such as DBTYPE_I4.
        /// </summary>
        public override string GetDataTypeName(int ordinal) { return types[ordinal].Name; }
        public override string GetName(int ordinal) { return inner.GetName(ordinal); }
        public override int GetOrdinal(string name) { return inner.GetOrdinal(name); }
        public override int FieldCount { get { return inner.FieldCount; } }
        public override bool HasRows { get { return inner.HasRows; } }
        public override bool IsClosed { get { return inner.IsClosed; } }
        public override int RecordsAffected { get { return inner.RecordsAffected; } }
        /// <summary>
        /// Fixed at 0 here; the real reader reports the nesting depth of chaptered rowsets.
        /// </summary>
        public override int Depth { get { return 0; } }
        public override object this[int ordinal] { get { return GetValue(ordinal); } }
        public override object this[string name] { get { return GetValue(GetOrdinal(name)); } }
        public override bool IsDBNull(int ordinal) { return inner.IsDBNull(ordinal); }
        /// <summary>
        /// Most typed getters from here on convert the value, so a column of doubles read with
        /// GetInt32 is rounded, whereas the real OleDbDataReader does no conversion and throws
        /// InvalidCastException when the stored type differs.
        /// </summary>
        public override bool GetBoolean(int ordinal) { return (bool)JetSql.Convert(inner.GetValue(ordinal), typeof(bool)); }
        public override byte GetByte(int ordinal) { return System.Convert.ToByte(GetValue(ordinal)); }
        public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length) { return inner.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length); }
        public override char GetChar(int ordinal) { return GetString(ordinal)[0]; }
        public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length) { return inner.GetChars(ordinal, dataOffset, buffer, bufferOffset, length); }
        public override DateTime GetDateTime(int ordinal) { return (DateTime)JetSql.Convert(inner.GetValue(ordinal), typeof(DateTime)); }
        public override decimal GetDecimal(int ordinal) { return System.Convert.ToDecimal(GetValue(ordinal), CultureInfo.InvariantCulture); }
        public override double GetDouble(int ordinal) { return System.Convert.ToDouble(GetValue(ordinal), CultureInfo.InvariantCulture); }
        public override float GetFloat(int ordinal) { return System.Convert.ToSingle(GetValue(ordinal), CultureInfo.InvariantCulture); }
        public override Guid GetGuid(int ordinal) { return inner.GetGuid(ordinal); }
        public override short GetInt16(int ordinal) { return System.Convert.ToInt16(GetValue(ordinal)); }
        public override int GetInt32(int ordinal) { return System.Convert.ToInt32(GetValue(ordinal)); }
        public override long GetInt64(int ordinal) { return System.Convert.ToInt64(GetValue(ordinal)); }
        public override string GetString(int ordinal) { return System.Convert.ToString(GetValue(ordinal), CultureInfo.InvariantCulture); }
        public override IEnumerator GetEnumerator() { return new DbEnumerator(this); }

        public override void Close()
        {
            inner.Close();
            if (closeWith != null) closeWith.Close();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) Close();
            base.Dispose(disposing);
        }
    }

    public class OleDbDataAdapter : DbDataAdapter
    {
        public OleDbDataAdapter() { }
        public OleDbDataAdapter(OleDbCommand selectCommand) { SelectCommand = selectCommand; }
        public OleDbDataAdapter(string selectCommandText, OleDbConnection selectConnection) { SelectCommand = new OleDbCommand(selectCommandText, selectConnection); }
        public OleDbDataAdapter(string selectCommandText, string selectConnectionString) : this(selectCommandText, new OleDbConnection(selectConnectionString)) { }

        public new OleDbCommand SelectCommand { get { return (OleDbCommand)base.SelectCommand; } set { base.SelectCommand = value; } }
        public new OleDbCommand InsertCommand { get { return (OleDbCommand)base.InsertCommand; } set { base.InsertCommand = value; } }
        public new OleDbCommand UpdateCommand { get { return (OleDbCommand)base.UpdateCommand; } set { base.UpdateCommand = value; } }
        public new OleDbCommand DeleteCommand { get { return (OleDbCommand)base.DeleteCommand; } set { base.DeleteCommand = value; } }
    }
}
