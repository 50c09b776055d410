// Local evaluation of a SELECT: what the service query can't express is done over the fetched rows.
//
// How the data-access layer uses it (one SELECT; parameters already bound with SqlParser.SetParameter):
//
//   QueryEvaluatorBase evaluator = QueryEvaluatorBase.Create(connection);
//       // an instance of the type the connection's DbOptions.QueryEvaluation names (QboQueryEvaluator),
//       // else of this base; its Schema is the connection.
//   QueryEvaluation plan = evaluator.Plan(parser.GetSelect());
//       // runs EvaluateQuery, which asks the virtuals QboQueryEvaluator overrides: CanPushCriteria for
//       // each AND-ed WHERE condition, CanOrder for ORDER BY, IsUnderRowLimit for LIMIT, CanCountColumn
//       // for COUNT(...). What they refuse (and every LEFT JOIN) is recorded as a local operation.
//   SqlParser main = plan.GetSourceQuery();
//       // "SELECT * FROM <first table> [WHERE <the pushed conditions>] [ORDER BY ...] [LIMIT n]": run it
//       // as the table's operation's "query" (ONLINESEARCH); its rows, with the table's column names and
//       // data types, make an EvaluationSource (EvaluationSource.FromRecords(columns, records)).
//   foreach (SqlParser q in plan.GetJoinQueries(left)) ...
//       // only with a LEFT JOIN: the second table's rows whose join column takes one of the first table's
//       // values ("... WHERE Id IN (...)"), in chunks; all their rows together make the second source
//       // (with the second table's columns even when no query was needed and it has no rows).
//   EvaluationResult result = plan.Finish(left, right);
//       // the whole WHERE (pushed conditions too: re-applying them changes nothing), the LEFT JOIN,
//       // ORDER BY, OFFSET/LIMIT, COUNT(...) and the select list; typed values (see ToTyped).
//
// Data types are the provider's codes: 3 bool, 5 date, 6 datetime, 7/21 decimal, 8 double, 10 short,
// 11 int, 12 long, 15 float, 16 (and any other) string.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;
using CData.Sql;

namespace App.Channels {
	/// <summary>Decides what of a SELECT the service does; the plan it returns does the rest locally.</summary>
	internal partial class QueryEvaluatorBase {
		/// <summary>The connection the table schemas are read through.</summary>
		protected internal IDataConnection Schema;
		private QueryEvaluation current;

		public static QueryEvaluatorBase Create(IDataConnection connection) {
			Type type = connection == null ? null : connection.GetDbOption(DbOptions.QueryEvaluation) as Type;
			QueryEvaluatorBase evaluator = type != null && typeof(QueryEvaluatorBase).IsAssignableFrom(type)
				? (QueryEvaluatorBase)Activator.CreateInstance(type, true) : new QueryEvaluatorBase();
			evaluator.Schema = connection;
			return evaluator;
		}

		public QueryEvaluation Plan(SqlQueryStatement statement) {
			return (QueryEvaluation)EvaluateQuery(statement);
		}

		protected internal virtual IQueryEvaluationResult EvaluateQuery(SqlQueryStatement q) {
			var plan = current = new QueryEvaluation(q);
			bool join = q.GetJoinTable() != null;
			if (join) AddLocalOperation(q.GetJoinTable(), OperationRank.Join);
			foreach (SqlExpression condition in QueryEvaluation.Conjuncts(q.GetCriteria())) {
				if (plan.RefersOnlyToFirst(condition) && CanPushCriteria(condition)) plan.Pushed.Add(condition);
				else AddLocalOperation(condition, OperationRank.Where);
			}
			bool counts = false;
			foreach (SqlColumn c in q.GetColumns()) {
				if (!(c is SqlFormulaColumn)) continue;
				counts = true;
				// COUNT(...) is always counted over the fetched rows; the source query selects every column.
				if (!CanCountColumn(c)) AddLocalOperation(c, OperationRank.SelectListItem);
			}
			bool ordered = q.GetOrderBy().Size() > 0;
			if (ordered) {
				bool pushed = !join;
				foreach (SqlOrderSpec o in q.GetOrderBy()) pushed = pushed && plan.RefersOnlyToFirst(o.GetExpr()) && CanOrder(o);
				plan.OrderPushed = pushed;
				// The order is applied locally too (a stable sort of rows already in order keeps them).
				if (!pushed) foreach (SqlOrderSpec o in q.GetOrderBy()) AddLocalOperation(o, OperationRank.OrderBy);
			}
			if (q.GetOffsetExpr() != null) AddLocalOperation(q.GetOffsetExpr(), OperationRank.Offset);
			if (q.GetLimitExpr() != null) {
				// A limit goes to the service only when nothing before it is done here.
				plan.LimitPushed = !join && !counts && q.GetOffsetExpr() == null && (!ordered || plan.OrderPushed)
					&& !plan.Local.ContainsKey(OperationRank.Where) && IsUnderRowLimit(q.GetLimitExpr());
				if (!plan.LimitPushed) AddLocalOperation(q.GetLimitExpr(), OperationRank.Limit);
			}
			return plan;
		}

		/// <summary>Records a part of the statement as done over the fetched rows (each part once per rank).</summary>
		protected internal void AddLocalOperation(object element, OperationRank rank) {
			if (current != null) current.AddLocal(element, rank);
		}

		/// <summary>An ORDER BY item the service can sort by: a plain column.</summary>
		protected internal virtual bool CanOrder(SqlOrderSpec i) {
			return i.GetExpr() is SqlGeneralColumn && !(i.GetExpr() is SqlWildcardColumn);
		}

		/// <summary>A COUNT the service could answer itself; by default none.</summary>
		protected internal virtual bool CanCountColumn(SqlColumn i) {
			return false;
		}

		/// <summary>A LIMIT the service can take: a positive number.</summary>
		protected internal virtual bool IsUnderRowLimit(SqlExpression i) {
			try {
				return i.Evaluate().GetValueAsInt(0) > 0;
			} catch (Exception) {
				return false;
			}
		}

		/// <summary>
		/// A condition the service query can carry: a column compared with a value, a parameter or a list by
		/// =, &lt;&gt;, &lt;, &gt;, &lt;=, &gt;=, LIKE or IN.
		/// </summary>
		protected internal virtual bool CanPushCriteria(SqlExpression i) {
			var c = i as SqlCriteria;
			if (c == null) return false;
			switch (c.GetOperator()) {
				case ComparisonType.EQUAL: case ComparisonType.NOT_EQUAL: case ComparisonType.BIGGER: case ComparisonType.BIGGER_EQUAL:
				case ComparisonType.SMALLER: case ComparisonType.SMALLER_EQUAL: case ComparisonType.LIKE: case ComparisonType.IN:
					break;
				default:
					return false;
			}
			SqlExpression l = c.GetLeft(), r = c.GetRight();
			bool columnLeft = l is SqlGeneralColumn && !(l is SqlWildcardColumn);
			bool columnRight = r is SqlGeneralColumn && !(r is SqlWildcardColumn);
			if (columnLeft == columnRight) return false;
			SqlExpression other = columnLeft ? r : l;
			if (other is SqlExpressionList ? !((SqlExpressionList)other).GetExprs().All(x => x is SqlValueExpression) : !(other is SqlValueExpression)) return false;
			return IsTableColumn(((SqlGeneralColumn)(columnLeft ? l : r)).GetName());
		}

		/// <summary>Whether the first table's schema has the column (the service knows no other); true without a connection.</summary>
		private bool IsTableColumn(string name) {
			if (Schema == null || current == null) return true;
			try {
				return AttributeFormatter.GetColumnInfo(name, AttributeFormatter.GetEntityType(Schema, current.GetStatement().GetTableName())) != null;
			} catch (LoggingException) {
				return false;
			}
		}
	}

	/// <summary>
	/// The paging/sorting settings of the service (DbOptions.QuerySlicer names the type: QboDefaultKeys):
	/// the page size, and per table the columns rows must be sorted by so that paging stays stable
	/// (EntityTable stands for every entity table).
	/// </summary>
	internal partial class QboSettingsBase {
		public const string AnyEntityTable = "*";
		protected internal int MaxResults = 0;
		protected internal SafeDictionary<string, string[]> SortOrderRequired = new SafeDictionary<string, string[]>();
		protected internal string EntityTable = AnyEntityTable;

		public virtual void ApplyDefaults() { }
	}

	/// <summary>The rows of one table of the FROM clause: its column names and data types, one object[] a row.</summary>
	internal sealed class EvaluationSource {
		public readonly string[] Names;
		public readonly int[] DataTypes;
		public readonly List<object[]> Rows;

		public EvaluationSource(string[] names, int[] dataTypes, IEnumerable<object[]> rows) {
			Names = names;
			DataTypes = dataTypes;
			Rows = rows == null ? new List<object[]>() : rows.ToList();
		}

		/// <summary>The rows an operation emitted, read by the table's columns (name and data type).</summary>
		public static EvaluationSource FromRecords(ColumnInfo[] columns, IEnumerable<DataRecord> records) {
			return new EvaluationSource(columns.Select(c => c.GetColumnName()).ToArray(), columns.Select(c => c.GetDataType()).ToArray(),
				records.Select(r => columns.Select(c => (object)r.Get(c.GetColumnName())).ToArray()));
		}

		public int IndexOf(string name) {
			for (int i = 0; i < Names.Length; i++) if (string.Equals(Names[i], name, StringComparison.OrdinalIgnoreCase)) return i;
			return -1;
		}
	}

	/// <summary>The result of a SELECT: column names, data types, typed rows.</summary>
	internal sealed class EvaluationResult {
		public readonly string[] Names;
		public readonly int[] DataTypes;
		public readonly List<object[]> Rows;

		public EvaluationResult(string[] names, int[] dataTypes, List<object[]> rows) { Names = names; DataTypes = dataTypes; Rows = rows; }
	}

	/// <summary>What EvaluateQuery decided for one SELECT, and the local evaluation of the rest.</summary>
	internal sealed class QueryEvaluation : IQueryEvaluationResult {
		const int JoinKeysPerQuery = 100;
		private readonly SqlQueryStatement statement;
		private readonly SqlTable[] tables;
		internal readonly List<SqlExpression> Pushed = new List<SqlExpression>();
		internal readonly Dictionary<OperationRank, List<object>> Local = new Dictionary<OperationRank, List<object>>();
		internal bool OrderPushed, LimitPushed;
		private EvaluationSource[] sources;

		public QueryEvaluation(SqlQueryStatement statement) {
			this.statement = statement;
			tables = statement.GetJoinTable() == null ? new[] { statement.GetTable() } : new[] { statement.GetTable(), statement.GetJoinTable() };
		}

		public SqlQueryStatement GetStatement() { return statement; }
		public bool HasJoin() { return tables.Length > 1; }

		internal void AddLocal(object element, OperationRank rank) {
			List<object> list;
			if (!Local.TryGetValue(rank, out list)) Local[rank] = list = new List<object>();
			if (!list.Contains(element)) list.Add(element);
		}

		// IQueryEvaluationResult: Complete when the service does everything, else Partial.
		public ResultInfo GetResultInfo() { return Local.Count == 0 ? ResultInfo.Complete : ResultInfo.Partial; }
		public SQLQuery GetExecutableQuery() { return null; }
		public rno220L.YaZ<object> GetUnsupportedElements() { return new rno220L.YaZ<object>(Local.Values.SelectMany(v => v)); }
		public rno220L.CYK<OperationRank, rno220L.YaZ<object>> GetUnsupportedOperations() {
			var map = new rno220L.CYK<OperationRank, rno220L.YaZ<object>>();
			foreach (var e in Local) map[e.Key] = new rno220L.YaZ<object>(e.Value);
			return map;
		}
		public rno220L.CYK<object, object> GetExecutionTips() { return null; }

		// ---------------- the queries sent to the service ----------------

		internal static IEnumerable<SqlExpression> Conjuncts(SqlExpression e) {
			var c = e as SqlCondition;
			if (c != null && c.GetLogicOp() == SqlLogicalOperator.And) return Conjuncts(c.GetLeft()).Concat(Conjuncts(c.GetRight()));
			return e == null ? Enumerable.Empty<SqlExpression>() : new[] { e };
		}

		static IEnumerable<SqlGeneralColumn> ColumnsOf(SqlExpression e) {
			if (e is SqlGeneralColumn) return new[] { (SqlGeneralColumn)e };
			if (e is SqlCriteria) return ColumnsOf(((SqlCriteria)e).GetLeft()).Concat(ColumnsOf(((SqlCriteria)e).GetRight()));
			if (e is SqlCondition) return ColumnsOf(((SqlCondition)e).GetLeft()).Concat(ColumnsOf(((SqlCondition)e).GetRight()));
			if (e is SqlConditionNot) return ColumnsOf(((SqlConditionNot)e).GetCondition());
			if (e is SqlExpressionList) return ((SqlExpressionList)e).GetExprs().SelectMany(ColumnsOf);
			return Enumerable.Empty<SqlGeneralColumn>();
		}

		/// <summary>True when every column the expression names belongs to the first table.</summary>
		internal bool RefersOnlyToFirst(SqlExpression e) {
			foreach (SqlGeneralColumn c in ColumnsOf(e)) {
				if (c is SqlWildcardColumn) return false;
				if (!tables[0].Matches(c.GetTableQualifier())) return false;
				if (tables.Length > 1 && string.IsNullOrEmpty(c.GetTableQualifier())) return false;
			}
			return true;
		}

		/// <summary>The expression with its columns' table qualifiers dropped (values and parameters shared).</summary>
		static SqlExpression Unqualified(SqlExpression e) {
			if (e is SqlWildcardColumn) return e;
			if (e is SqlGeneralColumn) return new SqlGeneralColumn(((SqlGeneralColumn)e).GetName());
			var c = e as SqlCriteria;
			if (c != null) return new SqlCriteria(Unqualified(c.GetLeft()), c.GetOperator(), Unqualified(c.GetRight()));
			var d = e as SqlCondition;
			if (d != null) return new SqlCondition(Unqualified(d.GetLeft()), d.GetLogicOp(), Unqualified(d.GetRight()));
			var n = e as SqlConditionNot;
			if (n != null) return new SqlConditionNot(Unqualified(n.GetCondition()));
			var l = e as SqlExpressionList;
			if (l != null) return new SqlExpressionList(new SqlCollection<SqlExpression>(l.GetExprs().Select(Unqualified)));
			return e;
		}

		static SqlExpression And(IEnumerable<SqlExpression> conditions) {
			SqlExpression result = null;
			foreach (SqlExpression c in conditions) result = result == null ? c : new SqlCondition(result, SqlLogicalOperator.And, c);
			return result;
		}

		static SqlTable Plain(SqlTable t) { return new SqlTable(t.GetCatalog(), t.GetSchema(), t.GetName(), null); }

		/// <summary>SELECT * FROM the first table with the pushed conditions, and the ORDER BY / LIMIT when pushed.</summary>
		public SqlParser GetSourceQuery() {
			var columns = new SqlCollection<SqlColumn>();
			columns.Add(new SqlWildcardColumn(null));
			var q = new SqlQueryStatement(columns, Plain(tables[0]), And(Pushed.Select(Unqualified)));
			if (OrderPushed) foreach (SqlOrderSpec o in statement.GetOrderBy()) q.GetOrderBy().Add(new SqlOrderSpec(Unqualified(o.GetExpr()), o.GetOrder()));
			if (LimitPushed) q.SetLimitExpr(statement.GetLimitExpr());
			return new SqlParser(q);
		}

		/// <summary>The join's "a = b" columns: [0] of the first table, [1] of the second; null for any other ON.</summary>
		SqlGeneralColumn[] JoinColumns() {
			var on = statement.GetJoinCondition() as SqlCriteria;
			if (on == null || on.GetOperator() != ComparisonType.EQUAL) return null;
			var a = on.GetLeft() as SqlGeneralColumn;
			var b = on.GetRight() as SqlGeneralColumn;
			if (a == null || b == null || a is SqlWildcardColumn || b is SqlWildcardColumn) return null;
			if (tables[1].Matches(a.GetTableQualifier()) && !string.IsNullOrEmpty(a.GetTableQualifier()) && tables[0].Matches(b.GetTableQualifier())) return new[] { b, a };
			return new[] { a, b };
		}

		/// <summary>
		/// The queries that fetch the second table of the LEFT JOIN: its rows whose join column takes one of the
		/// first table's values, in chunks; without a plain "a = b" join, all its rows. None when no row can match.
		/// </summary>
		public List<SqlParser> GetJoinQueries(EvaluationSource first) {
			var queries = new List<SqlParser>();
			if (!HasJoin()) return queries;
			var columns = new SqlCollection<SqlColumn>();
			columns.Add(new SqlWildcardColumn(null));
			SqlGeneralColumn[] on = JoinColumns();
			if (on == null) {
				queries.Add(new SqlParser(new SqlQueryStatement(columns, Plain(tables[1]), null)));
				return queries;
			}
			int key = first.IndexOf(on[0].GetName());
			if (key < 0) throw ErrorMessages.CreateError("500", "Unknown column '{0}'.", new object[] { on[0].GetName() });
			List<string> keys = first.Rows.Select(r => r[key]).Where(v => v != null && !(v is DBNull))
				.Select(v => Convert.ToString(v, CultureInfo.InvariantCulture)).Distinct(StringComparer.OrdinalIgnoreCase).ToList();
			for (int i = 0; i < keys.Count; i += JoinKeysPerQuery) {
				var list = new SqlCollection<SqlExpression>(keys.Skip(i).Take(JoinKeysPerQuery).Select(k => (SqlExpression)new SqlValueExpression(new SqlValue(SqlValueType.STRING, k))));
				var where = new SqlCriteria(new SqlGeneralColumn(on[1].GetName()), ComparisonType.IN, new SqlExpressionList(list));
				queries.Add(new SqlParser(new SqlQueryStatement(columns, Plain(tables[1]), where)));
			}
			return queries;
		}

		// ---------------- the local evaluation ----------------

		/// <summary>Evaluates the statement over the first table's rows (and the second's for a LEFT JOIN).</summary>
		public EvaluationResult Finish(EvaluationSource first, EvaluationSource second) {
			sources = HasJoin() ? new[] { Typed(first), Distinct(Typed(second ?? new EvaluationSource(new string[0], new int[0], null))) } : new[] { Typed(first) };
			List<object[][]> rows = sources[0].Rows.Select(r => new object[][] { r, null }).ToList();
			if (HasJoin()) rows = Join(rows);
			if (statement.GetCriteria() != null) rows = rows.Where(r => Test(statement.GetCriteria(), r) == true).ToList();
			if (statement.GetOrderBy().Size() > 0) {
				var specs = statement.GetOrderBy().ToList();
				var keyed = rows.Select((r, i) => new { Row = r, Index = i, Keys = specs.Select(o => Value(o.GetExpr(), r)).ToArray() }).ToList();
				keyed.Sort((a, b) => {
					for (int k = 0; k < specs.Count; k++) {
						object x = a.Keys[k], y = b.Keys[k];
						int c = x == null ? (y == null ? 0 : -1) : y == null ? 1 : Compare(x, y).Value;
						if (c != 0) return specs[k].GetOrder() == SortOrder.Desc ? -c : c;
					}
					return a.Index.CompareTo(b.Index);
				});
				rows = keyed.Select(k => k.Row).ToList();
			}
			bool counting = statement.GetColumns().Any(c => c is SqlFormulaColumn);
			if (!counting) {
				int offset = statement.GetOffset();
				if (offset > 0) rows = rows.Skip(offset).ToList();
				int limit = statement.GetLimit();
				if (limit >= 0 && rows.Count > limit) rows = rows.Take(limit).ToList();
			}
			return Project(rows, counting);
		}

		static EvaluationSource Typed(EvaluationSource s) {
			return new EvaluationSource(s.Names, s.DataTypes, s.Rows.Select(r => r.Select((v, i) => ToTyped(v, i < s.DataTypes.Length ? s.DataTypes[i] : ColumnTypeResolver.STRING)).ToArray()));
		}

		/// <summary>The rows of the second table once each (chunked queries may return a row twice).</summary>
		static EvaluationSource Distinct(EvaluationSource s) {
			var seen = new HashSet<string>();
			var rows = s.Rows.Where(r => seen.Add(string.Join("\u0001", r.Select(v => v == null ? "\u0002" : Convert.ToString(v, CultureInfo.InvariantCulture))))).ToList();
			return new EvaluationSource(s.Names, s.DataTypes, rows);
		}

		List<object[][]> Join(List<object[][]> left) {
			SqlGeneralColumn[] on = JoinColumns();
			var result = new List<object[][]>();
			foreach (object[][] r in left) {
				bool any = false;
				foreach (object[] m in sources[1].Rows) {
					var candidate = new object[][] { r[0], m };
					if (on != null ? Compare(Value(on[0], candidate), Value(on[1], candidate)) == 0 : Test(statement.GetJoinCondition(), candidate) == true) {
						any = true;
						result.Add(candidate);
					}
				}
				if (!any) result.Add(new object[][] { r[0], null });
			}
			return result;
		}

		/// <summary>The source and column index a column reference names.</summary>
		KeyValuePair<int, int> Resolve(SqlGeneralColumn c) {
			for (int i = 0; i < sources.Length; i++) {
				if (!tables[i].Matches(c.GetTableQualifier())) continue;
				int index = sources[i].IndexOf(c.GetName());
				if (index >= 0) return new KeyValuePair<int, int>(i, index);
			}
			// A LEFT JOIN whose second table was never fetched (no row of the first could match) has no
			// column list: its qualified columns are NULL in every row.
			if (sources.Length > 1 && sources[1].Names.Length == 0 && !string.IsNullOrEmpty(c.GetTableQualifier()) && tables[1].Matches(c.GetTableQualifier()))
				return new KeyValuePair<int, int>(1, -1);
			throw ErrorMessages.CreateError("500", "Unknown column '{0}'.", new object[] { (c.GetTableQualifier() == null ? "" : c.GetTableQualifier() + ".") + c.GetName() });
		}

		object Value(SqlExpression e, object[][] row) {
			var c = e as SqlGeneralColumn;
			if (c != null) {
				KeyValuePair<int, int> at = Resolve(c);
				object[] part = row[at.Key];
				return part == null ? null : part[at.Value];
			}
			if (e is SqlValueExpression) return e.Evaluate().GetValue();
			bool? b = Test(e, row);
			return b.HasValue ? (object)b.Value : null;
		}

		/// <summary>A condition's truth over a row; null when unknown (a NULL compared).</summary>
		bool? Test(SqlExpression e, object[][] row) {
			var cond = e as SqlCondition;
			if (cond != null) {
				bool? l = Test(cond.GetLeft(), row), r = Test(cond.GetRight(), row);
				if (cond.GetLogicOp() == SqlLogicalOperator.Or) return l == true || r == true ? true : l == null || r == null ? (bool?)null : false;
				return l == false || r == false ? false : l == null || r == null ? (bool?)null : true;
			}
			var not = e as SqlConditionNot;
			if (not != null) { bool? x = Test(not.GetCondition(), row); return x.HasValue ? !x.Value : (bool?)null; }
			var crit = e as SqlCriteria;
			if (crit == null) { object v = Value(e, row); return v == null ? (bool?)null : ToBool(v); }
			object left = Value(crit.GetLeft(), row);
			switch (crit.GetOperator()) {
				case ComparisonType.IS: return left == null;
				case ComparisonType.IS_NOT: return left != null;
				case ComparisonType.IN:
				case ComparisonType.NOT_IN: {
					if (left == null) return null;
					bool found = ((SqlExpressionList)crit.GetRight()).GetExprs().Any(x => Compare(left, Value(x, row)) == 0);
					return crit.GetOperator() == ComparisonType.IN ? found : !found;
				}
				case ComparisonType.LIKE: {
					object pattern = Value(crit.GetRight(), row);
					if (left == null || pattern == null) return null;
					string rx = "^" + Regex.Escape(Convert.ToString(pattern, CultureInfo.InvariantCulture)).Replace("%", ".*").Replace("_", ".") + "$";
					return Regex.IsMatch(Text(left), rx, RegexOptions.IgnoreCase | RegexOptions.Singleline);
				}
			}
			int? c = Compare(left, Value(crit.GetRight(), row));
			if (c == null) return null;
			switch (crit.GetOperator()) {
				case ComparisonType.EQUAL: return c == 0;
				case ComparisonType.NOT_EQUAL: return c != 0;
				case ComparisonType.SMALLER: return c < 0;
				case ComparisonType.BIGGER: return c > 0;
				case ComparisonType.SMALLER_EQUAL: return c <= 0;
				case ComparisonType.BIGGER_EQUAL: return c >= 0;
				default: throw ErrorMessages.CreateError("500", "The {0} operator is not supported.", new object[] { crit.GetOperatorAsString() });
			}
		}

		EvaluationResult Project(List<object[][]> rows, bool counting) {
			var names = new List<string>();
			var types = new List<int>();
			var picks = new List<Func<object[][], object>>();
			Action<string, int, Func<object[][], object>> add = (name, type, pick) => {
				if (names.Contains(name, StringComparer.OrdinalIgnoreCase)) {
					int n = 2;
					while (names.Contains(name + n, StringComparer.OrdinalIgnoreCase)) n++;
					name += n;
				}
				names.Add(name); types.Add(type); picks.Add(pick);
			};
			if (counting) {
				foreach (SqlColumn c in statement.GetColumns()) {
					var f = c as SqlFormulaColumn;
					if (f == null || !string.Equals(f.GetFunctionName(), "COUNT", StringComparison.OrdinalIgnoreCase))
						throw ErrorMessages.CreateError("500", "The column {0} can't be selected with COUNT.", new object[] { c.ToString() });
					SqlExpression arg = f.GetParameters().Size() == 0 ? null : f.GetParameters().Get(0);
					int count = arg == null || arg is SqlWildcardColumn ? rows.Count : rows.Count(r => Value(arg, r) != null);
					add(f.GetAlias() ?? "COUNT", ColumnTypeResolver.INT, r => count);
				}
				return new EvaluationResult(names.ToArray(), types.ToArray(), new List<object[]> { picks.Select(p => p(null)).ToArray() });
			}
			foreach (SqlColumn c in statement.GetColumns()) {
				if (c is SqlWildcardColumn) {
					for (int s = 0; s < sources.Length; s++) {
						if (!string.IsNullOrEmpty(c.GetTableQualifier()) && !tables[s].Matches(c.GetTableQualifier())) continue;
						for (int i = 0; i < sources[s].Names.Length; i++) {
							int source = s, index = i;
							string name = sources[s].Names[i];
							if (names.Contains(name, StringComparer.OrdinalIgnoreCase)) name = tables[s].GetName() + "." + name;
							add(name, sources[s].DataTypes[i], r => r[source] == null ? null : r[source][index]);
						}
					}
				} else if (c is SqlGeneralColumn) {
					KeyValuePair<int, int> at = Resolve((SqlGeneralColumn)c);
					if (at.Value < 0) add(c.GetAlias() ?? c.GetName(), ColumnTypeResolver.STRING, r => null);
					else add(c.GetAlias() ?? sources[at.Key].Names[at.Value], sources[at.Key].DataTypes[at.Value], r => r[at.Key] == null ? null : r[at.Key][at.Value]);
				} else {
					throw ErrorMessages.CreateError("500", "The column {0} can't be selected with other columns.", new object[] { c.ToString() });
				}
			}
			return new EvaluationResult(names.ToArray(), types.ToArray(), rows.Select(r => picks.Select(p => p(r)).ToArray()).ToList());
		}

		// ---------------- values ----------------

		static readonly string[] DateFormats = { "yyyy-MM-dd", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-ddTHH:mm:sszzz", "yyyy-MM-dd HH:mm:ss", "MM/dd/yyyy", "M/d/yyyy" };

		internal static Type ClrType(int dataType) {
			switch (dataType) {
				case ColumnTypeResolver.BOOLEAN: return typeof(bool);
				case ColumnTypeResolver.DATE: case ColumnTypeResolver.DATETIME: return typeof(DateTime);
				case ColumnTypeResolver.DECIMAL: case 21: return typeof(decimal);
				case ColumnTypeResolver.DOUBLE: return typeof(double);
				case ColumnTypeResolver.FLOAT: return typeof(float);
				case ColumnTypeResolver.SMALLINT: return typeof(short);
				case ColumnTypeResolver.INT: return typeof(int);
				case ColumnTypeResolver.LONG: return typeof(long);
				default: return typeof(string);
			}
		}

		/// <summary>A fetched value in its column's type; text that doesn't read as that type stays text, empty text of a non-text column is null.</summary>
		internal static object ToTyped(object v, int dataType) {
			if (v == null || v is DBNull) return null;
			string s = v as string;
			if (s == null) return v;
			Type type = ClrType(dataType);
			if (type == typeof(string)) return s;
			if (s.Trim().Length == 0) return null;
			try {
				if (type == typeof(DateTime)) { DateTime d = ToDate(s); return dataType == ColumnTypeResolver.DATE ? d.Date : d; }
				if (type == typeof(bool)) return ToBool(s);
				return Convert.ChangeType(decimal.Parse(s, NumberStyles.Any, CultureInfo.InvariantCulture), type, CultureInfo.InvariantCulture);
			} catch (Exception ex) when (ex is FormatException || ex is OverflowException) {
				return s;
			}
		}

		static string Text(object v) { return Convert.ToString(v, CultureInfo.InvariantCulture); }

		/// <summary>A date from a DateTime, an ISO form, or the current culture's form.</summary>
		static DateTime ToDate(object v) {
			if (v is DateTime) return (DateTime)v;
			if (v is DateTimeOffset) return ((DateTimeOffset)v).LocalDateTime;
			string s = Text(v).Trim();
			DateTime d;
			DateTimeOffset o;
			if (s.Length > 10 && s[4] == '-' && DateTimeOffset.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, out o)) return o.LocalDateTime;
			if (DateTime.TryParseExact(s, DateFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, out d)) return d;
			if (DateTime.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.None, out d)) return d;
			if (DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, out d)) return d;
			throw new FormatException("Could not read '" + s + "' as a date.");
		}

		static bool ToBool(object v) {
			if (v is bool) return (bool)v;
			string s = Text(v).Trim();
			if (s == "1") return true;
			if (s == "0") return false;
			return bool.Parse(s);
		}

		static bool IsNumber(object v) {
			return v is decimal || v is int || v is long || v is double || v is float || v is short;
		}

		/// <summary>Compares two values in the type of the more specific one; null when either is null or they don't compare.</summary>
		static int? Compare(object a, object b) {
			if (a == null || b == null) return null;
			try {
				if (a is DateTime || b is DateTime) return ToDate(a).CompareTo(ToDate(b));
				if (a is bool || b is bool) return ToBool(a).CompareTo(ToBool(b));
				if (IsNumber(a) || IsNumber(b)) {
					decimal x, y;
					if (decimal.TryParse(Text(a), NumberStyles.Any, CultureInfo.InvariantCulture, out x) && decimal.TryParse(Text(b), NumberStyles.Any, CultureInfo.InvariantCulture, out y)) return x.CompareTo(y);
				}
			} catch (FormatException) {
				return null;
			}
			return string.Compare(Text(a), Text(b), StringComparison.OrdinalIgnoreCase);
		}
	}
}
