// Stands in for SQL Server's batch and stored-procedure execution (see Engine.cs).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Mono.Data.Sqlite;

namespace SqlServerStandIn
{
    static partial class Engine
    {
        abstract class Node { }
        class Simple : Node { public List<Tok> T; }
        class Block : Node { public List<Node> Items = new List<Node>(); }
        class If : Node { public List<Tok> Cond; public Node Then, Else; public bool While; }
        class ProcDef : Node { public List<Tok> T; public string Src; }

        public class Ctx
        {
            public Session S; public Dictionary<string, object> V = new Dictionary<string, object>();
            public bool InProc, Returned, Break; public int Ret;
        }

        static readonly HashSet<string> StartKw = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "SELECT","INSERT","UPDATE","DELETE","SET","DECLARE","IF","WHILE","BEGIN","END","ELSE","RETURN","EXEC","EXECUTE","PRINT",
          "CREATE","ALTER","DROP","TRUNCATE","USE","COMMIT","ROLLBACK","GO","RAISERROR","BREAK","CONTINUE","SAVE" };

        static List<Node> Parse(string src)
        {
            var t = TSql.Tokenize(src); int i = 0; var l = new List<Node>();
            while (i < t.Count) { var n = ParseOne(t, ref i, src); if (n != null) l.Add(n); }
            return l;
        }

        static Node ParseOne(List<Tok> t, ref int i, string src)
        {
            while (i < t.Count && (t[i].Sym(";") || t[i].Is("GO"))) i++;
            if (i >= t.Count) return null;
            var k = t[i];
            bool tran = i + 1 < t.Count && (t[i + 1].Is("TRAN") || t[i + 1].Is("TRANSACTION") || t[i + 1].Is("DISTRIBUTED"));
            if (k.Is("BEGIN") && !tran)
            {
                i++; var b = new Block();
                while (i < t.Count && !t[i].Is("END")) { var n = ParseOne(t, ref i, src); if (n != null) b.Items.Add(n); }
                i++;
                return b;
            }
            if (k.Is("END") || k.Is("ELSE")) { i++; return null; }
            if (k.Is("IF") || k.Is("WHILE"))
            {
                i++; int s = i, d = 0;
                while (i < t.Count)
                {
                    if (t[i].Sym("(")) d++; else if (t[i].Sym(")")) d--;
                    else if (d == 0 && i > s && t[i].T == TT.Word && StartKw.Contains(t[i].S)) break;
                    i++;
                }
                var node = new If { Cond = t.GetRange(s, i - s), While = k.Is("WHILE") };
                node.Then = ParseOne(t, ref i, src);
                while (i < t.Count && t[i].Sym(";")) i++;
                if (!node.While && i < t.Count && t[i].Is("ELSE")) { i++; node.Else = ParseOne(t, ref i, src); }
                return node;
            }
            if ((k.Is("CREATE") || k.Is("ALTER")) && i + 1 < t.Count && (t[i + 1].Is("PROCEDURE") || t[i + 1].Is("PROC")))
            { var p = new ProcDef { T = t.GetRange(i, t.Count - i), Src = src }; i = t.Count; return p; }

            string K = k.U; int st = i++; int depth = 0, caseDepth = 0; bool seenSel = K == "SELECT", seenSet = false, seenVals = false;
            if (tran) i++;
            for (; i < t.Count; i++)
            {
                var x = t[i];
                if (x.Sym("(")) { depth++; continue; }
                if (x.Sym(")")) { depth--; continue; }
                if (depth != 0) continue;
                if (x.Sym(";")) break;
                if (x.T != TT.Word) continue;
                string u = x.U;
                if (u == "CASE") { caseDepth++; continue; }
                if (u == "END") { if (caseDepth > 0) { caseDepth--; continue; } break; }
                if (u == "ELSE") { if (caseDepth > 0) continue; break; }
                if (u == "VALUES") seenVals = true;
                if (!StartKw.Contains(u)) continue;
                var prev = t[i - 1];
                if (u == "SELECT" && (prev.Is("UNION") || prev.Is("ALL") || prev.Is("EXCEPT") || prev.Is("INTERSECT") || (K == "INSERT" && !seenSel && !seenVals))) { seenSel = true; continue; }
                if (u == "SET" && K == "UPDATE" && !seenSet) { seenSet = true; continue; }
                if (K == "ALTER" && (u == "DROP" || u == "SET")) continue;
                if ((u == "EXEC" || u == "EXECUTE") && K == "INSERT" && !seenSel && !seenVals) { seenSel = true; continue; }
                if (u == "DELETE" || u == "UPDATE") { if (prev.Is("ON") || prev.Is("FOR") || prev.Sym(",")) continue; }
                break;
            }
            return new Simple { T = t.GetRange(st, i - st) };
        }

        // ---------------- entry points ----------------
        public static void RunBatch(Session s, string text, Ctx c = null)
        {
            c = c ?? new Ctx { S = s };
            // Any error ends the rest of the batch, whereas SQL Server ends only the failing
            // statement for many errors, such as a constraint violation, and goes on with the
            // next.
            foreach (var n in Parse(text)) { Run(n, c); if (c.Returned) break; }
        }

        static void Done(Ctx c, int cmd, long count, bool counted)
        {
            c.S.W?.Done((ushort)(TdsWriter.DoneMore | (counted && (!c.S.NoCount || cmd == 0xC1) ? TdsWriter.DoneCount : 0)), (ushort)cmd, count, (byte)(c.InProc ? 0xFF : 0xFD));
        }

        static void Run(Node n, Ctx c)
        {
            if (c.Returned || c.Break) return;
            switch (n)
            {
                case Block b: foreach (var x in b.Items) { Run(x, c); if (c.Returned || c.Break) return; } return;
                case If f:
                    if (f.While)
                    {
                        // A WHILE loop stops silently after 1,000,000 passes even if its condition
                        // still holds, while SQL Server sets no such limit.
                        for (int guard = 0; guard < 1000000 && Cond(f.Cond, c); guard++) { Run(f.Then, c); if (c.Break) { c.Break = false; break; } if (c.Returned) return; }
                        return;
                    }
                    if (Cond(f.Cond, c)) Run(f.Then, c); else if (f.Else != null) Run(f.Else, c);
                    return;
                case ProcDef p: DefineProc(p, c); return;
                case Simple sm: RunSimple(sm.T, c); return;
            }
        }

        static bool Cond(List<Tok> cond, Ctx c)
        {
            var sql = "SELECT CASE WHEN (" + TSql.Join(TSql.Rewrite(TopToLimit(cond), c.S)) + ") THEN 1 ELSE 0 END";
            using (var cmd = c.S.Cmd(sql, c.V)) return Convert.ToInt64(cmd.ExecuteScalar()) == 1;
        }

        static object Scalar(List<Tok> expr, Ctx c)
        {
            var sql = "SELECT " + TSql.Join(TSql.Rewrite(TopToLimit(expr), c.S));
            using (var cmd = c.S.Cmd(sql, c.V)) { var v = cmd.ExecuteScalar(); return v is DBNull ? null : v; }
        }

        static void RunSimple(List<Tok> t, Ctx c)
        {
            var s = c.S; string K = t[0].U;
            switch (K)
            {
                case "SELECT":
                    {
                        int j = 1; while (j < t.Count && (t[j].Is("DISTINCT") || t[j].Is("TOP"))) j += t[j].Is("TOP") ? 2 : 1;
                        if (j + 1 < t.Count && t[j].T == TT.Var && !t[j].S.StartsWith("@@") && t[j + 1].Sym("=")) { SelectAssign(t, j, c); return; }
                        int into = DepthZero(t, "INTO");
                        if (into > 0)
                        {
                            var tbl = t[into + 1]; var q = t.Take(into).Concat(t.Skip(into + 2)).ToList();
                            int cnt = s.Exec("CREATE TABLE " + TSql.Join(new[] { tbl }) + " AS " + Sql(q, s), c.V);
                            Done(c, 0xC1, cnt, true); return;
                        }
                        var rs = s.Query(Sql(t, s), c.V);
                        s.W?.Result(rs, s.Browse, !s.FmtOnly);
                        s.RowCount = rs.Rows.Count;
                        Done(c, 0xC1, rs.Rows.Count, true);
                        return;
                    }
                case "WITH":
                case "INSERT":
                case "UPDATE":
                case "DELETE":
                case "TRUNCATE":
                    {
                        if (s.FmtOnly) { Done(c, 0xC1, 0, false); return; }
                        if (K == "WITH" && t.Any(x => x.Is("SELECT")) && !t.Any(x => x.Is("INSERT") || x.Is("UPDATE") || x.Is("DELETE")))
                        { var rs = s.Query(Sql(t, s), c.V); s.W?.Result(rs, false, true); Done(c, 0xC1, rs.Rows.Count, true); return; }
                        if (K == "INSERT" && t.Any(x => x.Is("EXEC") || x.Is("EXECUTE"))) throw new SqlError(50000, "INSERT ... EXEC is not supported by this stand-in.");
                        int n = s.Exec(Sql(t, s), c.V);
                        s.RowCount = n;
                        Done(c, K == "INSERT" ? 0xC3 : K == "UPDATE" ? 0xC5 : 0xC4, n, true);
                        return;
                    }
                case "SET": SetStmt(t, c); return;
                case "DECLARE":
                    foreach (var part in TSql.Split(t, 1, t.Count))
                    {
                        if (part.Count == 0 || part[0].T != TT.Var) continue;
                        int eq = part.FindIndex(x => x.Sym("="));
                        // Declared types are not applied: the value is kept as computed, so
                        // DECLARE @i int = 2.7 holds 2.7 here, where SQL Server converts it to 2.
                        c.V[part[0].S.ToLowerInvariant()] = eq > 0 ? Scalar(part.Skip(eq + 1).ToList(), c) : null;
                    }
                    return;
                case "RETURN":
                    if (t.Count > 1) c.Ret = Convert.ToInt32(Scalar(t.Skip(1).ToList(), c) ?? 0);
                    c.Returned = true; return;
                case "BREAK": c.Break = true; return;
                // CONTINUE does nothing here, so the rest of the loop body still runs. In SQL
                // Server it skips straight to the next test of the WHILE condition.
                case "CONTINUE": return;
                // PRINT sends nothing, whereas SQL Server returns the text as an informational
                // message.
                case "PRINT": return;
                case "RAISERROR":
                    {
                        int a = t.FindIndex(x => x.Sym("(")); var args = TSql.Split(t, a + 1, TSql.Close(t, a));
                        // RAISERROR always ends the batch as error 50000 with the unformatted
                        // message, ignoring severity, state and arguments. In SQL Server severity
                        // 10 or lower is only informational, and errors below severity 20 let the
                        // batch go on.
                        throw new SqlError(50000, Convert.ToString(Scalar(args[0], c), Inv));
                    }
                case "EXEC":
                case "EXECUTE": ExecStmt(t, c); return;
                case "USE": s.Use(t[1].S); return;
                case "BEGIN": s.Begin(); return;
                case "COMMIT": s.End(true); return;
                case "ROLLBACK": s.End(false); return;
                // SAVE TRANSACTION makes no save point here, whereas SQL Server marks one that a
                // later ROLLBACK can return to.
                case "SAVE": return;
                case "CREATE":
                case "ALTER":
                case "DROP": Ddl(t, c); return;
                default: throw new SqlError(156, "Incorrect syntax near the keyword '" + t[0].S + "'.");
            }
        }

        static int DepthZero(List<Tok> t, string word, int from = 0)
        {
            int d = 0;
            for (int i = from; i < t.Count; i++)
            {
                if (t[i].Sym("(")) d++; else if (t[i].Sym(")")) d--;
                else if (d == 0 && t[i].Is(word)) return i;
            }
            return -1;
        }

        static void SelectAssign(List<Tok> t, int j, Ctx c)
        {
            int from = DepthZero(t, "FROM", j);
            int end = from < 0 ? t.Count : from;
            var items = TSql.Split(t, j, end);
            var names = new List<string>(); var sel = new List<Tok>(t.Take(j));
            foreach (var it in items)
            {
                names.Add(it[0].S.ToLowerInvariant());
                if (sel.Count > j) sel.Add(new Tok(TT.Sym, ","));
                sel.AddRange(it.Skip(2));
            }
            if (from >= 0) sel.AddRange(t.Skip(from));
            var rs = c.S.Query(Sql(sel, c.S), c.V, false);
            foreach (var row in rs.Rows) for (int i = 0; i < names.Count; i++) c.V[names[i]] = row[i];
            c.S.RowCount = rs.Rows.Count;
        }

        static void SetStmt(List<Tok> t, Ctx c)
        {
            var s = c.S;
            if (t.Count > 2 && t[1].T == TT.Var)
            {
                int eq = t.FindIndex(x => x.Sym("="));
                // As with DECLARE, the value is not converted to the variable's declared type, as
                // SQL Server would convert it.
                c.V[t[1].S.ToLowerInvariant()] = Scalar(t.Skip(eq + 1).ToList(), c); return;
            }
            if (t.Count < 3) return;
            bool on = t[t.Count - 1].Is("ON");
            for (int i = 1; i < t.Count - 1; i++)
            {
                // Only NOCOUNT, FMTONLY and NO_BROWSETABLE take effect. Other options, such as
                // XACT_ABORT or IDENTITY_INSERT, are accepted without effect, unlike SQL Server.
                if (t[i].Is("NOCOUNT")) s.NoCount = on;
                else if (t[i].Is("FMTONLY")) s.FmtOnly = on;
                else if (t[i].Is("NO_BROWSETABLE")) s.Browse = on;
            }
        }

        // ---------------- EXEC and procedures ----------------
        static void ExecStmt(List<Tok> t, Ctx c)
        {
            int i = 1; string retVar = null;
            if (t.Count > 3 && t[1].T == TT.Var && t[2].Sym("=")) { retVar = t[1].S.ToLowerInvariant(); i = 3; }
            if (t[i].Sym("("))
            {
                var sql = Convert.ToString(Scalar(t.GetRange(i + 1, TSql.Close(t, i) - i - 1), c), Inv);
                RunBatch(c.S, sql, new Ctx { S = c.S, InProc = c.InProc }); return;
            }
            string name = t[i].S; i++;
            while (i + 1 < t.Count && t[i].Sym(".")) { name = t[i + 1].S; i += 2; }
            var args = new List<KeyValuePair<string, object>>();
            var outs = new Dictionary<string, string>();
            if (i < t.Count)
                foreach (var a in TSql.Split(t, i, t.Count))
                {
                    if (a.Count == 0) continue;
                    var v = a.ToList(); string pn = null;
                    if (v.Count > 2 && v[0].T == TT.Var && v[1].Sym("=")) { pn = v[0].S.ToLowerInvariant(); v = v.Skip(2).ToList(); }
                    if (v.Count > 1 && (v.Last().Is("OUTPUT") || v.Last().Is("OUT"))) { v.RemoveAt(v.Count - 1); if (pn != null && v[0].T == TT.Var) outs[pn] = v[0].S.ToLowerInvariant(); }
                    object val = v.Count == 1 && v[0].T == TT.Word && !v[0].Is("NULL") ? v[0].S : Scalar(v, c);
                    args.Add(new KeyValuePair<string, object>(pn, val));
                }
            var inner = CallProc(c.S, name, args, c.InProc || true);
            foreach (var o in outs) if (inner.V.TryGetValue(o.Key, out var ov)) c.V[o.Value] = ov;
            if (retVar != null) c.V[retVar] = inner.Ret;
        }

        public static Ctx CallProc(Session s, string name, List<KeyValuePair<string, object>> args, bool inProc)
        {
            var c = new Ctx { S = s, InProc = inProc };
            if (name.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase))
            {
                // The parameter definition list in the second argument is not read, so values are
                // bound as sent instead of being converted to the declared types as SQL Server
                // does.
                foreach (var a in args.Skip(2)) if (a.Key != null) c.V[a.Key.ToLowerInvariant()] = a.Value;
                // as in SQL Server, SET options made inside the statement (SqlClient's FMTONLY / NO_BROWSETABLE
                // for FillSchema and KeyInfo) end with it
                bool nc0 = s.NoCount, fo0 = s.FmtOnly, br0 = s.Browse;
                try { if (args.Count > 0) RunBatch(s, Convert.ToString(args[0].Value, Inv), c); } finally { s.NoCount = nc0; s.FmtOnly = fo0; s.Browse = br0; }
                return c;
            }
            // sp_password is accepted without changing anything, whereas SQL Server sets the
            // login's new password.
            if (name.Equals("sp_password", StringComparison.OrdinalIgnoreCase)) return c;
            string pars, body;
            using (var cmd = new SqliteCommand("SELECT params, body FROM __procs WHERE name = @n", s.Conn))
            {
                cmd.Parameters.Add(new SqliteParameter("@n", name));
                using (var r = cmd.ExecuteReader())
                {
                    if (!r.Read()) throw new SqlError(2812, "Could not find stored procedure '" + name + "'.");
                    pars = r.GetString(0); body = r.GetString(1);
                }
            }
            int pos = 0;
            foreach (var line in pars.Split(new[] { '\n' }, StringSplitOptions.RemoveEmptyEntries))
            {
                var f = line.Split('\t');
                string pn = f[0].ToLowerInvariant(), type = f[1];
                int ai = args.FindIndex(a => a.Key != null && a.Key.Equals(pn, StringComparison.OrdinalIgnoreCase));
                if (ai < 0 && pos < args.Count && args[pos].Key == null) ai = pos;
                pos++;
                object v;
                if (ai >= 0) v = args[ai].Value;
                else if (f[2].Length > 0) v = Scalar(TSql.Tokenize(f[2]), c);
                else throw new SqlError(201, "Procedure or function '" + name + "' expects parameter '" + f[0] + "', which was not supplied.");
                c.V[pn] = v == null ? null : TSql.Convert_(type, v is DateTime d ? TSql.F(d) : v is bool b ? (b ? 1L : 0L) : v, null);
            }
            bool nc = s.NoCount, fo = s.FmtOnly, br = s.Browse;
            try { RunBatch(s, body, c); } finally { s.NoCount = nc; s.FmtOnly = fo; s.Browse = br; }
            return c;
        }

        static void DefineProc(ProcDef p, Ctx c)
        {
            var t = p.T; int i = 2; string name = t[i].S; i++;
            while (i + 1 < t.Count && t[i].Sym(".")) { name = t[i + 1].S; i += 2; }
            int asAt = -1, d = 0;
            for (int j = i; j < t.Count; j++)
            {
                if (t[j].Sym("(")) d++; else if (t[j].Sym(")")) d--;
                else if (d == 0 && t[j].Is("AS") && !(t[j - 1].T == TT.Var)) { asAt = j; break; }
            }
            var pt = t.GetRange(i, asAt - i);
            int w = DepthZero(pt, "WITH"); if (w >= 0) pt = pt.Take(w).ToList();
            if (pt.Count > 0 && pt[0].Sym("(") && TSql.Close(pt, 0) == pt.Count - 1) pt = pt.Skip(1).Take(pt.Count - 2).ToList();
            var lines = new List<string>();
            foreach (var part in TSql.Split(pt, 0, pt.Count))
            {
                if (part.Count == 0) continue;
                int k = 1; if (part.Count > 1 && part[1].Is("AS")) k = 2;
                string type = part[k].S; int e = k + 1;
                if (e < part.Count && part[e].Sym("(")) { int cl = TSql.Close(part, e); type += string.Join("", part.Skip(e).Take(cl - e + 1).Select(x => x.S)); e = cl + 1; }
                string def = "";
                int eq = part.FindIndex(x => x.Sym("="));
                if (eq > 0)
                {
                    var dv = part.Skip(eq + 1).Where(x => !x.Is("OUTPUT") && !x.Is("OUT") && !x.Is("READONLY")).ToList();
                    def = TSql.Join(dv);
                }
                lines.Add(part[0].S + "\t" + type + "\t" + def);
            }
            string body = p.Src.Substring(t[asAt].End);
            // INSERT OR REPLACE lets CREATE PROCEDURE overwrite an existing procedure. SQL Server
            // raises error 2714 there and leaves changes to ALTER.
            using (var cmd = new SqliteCommand("INSERT OR REPLACE INTO __procs (name, params, body) VALUES (@n, @p, @b)", c.S.Conn))
            {
                cmd.Parameters.Add(new SqliteParameter("@n", name));
                cmd.Parameters.Add(new SqliteParameter("@p", string.Join("\n", lines)));
                cmd.Parameters.Add(new SqliteParameter("@b", body));
                cmd.ExecuteNonQuery();
            }
            Done(c, 0xC6, 0, false);
        }

        // ---------------- DDL ----------------
        static string Last(List<Tok> t, ref int i)
        {
            string n = t[i].S; i++;
            while (i + 1 < t.Count && t[i].Sym(".")) { n = t[i + 1].S; i += 2; }
            return n;
        }

        static string QI(string n) => "\"" + n.Replace("\"", "\"\"") + "\"";

        static void Ddl(List<Tok> t, Ctx c)
        {
            var s = c.S; string what = t.Count > 1 ? t[1].U : "";
            if (what == "UNIQUE" || what == "CLUSTERED" || what == "NONCLUSTERED") { t = t.Where((x, ix) => ix != 1 || x.Is("UNIQUE")).ToList(); if (t[1].Is("UNIQUE") && t.Count > 2 && (t[2].Is("CLUSTERED") || t[2].Is("NONCLUSTERED"))) t.RemoveAt(2); what = t[1].U == "UNIQUE" ? "UINDEX" : "INDEX"; }
            int i = what == "UINDEX" ? 3 : 2;
            if (t[0].Is("CREATE") && what == "DATABASE")
            {
                string n = t[2].S;
                if (CatalogPath(n) != null) throw new SqlError(1801, "Database '" + n + "' already exists. Choose a different database name.");
                using (var cn = new SqliteConnection("Data Source=" + Path.Combine(DataDir, n + ".db") + ";Version=3")) { cn.Open(); }
                Open(n); Done(c, 0xC6, 0, false); return;
            }
            if (t[0].Is("DROP") && what == "DATABASE")
            {
                string n = t[2].S, p = CatalogPath(n);
                if (p == null || n.Equals("master", StringComparison.OrdinalIgnoreCase)) throw new SqlError(3701, "Cannot drop the database '" + n + "', because it does not exist or you do not have permission.");
                CloseCatalog(n); File.Delete(p); Done(c, 0xC6, 0, false); return;
            }
            if (t[0].Is("DROP") && (what == "PROCEDURE" || what == "PROC"))
            {
                if (t[2].Is("IF")) i = 4;
                string n = Last(t, ref i);
                // Dropping a procedure that does not exist succeeds silently here, while SQL
                // Server raises error 3701 unless IF EXISTS is given.
                s.Exec("DELETE FROM __procs WHERE name = " + TSql.Q(n), null); Done(c, 0xC6, 0, false); return;
            }
            if (t[0].Is("CREATE") && what == "TABLE")
            {
                string n = Last(t, ref i);
                int cl = TSql.Close(t, i);
                s.IdentityDeclared = false;
                var defs = TSql.Split(t, i + 1, cl).Select(d => TSql.ColumnDef(d, s)).ToList();
                s.Exec("CREATE TABLE " + QI(n) + " (" + string.Join(", ", defs.Where(d => d.Length > 0)) + ")", null);
                Done(c, 0xC6, 0, false); return;
            }
            if (t[0].Is("ALTER") && what == "TABLE")
            {
                string n = Last(t, ref i);
                if (t[i].Is("ADD"))
                {
                    foreach (var d in TSql.Split(t, i + 1, t.Count))
                    {
                        if (d.Count > 0 && d[0].Is("COLUMN")) d.RemoveAt(0);
                        // Constraints added through ALTER TABLE ADD are skipped and so never
                        // enforced, unlike SQL Server.
                        if (d.Count == 0 || d[0].Is("CONSTRAINT") || d[0].Is("PRIMARY") || d[0].Is("FOREIGN") || d[0].Is("UNIQUE") || d[0].Is("CHECK")) continue;
                        s.IdentityDeclared = true;
                        s.Exec("ALTER TABLE " + QI(n) + " ADD COLUMN " + TSql.ColumnDef(d, s), null);
                    }
                }
                else if (t[i].Is("DROP") && i + 1 < t.Count && t[i + 1].Is("COLUMN"))
                    foreach (var d in TSql.Split(t, i + 2, t.Count)) s.Exec("ALTER TABLE " + QI(n) + " DROP COLUMN " + QI(d[0].S), null);
                // Other ALTER TABLE forms, such as ALTER COLUMN or DROP CONSTRAINT, change nothing
                // here, whereas SQL Server carries them out.
                Done(c, 0xC6, 0, false); return;
            }
            if (what == "INDEX" || what == "UINDEX")
            {
                if (t[0].Is("DROP"))
                {
                    string ix = t[2].S; if (t.Count > 4 && t[3].Sym(".")) ix = t[4].S;
                    // IF EXISTS is always added, so dropping a missing index is no error here,
                    // whereas SQL Server raises one.
                    s.Exec("DROP INDEX IF EXISTS " + QI(ix), null); Done(c, 0xC6, 0, false); return;
                }
                string ixn = t[i].S; int on = DepthZero(t, "ON", i); int j = on + 1;
                string tbl = Last(t, ref j);
                int cl = TSql.Close(t, j);
                var cols = TSql.Split(t, j + 1, cl).Select(x => QI(x[0].S));
                // IF NOT EXISTS silently skips a second index of the same name, where SQL Server
                // raises error 1913. Only each column's first token is kept, so sort order is
                // dropped, and INCLUDE and WHERE clauses after the list are not carried.
                s.Exec("CREATE " + (what == "UINDEX" ? "UNIQUE " : "") + "INDEX IF NOT EXISTS " + QI(ixn) + " ON " + QI(tbl) + " (" + string.Join(", ", cols) + ")", null);
                Done(c, 0xC6, 0, false); return;
            }
            if (t[0].Is("CREATE") && what == "VIEW")
            {
                string n = Last(t, ref i);
                s.Exec("CREATE VIEW " + QI(n) + " AS " + Sql(t.Skip(i + 1).ToList(), s), null); Done(c, 0xC6, 0, false); return;
            }
            if (t[0].Is("DROP") && (what == "TABLE" || what == "VIEW"))
            {
                bool ifx = t[2].Is("IF"); if (ifx) i = 4;
                string n = Last(t, ref i);
                s.Exec("DROP " + what + (ifx ? " IF EXISTS " : " ") + QI(n), null); Done(c, 0xC6, 0, false); return;
            }
            // anything else (logins, users, permissions, constraints, triggers): accepted without effect
            Done(c, 0xC6, 0, false);
        }

        // ---------------- statement rewrite ----------------
        public static string Sql(List<Tok> t, Session s)
        {
            var o = TSql.Rewrite(TopToLimit(t), s);
            if (o.Count == 0) return "";
            if (o[0].Is("UPDATE")) o = UpdateFrom(o);
            else if (o[0].Is("DELETE")) o = DeleteFrom(o);
            else if (o[0].Is("INSERT") && !o[1].Is("INTO")) o.Insert(1, new Tok(TT.Word, "INTO"));
            else if (o[0].Is("TRUNCATE")) o = new List<Tok> { new Tok(TT.Word, "DELETE"), new Tok(TT.Word, "FROM") }.Concat(o.Skip(2)).ToList();
            return TSql.Join(o);
        }

        static List<Tok> TopToLimit(List<Tok> t)
        {
            var o = new List<Tok>(t);
            for (int i = 0; i < o.Count; i++)
            {
                if (!o[i].Is("SELECT")) continue;
                int j = i + 1; if (j < o.Count && (o[j].Is("DISTINCT") || o[j].Is("ALL"))) j++;
                if (j + 1 >= o.Count || !o[j].Is("TOP")) continue;
                List<Tok> n; int end;
                if (o[j + 1].Sym("(")) { int c = TSql.Close(o, j + 1); n = o.GetRange(j + 1, c - j); end = c; }
                else { n = new List<Tok> { o[j + 1] }; end = j + 1; }
                // PERCENT and WITH TIES are dropped, so TOP 10 PERCENT returns 10 rows here, while
                // SQL Server returns 10 percent of them, and WITH TIES adds rows tied with the
                // last.
                if (end + 1 < o.Count && o[end + 1].Is("PERCENT")) end++;
                if (end + 2 < o.Count && o[end + 1].Is("WITH") && o[end + 2].Is("TIES")) end += 2;
                o.RemoveRange(j, end - j + 1);
                int d = 0, k = j;
                for (; k < o.Count; k++) { if (o[k].Sym("(")) d++; else if (o[k].Sym(")")) { if (d == 0) break; d--; } else if (d == 0 && o[k].Sym(";")) break; }
                o.InsertRange(k, new[] { new Tok(TT.Word, "LIMIT") }.Concat(n));
            }
            return o;
        }

        static readonly HashSet<string> JoinKw = new HashSet<string>(StringComparer.OrdinalIgnoreCase) { "INNER", "LEFT", "RIGHT", "FULL", "OUTER", "CROSS", "JOIN", "WHERE", "ON" };

        static List<Tok> UpdateFrom(List<Tok> t)
        {
            int set = DepthZero(t, "SET"); if (set < 0) return t;
            string target = t[set - 1].S;
            string alias = set > 2 ? null : null;
            int from = DepthZero(t, "FROM", set), where = DepthZero(t, "WHERE", set);
            int setEnd = from > 0 ? from : where > 0 ? where : t.Count;
            var o = t.Take(set + 1).ToList();
            foreach (var seg in TSql.Split(t, set + 1, setEnd))
            {
                if (o.Count > set + 1) o.Add(new Tok(TT.Sym, ","));
                var sg = seg; if (sg.Count > 3 && sg[1].Sym(".") && sg[3].Sym("=")) sg = sg.Skip(2).ToList();
                o.AddRange(sg);
            }
            if (from < 0) { o.AddRange(t.Skip(setEnd)); return o; }
            var f = t.GetRange(from + 1, (where > 0 ? where : t.Count) - from - 1);
            var w = where > 0 ? t.Skip(where + 1).ToList() : new List<Tok>();
            if (f.Count > 0 && f[0].S.Equals(target, StringComparison.OrdinalIgnoreCase))
            {
                int k = 1;
                if (k < f.Count && f[k].T == TT.Word && !JoinKw.Contains(f[k].S) && !f[k].Is("AS")) { alias = f[k].S; k++; }
                if (k < f.Count && f[k].Sym(",")) { f = f.Skip(k + 1).ToList(); }
                else
                {
                    while (k < f.Count && (f[k].Is("INNER") || f[k].Is("JOIN"))) k++;
                    var rest = f.Skip(k).ToList();
                    int on = DepthZero(rest, "ON");
                    if (on >= 0)
                    {
                        int e = on + 1, d = 0;
                        for (; e < rest.Count; e++) { if (rest[e].Sym("(")) d++; else if (rest[e].Sym(")")) d--; else if (d == 0 && (rest[e].Is("INNER") || rest[e].Is("LEFT") || rest[e].Is("JOIN") || rest[e].Is("CROSS") || rest[e].Is("RIGHT"))) break; }
                        var cond = rest.GetRange(on + 1, e - on - 1);
                        rest.RemoveRange(on, e - on);
                        var nw = new List<Tok> { new Tok(TT.Sym, "(") }; nw.AddRange(cond); nw.Add(new Tok(TT.Sym, ")"));
                        if (w.Count > 0) { nw.Add(new Tok(TT.Word, "AND")); nw.Add(new Tok(TT.Sym, "(")); nw.AddRange(w); nw.Add(new Tok(TT.Sym, ")")); }
                        w = nw;
                    }
                    f = rest;
                }
            }
            else
            {
                // target joined later: "FROM X INNER JOIN target ON cond" -> "FROM X WHERE cond"
                int d = 0;
                for (int k = 1; k < f.Count; k++)
                {
                    if (f[k].Sym("(")) d++; else if (f[k].Sym(")")) d--;
                    if (d != 0 || !f[k].S.Equals(target, StringComparison.OrdinalIgnoreCase) || !f[k - 1].Is("JOIN")) continue;
                    int js = k - 1; if (js > 0 && (f[js - 1].Is("INNER"))) js--;
                    int on = k + 1; if (on < f.Count && !f[on].Is("ON")) on++;
                    if (on >= f.Count || !f[on].Is("ON")) break;
                    int e = on + 1, dd = 0;
                    for (; e < f.Count; e++) { if (f[e].Sym("(")) dd++; else if (f[e].Sym(")")) dd--; else if (dd == 0 && (f[e].Is("INNER") || f[e].Is("LEFT") || f[e].Is("JOIN") || f[e].Is("CROSS") || f[e].Is("RIGHT"))) break; }
                    var cond = f.GetRange(on + 1, e - on - 1);
                    f.RemoveRange(js, e - js);
                    var nw = new List<Tok> { new Tok(TT.Sym, "(") }; nw.AddRange(cond); nw.Add(new Tok(TT.Sym, ")"));
                    if (w.Count > 0) { nw.Add(new Tok(TT.Word, "AND")); nw.Add(new Tok(TT.Sym, "(")); nw.AddRange(w); nw.Add(new Tok(TT.Sym, ")")); }
                    w = nw; break;
                }
            }
            if (alias != null) foreach (var x in f.Concat(w).Concat(o)) if (x.T == TT.Word && x.S.Equals(alias, StringComparison.OrdinalIgnoreCase)) x.S = target;
            if (f.Count > 0) { o.Add(new Tok(TT.Word, "FROM")); o.AddRange(f); }
            if (w.Count > 0) { o.Add(new Tok(TT.Word, "WHERE")); o.AddRange(w); }
            return o;
        }

        static List<Tok> DeleteFrom(List<Tok> t)
        {
            // DELETE t WHERE ... / DELETE FROM t FROM t JOIN ... / DELETE t FROM t JOIN ...
            int first = DepthZero(t, "FROM");
            string target; int after;
            if (first == 1) { target = t[2].S; after = 3; }
            else { target = t[1].S; after = 2; if (first < 0) return new List<Tok> { t[0], new Tok(TT.Word, "FROM") }.Concat(t.Skip(1)).ToList(); }
            int second = DepthZero(t, "FROM", first == 1 ? 3 : 2);
            if (first == 1 && second < 0) return t;
            int fromAt = first == 1 ? second : first;
            var o = TSql.Tokenize("DELETE FROM " + QI(target) + " WHERE rowid IN (SELECT " + QI(target) + ".rowid FROM");
            o.AddRange(t.Skip(fromAt + 1)); o.Add(new Tok(TT.Sym, ")"));
            return o;
        }
    }
}
