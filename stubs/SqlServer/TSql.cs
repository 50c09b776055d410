// Stands in for SQL Server's T-SQL dialect: splits batches into tokens and rewrites the T-SQL the program
// sends (TOP, GETDATE, ISNULL, LEN, CONVERT/CAST, DATEADD/DATEDIFF, [brackets], UPDATE ... FROM, @@IDENTITY,
// information_schema, T-SQL column types in CREATE/ALTER TABLE) into SQLite's dialect. The T-SQL functions
// SQLite lacks are registered as SQLite functions.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace SqlServerStandIn
{
    enum TT { Word, Quoted, Str, Num, Var, Sym }

    class Tok
    {
        public TT T; public string S; public int Pos, End;
        public Tok(TT t, string s, int pos = 0, int end = 0) { T = t; S = s; Pos = pos; End = end; }
        public string U => S.ToUpperInvariant();
        public bool Is(string w) => (T == TT.Word) && string.Equals(S, w, StringComparison.OrdinalIgnoreCase);
        public bool Sym(string s) => T == TT.Sym && S == s;
        public override string ToString() => S;
    }

    static class TSql
    {
        public const string Iso = "yyyy-MM-dd HH:mm:ss.fff";

        public static List<Tok> Tokenize(string s)
        {
            var r = new List<Tok>(); int i = 0, n = s.Length;
            while (i < n)
            {
                char c = s[i]; int st = i;
                if (char.IsWhiteSpace(c)) { i++; continue; }
                if (c == '-' && i + 1 < n && s[i + 1] == '-') { while (i < n && s[i] != '\n') i++; continue; }
                if (c == '/' && i + 1 < n && s[i + 1] == '*') { int e = s.IndexOf("*/", i + 2, StringComparison.Ordinal); i = e < 0 ? n : e + 2; continue; }
                if (c == '\'' || ((c == 'N' || c == 'n') && i + 1 < n && s[i + 1] == '\''))
                {
                    if (c != '\'') i++;
                    var sb = new StringBuilder(); i++;
                    while (i < n) { if (s[i] == '\'') { if (i + 1 < n && s[i + 1] == '\'') { sb.Append('\''); i += 2; continue; } i++; break; } sb.Append(s[i++]); }
                    r.Add(new Tok(TT.Str, sb.ToString(), st, i)); continue;
                }
                if (c == '[' || c == '"')
                {
                    char close = c == '[' ? ']' : '"'; int e = s.IndexOf(close, i + 1); if (e < 0) e = n;
                    r.Add(new Tok(TT.Quoted, s.Substring(i + 1, e - i - 1), st, e + 1)); i = e + 1; continue;
                }
                if (char.IsDigit(c) || (c == '.' && i + 1 < n && char.IsDigit(s[i + 1])))
                {
                    while (i < n && (char.IsLetterOrDigit(s[i]) || s[i] == '.' || ((s[i] == '+' || s[i] == '-') && (s[i - 1] == 'e' || s[i - 1] == 'E')))) i++;
                    r.Add(new Tok(TT.Num, s.Substring(st, i - st), st, i)); continue;
                }
                if (c == '@' || c == '#' || c == '_' || char.IsLetter(c))
                {
                    i++;
                    while (i < n && (char.IsLetterOrDigit(s[i]) || s[i] == '_' || s[i] == '@' || s[i] == '#' || s[i] == '$')) i++;
                    string w = s.Substring(st, i - st);
                    r.Add(new Tok(c == '@' ? TT.Var : TT.Word, w, st, i)); continue;
                }
                string two = i + 1 < n ? s.Substring(i, 2) : null;
                if (two == "<=" || two == ">=" || two == "<>" || two == "!=" || two == "||" || two == "!<" || two == "!>")
                { r.Add(new Tok(TT.Sym, two, st, i + 2)); i += 2; continue; }
                r.Add(new Tok(TT.Sym, c.ToString(), st, i + 1)); i++;
            }
            return r;
        }

        public static string Q(string s) => "'" + s.Replace("'", "''") + "'";

        public static string Join(IEnumerable<Tok> toks)
        {
            var sb = new StringBuilder();
            foreach (var t in toks)
            {
                if (sb.Length > 0) sb.Append(' ');
                switch (t.T)
                {
                    case TT.Str: sb.Append(Q(t.S)); break;
                    case TT.Quoted: sb.Append('"').Append(t.S.Replace("\"", "\"\"")).Append('"'); break;
                    case TT.Var: sb.Append(t.S.ToLowerInvariant()); break;
                    default: sb.Append(t.S); break;
                }
            }
            return sb.ToString();
        }

        public static int Close(List<Tok> t, int open)
        {
            int d = 0;
            for (int i = open; i < t.Count; i++)
            {
                if (t[i].Sym("(")) d++;
                else if (t[i].Sym(")") && --d == 0) return i;
            }
            return t.Count - 1;
        }

        // Top-level (depth 0) comma split of t[a..b).
        public static List<List<Tok>> Split(List<Tok> t, int a, int b)
        {
            var r = new List<List<Tok>> { new List<Tok>() }; int d = 0;
            for (int i = a; i < b; i++)
            {
                if (t[i].Sym("(")) d++; else if (t[i].Sym(")")) d--;
                if (d == 0 && t[i].Sym(",")) { r.Add(new List<Tok>()); continue; }
                r[r.Count - 1].Add(t[i]);
            }
            return r;
        }

        static readonly Regex UsDate = new Regex(@"^\d{1,2}/\d{1,2}/\d{4}( \d{1,2}:\d{2}(:\d{2})?( ?[AaPp][Mm])?)?$");
        static readonly Regex IsoDay = new Regex(@"^\d{4}-\d{2}-\d{2}$");

        static readonly Dictionary<string, string> Renames = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            {"ISNULL","ifnull"},{"LEN","tsql_len"},{"LEFT","tsql_left"},{"RIGHT","tsql_right"},{"SUBSTRING","substr"},
            {"CHARINDEX","tsql_charindex"},{"GETDATE","tsql_getdate"},{"GETUTCDATE","tsql_getdate"},{"SYSDATETIME","tsql_getdate"},
            {"YEAR","tsql_year"},{"MONTH","tsql_month"},{"DAY","tsql_day"},{"SPACE","tsql_space"},{"REPLICATE","tsql_replicate"},
            {"STR","tsql_str"},{"NEWID","tsql_newid"},{"DATALENGTH","length"},{"CEILING","tsql_ceiling"},{"FLOOR","tsql_floor"},
            {"ROUND","tsql_round"},{"ISNUMERIC","tsql_isnumeric"},{"ISDATE","tsql_isdate"},{"FORMAT","tsql_format"},
        };
        static readonly HashSet<string> DatePartFns = new HashSet<string>(StringComparer.OrdinalIgnoreCase) { "DATEADD", "DATEDIFF", "DATEPART", "DATENAME" };

        public static string NormDate(string s)
        {
            if (UsDate.IsMatch(s) && DateTime.TryParse(s, CultureInfo.GetCultureInfo("en-US"), DateTimeStyles.None, out var d)) return d.ToString(Iso, CultureInfo.InvariantCulture);
            if (IsoDay.IsMatch(s)) return s + " 00:00:00.000";
            return null;
        }

        // Expression / statement level rewrite of T-SQL tokens into SQLite tokens.
        public static List<Tok> Rewrite(List<Tok> t, Engine.Session sess)
        {
            var o = new List<Tok>();
            for (int i = 0; i < t.Count; i++)
            {
                var k = t[i];
                // Every string literal shaped like m/d/yyyy or yyyy-mm-dd is rewritten to
                // yyyy-MM-dd HH:mm:ss.fff wherever it appears, even outside a date context, unlike
                // SQL Server, which leaves literals as written.
                if (k.T == TT.Str) { var nd = NormDate(k.S); o.Add(nd == null ? k : new Tok(TT.Str, nd)); continue; }
                if (k.T == TT.Var)
                {
                    string u = k.U;
                    if (u == "@@IDENTITY") { o.Add(new Tok(TT.Word, "last_insert_rowid()")); continue; }
                    if (u == "@@ROWCOUNT") { o.Add(new Tok(TT.Num, sess.RowCount.ToString())); continue; }
                    // @@ERROR is always 0 here and @@TRANCOUNT only 0 or 1, unlike SQL Server,
                    // where @@ERROR holds the last statement's error number and @@TRANCOUNT counts
                    // nested BEGIN TRANSACTION levels.
                    if (u == "@@ERROR" || u == "@@TRANCOUNT" && !sess.InTran) { o.Add(new Tok(TT.Num, "0")); continue; }
                    if (u == "@@TRANCOUNT") { o.Add(new Tok(TT.Num, "1")); continue; }
                    // @@VERSION is a fixed text here, unlike SQL Server, which reports the build
                    // it runs.
                    if (u == "@@VERSION") { o.Add(new Tok(TT.Str, "Microsoft SQL Server 2014 (SQLite stand-in)")); continue; }
                    if (u == "@@SERVERNAME") { o.Add(new Tok(TT.Str, Environment.MachineName)); continue; }
                    o.Add(k); continue;
                }
                if (k.Sym("+") && o.Count > 0 && i + 1 < t.Count && (IsText(o, o.Count - 1, sess) || IsText(t, i + 1, sess))) { o.Add(new Tok(TT.Sym, "||")); continue; }
                if (k.T != TT.Word && k.T != TT.Quoted) { o.Add(k); continue; }
                bool call = i + 1 < t.Count && t[i + 1].Sym("(");
                // schema prefixes: dbo.x, db.dbo.x, db..x
                if (i + 2 < t.Count && t[i + 1].Sym(".") && (k.Is("dbo") || t[i + 2].Sym(".") || t[i + 2].Is("dbo")))
                {
                    if (k.Is("dbo")) { i++; continue; }
                    i += t[i + 2].Sym(".") ? 2 : 3; continue;
                }
                if (k.T == TT.Word && (k.Is("information_schema") || k.Is("sys")) && i + 2 < t.Count && t[i + 1].Sym("."))
                { o.Add(new Tok(TT.Word, Catalog(t[i + 2].S, sess))); i += 2; continue; }
                if (k.T == TT.Quoted && k.S.Equals("information_schema", StringComparison.OrdinalIgnoreCase) && i + 2 < t.Count && t[i + 1].Sym("."))
                { o.Add(new Tok(TT.Word, Catalog(t[i + 2].S, sess))); i += 2; continue; }
                if (k.T == TT.Word && (k.Is("sysobjects") || k.Is("sysdatabases"))) { o.Add(new Tok(TT.Word, Catalog(k.Is("sysobjects") ? "objects" : "databases", sess))); continue; }
                if (k.T != TT.Word) { o.Add(k); continue; }
                string U = k.U;
                if (U == "WITH" && i + 2 < t.Count && t[i + 1].Sym("(") && t[i + 2].Is("NOLOCK")) { i = Close(t, i + 1); continue; }
                if (U == "TOP")
                {
                    // handled by the caller (StatementRewrite) at statement level; here inside subqueries
                    o.Add(k); continue;
                }
                if (call && (U == "SCOPE_IDENTITY")) { o.Add(new Tok(TT.Word, "last_insert_rowid")); continue; }
                if (call && U == "IDENT_CURRENT")
                {
                    int c = Close(t, i + 1);
                    o.AddRange(Tokenize("(SELECT seq FROM sqlite_sequence WHERE name = " + Q(t[i + 2].S) + " COLLATE NOCASE)")); i = c; continue;
                }
                // The argument is ignored and the session's database name is always returned,
                // unlike SQL Server, where DB_NAME(id) names the database with that id.
                if (call && (U == "DB_NAME")) { int c = Close(t, i + 1); o.Add(new Tok(TT.Str, sess.Db)); i = c; continue; }
                // These give 1 or NULL rather than a real id, and only for a plain string literal
                // argument, unlike SQL Server, which returns the object's or database's actual id.
                if (call && (U == "DB_ID" || U == "OBJECT_ID"))
                {
                    int c = Close(t, i + 1);
                    string arg = i + 2 < c && t[i + 2].T == TT.Str ? t[i + 2].S : null;
                    bool found = arg != null && (U == "DB_ID" ? Engine.CatalogPath(arg) != null : sess.HasObject(arg));
                    o.Add(found ? new Tok(TT.Num, "1") : new Tok(TT.Word, "NULL")); i = c; continue;
                }
                if (call && DatePartFns.Contains(U))
                {
                    o.Add(new Tok(TT.Word, "tsql_" + U.ToLowerInvariant())); o.Add(t[i + 1]);
                    o.Add(new Tok(TT.Str, t[i + 2].S)); i += 2; continue;
                }
                if (call && (U == "CONVERT" || U == "TRY_CONVERT"))
                {
                    int c = Close(t, i + 1);
                    var parts = Split(t, i + 2, c);
                    o.Add(new Tok(TT.Word, "tsql_convert")); o.Add(new Tok(TT.Sym, "("));
                    o.Add(new Tok(TT.Str, string.Join("", parts[0].Select(x => x.S))));
                    for (int p = 1; p < parts.Count; p++) { o.Add(new Tok(TT.Sym, ",")); o.AddRange(Rewrite(parts[p], sess)); }
                    o.Add(new Tok(TT.Sym, ")")); i = c; continue;
                }
                if (call && (U == "CAST" || U == "TRY_CAST"))
                {
                    int c = Close(t, i + 1), d = 0, asAt = -1;
                    for (int j = i + 2; j < c; j++) { if (t[j].Sym("(")) d++; else if (t[j].Sym(")")) d--; else if (d == 0 && t[j].Is("AS")) asAt = j; }
                    if (asAt > 0)
                    {
                        o.Add(new Tok(TT.Word, "tsql_convert")); o.Add(new Tok(TT.Sym, "("));
                        o.Add(new Tok(TT.Str, string.Join("", t.Skip(asAt + 1).Take(c - asAt - 1).Select(x => x.S)))); o.Add(new Tok(TT.Sym, ","));
                        o.AddRange(Rewrite(t.Skip(i + 2).Take(asAt - i - 2).ToList(), sess)); o.Add(new Tok(TT.Sym, ")"));
                        i = c; continue;
                    }
                }
                if (call && Renames.TryGetValue(U, out var ren)) { o.Add(new Tok(TT.Word, ren)); continue; }
                o.Add(k);
            }
            return o;
        }

        static readonly HashSet<string> TextFns = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "tsql_left", "tsql_right", "substr", "substring", "left", "right", "ltrim", "rtrim", "upper", "lower", "replace", "tsql_space", "tsql_replicate", "tsql_str", "char", "nchar" };

        // Is the operand at t[i] (a '+' neighbour) text, so that '+' means concatenation?
        static bool IsText(List<Tok> t, int i, Engine.Session sess)
        {
            var k = t[i];
            if (k.T == TT.Str) return true;
            if (k.Sym(")"))
            {
                int d = 0, j = i;
                for (; j >= 0; j--) { if (t[j].Sym(")")) d++; else if (t[j].Sym("(") && --d == 0) break; }
                if (j <= 0) return false;
                var f = t[j - 1];
                if (TextFns.Contains(f.S)) return true;
                if (f.Is("tsql_convert") && j + 1 < t.Count && t[j + 1].T == TT.Str && t[j + 1].S.ToLowerInvariant().Contains("char")) return true;
                return (f.Is("ifnull") || f.Is("coalesce") || f.Is("ISNULL")) && j + 1 < t.Count && IsText(t, j + 1, sess);
            }
            if (k.T == TT.Word && i + 1 < t.Count && t[i + 1].Sym("(")) return TextFns.Contains(k.S) || IsText(t, TSql.Close(t, i + 1), sess);
            if (k.T == TT.Word || k.T == TT.Quoted)
            {
                if (i + 2 < t.Count && t[i + 1].Sym(".")) k = t[i + 2];
                return sess.TextColumns().Contains(k.S);
            }
            return false;
        }

        static string Catalog(string name, Engine.Session sess)
        {
            switch (name.ToLowerInvariant())
            {
                case "columns":
                    return "(SELECT m.name COLLATE NOCASE AS TABLE_NAME, p.name COLLATE NOCASE AS COLUMN_NAME, p.type AS DATA_TYPE, 'dbo' AS TABLE_SCHEMA, " + Q(sess.Db) +
                           " AS TABLE_CATALOG, p.cid + 1 AS ORDINAL_POSITION, CASE WHEN p.\"notnull\" THEN 'NO' ELSE 'YES' END AS IS_NULLABLE FROM sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type = 'table')";
                case "tables":
                    return "(SELECT name COLLATE NOCASE AS TABLE_NAME, name COLLATE NOCASE AS name, 'dbo' AS TABLE_SCHEMA, " + Q(sess.Db) + " AS TABLE_CATALOG, 'BASE TABLE' AS TABLE_TYPE, 'U' AS xtype, 'U' AS type FROM sqlite_master WHERE type = 'table')";
                case "table_constraints": // primary keys only
                    return "(SELECT DISTINCT 'PK_' || m.name COLLATE NOCASE AS CONSTRAINT_NAME, m.name COLLATE NOCASE AS TABLE_NAME, 'PRIMARY KEY' AS CONSTRAINT_TYPE, 'dbo' AS TABLE_SCHEMA, 'dbo' AS CONSTRAINT_SCHEMA, " + Q(sess.Db) +
                           " AS TABLE_CATALOG, " + Q(sess.Db) + " AS CONSTRAINT_CATALOG FROM sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type = 'table' AND p.pk > 0 AND m.name NOT LIKE 'sqlite\\_%' ESCAPE '\\' AND m.name NOT LIKE '\\_\\_%' ESCAPE '\\')";
                case "key_column_usage":
                    return "(SELECT 'PK_' || m.name COLLATE NOCASE AS CONSTRAINT_NAME, m.name COLLATE NOCASE AS TABLE_NAME, p.name COLLATE NOCASE AS COLUMN_NAME, p.pk AS ORDINAL_POSITION, 'dbo' AS TABLE_SCHEMA, 'dbo' AS CONSTRAINT_SCHEMA, " + Q(sess.Db) +
                           " AS TABLE_CATALOG, " + Q(sess.Db) + " AS CONSTRAINT_CATALOG FROM sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type = 'table' AND p.pk > 0 AND m.name NOT LIKE 'sqlite\\_%' ESCAPE '\\' AND m.name NOT LIKE '\\_\\_%' ESCAPE '\\')";
                case "objects": case "procedures": case "routines":
                    return "(SELECT name COLLATE NOCASE AS name, name COLLATE NOCASE AS ROUTINE_NAME, name COLLATE NOCASE AS TABLE_NAME, CASE type WHEN 'table' THEN 'U' ELSE 'V' END AS xtype, CASE type WHEN 'table' THEN 'U' ELSE 'V' END AS type FROM sqlite_master UNION ALL SELECT name, name, name, 'P', 'P' FROM __procs)";
                case "databases":
                    return "(SELECT " + string.Join(" UNION ALL SELECT ", Engine.CatalogNames().Select((d, ix) => Q(d) + " COLLATE NOCASE AS name, " + (ix + 1) + " AS database_id, " + (ix + 1) + " AS dbid")) + ")";
                default: return name;
            }
        }

        static readonly HashSet<string> TextTypes = new HashSet<string>(StringComparer.OrdinalIgnoreCase) { "CHAR", "VARCHAR", "NCHAR", "NVARCHAR", "TEXT", "NTEXT", "SYSNAME" };

        // One column definition of CREATE TABLE / ALTER TABLE ADD.
        public static string ColumnDef(List<Tok> c, Engine.Session sess)
        {
            if (c.Count == 0) return "";
            if (c[0].Is("CONSTRAINT") || c[0].Is("PRIMARY") || c[0].Is("UNIQUE") || c[0].Is("FOREIGN") || c[0].Is("CHECK"))
            {
                if (c.Any(x => x.Is("PRIMARY")) && sess.IdentityDeclared) return "";
                int k = c.FindIndex(x => x.Is("CONSTRAINT"));
                var rest = c.Where(x => !x.Is("CLUSTERED") && !x.Is("NONCLUSTERED") && !x.Is("ASC") && !x.Is("DESC")).ToList();
                if (k >= 0) rest.RemoveRange(0, 2);
                int w = rest.FindIndex(x => x.Is("WITH") || x.Is("ON")); if (w >= 0) rest.RemoveRange(w, rest.Count - w);
                return Join(rest);
            }
            var o = new List<Tok> { c[0] };
            int i = 1; string type = c.Count > 1 ? c[1].S : "";
            if (c.Count > 1) { o.Add(new Tok(TT.Word, type)); i = 2; }
            if (i < c.Count && c[i].Sym("("))
            {
                int e = Close(c, i);
                string args = string.Join("", c.Skip(i + 1).Take(e - i - 1).Select(x => x.S));
                if (!args.Equals("max", StringComparison.OrdinalIgnoreCase)) o[1] = new Tok(TT.Word, type + "(" + args + ")");
                i = e + 1;
            }
            bool ident = false;
            for (; i < c.Count; i++)
            {
                var k = c[i];
                // The IDENTITY(seed, increment) arguments are skipped, so numbering starts at 1
                // and steps by 1, unlike SQL Server, which honours both.
                if (k.Is("IDENTITY")) { ident = true; if (i + 1 < c.Count && c[i + 1].Sym("(")) i = Close(c, i + 1); continue; }
                if (k.Is("CLUSTERED") || k.Is("NONCLUSTERED") || k.Is("ROWGUIDCOL")) continue;
                if (k.Is("PRIMARY") && ident) { i++; continue; }
                if (k.Is("CONSTRAINT")) { i++; continue; }
                if (k.Is("DEFAULT"))
                {
                    o.Add(k);
                    int j = i + 1; var dv = new List<Tok>();
                    if (j < c.Count && c[j].Sym("(")) { int e = Close(c, j); dv = c.Skip(j).Take(e - j + 1).ToList(); i = e; }
                    else { dv.Add(c[j]); i = j; }
                    while (dv.Count >= 3 && dv[0].Sym("(") && Close(dv, 0) == dv.Count - 1 && dv.Count(x => x.Sym("(")) >= 1 && !(dv[1].T == TT.Word && dv.Count > 3 && dv[2].Sym("(")))
                    { var inner = dv.Skip(1).Take(dv.Count - 2).ToList(); if (inner.Count == 1 || inner[0].Sym("(")) dv = inner; else break; }
                    var rw = Rewrite(dv, sess);
                    if (rw.Count == 1 || (rw.Count == 2 && rw[0].Sym("-"))) o.AddRange(rw);
                    else { o.Add(new Tok(TT.Sym, "(")); o.AddRange(rw); o.Add(new Tok(TT.Sym, ")")); }
                    continue;
                }
                o.Add(k);
            }
            if (ident) { sess.IdentityDeclared = true; return Join(new[] { c[0] }) + " INTEGER PRIMARY KEY AUTOINCREMENT"; }
            var s = Join(o);
            if (TextTypes.Contains(type)) s += " COLLATE NOCASE";
            return s;
        }

        // ---------- SQLite functions standing in for T-SQL's ----------
        public static void RegisterFunctions()
        {
            foreach (var t in typeof(TSql).Assembly.GetTypes())
                if (t.IsSubclassOf(typeof(SqliteFunction))) SqliteFunction.RegisterFunction(t);
        }

        internal static CultureInfo Inv => CultureInfo.InvariantCulture;
        internal static DateTime? D(object o)
        {
            if (o == null || o is DBNull) return null;
            if (o is DateTime d) return d;
            if (o is double || o is long) return new DateTime(1900, 1, 1).AddDays(Convert.ToDouble(o));
            var s = Convert.ToString(o, Inv).Trim();
            if (DateTime.TryParseExact(s, new[] { Iso, "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-dd HH:mm", "yyyyMMdd" }, Inv, DateTimeStyles.None, out d)) return d;
            if (DateTime.TryParse(s, CultureInfo.GetCultureInfo("en-US"), DateTimeStyles.None, out d)) return d;
            return null;
        }
        // SQL Server keeps datetime to 1/300 s: stored text is rounded the same way, so values read back and
        // compared again (SqlCommandBuilder's optimistic WHERE) still match.
        internal static string F(DateTime d)
        {
            double ms = (d - d.Date).TotalMilliseconds;
            return d.Date.AddMilliseconds(Math.Round(Math.Round(ms * 0.3, MidpointRounding.AwayFromZero) / 0.3, MidpointRounding.AwayFromZero)).ToString(Iso, Inv);
        }
        internal static string Part(object o) => Convert.ToString(o, Inv).ToLowerInvariant();

        internal static object Convert_(string type, object v, object style)
        {
            if (v == null || v is DBNull) return null;
            string ty = type.ToLowerInvariant(); int p = ty.IndexOf('('); string baseTy = p < 0 ? ty : ty.Substring(0, p);
            // The length of 30 is applied only when the type names a length, so varchar without
            // one is never cut, unlike SQL Server, which cuts to 30 characters.
            int len = 30; if (p >= 0 && int.TryParse(ty.Substring(p + 1).TrimEnd(')'), out var l)) len = l;
            switch (baseTy)
            {
                case "int": case "bigint": case "smallint": case "tinyint": case "bit":
                    // A string such as '1.5' becomes 1 and a non-numeric one becomes NULL, unlike
                    // SQL Server, where CONVERT raises a conversion error in both cases and only
                    // TRY_CONVERT gives NULL.
                    if (v is string s0) { if (!double.TryParse(s0, NumberStyles.Any, Inv, out var dd)) return null; v = dd; }
                    if (v is bool b0) return b0 ? 1L : 0L;
                    long iv = (long)Math.Truncate(Convert.ToDouble(v, Inv));
                    return baseTy == "bit" ? (iv != 0 ? 1L : 0L) : iv;
                case "float": case "real": case "decimal": case "numeric": case "money": case "smallmoney":
                    if (v is string s1) { if (!double.TryParse(s1, NumberStyles.Any, Inv, out var dd)) return null; return dd; }
                    return Convert.ToDouble(v, Inv);
                case "datetime": case "date": case "smalldatetime": case "datetime2":
                    { var d = D(v); if (d == null) return null; return F(baseTy == "date" ? d.Value.Date : d.Value); }
                default:
                    {
                        string r;
                        var d = v is string ? null : D(v as DateTime?);
                        if (v is string sv && style != null && style != DBNull.Value && D(sv) is DateTime dv) d = dv;
                        if (d != null && style != null && style != DBNull.Value)
                        {
                            switch (Convert.ToInt32(style))
                            {
                                case 1: r = d.Value.ToString("MM/dd/yy", Inv); break;
                                case 101: r = d.Value.ToString("MM/dd/yyyy", Inv); break;
                                case 103: r = d.Value.ToString("dd/MM/yyyy", Inv); break;
                                case 112: r = d.Value.ToString("yyyyMMdd", Inv); break;
                                case 23: r = d.Value.ToString("yyyy-MM-dd", Inv); break;
                                case 108: r = d.Value.ToString("HH:mm:ss", Inv); break;
                                default: r = d.Value.ToString("MMM d yyyy h:mmtt", Inv); break;
                            }
                        }
                        else if (v is double dbl) r = dbl.ToString(Inv);
                        else r = Convert.ToString(v, Inv);
                        return r.Length > len && p >= 0 ? r.Substring(0, len) : r;
                    }
            }
        }
    }

    /// <summary>
    /// GETUTCDATE and SYSDATETIME map here too, so they give local time rounded to 1/300 s, unlike
    /// SQL Server, where GETUTCDATE is UTC and SYSDATETIME keeps 100 ns precision.
    /// </summary>
    [SqliteFunction(Name = "tsql_getdate", Arguments = 0, FuncType = FunctionType.Scalar)]
    class FGetDate : SqliteFunction { public override object Invoke(object[] a) => TSql.F(DateTime.Now); }
    [SqliteFunction(Name = "tsql_len", Arguments = 1, FuncType = FunctionType.Scalar)]
    class FLen : SqliteFunction { public override object Invoke(object[] a) => a[0] is DBNull || a[0] == null ? null : (object)(long)Convert.ToString(a[0], TSql.Inv).TrimEnd(' ').Length; }
    /// <summary>
    /// A negative length is clamped to zero, which gives an empty string. The same holds for
    /// tsql_right. In SQL Server, LEFT and RIGHT instead raise an invalid length error.
    /// </summary>
    [SqliteFunction(Name = "tsql_left", Arguments = 2, FuncType = FunctionType.Scalar)]
    class FLeft : SqliteFunction { public override object Invoke(object[] a) { if (a[0] is DBNull) return null; var s = Convert.ToString(a[0], TSql.Inv); int n = Math.Max(0, Convert.ToInt32(a[1])); return s.Length <= n ? s : s.Substring(0, n); } }
    [SqliteFunction(Name = "tsql_right", Arguments = 2, FuncType = FunctionType.Scalar)]
    class FRight : SqliteFunction { public override object Invoke(object[] a) { if (a[0] is DBNull) return null; var s = Convert.ToString(a[0], TSql.Inv); int n = Math.Max(0, Convert.ToInt32(a[1])); return s.Length <= n ? s : s.Substring(s.Length - n); } }
    [SqliteFunction(Name = "tsql_charindex", Arguments = -1, FuncType = FunctionType.Scalar)]
    class FCharIndex : SqliteFunction
    {
        public override object Invoke(object[] a)
        {
            if (a[0] is DBNull || a[1] is DBNull) return null;
            int start = a.Length > 2 ? Math.Max(1, Convert.ToInt32(a[2])) - 1 : 0; var s = Convert.ToString(a[1], TSql.Inv);
            if (start > s.Length) return 0L;
            return (long)(s.IndexOf(Convert.ToString(a[0], TSql.Inv), start, StringComparison.OrdinalIgnoreCase) + 1);
        }
    }
    [SqliteFunction(Name = "tsql_year", Arguments = 1, FuncType = FunctionType.Scalar)]
    class FYear : SqliteFunction { public override object Invoke(object[] a) => TSql.D(a[0])?.Year; }
    [SqliteFunction(Name = "tsql_month", Arguments = 1, FuncType = FunctionType.Scalar)]
    class FMonth : SqliteFunction { public override object Invoke(object[] a) => TSql.D(a[0])?.Month; }
    [SqliteFunction(Name = "tsql_day", Arguments = 1, FuncType = FunctionType.Scalar)]
    class FDay : SqliteFunction { public override object Invoke(object[] a) => TSql.D(a[0])?.Day; }
    /// <summary>
    /// A negative count gives an empty string here, unlike SQL Server, where SPACE returns NULL.
    /// </summary>
    [SqliteFunction(Name = "tsql_space", Arguments = 1, FuncType = FunctionType.Scalar)]
    class FSpace : SqliteFunction { public override object Invoke(object[] a) => new string(' ', Math.Max(0, Convert.ToInt32(a[0]))); }
    /// <summary>
    /// A negative count gives an empty string here, unlike SQL Server, where REPLICATE returns
    /// NULL.
    /// </summary>
    [SqliteFunction(Name = "tsql_replicate", Arguments = 2, FuncType = FunctionType.Scalar)]
    class FReplicate : SqliteFunction { public override object Invoke(object[] a) => a[0] is DBNull ? null : string.Concat(Enumerable.Repeat(Convert.ToString(a[0], TSql.Inv), Math.Max(0, Convert.ToInt32(a[1])))); }
    /// <summary>
    /// PadLeft never shortens, so STR(123456, 3) gives "123456" here, while SQL Server fills a
    /// too-narrow result with asterisks ("***").
    /// </summary>
    [SqliteFunction(Name = "tsql_str", Arguments = -1, FuncType = FunctionType.Scalar)]
    class FStr : SqliteFunction
    {
        public override object Invoke(object[] a)
        {
            if (a[0] is DBNull) return null;
            int len = a.Length > 1 ? Convert.ToInt32(a[1]) : 10, dec = a.Length > 2 ? Convert.ToInt32(a[2]) : 0;
            return Math.Round(Convert.ToDouble(a[0], TSql.Inv), dec, MidpointRounding.AwayFromZero).ToString("F" + dec, TSql.Inv).PadLeft(len);
        }
    }
    [SqliteFunction(Name = "tsql_newid", Arguments = 0, FuncType = FunctionType.Scalar)]
    class FNewId : SqliteFunction { public override object Invoke(object[] a) => Guid.NewGuid().ToString().ToUpperInvariant(); }
    [SqliteFunction(Name = "tsql_ceiling", Arguments = 1, FuncType = FunctionType.Scalar)]
    class FCeiling : SqliteFunction { public override object Invoke(object[] a) => a[0] is DBNull ? null : (object)Math.Ceiling(Convert.ToDouble(a[0], TSql.Inv)); }
    [SqliteFunction(Name = "tsql_floor", Arguments = 1, FuncType = FunctionType.Scalar)]
    class FFloor : SqliteFunction { public override object Invoke(object[] a) => a[0] is DBNull ? null : (object)Math.Floor(Convert.ToDouble(a[0], TSql.Inv)); }
    [SqliteFunction(Name = "tsql_round", Arguments = -1, FuncType = FunctionType.Scalar)]
    class FRound : SqliteFunction
    {
        public override object Invoke(object[] a)
        {
            if (a[0] is DBNull) return null;
            int n = a.Length > 1 ? Convert.ToInt32(a[1]) : 0; decimal v = Convert.ToDecimal(a[0], TSql.Inv), f = 1m;
            for (int i = 0; i < Math.Abs(n); i++) f *= 10m;
            bool trunc = a.Length > 2 && Convert.ToInt32(a[2]) != 0;
            decimal r = n >= 0 ? (trunc ? Math.Truncate(v * f) : Math.Round(v * f, MidpointRounding.AwayFromZero)) / f : (trunc ? Math.Truncate(v / f) : Math.Round(v / f, MidpointRounding.AwayFromZero)) * f;
            return a[0] is long ? (object)(long)r : (double)r;
        }
    }
    [SqliteFunction(Name = "tsql_isnumeric", Arguments = 1, FuncType = FunctionType.Scalar)]
    class FIsNumeric : SqliteFunction { public override object Invoke(object[] a) => a[0] is DBNull ? 0L : a[0] is string s ? (double.TryParse(s, NumberStyles.Any, TSql.Inv, out _) ? 1L : 0L) : 1L; }
    [SqliteFunction(Name = "tsql_isdate", Arguments = 1, FuncType = FunctionType.Scalar)]
    class FIsDate : SqliteFunction { public override object Invoke(object[] a) => TSql.D(a[0]) == null ? 0L : 1L; }
    /// <summary>
    /// Formatting always uses en-US, and only two arguments are accepted. SQL Server's FORMAT also
    /// takes an optional culture argument.
    /// </summary>
    [SqliteFunction(Name = "tsql_format", Arguments = 2, FuncType = FunctionType.Scalar)]
    class FFormat : SqliteFunction
    {
        public override object Invoke(object[] a)
        {
            if (a[0] is DBNull) return null; var f = Convert.ToString(a[1], TSql.Inv);
            if (a[0] is string s && TSql.D(s) is DateTime d) return d.ToString(f, CultureInfo.GetCultureInfo("en-US"));
            return Convert.ToDouble(a[0], TSql.Inv).ToString(f, CultureInfo.GetCultureInfo("en-US"));
        }
    }
    [SqliteFunction(Name = "tsql_convert", Arguments = -1, FuncType = FunctionType.Scalar)]
    class FConvert : SqliteFunction { public override object Invoke(object[] a) => TSql.Convert_(Convert.ToString(a[0], TSql.Inv), a[1], a.Length > 2 ? a[2] : null); }
    /// <summary>
    /// For hours, minutes, seconds and milliseconds the fraction of the amount is kept, so
    /// DATEADD(hour, 1.5, d) adds 90 minutes. SQL Server truncates it and adds 1 hour. Any unlisted
    /// part adds days here, where SQL Server rejects an invalid datepart.
    /// </summary>
    [SqliteFunction(Name = "tsql_dateadd", Arguments = 3, FuncType = FunctionType.Scalar)]
    class FDateAdd : SqliteFunction
    {
        public override object Invoke(object[] a)
        {
            var d = TSql.D(a[2]); if (d == null || a[1] is DBNull) return null; double n = Convert.ToDouble(a[1], TSql.Inv); int ni = (int)n;
            switch (TSql.Part(a[0]))
            {
                case "year": case "yy": case "yyyy": return TSql.F(d.Value.AddYears(ni));
                case "quarter": case "qq": case "q": return TSql.F(d.Value.AddMonths(3 * ni));
                case "month": case "mm": case "m": return TSql.F(d.Value.AddMonths(ni));
                case "week": case "wk": case "ww": return TSql.F(d.Value.AddDays(7 * ni));
                case "hour": case "hh": return TSql.F(d.Value.AddHours(n));
                case "minute": case "mi": case "n": return TSql.F(d.Value.AddMinutes(n));
                case "second": case "ss": case "s": return TSql.F(d.Value.AddSeconds(n));
                case "millisecond": case "ms": return TSql.F(d.Value.AddMilliseconds(n));
                default: return TSql.F(d.Value.AddDays(ni));
            }
        }
    }
    /// <summary>
    /// Any part not listed, millisecond included, counts whole days here. SQL Server counts
    /// milliseconds and rejects an invalid datepart.
    /// </summary>
    [SqliteFunction(Name = "tsql_datediff", Arguments = 3, FuncType = FunctionType.Scalar)]
    class FDateDiff : SqliteFunction
    {
        public override object Invoke(object[] a)
        {
            var x = TSql.D(a[1]); var y = TSql.D(a[2]); if (x == null || y == null) return null;
            DateTime p = x.Value, q = y.Value;
            switch (TSql.Part(a[0]))
            {
                case "year": case "yy": case "yyyy": return (long)(q.Year - p.Year);
                case "quarter": case "qq": case "q": return (long)((q.Year * 4 + (q.Month - 1) / 3) - (p.Year * 4 + (p.Month - 1) / 3));
                case "month": case "mm": case "m": return (long)((q.Year - p.Year) * 12 + q.Month - p.Month);
                case "week": case "wk": case "ww": return (long)Math.Floor((q.Date.AddDays(-(int)q.DayOfWeek) - p.Date.AddDays(-(int)p.DayOfWeek)).TotalDays / 7);
                case "hour": case "hh": return (long)Math.Floor((new DateTime(q.Year, q.Month, q.Day, q.Hour, 0, 0) - new DateTime(p.Year, p.Month, p.Day, p.Hour, 0, 0)).TotalHours);
                case "minute": case "mi": case "n": return (long)Math.Floor((q.AddSeconds(-q.Second).AddMilliseconds(-q.Millisecond) - p.AddSeconds(-p.Second).AddMilliseconds(-p.Millisecond)).TotalMinutes);
                case "second": case "ss": case "s": return (long)Math.Floor((q.AddMilliseconds(-q.Millisecond) - p.AddMilliseconds(-p.Millisecond)).TotalSeconds);
                default: return (long)(q.Date - p.Date).TotalDays;
            }
        }
    }
    /// <summary>
    /// Weekday is always numbered with Sunday as 1, unlike SQL Server, where it follows SET
    /// DATEFIRST. Parts not listed, such as week or millisecond, give the day of the month here.
    /// </summary>
    [SqliteFunction(Name = "tsql_datepart", Arguments = 2, FuncType = FunctionType.Scalar)]
    class FDatePart : SqliteFunction
    {
        public override object Invoke(object[] a)
        {
            var x = TSql.D(a[1]); if (x == null) return null; var d = x.Value;
            switch (TSql.Part(a[0]))
            {
                case "year": case "yy": case "yyyy": return (long)d.Year;
                case "quarter": case "qq": case "q": return (long)((d.Month - 1) / 3 + 1);
                case "month": case "mm": case "m": return (long)d.Month;
                case "dayofyear": case "dy": case "y": return (long)d.DayOfYear;
                case "weekday": case "dw": return (long)d.DayOfWeek + 1;
                case "hour": case "hh": return (long)d.Hour;
                case "minute": case "mi": case "n": return (long)d.Minute;
                case "second": case "ss": case "s": return (long)d.Second;
                default: return (long)d.Day;
            }
        }
    }
    [SqliteFunction(Name = "tsql_datename", Arguments = 2, FuncType = FunctionType.Scalar)]
    class FDateName : SqliteFunction
    {
        public override object Invoke(object[] a)
        {
            var x = TSql.D(a[1]); if (x == null) return null;
            switch (TSql.Part(a[0])) { case "month": case "mm": case "m": return x.Value.ToString("MMMM", TSql.Inv); case "weekday": case "dw": return x.Value.DayOfWeek.ToString(); }
            return new FDatePart().Invoke(a)?.ToString();
        }
    }
}
