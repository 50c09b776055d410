// Stands in for SQL Server's query engine: each catalog is one SQLite file in the data folder; a batch of
// T-SQL runs statement by statement (IF/ELSE, BEGIN/END, WHILE, DECLARE/SET variables, EXEC of stored
// procedures kept in the catalog's __procs table, transactions, USE, CREATE/DROP DATABASE).
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using Mono.Data.Sqlite;

namespace SqlServerStandIn
{
    class SqlError : Exception
    {
        public int Number;
        public SqlError(int number, string msg) : base(msg) { Number = number; }
    }

    static partial class Engine
    {
        public static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
        public static string DataDir;
        public static readonly object Gate = new object();
        static readonly Dictionary<SqliteConnection, int> TranDepth = new Dictionary<SqliteConnection, int>();
        static readonly Dictionary<string, SqliteConnection> Conns = new Dictionary<string, SqliteConnection>(StringComparer.OrdinalIgnoreCase);

        public static IEnumerable<string> CatalogNames() =>
            new[] { "master" }.Concat(Directory.GetFiles(DataDir, "*.db").Select(Path.GetFileNameWithoutExtension)
                .Where(n => !n.Equals("master", StringComparison.OrdinalIgnoreCase)).OrderBy(n => n));

        public static string CatalogPath(string name)
        {
            if (string.IsNullOrEmpty(name)) return null;
            foreach (var f in Directory.GetFiles(DataDir, "*.db"))
                if (Path.GetFileNameWithoutExtension(f).Equals(name, StringComparison.OrdinalIgnoreCase)) return f;
            if (name.Equals("master", StringComparison.OrdinalIgnoreCase)) return Path.Combine(DataDir, "master.db");
            return null;
        }

        public static SqliteConnection Open(string name)
        {
            if (Conns.TryGetValue(name, out var c)) return c;
            var path = CatalogPath(name) ?? throw new SqlError(911, "Database '" + name + "' does not exist. Make sure that the name is entered correctly.");
            c = new SqliteConnection("Data Source=" + path + ";Version=3");
            c.Open();
            using (var cmd = new SqliteCommand("PRAGMA busy_timeout = 5000; CREATE TABLE IF NOT EXISTS __procs (name TEXT PRIMARY KEY COLLATE NOCASE, params TEXT, body TEXT)", c)) cmd.ExecuteNonQuery();
            Conns[name] = c;
            return c;
        }

        public static void CloseCatalog(string name)
        {
            foreach (var k in Conns.Keys.Where(k => k.Equals(name, StringComparison.OrdinalIgnoreCase)).ToList())
            { Conns[k].Close(); Conns[k].Dispose(); Conns.Remove(k); }
            SqliteConnection.ClearAllPools();
        }

        public static void CloseAll() { foreach (var k in Conns.Keys.ToList()) CloseCatalog(k); }

        // ---------------- session ----------------
        public class Session
        {
            public string Db = "master";
            public long RowCount;
            public bool InTran, NoCount, FmtOnly, Browse, IdentityDeclared;
            public TdsWriter W;
            public SqliteConnection Conn => Open(Db);

            HashSet<string> textCols; string textColsDb; long textColsVer = -1;
            public HashSet<string> TextColumns()
            {
                long ver;
                using (var cmd = new SqliteCommand("PRAGMA schema_version", Conn)) ver = Convert.ToInt64(cmd.ExecuteScalar());
                if (textCols != null && textColsDb == Db && ver == textColsVer) return textCols;
                var all = new Dictionary<string, bool>(StringComparer.OrdinalIgnoreCase);
                using (var cmd = new SqliteCommand("SELECT p.name, p.type FROM sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type = 'table'", Conn))
                using (var r = cmd.ExecuteReader())
                    while (r.Read())
                    {
                        string ty = r.GetString(1).ToUpperInvariant(); bool text = ty.Contains("CHAR") || ty.Contains("TEXT");
                        all[r.GetString(0)] = all.TryGetValue(r.GetString(0), out var prev) ? prev && text : text;
                    }
                textCols = new HashSet<string>(all.Where(x => x.Value).Select(x => x.Key), StringComparer.OrdinalIgnoreCase);
                textColsDb = Db; textColsVer = ver;
                return textCols;
            }

            public bool HasObject(string name)
            {
                name = name.Trim('[', ']'); if (name.StartsWith("dbo.", StringComparison.OrdinalIgnoreCase)) name = name.Substring(4);
                using (var cmd = new SqliteCommand("SELECT (SELECT COUNT(*) FROM sqlite_master WHERE name = @n COLLATE NOCASE) + (SELECT COUNT(*) FROM __procs WHERE name = @n)", Conn))
                { cmd.Parameters.Add(new SqliteParameter("@n", name)); return Convert.ToInt64(cmd.ExecuteScalar()) > 0; }
            }

            public void Use(string db)
            {
                if (CatalogPath(db) == null) throw new SqlError(911, "Database '" + db + "' does not exist. Make sure that the name is entered correctly.");
                string old = Db; Db = CatalogPath(db) == null ? db : (db.Equals("master", StringComparison.OrdinalIgnoreCase) ? "master" : Path.GetFileNameWithoutExtension(CatalogPath(db)));
                Open(Db);
                W?.EnvChange(1, Db, old);
            }

            public void Begin()
            {
                // A second BEGIN TRANSACTION while one is open does nothing here, so the first
                // COMMIT ends the transaction. SQL Server raises @@TRANCOUNT on each BEGIN and
                // commits only when the outermost COMMIT brings it to zero.
                if (InTran) return;
                TranDepth.TryGetValue(Conn, out int dep);
                if (dep == 0) Exec("BEGIN", null);
                TranDepth[Conn] = dep + 1; InTran = true;
                // Every transaction is announced with the same descriptor value 1, whereas SQL
                // Server gives each transaction its own descriptor.
                W?.EnvChangeBytes(8, BitConverter.GetBytes(1L), new byte[0]);
            }

            public void End(bool commit)
            {
                // COMMIT with no open transaction returns silently here, while SQL Server raises
                // error 3902 for it.
                if (!InTran) { if (!commit) throw new SqlError(3903, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION."); return; }
                TranDepth.TryGetValue(Conn, out int dep);
                TranDepth[Conn] = Math.Max(0, dep - 1);
                if (dep <= 1) try { Exec(commit ? "COMMIT" : "ROLLBACK", null); } catch (SqliteException) { }
                InTran = false;
                W?.EnvChangeBytes((byte)(commit ? 9 : 10), new byte[0], BitConverter.GetBytes(1L));
            }

            public int Exec(string sql, Dictionary<string, object> vars)
            {
                using (var cmd = Cmd(sql, vars)) return cmd.ExecuteNonQuery();
            }

            public SqliteCommand Cmd(string sql, Dictionary<string, object> vars)
            {
                var cmd = new SqliteCommand(sql, Conn);
                if (vars != null)
                    foreach (var t in TSql.Tokenize(sql))
                        if (t.T == TT.Var && !t.S.StartsWith("@@") && !cmd.Parameters.Contains(t.S))
                        {
                            if (!vars.TryGetValue(t.S.ToLowerInvariant(), out var v)) throw new SqlError(137, "Must declare the scalar variable \"" + t.S + "\".");
                            cmd.Parameters.Add(new SqliteParameter(t.S, ToSqlite(v)));
                        }
                return cmd;
            }

            public ResultSet Query(string sql, Dictionary<string, object> vars, bool schema = true)
            {
                using (var cmd = Cmd(sql, vars))
                using (var r = cmd.ExecuteReader())
                {
                    int n = r.FieldCount;
                    var rs = new ResultSet { Names = new string[n], Kinds = new Kind[n] };
                    var decl = new string[n];
                    // Column names containing a space or any character other than letters, digits,
                    // _, @, # and $ go out blank, while SQL Server returns an alias as written,
                    // such as [first name].
                    for (int i = 0; i < n; i++) { rs.Names[i] = r.GetName(i); if (!System.Text.RegularExpressions.Regex.IsMatch(rs.Names[i] ?? "", @"^[\w@#$ ]+$") || rs.Names[i].Contains(" ")) rs.Names[i] = ""; try { decl[i] = r.GetDataTypeName(i); } catch { } }
                    // base table, key, identity and NOT NULL of each column: identity and nullability go out with every result, the rest in browse mode
                    // (the reader's schema table is slow to build, so it is kept per statement text until the catalog's schema changes)
                    long ver = 0; string key = Db + "\n" + sql;
                    if (schema) using (var vc = new SqliteCommand("PRAGMA schema_version", Conn)) ver = Convert.ToInt64(vc.ExecuteScalar());
                    if (schema && SchemaCache.TryGetValue(key, out var known) && known.Key == ver && known.Value.Identity.Length == n)
                    {
                        var k = known.Value; rs.BaseTables = k.BaseTables; rs.BaseColumns = k.BaseColumns; rs.Keys = k.Keys; rs.Identity = k.Identity; rs.NotNull = k.NotNull;
                    }
                    else if (schema)
                    {
                        rs.BaseTables = new string[n]; rs.BaseColumns = new string[n]; rs.Keys = new bool[n]; rs.Identity = new bool[n]; rs.NotNull = new bool[n];
                        if (SchemaCache.Count > 2000) SchemaCache.Clear();
                        SchemaCache[key] = new KeyValuePair<long, ResultSet>(ver, new ResultSet { BaseTables = rs.BaseTables, BaseColumns = rs.BaseColumns, Keys = rs.Keys, Identity = rs.Identity, NotNull = rs.NotNull });
                        try
                        {
                            var st = r.GetSchemaTable();
                            for (int i = 0; i < n && i < st.Rows.Count; i++)
                            {
                                var row = st.Rows[i];
                                string bt = row["BaseTableName"] as string;
                                if (string.IsNullOrEmpty(bt)) continue;
                                rs.BaseTables[i] = bt; rs.BaseColumns[i] = row["BaseColumnName"] as string;
                                rs.Keys[i] = row["IsKey"] is bool k && k;
                                rs.Identity[i] = row["IsAutoIncrement"] is bool a && a;
                                rs.NotNull[i] = rs.Identity[i] || row["AllowDBNull"] is bool nb && !nb;
                            }
                        }
                        catch { }
                    }
                    while (r.Read())
                    {
                        var vals = new object[n];
                        for (int i = 0; i < n; i++) { try { vals[i] = r.GetValue(i); } catch { try { vals[i] = r.GetString(i); } catch { vals[i] = null; } } }
                        rs.Rows.Add(vals);
                    }
                    for (int i = 0; i < n; i++) rs.Kinds[i] = Decide(decl[i], rs.Rows, i);
                    return rs;
                }
            }
        }

        static readonly Dictionary<string, KeyValuePair<long, ResultSet>> SchemaCache = new Dictionary<string, KeyValuePair<long, ResultSet>>();

        public static object ToSqlite(object v)
        {
            switch (v)
            {
                case null: return DBNull.Value;
                case DateTime d: return TSql.F(d);
                case bool b: return b ? 1L : 0L;
                // decimal values are stored as double, so digits beyond double precision are lost,
                // unlike SQL Server's exact decimal and money types.
                case decimal m: return (double)m;
                case int i: return (long)i;
                default: return v;
            }
        }

        static Kind Decide(string decl, List<object[]> rows, int i)
        {
            string d = (decl ?? "").ToUpperInvariant(); int p = d.IndexOf('('); if (p >= 0) d = d.Substring(0, p); d = d.Trim();
            Kind k;
            switch (d)
            {
                case "INT": case "INTEGER": case "SMALLINT": case "TINYINT": k = Kind.Int; break;
                case "BIGINT": case "INT64": case "LONG": k = Kind.BigInt; break;
                case "BIT": case "BOOL": case "BOOLEAN": k = Kind.Bit; break;
                case "FLOAT": case "REAL": case "DOUBLE": k = Kind.Float; break;
                case "MONEY": case "SMALLMONEY": case "DECIMAL": case "NUMERIC": case "CURRENCY": k = Kind.Money; break;
                case "DATETIME": case "DATE": case "SMALLDATETIME": case "DATETIME2": k = Kind.DateTime; break;
                case "CHAR": case "VARCHAR": case "NVARCHAR": case "NCHAR": case "TEXT": case "NTEXT": case "STRING": case "MEMO": k = Kind.NVarChar; break;
                default: k = Infer(rows, i); break;
            }
            // values the declared type can't carry go out as text
            for (int r = 0; r < rows.Count; r++)
            {
                var v = rows[r][i];
                if (v == null || v is DBNull) continue;
                try
                {
                    switch (k)
                    {
                        case Kind.Int:
                            var l = Convert.ToInt64(v, Inv);
                            if (l > int.MaxValue || l < int.MinValue) k = Kind.BigInt;
                            rows[r][i] = l; break;
                        case Kind.BigInt: rows[r][i] = Convert.ToInt64(v, Inv); break;
                        case Kind.Bit: rows[r][i] = v is string s ? s != "0" && !s.Equals("false", StringComparison.OrdinalIgnoreCase) : Convert.ToBoolean(v, Inv); break;
                        case Kind.Float: rows[r][i] = Convert.ToDouble(v, Inv); break;
                        case Kind.Money: rows[r][i] = Convert.ToDecimal(v, Inv); break;
                        case Kind.DateTime: rows[r][i] = v is DateTime ? v : TSql.D(v) ?? throw new FormatException(); break;
                        default:
                            if (v is DateTime dt) rows[r][i] = TSql.F(dt);
                            else if (v is byte[] b) rows[r][i] = BitConverter.ToString(b);
                            else if (v is double db) rows[r][i] = db.ToString(Inv);
                            // An nvarchar column with any value over 4000 characters is reported
                            // as nvarchar(max) for this result, whereas SQL Server reports the
                            // column's declared type whatever the data.
                            if (k == Kind.NVarChar && Convert.ToString(rows[r][i], Inv).Length > 4000) k = Kind.NVarCharMax;
                            break;
                    }
                }
                catch { k = Kind.NVarChar; r = -1; for (int j = 0; j < rows.Count; j++) if (rows[j][i] is DateTime dt) rows[j][i] = TSql.F(dt); }
            }
            return k;
        }

        static Kind Infer(List<object[]> rows, int i)
        {
            Kind? k = null;
            foreach (var row in rows)
            {
                var v = row[i];
                if (v == null || v is DBNull) continue;
                Kind x = v is long || v is int ? Kind.Int : v is double || v is float ? Kind.Float : v is decimal ? Kind.Money : v is bool ? Kind.Bit
                    : v is DateTime ? Kind.DateTime : v is string s && s.Length >= 19 && TSql.NormDate(s.Substring(0, 10)) != null && TSql.D(s) != null ? Kind.DateTime : Kind.NVarChar;
                if (k == null) k = x;
                else if (k != x) k = (k == Kind.Int && x == Kind.Float || k == Kind.Float && x == Kind.Int) ? Kind.Float : Kind.NVarChar;
            }
            return k ?? Kind.Int;
        }
    }
}
