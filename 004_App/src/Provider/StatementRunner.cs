// Runs one parsed statement for a connection. A SELECT sends the service the part of its WHERE that
// the service query can express (conditions on filterable fields joined by AND), reads every page,
// turns entities (or their lines, or report rows) into rows by the table's schema, and then evaluates
// locally everything: the whole WHERE, the LEFT JOIN, ORDER BY, LIMIT and the column list.
// The stored procedures are the OAuth ones and the report-view builder.
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Xml.Linq;

namespace App.Channels
{
	internal sealed class StatementRunner
	{
		const int PageSize = 1000;
		readonly QboService service;
		readonly string location;
		readonly int maxRows;
		readonly Func<string, object> parameter;

		public StatementRunner(QboService service, string location, int maxRows, Func<string, object> parameter)
		{
			this.service = service;
			this.location = location;
			this.maxRows = maxRows;
			this.parameter = parameter;
		}

		public DataTable Run(SqlStatement statement)
		{
			switch (statement.GetStatementType()) {
				case StatementType.RESETSCHEMACACHE:
					SchemaStore.Reset();
					return null;
				case StatementType.EXEC:
					return Execute((SqlExecStatement)statement);
				default:
					return Select((SqlQueryStatement)statement);
			}
		}

		// ---------------- values ----------------

		static readonly string[] DateFormats = { "yyyy-MM-dd", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-ddTHH:mm:sszzz", "yyyy-MM-dd HH:mm:ss", "MM/dd/yyyy", "M/d/yyyy" };

		/// <summary>A date from a DateTime or from text in the current culture's form, or an ISO form.</summary>
		internal static DateTime ToDate(object v)
		{
			if (v is DateTime) return (DateTime)v;
			if (v is DateTimeOffset) return ((DateTimeOffset)v).LocalDateTime;
			string s = Convert.ToString(v, CultureInfo.InvariantCulture).Trim();
			DateTime d;
			DateTimeOffset o;
			if (s.Length > 10 && s[4] == '-' && DateTimeOffset.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, out o)) return o.LocalDateTime;
			if (DateTime.TryParseExact(s, DateFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, out d)) return d;
			if (DateTime.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.None, out d)) return d;
			if (DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, out d)) return d;
			throw new QboException("Could not read '" + s + "' as a date.");
		}

		static bool ToBool(object v)
		{
			if (v is bool) return (bool)v;
			string s = Convert.ToString(v, CultureInfo.InvariantCulture).Trim();
			if (s == "1") return true;
			if (s == "0") return false;
			return bool.Parse(s);
		}

		static object Typed(string text, string type)
		{
			if (text == null) return null;
			if (text.Length == 0 && type != "string") return null;
			switch (type) {
				case "date": return ToDate(text).Date;
				case "datetime": return ToDate(text);
				case "decimal": return decimal.Parse(text, NumberStyles.Any, CultureInfo.InvariantCulture);
				case "int": return int.Parse(text, CultureInfo.InvariantCulture);
				case "bool": return ToBool(text);
				default: return text;
			}
		}

		/// <summary>Compares two values in the type of the more specific one; null when either is null.</summary>
		static int? Compare(object a, object b)
		{
			if (a == null || b == null || a is DBNull || b is DBNull) return null;
			if (a is DateTime || b is DateTime) return ToDate(a).CompareTo(ToDate(b));
			if (a is bool || b is bool) return ToBool(a).CompareTo(ToBool(b));
			if (IsNumber(a) || IsNumber(b)) {
				decimal x, y;
				if (decimal.TryParse(Convert.ToString(a, CultureInfo.InvariantCulture), NumberStyles.Any, CultureInfo.InvariantCulture, out x) &&
					decimal.TryParse(Convert.ToString(b, CultureInfo.InvariantCulture), NumberStyles.Any, CultureInfo.InvariantCulture, out y)) return x.CompareTo(y);
			}
			return string.Compare(Convert.ToString(a, CultureInfo.InvariantCulture), Convert.ToString(b, CultureInfo.InvariantCulture), StringComparison.OrdinalIgnoreCase);
		}

		static bool IsNumber(object v)
		{
			return v is decimal || v is int || v is long || v is double || v is float || v is short;
		}

		// ---------------- SELECT ----------------

		sealed class Source
		{
			public SqlTable Table;
			public TableSchema Schema;
		}

		/// <summary>A joined row: one value array per source (null for an unmatched LEFT JOIN side).</summary>
		sealed class Row
		{
			public object[][] Parts;
		}

		List<Source> sources;

		KeyValuePair<int, int> Resolve(SqlColumn c)
		{
			for (int i = 0; i < sources.Count; i++) {
				if (!sources[i].Table.Matches(c.Table)) continue;
				int idx = sources[i].Schema.Columns.FindIndex(x => string.Equals(x.Name, c.Name, StringComparison.OrdinalIgnoreCase));
				if (idx >= 0) return new KeyValuePair<int, int>(i, idx);
			}
			throw new QboException("Unknown column '" + c + "'.");
		}

		object Value(SqlExpression e, Row r)
		{
			var c = e as SqlColumn;
			if (c != null) {
				var at = Resolve(c);
				var part = r.Parts[at.Key];
				return part == null ? null : part[at.Value];
			}
			var p = e as SqlParameterRef;
			if (p != null) return parameter(p.Name);
			var v = e as SqlValue;
			if (v != null) return v.Value;
			return Test(e, r);
		}

		bool? Test(SqlExpression e, Row r)
		{
			var crit = e as SqlCondition;
			if (crit != null) {
				if (crit.LogicOp == "NOT") { bool? x = Test(crit.Items[0], r); return x.HasValue ? !x.Value : (bool?)null; }
				bool and = crit.LogicOp == "AND";
				bool? result = and;
				foreach (var item in crit.Items) {
					bool? x = Test(item, r);
					if (and) { if (x == false) return false; if (x == null) result = null; }
					else { if (x == true) return true; if (x == null) result = null; }
				}
				return result;
			}
			var cond = e as SqlCriteria;
			if (cond == null) { object v = Value(e, r); return v == null ? (bool?)null : ToBool(v); }
			object left = Value(cond.Left, r);
			switch (cond.Operator) {
				case "ISNULL": return left == null;
				case "ISNOTNULL": return left != null;
				case "IN": {
					if (left == null) return null;
					bool found = cond.List.Any(x => Compare(left, Value(x, r)) == 0);
					return cond.Negated ? !found : found;
				}
				case "LIKE": {
					object pat = Value(cond.Right, r);
					if (left == null || pat == null) return null;
					string rx = "^" + Regex.Escape(Convert.ToString(pat, CultureInfo.InvariantCulture)).Replace("%", ".*").Replace("_", ".") + "$";
					bool m = Regex.IsMatch(Convert.ToString(left, CultureInfo.InvariantCulture), rx, RegexOptions.IgnoreCase | RegexOptions.Singleline);
					return cond.Negated ? !m : m;
				}
			}
			int? c = Compare(left, Value(cond.Right, r));
			if (c == null) return null;
			switch (cond.Operator) {
				case "=": return c == 0;
				case "<>": return c != 0;
				case "<": return c < 0;
				case ">": return c > 0;
				case "<=": return c <= 0;
				default: return c >= 0;
			}
		}

		static IEnumerable<SqlExpression> Conjuncts(SqlExpression e)
		{
			var c = e as SqlCondition;
			if (c != null && c.LogicOp == "AND") return c.Items.SelectMany(Conjuncts);
			return e == null ? Enumerable.Empty<SqlExpression>() : new[] { e };
		}

		/// <summary>
		/// The service query text for a value of a column, or null where it has none: as the query
		/// translator writes values, booleans bare, dates as 'yyyy-MM-dd', date-times in UTC, numbers
		/// quoted, text quoted with backslash, quote and hyphen escaped.
		/// </summary>
		static string Literal(object v, ColumnSchema col)
		{
			if (v == null) return null;
			try {
				switch (col.Type) {
					case "date": return "'" + ToDate(v).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) + "'";
					case "datetime": return "'" + ToDate(v).ToUniversalTime().ToString("yyyy-MM-dd'T'HH:mm:ss", CultureInfo.InvariantCulture) + "Z'";
					case "bool": return ToBool(v) ? "true" : "false";
					case "decimal": case "int": return "'" + decimal.Parse(Convert.ToString(v, CultureInfo.InvariantCulture), NumberStyles.Any, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture) + "'";
					default: return "'" + Convert.ToString(v, CultureInfo.InvariantCulture).Replace("\\", "\\\\").Replace("-", "\\-").Replace("'", "\\'") + "'";
				}
			} catch (Exception ex) when (ex is FormatException || ex is QboException) {
				return null;
			}
		}

		/// <summary>The WHERE text for the service: each AND-ed condition on a filterable field of the source.</summary>
		string PushDown(int source, SqlExpression criteria)
		{
			var parts = new List<string>();
			var empty = new Row { Parts = new object[sources.Count][] };
			foreach (var e in Conjuncts(criteria)) {
				var c = e as SqlCriteria;
				var col = c == null ? null : c.Left as SqlColumn;
				if (col == null) continue;
				KeyValuePair<int, int> at;
				try { at = Resolve(col); } catch (QboException) { continue; }
				if (at.Key != source) continue;
				ColumnSchema cs = sources[source].Schema.Columns[at.Value];
				if (string.IsNullOrEmpty(cs.FilterName)) continue;
				if (c.Operator == "IN" && !c.Negated) {
					if (c.List.Any(x => x is SqlColumn)) continue;
					var lits = c.List.Select(x => Literal(Value(x, empty), cs)).ToList();
					if (lits.Any(l => l == null)) continue;
					parts.Add(cs.FilterName + " IN (" + string.Join(", ", lits) + ")");
				} else if (new[] { "=", "<", ">", "<=", ">=" }.Contains(c.Operator) && !(c.Right is SqlColumn)) {
					string lit = Literal(Value(c.Right, empty), cs);
					if (lit != null) parts.Add(cs.FilterName + " " + c.Operator + " " + lit);
				}
			}
			return string.Join(" AND ", parts);
		}

		static XElement Child(XElement e, string name)
		{
			return e == null ? null : e.Elements().FirstOrDefault(x => string.Equals(x.Name.LocalName, name, StringComparison.OrdinalIgnoreCase));
		}

		static string Read(XElement e, string path)
		{
			string attr = null;
			int at = path.IndexOf('@');
			if (at >= 0) { attr = path.Substring(at + 1); path = path.Substring(0, at); }
			foreach (string step in path.Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries)) e = Child(e, step);
			if (e == null) return null;
			if (attr != null) return e.Attributes().Where(a => string.Equals(a.Name.LocalName, attr, StringComparison.OrdinalIgnoreCase)).Select(a => a.Value).FirstOrDefault();
			return e.HasElements ? null : e.Value;
		}

		List<object[]> Fetch(TableSchema t, string where)
		{
			var rows = new List<object[]>();
			if (t.ObjectType == "Report") {
				var q = t.ReportParameters.Where(p => !string.IsNullOrEmpty(p.Value));
				XElement report = service.Get("reports/" + t.ReportName, q);
				foreach (var row in report.Descendants().Where(x => x.Name.LocalName == "Row" && x.Elements().Any(c => c.Name.LocalName == "ColData"))) {
					var cells = row.Elements().Where(c => c.Name.LocalName == "ColData").ToList();
					rows.Add(t.Columns.Select(c => {
						int i = int.Parse(c.XPath, CultureInfo.InvariantCulture) - 1;
						return i < cells.Count ? Typed((string)cells[i].Attribute("value"), c.Type) : null;
					}).ToArray());
				}
				return rows;
			}
			if (string.IsNullOrEmpty(t.EntityName)) throw new QboException("The EntityName must be specified.");
			foreach (XElement entity in service.Query(t.EntityName, where, PageSize)) {
				if (t.ObjectType == "IPPLineItem") {
					if (string.IsNullOrEmpty(t.LineKey)) throw new QboException("LineKey must be specified if the ObjectType is LineItem.");
					string prefix = t.LineKey + "/";
					foreach (XElement line in entity.Elements().Where(x => x.Name.LocalName == t.LineKey)) {
						rows.Add(t.Columns.Select(c => c.XPath.StartsWith(prefix, StringComparison.OrdinalIgnoreCase)
							? Typed(Read(line, c.XPath.Substring(prefix.Length)), c.Type) : Typed(Read(entity, c.XPath), c.Type)).ToArray());
					}
				} else {
					rows.Add(t.Columns.Select(c => Typed(Read(entity, c.XPath), c.Type)).ToArray());
				}
			}
			return rows;
		}

		DataTable Select(SqlQueryStatement q)
		{
			sources = new List<Source> { new Source { Table = q.Table, Schema = SchemaStore.Get(location, q.Table.Name) } };
			if (q.JoinTable != null) sources.Add(new Source { Table = q.JoinTable, Schema = SchemaStore.Get(location, q.JoinTable.Name) });
			var rows = Fetch(sources[0].Schema, PushDown(0, q.Criteria)).Select(v => new Row { Parts = new[] { v, null } }).ToList();
			if (q.JoinTable != null) rows = Join(q, rows);
			rows = rows.Where(r => q.Criteria == null || Test(q.Criteria, r) == true).ToList();
			if (q.OrderBy.Count > 0) {
				rows.Sort((a, b) => {
					foreach (var o in q.OrderBy) {
						object x = Value(o.Column, a), y = Value(o.Column, b);
						int c = x == null ? (y == null ? 0 : -1) : y == null ? 1 : Compare(x, y).Value;
						if (c != 0) return o.Descending ? -c : c;
					}
					return 0;
				});
			}
			int limit = q.Limit >= 0 ? q.Limit : -1;
			if (maxRows > 0 && (limit < 0 || maxRows < limit)) limit = maxRows;
			if (limit >= 0 && rows.Count > limit) rows = rows.Take(limit).ToList();
			return Project(q, rows);
		}

		List<Row> Join(SqlQueryStatement q, List<Row> left)
		{
			var on = q.JoinCondition as SqlCriteria;
			var a = on == null ? null : on.Left as SqlColumn;
			var b = on == null ? null : on.Right as SqlColumn;
			if (on == null || on.Operator != "=" || a == null || b == null) throw new QboException("A LEFT JOIN must be on one column of each table being equal.");
			var ka = Resolve(a);
			var kb = Resolve(b);
			if (ka.Key == kb.Key) throw new QboException("A LEFT JOIN must compare a column of each table.");
			if (ka.Key == 1) { var t = ka; ka = kb; kb = t; }
			var keys = left.Select(r => r.Parts[0][ka.Value]).Where(v => v != null).Select(v => Convert.ToString(v, CultureInfo.InvariantCulture)).Distinct().ToList();
			TableSchema js = sources[1].Schema;
			ColumnSchema jc = js.Columns[kb.Value];
			var right = new List<object[]>();
			if (keys.Count > 0) {
				if (!string.IsNullOrEmpty(jc.FilterName)) {
					for (int i = 0; i < keys.Count; i += 50) {
						string where = jc.FilterName + " IN (" + string.Join(", ", keys.Skip(i).Take(50).Select(k => Literal(k, jc))) + ")";
						right.AddRange(Fetch(js, where));
					}
				} else {
					right = Fetch(js, null);
				}
			}
			var index = right.Where(r => r[kb.Value] != null).ToLookup(r => Convert.ToString(r[kb.Value], CultureInfo.InvariantCulture), StringComparer.OrdinalIgnoreCase);
			var result = new List<Row>();
			foreach (var r in left) {
				object k = r.Parts[0][ka.Value];
				var matches = k == null ? Enumerable.Empty<object[]>() : index[Convert.ToString(k, CultureInfo.InvariantCulture)];
				bool any = false;
				foreach (var m in matches) { any = true; result.Add(new Row { Parts = new[] { r.Parts[0], m } }); }
				if (!any) result.Add(new Row { Parts = new[] { r.Parts[0], null } });
			}
			return result;
		}

		DataTable Project(SqlQueryStatement q, List<Row> rows)
		{
			var table = new DataTable(q.Table.Name);
			if (q.Columns.Any(c => c is SqlCountAll)) {
				table.Columns.Add(((SqlCountAll)q.Columns.First(c => c is SqlCountAll)).Alias, typeof(int));
				table.Rows.Add(rows.Count);
				return table;
			}
			var getters = new List<Func<Row, object>>();
			foreach (SqlColumn c in q.Columns) {
				if (c.Name == "*") {
					for (int s = 0; s < sources.Count; s++) {
						if (c.Table != null && !sources[s].Table.Matches(c.Table)) continue;
						for (int i = 0; i < sources[s].Schema.Columns.Count; i++) {
							ColumnSchema cs = sources[s].Schema.Columns[i];
							string name = table.Columns.Contains(cs.Name) ? sources[s].Schema.Name + "." + cs.Name : cs.Name;
							table.Columns.Add(name, cs.ClrType);
							int si = s, ci = i;
							getters.Add(r => r.Parts[si] == null ? null : r.Parts[si][ci]);
						}
					}
				} else {
					var at = Resolve(c);
					ColumnSchema cs = sources[at.Key].Schema.Columns[at.Value];
					string name = c.Alias ?? cs.Name;
					if (table.Columns.Contains(name)) name = sources[at.Key].Schema.Name + "." + name;
					table.Columns.Add(name, cs.ClrType);
					getters.Add(r => r.Parts[at.Key] == null ? null : r.Parts[at.Key][at.Value]);
				}
			}
			table.BeginLoadData();
			foreach (var r in rows) table.Rows.Add(getters.Select(g => g(r) ?? DBNull.Value).ToArray());
			table.EndLoadData();
			table.AcceptChanges();
			return table;
		}

		// ---------------- stored procedures ----------------

		DataTable Execute(SqlExecStatement e)
		{
			var args = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
			var empty = new Row { Parts = new object[0][] };
			sources = new List<Source>();
			foreach (var a in e.Arguments) args[a.Key] = Value(a.Value, empty);
			Func<string, string> arg = n => { object v; return args.TryGetValue(n, out v) && v != null ? Convert.ToString(v, CultureInfo.InvariantCulture) : null; };
			var result = new DataTable(e.Procedure);
			switch (e.Procedure.ToLowerInvariant()) {
				case "getoauthaccesstoken": {
					string mode = arg("AuthMode") ?? "WEB";
					if (arg("CallbackUrl") != null) service.CallbackUrl = arg("CallbackUrl");
					KeyValuePair<string, string> code;
					if (arg("Verifier") != null) code = new KeyValuePair<string, string>(arg("Verifier"), null);
					else if (string.Equals(mode, "APP", StringComparison.OrdinalIgnoreCase)) code = service.SignIn();
					else throw new QboException("The Verifier input is required when AuthMode is WEB.");
					var v = service.ExchangeCode(code.Key, code.Value);
					foreach (string c in new[] { "OAuthAccessToken", "OAuthRefreshToken", "CompanyId", "ExpiresIn" }) result.Columns.Add(c);
					string expires;
					v.TryGetValue("expires_in", out expires);
					result.Rows.Add(service.AccessToken, service.RefreshToken, service.CompanyId, expires);
					return result;
				}
				case "disconnectoauthaccesstoken":
					result.Columns.Add("Success");
					result.Rows.Add(service.Revoke() ? "true" : "false");
					return result;
				case "createtransactionlistreport":
					return CreateReport("TransactionList", arg("ReportName") ?? "TransactionListReport", arg);
				default:
					throw new QboException("The stored procedure '" + e.Procedure + "' does not exist.");
			}
		}

		/// <summary>
		/// Writes a report view into the Location folder: its columns are the report's own, its
		/// parameters the procedure's date range (and account). SELECT on the view runs the report.
		/// </summary>
		DataTable CreateReport(string report, string viewName, Func<string, string> arg)
		{
			var t = new TableSchema { Name = viewName, ObjectType = "Report", ReportName = report };
			if (arg("StartDate") != null) t.ReportParameters["start_date"] = ToDate(arg("StartDate")).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture);
			if (arg("EndDate") != null) t.ReportParameters["end_date"] = ToDate(arg("EndDate")).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture);
			if (arg("Account") != null) t.ReportParameters["account"] = arg("Account");
			XElement x = service.Get("reports/" + report, t.ReportParameters);
			int i = 0;
			foreach (XElement c in x.Descendants().Where(e => e.Name.LocalName == "Column")) {
				string title = Read(c, "ColTitle") ?? "";
				string name = Regex.Replace(title, "[^A-Za-z0-9]+", "_").Trim('_');
				if (name.Length == 0) name = "Column" + (i + 1);
				string type = Read(c, "ColType") ?? "";
				t.Columns.Add(new ColumnSchema {
					Name = name,
					Type = type == "Date" ? "date" : type == "Money" ? "decimal" : "string",
					XPath = (++i).ToString(CultureInfo.InvariantCulture)
				});
			}
			SchemaStore.Write(location, t);
			var result = new DataTable(viewName);
			result.Columns.Add("Success", typeof(bool));
			result.Rows.Add(true);
			return result;
		}
	}
}
