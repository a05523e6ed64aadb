// Part of the System.Data.OracleClient stand-in: turns the Oracle SQL the parts send into SQL
// PostgreSQL (+ orafce) runs. Only what the given SQL needs and a compatibility object in
// db/00_compat.sql cannot give (TO_DATE's masks and NLS argument are done there):
//   - ":name" parameters (003 ReportConfiguration/DataRepository, 008 StatusProcessor, 011
//     RpmHistory, 012's report parameters) become Npgsql's "@name";
//   - a bare SYSDATE (004 General.vb:60, Tran.vb; 006 Tran.17/25/28/30/32) calls sysdate()
//     (db/00_compat.sql);
//   - ROWNUM = n / <= n / < n in a WHERE (006 Tran.18.vb:396) becomes a LIMIT;
//   - "(+)" outer joins (004 Tran.vb:100; 006 Tran.4.vb:102-129, Tran.14.vb:482-483,
//     Tran.28.vb:243) become LEFT JOINs;
//   - MINUS becomes EXCEPT (report SQL);
//   - DECODE(e, s1, r1, ..., [d]) becomes a CASE (006 Tran.27/28, TranAgricuturalValue: numeric
//     columns against whole numbers, more search pairs than orafce's decode takes);
//   - a number run into a keyword ("2005And", TR's concatenated SQL) gets a space, which
//     PostgreSQL 15 requires;
//   - an ODBC escape "{ fn X(...) }" (006 Tran.3.vb:42 through TransactionLog's gsUCASE) loses its
//     braces; ucase() is in db/00_compat.sql;
//   - a subquery in FROM or JOIN with no alias (004 Tran.vb GetGLPaymentDetail/GetGLOverPayment,
//     GeneralLedger.ProcessingNominalOver) gets one, which PostgreSQL requires;
//   - a table name in parentheses after FROM (012 MVPparamTaxSaleByLenderLtr "from(t_lender)")
//     loses them, which PostgreSQL requires;
//   - a statement opening "SELECT TOP n" (006 Tran.13.vb getNext/getPrevRealPropertyNumber) loses
//     "TOP n" and ends in LIMIT n;
//   - a NUL character (a VB Char left unset, pasted into the text) is dropped: Oracle takes it,
//     PostgreSQL refuses a statement holding one.
using System.Collections.Generic;
using System.Text;

namespace System.Data.OracleClient
{
    internal static class OracleSql
    {
        private enum Kind { Space, Word, Number, Str, QIdent, Param, Punct }

        private sealed class Tok
        {
            public Kind Kind;
            public string Text;
            public int Depth;
            public Tok(Kind kind, string text) { Kind = kind; Text = text; }
            public bool Is(string word) { return Kind == Kind.Word && string.Equals(Text, word, StringComparison.OrdinalIgnoreCase); }
            public bool IsP(char c) { return Kind == Kind.Punct && Text.Length == 1 && Text[0] == c; }
        }

        /// <summary>
        /// The System.Data.OracleClient provider hands command text to Oracle as written, where
        /// this stub rewrites it before it is run.
        /// </summary>
        public static string Translate(string sql)
        {
            if (string.IsNullOrEmpty(sql)) return sql;
            sql = Top(sql.Replace("\0", ""));
            string s = Text.RegularExpressions.Regex.Replace(sql, @"\{\s*fn\s+([^{}]*?)\s*\}", "$1",
                Text.RegularExpressions.RegexOptions.IgnoreCase);
            s = Text.RegularExpressions.Regex.Replace(s, @"\bFROM\s*\(\s*([A-Za-z_][\w$#.]*)\s*\)", "FROM $1 ",
                Text.RegularExpressions.RegexOptions.IgnoreCase);
            for (int guard = 0; guard < 200; guard++)
            {
                string next = OuterJoin(s);
                if (next == null) next = RowNum(s);
                if (next == null) next = Decode(s);
                if (next == null) break;
                s = next;
            }
            var sb = new StringBuilder();
            List<Tok> toks = Tokenize(s);
            var subquery = new Stack<bool>();
            int aliases = 0;
            for (int i = 0; i < toks.Count; i++)
            {
                Tok t = toks[i];
                Tok prev = i > 0 ? toks[i - 1] : null;
                Tok nextTok = i + 1 < toks.Count ? toks[i + 1] : null;
                if (t.IsP('('))
                {
                    int p = PrevSig(toks, i), q = NextSig(toks, i);
                    subquery.Push(p >= 0 && (toks[p].Is("FROM") || toks[p].Is("JOIN")) && q < toks.Count && toks[q].Is("SELECT"));
                }
                else if (t.IsP(')') && subquery.Count > 0 && subquery.Pop())
                {
                    int q = NextSig(toks, i);
                    if (q >= toks.Count || toks[q].Kind == Kind.Punct || IsClause(toks[q]))
                    {
                        sb.Append(") sq").Append(++aliases);
                        continue;
                    }
                }
                if (t.Kind == Kind.Param)
                    sb.Append('@').Append(t.Text.Substring(1));
                else if (t.Is("SYSDATE") && !(prev != null && prev.IsP('.')) && !(nextTok != null && nextTok.IsP('(')))
                    sb.Append(t.Text).Append("()");
                else if (t.Is("MINUS"))
                    sb.Append("EXCEPT");
                else
                {
                    if (t.Kind == Kind.Word && prev != null && prev.Kind == Kind.Number) sb.Append(' ');
                    sb.Append(t.Text);
                }
            }
            return sb.ToString();
        }

        private static List<Tok> Tokenize(string s)
        {
            var list = new List<Tok>();
            int i = 0, n = s.Length, depth = 0;
            while (i < n)
            {
                char c = s[i];
                int start = i;
                Kind kind;
                if (char.IsWhiteSpace(c))
                {
                    while (i < n && char.IsWhiteSpace(s[i])) i++;
                    kind = Kind.Space;
                }
                else if (c == '-' && i + 1 < n && s[i + 1] == '-')
                {
                    while (i < n && s[i] != '\n') i++;
                    kind = Kind.Space;
                }
                else if (c == '/' && i + 1 < n && s[i + 1] == '*')
                {
                    int e = s.IndexOf("*/", i + 2, StringComparison.Ordinal);
                    i = e < 0 ? n : e + 2;
                    kind = Kind.Space;
                }
                else if (c == '\'' || c == '"')
                {
                    i++;
                    while (i < n)
                    {
                        if (s[i] == c)
                        {
                            if (i + 1 < n && s[i + 1] == c) { i += 2; continue; }
                            i++;
                            break;
                        }
                        i++;
                    }
                    kind = c == '\'' ? Kind.Str : Kind.QIdent;
                }
                else if (char.IsLetter(c) || c == '_')
                {
                    while (i < n && (char.IsLetterOrDigit(s[i]) || s[i] == '_' || s[i] == '$' || s[i] == '#')) i++;
                    kind = Kind.Word;
                }
                else if (char.IsDigit(c) || (c == '.' && i + 1 < n && char.IsDigit(s[i + 1])))
                {
                    while (i < n && (char.IsDigit(s[i]) || s[i] == '.')) i++;
                    if (i < n && (s[i] == 'e' || s[i] == 'E'))
                    {
                        int j = i + 1;
                        if (j < n && (s[j] == '+' || s[j] == '-')) j++;
                        if (j < n && char.IsDigit(s[j]))
                        {
                            i = j;
                            while (i < n && char.IsDigit(s[i])) i++;
                        }
                    }
                    kind = Kind.Number;
                }
                else if (c == ':' && i + 1 < n && (char.IsLetter(s[i + 1]) || s[i + 1] == '_')
                         && !(i > 0 && s[i - 1] == ':'))
                {
                    i++;
                    while (i < n && (char.IsLetterOrDigit(s[i]) || s[i] == '_' || s[i] == '$' || s[i] == '#')) i++;
                    kind = Kind.Param;
                }
                else
                {
                    i++;
                    kind = Kind.Punct;
                }
                var t = new Tok(kind, s.Substring(start, i - start));
                if (t.IsP(')')) depth--;
                t.Depth = depth;
                if (t.IsP('(')) depth++;
                list.Add(t);
            }
            return list;
        }

        private static string Join(List<Tok> toks, int from, int to)
        {
            var sb = new StringBuilder();
            for (int i = from; i < to && i < toks.Count; i++) sb.Append(toks[i].Text);
            return sb.ToString();
        }

        private static int NextSig(List<Tok> toks, int i)
        {
            i++;
            while (i < toks.Count && toks[i].Kind == Kind.Space) i++;
            return i;
        }

        private static int PrevSig(List<Tok> toks, int i)
        {
            i--;
            while (i >= 0 && toks[i].Kind == Kind.Space) i--;
            return i;
        }

        /// <summary>The query around token pos: its FROM, WHERE, the WHERE's end and the query's end.</summary>
        private sealed class Query
        {
            public int From = -1, Where = -1, WhereEnd, End;
        }

        private static Query FindQuery(List<Tok> toks, int pos, int d)
        {
            int start = pos;
            while (start > 0 && !(toks[start - 1].Depth == d - 1 && toks[start - 1].IsP('(')) &&
                   !(toks[start - 1].Depth == d && IsSetOp(toks[start - 1])))
                start--;
            int end = pos;
            while (end < toks.Count && !(toks[end].Depth == d - 1 && toks[end].IsP(')')) &&
                   !(toks[end].Depth == d && IsSetOp(toks[end])))
                end++;
            var q = new Query { End = end, WhereEnd = end };
            for (int i = start; i < end; i++)
            {
                if (toks[i].Depth != d) continue;
                if (toks[i].Is("FROM") && q.From < 0) q.From = i;
                else if (toks[i].Is("WHERE") && q.Where < 0) q.Where = i;
                else if (q.Where >= 0 && i > q.Where && q.WhereEnd == end &&
                         (toks[i].Is("GROUP") || toks[i].Is("ORDER") || toks[i].Is("HAVING") ||
                          toks[i].Is("CONNECT") || toks[i].Is("START") || toks[i].Is("FOR")))
                    q.WhereEnd = i;
            }
            return q;
        }

        /// <summary>The first DECODE(...) as CASE expr WHEN s THEN r ... [ELSE d] END, or null when there is none.</summary>
        private static string Decode(string s)
        {
            List<Tok> toks = Tokenize(s);
            for (int i = 0; i < toks.Count; i++)
            {
                int open = NextSig(toks, i);
                if (!toks[i].Is("DECODE") || open >= toks.Count || !toks[open].IsP('(')) continue;
                int d = toks[open].Depth, start = open + 1, close = -1;
                var args = new List<string>();
                for (int k = start; k < toks.Count && close < 0; k++)
                {
                    bool end = toks[k].Depth == d && toks[k].IsP(')');
                    if (end || (toks[k].Depth == d + 1 && toks[k].IsP(',')))
                    {
                        args.Add(Join(toks, start, k));
                        start = k + 1;
                        if (end) close = k;
                    }
                }
                if (close < 0 || args.Count < 3) continue;
                var sb = new StringBuilder("CASE ").Append(args[0]);
                int n = 1;
                for (; n + 1 < args.Count; n += 2) sb.Append(" WHEN ").Append(args[n]).Append(" THEN ").Append(args[n + 1]);
                if (n < args.Count) sb.Append(" ELSE ").Append(args[n]);
                return Join(toks, 0, i) + sb.Append(" END") + Join(toks, close + 1, toks.Count);
            }
            return null;
        }

        private static bool IsClause(Tok t)
        {
            foreach (string w in new[] { "WHERE", "GROUP", "ORDER", "HAVING", "UNION", "MINUS", "EXCEPT", "INTERSECT",
                                         "INNER", "LEFT", "RIGHT", "FULL", "CROSS", "JOIN", "ON" })
                if (t.Is(w)) return true;
            return false;
        }

        private static bool IsSetOp(Tok t)
        {
            return t.Is("UNION") || t.Is("MINUS") || t.Is("EXCEPT") || t.Is("INTERSECT");
        }

        /// <summary>The WHERE's conditions (token ranges split at AND), or null where an OR joins them.</summary>
        private static List<int[]> Conditions(List<Tok> toks, Query q, int d)
        {
            var conds = new List<int[]>();
            int condStart = q.Where + 1;
            bool between = false;
            for (int i = q.Where + 1; i < q.WhereEnd; i++)
            {
                Tok t = toks[i];
                if (t.Depth != d) continue;
                if (t.Is("OR")) return null;
                if (t.Is("BETWEEN")) between = true;
                else if (t.Is("AND"))
                {
                    if (between) { between = false; continue; }
                    conds.Add(new[] { condStart, i });
                    condStart = i + 1;
                }
            }
            conds.Add(new[] { condStart, q.WhereEnd });
            return conds;
        }

        private static string Rebuild(List<Tok> toks, Query q, string from, List<string> where)
        {
            var sb = new StringBuilder();
            sb.Append(Join(toks, 0, q.From)).Append("FROM ").Append(from).Append(' ');
            if (where.Count > 0) sb.Append("WHERE ").Append(string.Join(" AND ", where.ToArray())).Append(' ');
            sb.Append(Join(toks, q.WhereEnd, toks.Count));
            return sb.ToString();
        }

        /// <summary>Rewrites the first query that holds "(+)" with LEFT JOINs; null when there is none or it cannot.</summary>
        private static string OuterJoin(string sql)
        {
            if (sql.IndexOf('+') < 0) return null;
            List<Tok> toks = Tokenize(sql);
            int mark = -1;
            for (int i = 0; i < toks.Count; i++)
            {
                if (!toks[i].IsP('(')) continue;
                int p = NextSig(toks, i);
                if (p < toks.Count && toks[p].IsP('+'))
                {
                    int c = NextSig(toks, p);
                    if (c < toks.Count && toks[c].IsP(')')) { mark = i; break; }
                }
            }
            if (mark < 0) return null;
            int d = toks[mark].Depth;
            Query q = FindQuery(toks, mark, d);
            if (q.From < 0 || q.Where < 0 || q.Where < q.From) return null;
            List<int[]> conds = Conditions(toks, q, d);
            if (conds == null) return null;

            // FROM items and the name each is known by (alias or table).
            var items = new List<string>();
            var keys = new List<string>();
            int itemStart = q.From + 1;
            for (int i = q.From + 1; i <= q.Where; i++)
            {
                if (i < q.Where && toks[i].Depth == d && toks[i].Is("JOIN")) return null;
                if (i == q.Where || (toks[i].Depth == d && toks[i].IsP(',')))
                {
                    items.Add(Join(toks, itemStart, i).Trim());
                    int last = PrevSig(toks, i);
                    keys.Add(toks[last].Text.Trim('"').ToUpperInvariant());
                    itemStart = i + 1;
                }
            }

            // Conditions holding "(+)" go to the ON of the table they mark as optional.
            var onConds = new Dictionary<string, List<string>>();
            var rest = new List<string>();
            foreach (int[] c in conds)
            {
                string optional = null;
                var text = new StringBuilder();
                for (int i = c[0]; i < c[1]; i++)
                {
                    if (toks[i].IsP('('))
                    {
                        int p = NextSig(toks, i);
                        int e = p < c[1] && toks[p].IsP('+') ? NextSig(toks, p) : -1;
                        if (e > 0 && e < c[1] && toks[e].IsP(')'))
                        {
                            int col = PrevSig(toks, i);
                            int dot = PrevSig(toks, col);
                            int qual = PrevSig(toks, dot);
                            if (dot < 0 || !toks[dot].IsP('.') || qual < 0) return null;
                            optional = toks[qual].Text.Trim('"').ToUpperInvariant();
                            i = e;
                            continue;
                        }
                    }
                    text.Append(toks[i].Text);
                }
                string condText = text.ToString().Trim();
                if (optional == null)
                {
                    if (condText.Length > 0) rest.Add(condText);
                    continue;
                }
                if (!keys.Contains(optional)) return null;
                if (!onConds.ContainsKey(optional)) onConds[optional] = new List<string>();
                onConds[optional].Add(condText);
            }

            // Required tables first, then each optional one after the optional ones its ON names.
            var from = new StringBuilder();
            var placed = new HashSet<string>();
            for (int i = 0; i < items.Count; i++)
            {
                if (onConds.ContainsKey(keys[i])) continue;
                if (from.Length > 0) from.Append(" CROSS JOIN ");
                from.Append(items[i]);
                placed.Add(keys[i]);
            }
            if (from.Length == 0) return null;
            var pending = new List<int>();
            for (int i = 0; i < items.Count; i++)
                if (onConds.ContainsKey(keys[i])) pending.Add(i);
            while (pending.Count > 0)
            {
                int pick = pending[0];
                foreach (int i in pending)
                {
                    bool ready = true;
                    foreach (string other in onConds.Keys)
                    {
                        if (other == keys[i] || placed.Contains(other)) continue;
                        foreach (string cond in onConds[keys[i]])
                            if (cond.ToUpperInvariant().Contains(other + ".")) ready = false;
                    }
                    if (ready) { pick = i; break; }
                }
                from.Append(" LEFT JOIN ").Append(items[pick]).Append(" ON ")
                    .Append(string.Join(" AND ", onConds[keys[pick]].ToArray()));
                placed.Add(keys[pick]);
                pending.Remove(pick);
            }
            return Rebuild(toks, q, from.ToString(), rest);
        }

        /// <summary>Turns a statement opening "SELECT TOP n" into one ending in LIMIT n.</summary>
        private static string Top(string sql)
        {
            List<Tok> toks = Tokenize(sql);
            int sel = NextSig(toks, -1);
            int top = NextSig(toks, sel);
            int num = NextSig(toks, top);
            if (num >= toks.Count || !toks[sel].Is("SELECT") || !toks[top].Is("TOP") || toks[num].Kind != Kind.Number)
                return sql;
            return Join(toks, 0, top) + Join(toks, num + 1, toks.Count) + " LIMIT " + toks[num].Text;
        }

        /// <summary>Rewrites the first "ROWNUM = n / <= n / < n" condition as a LIMIT; null when there is none.</summary>
        private static string RowNum(string sql)
        {
            if (sql.IndexOf("rownum", StringComparison.OrdinalIgnoreCase) < 0) return null;
            List<Tok> toks = Tokenize(sql);
            for (int r = 0; r < toks.Count; r++)
            {
                if (!toks[r].Is("ROWNUM")) continue;
                int d = toks[r].Depth;
                Query q = FindQuery(toks, r, d);
                if (q.Where < 0 || r < q.Where || r >= q.WhereEnd) return null;
                int op = NextSig(toks, r);
                int num = NextSig(toks, op);
                string oper = op < toks.Count ? toks[op].Text : "";
                if (oper == "<" && num < toks.Count && toks[num].IsP('=')) { oper = "<="; num = NextSig(toks, num); }
                long n;
                if (num >= toks.Count || toks[num].Kind != Kind.Number || !long.TryParse(toks[num].Text, out n)) return null;
                long limit = oper == "=" ? (n == 1 ? 1 : 0) : oper == "<=" ? n : oper == "<" ? n - 1 : -1;
                if (limit < 0) return null;
                List<int[]> conds = Conditions(toks, q, d);
                if (conds == null) return null;
                var rest = new List<string>();
                foreach (int[] c in conds)
                    if (!(r >= c[0] && r < c[1]))
                    {
                        string t = Join(toks, c[0], c[1]).Trim();
                        if (t.Length > 0) rest.Add(t);
                    }
                var sb = new StringBuilder();
                sb.Append(Join(toks, 0, q.Where));
                if (rest.Count > 0) sb.Append("WHERE ").Append(string.Join(" AND ", rest.ToArray())).Append(' ');
                sb.Append(Join(toks, q.WhereEnd, q.End)).Append(" LIMIT ").Append(limit).Append(' ');
                sb.Append(Join(toks, q.End, toks.Count));
                return sb.ToString();
            }
            return null;
        }
    }
}
