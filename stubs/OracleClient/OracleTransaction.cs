// Stand-in for System.Data.OracleClient.OracleTransaction: a local transaction on the
// PostgreSQL connection behind an OracleConnection.
using System.Data.Common;
using Npgsql;

namespace System.Data.OracleClient
{
    /// <summary>
    /// Forwards Commit and Rollback to the PostgreSQL transaction, then clears the connection's
    /// current transaction and detaches, so later calls throw; disposing an unfinished one rolls
    /// back silently.
    /// </summary>
    public sealed class OracleTransaction : DbTransaction
    {
        private OracleConnection mConnection;
        private readonly NpgsqlTransaction mInner;
        private readonly IsolationLevel mLevel;

        internal OracleTransaction(OracleConnection connection, NpgsqlTransaction inner, IsolationLevel level)
        {
            mConnection = connection;
            mInner = inner;
            mLevel = level;
        }

        public new OracleConnection Connection { get { return mConnection; } }

        protected override DbConnection DbConnection { get { return mConnection; } }

        public override IsolationLevel IsolationLevel { get { return mLevel; } }

        public override void Commit()
        {
            Check();
            mInner.Commit();
            End();
        }

        public override void Rollback()
        {
            Check();
            mInner.Rollback();
            End();
        }

        private void Check()
        {
            if (mConnection == null)
                throw new InvalidOperationException("This OracleTransaction has completed; it is no longer usable.");
        }

        private void End()
        {
            if (mConnection.CurrentTransaction == this) mConnection.CurrentTransaction = null;
            mConnection = null;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && mConnection != null)
            {
                try { Rollback(); } catch (Exception) { }
            }
            base.Dispose(disposing);
        }
    }
}
