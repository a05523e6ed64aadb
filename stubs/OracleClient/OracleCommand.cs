// Stand-in for System.Data.OracleClient.OracleCommand, run on PostgreSQL through Npgsql.
// Text: the Oracle SQL is translated by OracleSql (":name" parameters and the constructs listed
// there). StoredProcedure: "NAME" or "PACKAGE.NAME" is the PostgreSQL function or procedure NAME
// (in the schema PACKAGE, a schema per package), called with its parameters by name; OUT
// parameters are written back, and a Cursor (refcursor) output is fetched in full and is what
// ExecuteReader and an adapter's Fill read.
// Text in SQL Server's "Execute NAME @Arg = value, ..." form (006 Tran.4.vb searchRealPropertySP,
// Tran.13.vb reactivatePropertySP) runs as the StoredProcedure NAME with those arguments.
// Oracle undoes only the failing statement inside a transaction; PostgreSQL would abort the
// whole transaction, so each statement in a transaction runs under a savepoint.
using System.Collections.Generic;
using System.Data.Common;
using System.Text;
using System.Text.RegularExpressions;
using Npgsql;
using NpgsqlTypes;

namespace System.Data.OracleClient
{
    public sealed class OracleCommand : DbCommand
    {
        private OracleConnection mConnection;
        private OracleTransaction mTransaction;
        private readonly OracleParameterCollection mParameters = new OracleParameterCollection();
        private string mText = "";

        public OracleCommand() { }

        public OracleCommand(string commandText)
        {
            CommandText = commandText;
        }

        public OracleCommand(string commandText, OracleConnection connection)
        {
            CommandText = commandText;
            Connection = connection;
        }

        public override string CommandText
        {
            get { return mText; }
            set { mText = value ?? ""; }
        }

        public override int CommandTimeout { get; set; }
        public override CommandType CommandType { get; set; } = CommandType.Text;
        public override bool DesignTimeVisible { get; set; } = true;
        public override UpdateRowSource UpdatedRowSource { get; set; } = UpdateRowSource.Both;

        public new OracleConnection Connection
        {
            get { return mConnection; }
            set { mConnection = value; }
        }

        protected override DbConnection DbConnection
        {
            get { return mConnection; }
            set { mConnection = (OracleConnection)value; }
        }

        public new OracleParameterCollection Parameters { get { return mParameters; } }

        protected override DbParameterCollection DbParameterCollection { get { return mParameters; } }

        public new OracleTransaction Transaction
        {
            get { return mTransaction; }
            set { mTransaction = value; }
        }

        protected override DbTransaction DbTransaction
        {
            get { return mTransaction; }
            set { mTransaction = (OracleTransaction)value; }
        }

        public new OracleParameter CreateParameter() { return new OracleParameter(); }

        protected override DbParameter CreateDbParameter() { return CreateParameter(); }

        /// <summary>
        /// Does nothing here, so a running statement is not cancelled, unlike OracleClient.
        /// </summary>
        public override void Cancel() { }

        public override void Prepare() { }

        public new OracleDataReader ExecuteReader()
        {
            return ExecuteReader(CommandBehavior.Default);
        }

        public new OracleDataReader ExecuteReader(CommandBehavior behavior)
        {
            int affected;
            // Every row of every result is read into memory before the reader is returned.
            // OracleClient's reader instead fetches rows from the server as Read advances.
            List<OracleDataReader.Result> results = Run(behavior, out affected);
            return new OracleDataReader(results, affected,
                (behavior & CommandBehavior.CloseConnection) != 0 ? mConnection : null);
        }

        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior)
        {
            return ExecuteReader(behavior);
        }

        public override int ExecuteNonQuery()
        {
            int affected;
            Run(CommandBehavior.Default, out affected);
            return affected;
        }

        public override object ExecuteScalar()
        {
            int affected;
            List<OracleDataReader.Result> results = Run(CommandBehavior.Default, out affected);
            if (results.Count == 0 || results[0].Rows.Count == 0 || results[0].Names.Length == 0) return null;
            return results[0].Rows[0][0];
        }

        /// <summary>Runs the command and reads all it returns.</summary>
        private List<OracleDataReader.Result> Run(CommandBehavior behavior, out int affected)
        {
            if (mConnection == null)
                throw new InvalidOperationException("Connection property has not been initialized.");
            OracleCommand execute = SqlServerExecute();
            if (execute != null) return execute.Run(behavior, out affected);
            NpgsqlConnection pg = mConnection.Inner;
            bool inTransaction = mConnection.CurrentTransaction != null;
            if (inTransaction) Plain(pg, "SAVEPOINT oracle_standin_stmt");
            try
            {
                List<OracleDataReader.Result> results = CommandType == CommandType.StoredProcedure
                    ? RunProcedure(pg, out affected)
                    : RunText(pg, behavior, out affected);
                if (inTransaction) Plain(pg, "RELEASE SAVEPOINT oracle_standin_stmt");
                return results;
            }
            catch (PostgresException)
            {
                if (inTransaction) Plain(pg, "ROLLBACK TO SAVEPOINT oracle_standin_stmt");
                // Database errors reach the caller as Npgsql's PostgresException, not
                // OracleException, so a catch written for OracleException does not see them.
                throw;
            }
        }

        /// <summary>The routine call a text "Execute NAME @Arg = value, ..." stands for; null for other text.</summary>
        private OracleCommand SqlServerExecute()
        {
            if (CommandType != CommandType.Text) return null;
            const string arg = @"@(\w+)\s*=\s*(?:'((?:[^']|'')*)'|([^\s,']+))";
            Match m = Regex.Match(mText, @"^\s*EXEC(?:UTE)?\s+([\w.]+)((?:\s*,?\s*" + arg + @")*)\s*$", RegexOptions.IgnoreCase);
            if (!m.Success) return null;
            var call = new OracleCommand(m.Groups[1].Value, mConnection)
            {
                CommandType = CommandType.StoredProcedure, Transaction = mTransaction, CommandTimeout = CommandTimeout
            };
            foreach (Match a in Regex.Matches(m.Groups[2].Value, arg))
                call.Parameters.Add(new OracleParameter(a.Groups[1].Value,
                    a.Groups[2].Success ? a.Groups[2].Value.Replace("''", "'") : a.Groups[3].Value));
            return call;
        }

        private static void Plain(NpgsqlConnection pg, string sql)
        {
            using (var c = new NpgsqlCommand(sql, pg)) c.ExecuteNonQuery();
        }

        private List<OracleDataReader.Result> RunText(NpgsqlConnection pg, CommandBehavior behavior, out int affected)
        {
            var results = new List<OracleDataReader.Result>();
            using (var c = new NpgsqlCommand(OracleSql.Translate(mText), pg))
            {
                if (CommandTimeout > 0) c.CommandTimeout = CommandTimeout;
                // Only Input and InputOutput parameters are sent with text SQL, and nothing is
                // written back afterwards. An Output parameter of a text command, such as a bind
                // in an anonymous block, keeps its old Value, where Oracle would fill it.
                foreach (OracleParameter p in mParameters.Items)
                    if (p.Direction == ParameterDirection.Input || p.Direction == ParameterDirection.InputOutput)
                        c.Parameters.Add(ToNpgsql(p.BareName, p, null));
                bool withSchema = (behavior & (CommandBehavior.KeyInfo | CommandBehavior.SchemaOnly)) != 0;
                using (NpgsqlDataReader r = c.ExecuteReader(behavior & ~CommandBehavior.CloseConnection))
                {
                    do
                    {
                        if (r.FieldCount > 0) results.Add(OracleDataReader.Buffer(r, withSchema));
                    } while (r.NextResult());
                    r.Close();
                    affected = r.RecordsAffected;
                }
            }
            return results;
        }

        /// <summary>A parameter of a PostgreSQL routine.</summary>
        private sealed class RoutineArg
        {
            public string Name;
            public char Mode;
            public string Type;
        }

        private List<OracleDataReader.Result> RunProcedure(NpgsqlConnection pg, out int affected)
        {
            string[] parts = mText.Trim().Split('.');
            string name = parts[parts.Length - 1].Trim().ToLowerInvariant();
            string schema = parts.Length > 1 ? parts[parts.Length - 2].Trim().ToLowerInvariant() : "";

            char kind = 'f';
            bool returnsSet = false;
            string returnType = null;
            List<RoutineArg> args = null;
            int bestScore = -1;
            using (var q = new NpgsqlCommand(
                "SELECT p.prokind, p.proretset, format_type(p.prorettype, NULL), p.proargnames, p.proargmodes::text[], " +
                "ARRAY(SELECT format_type(t, NULL) FROM unnest(coalesce(p.proallargtypes, p.proargtypes::oid[])) WITH ORDINALITY u(t, i) ORDER BY i) " +
                "FROM pg_proc p JOIN pg_namespace n ON n.oid = p.pronamespace " +
                "WHERE p.proname = @name AND (CASE WHEN @schema = '' THEN pg_function_is_visible(p.oid) ELSE n.nspname = @schema END)", pg))
            {
                q.Parameters.AddWithValue("name", name);
                q.Parameters.AddWithValue("schema", schema);
                using (NpgsqlDataReader r = q.ExecuteReader())
                {
                    while (r.Read())
                    {
                        string[] names = r.IsDBNull(3) ? new string[0] : (string[])r.GetValue(3);
                        string[] modes = r.IsDBNull(4) ? null : (string[])r.GetValue(4);
                        string[] types = (string[])r.GetValue(5);
                        var candidate = new List<RoutineArg>();
                        for (int i = 0; i < types.Length; i++)
                            candidate.Add(new RoutineArg
                            {
                                Name = i < names.Length ? names[i] : "",
                                Mode = modes == null ? 'i' : modes[i][0],
                                Type = types[i]
                            });
                        int score = 0;
                        foreach (RoutineArg a in candidate)
                            if (mParameters.IndexOf(a.Name) >= 0) score++;
                        if (score > bestScore)
                        {
                            bestScore = score;
                            kind = r.GetChar(0);
                            returnsSet = r.GetBoolean(1);
                            returnType = r.GetString(2);
                            args = candidate;
                        }
                    }
                }
            }
            // A routine that cannot be found raises InvalidOperationException here, where Oracle
            // would report the error as an OracleException.
            if (args == null)
                throw new InvalidOperationException("Stored procedure " + mText + " does not exist.");

            var sql = new StringBuilder(kind == 'p' ? "CALL " : "SELECT * FROM ");
            if (schema.Length > 0) sql.Append(Quote(schema)).Append('.');
            sql.Append(Quote(name)).Append('(');
            var call = new NpgsqlCommand { Connection = pg };
            if (CommandTimeout > 0) call.CommandTimeout = CommandTimeout;
            bool first = true;
            bool hasCursor = false;
            foreach (RoutineArg a in args)
            {
                if (a.Mode == 'o' || a.Mode == 't')
                {
                    if (a.Type == "refcursor") hasCursor = true;
                    if (kind != 'p' || a.Mode == 't') continue;
                    sql.Append(first ? "" : ", ").Append(Quote(a.Name)).Append(" => NULL::").Append(a.Type);
                    first = false;
                    continue;
                }
                if (a.Type == "refcursor") hasCursor = true;
                int pi = mParameters.IndexOf(a.Name);
                // Only routine arguments that match a caller parameter by name are passed. A
                // caller parameter whose name the routine lacks is never sent, so it is silently
                // ignored here rather than rejected as a call with a wrong argument.
                if (pi < 0) continue;
                string pn = "p" + call.Parameters.Count;
                call.Parameters.Add(ToNpgsql(pn, mParameters[pi], a.Type));
                sql.Append(first ? "" : ", ").Append(Quote(a.Name)).Append(" => @").Append(pn).Append("::").Append(a.Type);
                first = false;
            }
            sql.Append(')');
            if (returnType == "refcursor") hasCursor = true;
            call.CommandText = sql.ToString();

            // A refcursor lives until its transaction ends, so it is fetched in the same one.
            NpgsqlTransaction own = null;
            if (hasCursor && mConnection.CurrentTransaction == null) own = pg.BeginTransaction();
            var results = new List<OracleDataReader.Result>();
            try
            {
                OracleDataReader.Result row;
                using (call)
                using (NpgsqlDataReader r = call.ExecuteReader())
                {
                    row = OracleDataReader.Buffer(r, false);
                    r.Close();
                    affected = r.RecordsAffected;
                }

                if (returnsSet && returnType != "refcursor")
                {
                    results.Add(row);
                }
                else if (row.Rows.Count > 0)
                {
                    var cursorResults = new Dictionary<OracleParameter, OracleDataReader.Result>();
                    bool single = row.Names.Length == 1 && !HasOutArgs(args);
                    for (int i = 0; i < row.Names.Length; i++)
                    {
                        OracleParameter target = single ? SingleTarget() : OutTarget(row.Names[i]);
                        object value = row.Rows[0][i];
                        if (row.TypeNames[i] == "refcursor" && value is string)
                        {
                            OracleDataReader.Result fetched;
                            using (var f = new NpgsqlCommand("FETCH ALL FROM " + Quote((string)value), pg))
                            using (NpgsqlDataReader fr = f.ExecuteReader())
                                fetched = OracleDataReader.Buffer(fr, false);
                            Plain(pg, "CLOSE " + Quote((string)value));
                            if (target != null)
                            {
                                cursorResults[target] = fetched;
                                target.Value = new OracleDataReader(new List<OracleDataReader.Result> { fetched }, -1, null);
                            }
                            else
                            {
                                results.Add(fetched);
                            }
                        }
                        else if (target != null)
                        {
                            target.Value = value;
                        }
                    }
                    // Cursors come back in the order of their parameters.
                    foreach (OracleParameter p in mParameters.Items)
                        if (cursorResults.ContainsKey(p)) results.Add(cursorResults[p]);
                }
                if (own != null) own.Commit();
            }
            catch
            {
                if (own != null) own.Rollback();
                throw;
            }
            return results;
        }

        private static bool HasOutArgs(List<RoutineArg> args)
        {
            foreach (RoutineArg a in args)
                if (a.Mode == 'o' || a.Mode == 'b' || a.Mode == 't') return true;
            return false;
        }

        /// <summary>The parameter a routine's OUT column of this name goes to.</summary>
        private OracleParameter OutTarget(string column)
        {
            int i = mParameters.IndexOf(column);
            if (i < 0) return null;
            OracleParameter p = mParameters[i];
            return p.Direction == ParameterDirection.Input ? null : p;
        }

        /// <summary>Where a function's one return value goes: the ReturnValue parameter, else the one output.</summary>
        private OracleParameter SingleTarget()
        {
            OracleParameter output = null;
            int outputs = 0;
            foreach (OracleParameter p in mParameters.Items)
            {
                if (p.Direction == ParameterDirection.ReturnValue) return p;
                if (p.Direction == ParameterDirection.Output || p.Direction == ParameterDirection.InputOutput)
                {
                    output = p;
                    outputs++;
                }
            }
            return outputs == 1 ? output : null;
        }

        private static string Quote(string identifier)
        {
            return "\"" + identifier.Replace("\"", "\"\"") + "\"";
        }

        /// <summary>
        /// The Npgsql parameter for an Oracle one. Text goes as an untyped literal, so PostgreSQL
        /// converts it to what the SQL needs, as Oracle converts implicitly; Oracle reads an empty
        /// string as NULL.
        /// </summary>
        private static NpgsqlParameter ToNpgsql(string name, OracleParameter p, string pgType)
        {
            object v = p.Value;
            var np = new NpgsqlParameter { ParameterName = name };
            if (v == null || v is DBNull || (v is string && ((string)v).Length == 0))
            {
                np.Value = DBNull.Value;
                np.NpgsqlDbType = NpgsqlDbType.Unknown;
                return np;
            }
            if (v is string || v is char)
            {
                np.Value = v.ToString();
                np.NpgsqlDbType = NpgsqlDbType.Unknown;
            }
            else if (v is DateTime)
            {
                np.Value = v;
                np.NpgsqlDbType = NpgsqlDbType.Timestamp;
            }
            else if (v is bool)
            {
                np.Value = (bool)v ? 1 : 0;
            }
            else if (v is uint || v is ushort || v is ulong || v is sbyte)
            {
                np.Value = Convert.ToDecimal(v);
            }
            else
            {
                np.Value = v;
            }
            return np;
        }
    }
}
