// Stand-in for System.Data.OracleClient.OracleParameter: a parameter bound by name (":name" in
// SQL text, a routine's parameter name for a stored procedure) and handed on to Npgsql.
using System.Data.Common;

namespace System.Data.OracleClient
{
    public sealed class OracleParameter : DbParameter
    {
        /// <summary>
        /// Until a type is set, OracleType reads VarChar and DbType reads AnsiString whatever Value
        /// holds, even after the (name, value) constructor; the System.Data.OracleClient parameter
        /// infers its type from Value when none was given.
        /// </summary>
        private OracleType mType = OracleType.VarChar;
        private bool mTypeSet;
        private string mName = "";
        private string mSourceColumn = "";
        private object mValue;

        public OracleParameter() { }

        public OracleParameter(string name, OracleType oracleType)
        {
            ParameterName = name;
            OracleType = oracleType;
        }

        public OracleParameter(string name, OracleType oracleType, int size) : this(name, oracleType)
        {
            Size = size;
        }

        public OracleParameter(string name, object value)
        {
            ParameterName = name;
            Value = value;
        }

        public OracleType OracleType
        {
            get { return mType; }
            set { mType = value; mTypeSet = true; }
        }

        /// <summary>True once a type was given, by OracleType or DbType.</summary>
        internal bool TypeSet { get { return mTypeSet; } }

        public override DbType DbType
        {
            get
            {
                switch (mType)
                {
                    case OracleType.Byte: return DbType.Byte;
                    case OracleType.Char: case OracleType.NChar: return DbType.StringFixedLength;
                    case OracleType.DateTime: case OracleType.Timestamp: return DbType.DateTime;
                    case OracleType.Double: return DbType.Double;
                    case OracleType.Float: return DbType.Single;
                    case OracleType.Int16: return DbType.Int16;
                    case OracleType.Int32: return DbType.Int32;
                    case OracleType.UInt16: return DbType.UInt16;
                    case OracleType.UInt32: return DbType.UInt32;
                    case OracleType.Number: return DbType.VarNumeric;
                    case OracleType.Cursor: return DbType.Object;
                    default: return DbType.AnsiString;
                }
            }
            set
            {
                switch (value)
                {
                    case DbType.Byte: case DbType.Boolean: OracleType = OracleType.Byte; break;
                    case DbType.StringFixedLength: case DbType.AnsiStringFixedLength: OracleType = OracleType.Char; break;
                    case DbType.Date: case DbType.DateTime: case DbType.DateTime2: case DbType.DateTimeOffset: case DbType.Time:
                        OracleType = OracleType.DateTime; break;
                    case DbType.Double: OracleType = OracleType.Double; break;
                    case DbType.Single: OracleType = OracleType.Float; break;
                    case DbType.Int16: OracleType = OracleType.Int16; break;
                    case DbType.Int32: OracleType = OracleType.Int32; break;
                    case DbType.UInt16: OracleType = OracleType.UInt16; break;
                    case DbType.UInt32: OracleType = OracleType.UInt32; break;
                    case DbType.Int64: case DbType.UInt64: case DbType.Decimal: case DbType.Currency: case DbType.VarNumeric:
                    case DbType.SByte:
                        OracleType = OracleType.Number; break;
                    case DbType.Object: OracleType = OracleType.Cursor; break;
                    default: OracleType = OracleType.VarChar; break;
                }
            }
        }

        public override void ResetDbType()
        {
            mType = OracleType.VarChar;
            mTypeSet = false;
        }

        public override ParameterDirection Direction { get; set; } = ParameterDirection.Input;
        public override bool IsNullable { get; set; }

        public override string ParameterName
        {
            get { return mName; }
            set { mName = value ?? ""; }
        }

        public override int Size { get; set; }

        public override string SourceColumn
        {
            get { return mSourceColumn; }
            set { mSourceColumn = value ?? ""; }
        }

        public override bool SourceColumnNullMapping { get; set; }
        public override DataRowVersion SourceVersion { get; set; } = DataRowVersion.Current;

        public override object Value
        {
            get { return mValue; }
            set { mValue = value; }
        }

        /// <summary>The name without a leading ':', as the routine or the SQL text names it.</summary>
        internal string BareName
        {
            get { return mName.StartsWith(":") ? mName.Substring(1) : mName; }
        }

        public override string ToString()
        {
            return mName;
        }
    }
}
