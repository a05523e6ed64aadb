// Stand-in for System.Data.OracleClient.OracleDataReader. The rows are read from PostgreSQL in
// full when the command runs, so the connection is free for other commands while the reader is
// open (as it is with Oracle). Field names are reported in upper case, as Oracle reports
// unquoted names; a name with an upper-case letter was quoted and keeps its case.
using System.Collections;
using System.Collections.Generic;
using System.Data.Common;

namespace System.Data.OracleClient
{
    public sealed class OracleDataReader : DbDataReader
    {
        /// <summary>One result: names, types, rows and (when asked for) the schema table.</summary>
        internal sealed class Result
        {
            public string[] Names;
            public Type[] Types;
            public string[] TypeNames;
            public List<object[]> Rows = new List<object[]>();
            public DataTable Schema;
        }

        private readonly List<Result> mResults;
        private readonly int mRecordsAffected;
        private int mResultIndex;
        private int mRow = -1;
        private bool mClosed;
        private readonly OracleConnection mCloseConnection;

        internal OracleDataReader(List<Result> results, int recordsAffected, OracleConnection closeConnection)
        {
            mResults = results;
            mRecordsAffected = recordsAffected;
            mCloseConnection = closeConnection;
        }

        /// <summary>Reads every row of an Npgsql reader into a Result.</summary>
        internal static Result Buffer(DbDataReader reader, bool withSchema)
        {
            var r = new Result();
            int n = reader.FieldCount;
            r.Names = new string[n];
            r.Types = new Type[n];
            r.TypeNames = new string[n];
            for (int i = 0; i < n; i++)
            {
                r.Names[i] = OracleName(reader.GetName(i));
                // Field types are the ones Npgsql reports, so an integer column gives Int32 where
                // an Oracle NUMBER column would give Decimal.
                r.Types[i] = reader.GetFieldType(i);
                r.TypeNames[i] = reader.GetDataTypeName(i);
            }
            if (withSchema)
            {
                r.Schema = reader.GetSchemaTable();
                if (r.Schema != null)
                    foreach (DataRow row in r.Schema.Rows)
                        row["ColumnName"] = OracleName(Convert.ToString(row["ColumnName"]));
            }
            while (reader.Read())
            {
                var values = new object[n];
                reader.GetValues(values);
                r.Rows.Add(values);
            }
            return r;
        }

        /// <summary>PostgreSQL folds unquoted names to lower case, Oracle to upper case.</summary>
        internal static string OracleName(string name)
        {
            if (name == null) return null;
            // An unnamed expression comes back as "?COLUMN?", whereas Oracle names such a column
            // after its expression text.
            if (name == "?column?") return "?COLUMN?";
            return name == name.ToLowerInvariant() ? name.ToUpperInvariant() : name;
        }

        private Result Current
        {
            get
            {
                if (mClosed) throw new InvalidOperationException("Invalid operation. The reader is closed.");
                return mResultIndex < mResults.Count ? mResults[mResultIndex] : null;
            }
        }

        private object[] Row
        {
            get
            {
                Result r = Current;
                if (r == null || mRow < 0 || mRow >= r.Rows.Count)
                    throw new InvalidOperationException("No data exists for the row/column.");
                return r.Rows[mRow];
            }
        }

        public override bool Read()
        {
            Result r = Current;
            if (r == null) return false;
            if (mRow < r.Rows.Count) mRow++;
            return mRow < r.Rows.Count;
        }

        public override bool NextResult()
        {
            if (Current == null) return false;
            mResultIndex++;
            mRow = -1;
            return mResultIndex < mResults.Count;
        }

        public override void Close()
        {
            if (mClosed) return;
            mClosed = true;
            if (mCloseConnection != null) mCloseConnection.Close();
        }

        public override DataTable GetSchemaTable()
        {
            Result r = Current;
            if (r == null) return null;
            if (r.Schema != null) return r.Schema;
            // Without a buffered schema, the table built here has only five columns and a
            // ColumnSize of -1, far less than the real reader's schema table.
            var t = new DataTable("SchemaTable");
            t.Columns.Add("ColumnName", typeof(string));
            t.Columns.Add("ColumnOrdinal", typeof(int));
            t.Columns.Add("ColumnSize", typeof(int));
            t.Columns.Add("DataType", typeof(Type));
            t.Columns.Add("AllowDBNull", typeof(bool));
            for (int i = 0; i < r.Names.Length; i++)
                t.Rows.Add(r.Names[i], i, -1, r.Types[i], true);
            return t;
        }

        public override int Depth { get { return 0; } }
        public override bool IsClosed { get { return mClosed; } }
        public override int RecordsAffected { get { return mRecordsAffected; } }
        public override int FieldCount { get { Result r = Current; return r == null ? 0 : r.Names.Length; } }
        public override bool HasRows { get { Result r = Current; return r != null && r.Rows.Count > 0; } }

        public override object this[int ordinal] { get { return GetValue(ordinal); } }
        public override object this[string name] { get { return GetValue(GetOrdinal(name)); } }

        public override string GetName(int ordinal) { return Current.Names[ordinal]; }

        public override int GetOrdinal(string name)
        {
            string[] names = Current.Names;
            for (int i = 0; i < names.Length; i++)
                if (names[i] == name) return i;
            for (int i = 0; i < names.Length; i++)
                if (string.Equals(names[i], name, StringComparison.OrdinalIgnoreCase)) return i;
            throw new IndexOutOfRangeException(name);
        }

        public override Type GetFieldType(int ordinal) { return Current.Types[ordinal]; }
        public override string GetDataTypeName(int ordinal) { return Current.TypeNames[ordinal]; }

        public override object GetValue(int ordinal) { return Row[ordinal]; }

        public override int GetValues(object[] values)
        {
            object[] row = Row;
            int n = Math.Min(values.Length, row.Length);
            Array.Copy(row, values, n);
            return n;
        }

        public override bool IsDBNull(int ordinal) { return Row[ordinal] is DBNull; }

        public override bool GetBoolean(int ordinal) { return Convert.ToBoolean(Row[ordinal]); }
        public override byte GetByte(int ordinal) { return Convert.ToByte(Row[ordinal]); }
        public override char GetChar(int ordinal) { return Convert.ToChar(Row[ordinal]); }
        public override DateTime GetDateTime(int ordinal) { return Convert.ToDateTime(Row[ordinal]); }
        public override decimal GetDecimal(int ordinal) { return Convert.ToDecimal(Row[ordinal]); }
        public override double GetDouble(int ordinal) { return Convert.ToDouble(Row[ordinal]); }
        public override float GetFloat(int ordinal) { return Convert.ToSingle(Row[ordinal]); }
        public override Guid GetGuid(int ordinal) { return (Guid)Row[ordinal]; }
        public override short GetInt16(int ordinal) { return Convert.ToInt16(Row[ordinal]); }
        public override int GetInt32(int ordinal) { return Convert.ToInt32(Row[ordinal]); }
        public override long GetInt64(int ordinal) { return Convert.ToInt64(Row[ordinal]); }
        public override string GetString(int ordinal) { return Convert.ToString(Row[ordinal]); }

        public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length)
        {
            var data = (byte[])Row[ordinal];
            if (buffer == null) return data.Length;
            int n = (int)Math.Min(length, data.Length - dataOffset);
            Array.Copy(data, dataOffset, buffer, bufferOffset, n);
            return n;
        }

        public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length)
        {
            string data = GetString(ordinal);
            if (buffer == null) return data.Length;
            int n = (int)Math.Min(length, data.Length - dataOffset);
            data.CopyTo((int)dataOffset, buffer, bufferOffset, n);
            return n;
        }

        public override IEnumerator GetEnumerator() { return new DbEnumerator(this); }
    }
}
