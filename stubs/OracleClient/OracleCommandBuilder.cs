// Stand-in for System.Data.OracleClient.OracleCommandBuilder: builds an adapter's INSERT, UPDATE
// and DELETE from its SELECT's key schema, with ":name" parameters.
using System.Data.Common;

namespace System.Data.OracleClient
{
    public sealed class OracleCommandBuilder : DbCommandBuilder
    {
        public OracleCommandBuilder() { }

        public OracleCommandBuilder(OracleDataAdapter adapter)
        {
            DataAdapter = adapter;
        }

        public new OracleDataAdapter DataAdapter
        {
            get { return (OracleDataAdapter)base.DataAdapter; }
            set { base.DataAdapter = value; }
        }

        // Names stay unquoted, as PostgreSQL folds them like Oracle (but to lower case); 004 Form1.updaterow's Oracle quotes (") would not match the names here.
        public override string QuotePrefix { get { return ""; } set { } }
        /// <summary>
        /// Both setters ignore their value, so names are never quoted; the real builder stores the
        /// quote characters it is given.
        /// </summary>
        public override string QuoteSuffix { get { return ""; } set { } }

        /// <summary>
        /// This is empty, so generated parameters get no OracleType from the schema row, which the
        /// real builder sets.
        /// </summary>
        protected override void ApplyParameterInfo(DbParameter parameter, DataRow row, StatementType statementType, bool whereClause)
        {
        }

        protected override string GetParameterName(int parameterOrdinal)
        {
            return ":p" + parameterOrdinal;
        }

        protected override string GetParameterName(string parameterName)
        {
            return ":" + parameterName;
        }

        protected override string GetParameterPlaceholder(int parameterOrdinal)
        {
            return ":p" + parameterOrdinal;
        }

        protected override void SetRowUpdatingHandler(DbDataAdapter adapter)
        {
            var a = (OracleDataAdapter)adapter;
            if (a == base.DataAdapter)
                a.RowUpdating -= OnRowUpdating;
            else
                a.RowUpdating += OnRowUpdating;
        }

        private void OnRowUpdating(object sender, RowUpdatingEventArgs e)
        {
            RowUpdatingHandler(e);
        }

        public new OracleCommand GetInsertCommand() { return (OracleCommand)base.GetInsertCommand(); }
        public new OracleCommand GetUpdateCommand() { return (OracleCommand)base.GetUpdateCommand(); }
        public new OracleCommand GetDeleteCommand() { return (OracleCommand)base.GetDeleteCommand(); }
    }
}
