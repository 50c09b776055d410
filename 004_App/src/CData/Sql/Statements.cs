// The provider's SQL parser and statement objects, as far as its statements reach: SELECT with * or a
// column list (COUNT(...) as a formula column), FROM one table or one LEFT JOIN, WHERE with AND/OR/NOT,
// comparisons, IN, LIKE, IS [NOT] NULL, @parameters and literals (a bare value or column means "= True"),
// ORDER BY, LIMIT/OFFSET; EXECUTE name p = @v, ...; RESET SCHEMA CACHE.
// Parameter values are bound on the parser (SetParameter) before the statement is translated or evaluated:
// a parameter then evaluates to its value like a literal.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Text;

namespace CData.Sql {
	public enum StatementType { SELECT, INSERT, UPDATE, UPSERT, DELETE, EXEC, RESETSCHEMACACHE }

	/// <summary>
	/// Thrown for every syntax error the parser detects, and by Evaluate on an expression that
	/// needs a row; a malformed number token such as 1.2.3 surfaces instead as the FormatException
	/// of decimal.Parse.
	/// </summary>
	public class SqlParseException : Exception {
		public SqlParseException(string message) : base(message) { }
	}

	/// <summary>A list of statement parts, read by index (Get/Size) or enumerated.</summary>
	public partial class SqlCollection<T> : IEnumerable<T> {
		readonly List<T> items = new List<T>();
		public SqlCollection() { }
		public SqlCollection(IEnumerable<T> values) { items.AddRange(values); }
		public void Add(T item) { items.Add(item); }
		public T Get(int index) { return items[index]; }
		public int Size() { return items.Count; }
		/// <summary>
		/// foreach binds to this public method rather than the interface ones, so foreach loops
		/// over a collection use SqlCollectionEnum.
		/// </summary>
		public SqlCollectionEnum<T> GetEnumerator() { return new SqlCollectionEnum<T>(items); }
		IEnumerator<T> IEnumerable<T>.GetEnumerator() { return items.GetEnumerator(); }
		IEnumerator IEnumerable.GetEnumerator() { return items.GetEnumerator(); }
	}

	public partial class SqlCollectionEnum<T> : IEnumerator<T> {
		readonly List<T> items;
		/// <summary>
		/// Starts before the first item; MoveNext increments first, so the first call moves to
		/// index 0 and returns false at once for an empty list.
		/// </summary>
		int index = -1;
		internal SqlCollectionEnum(List<T> items) { this.items = items; }
		public bool MoveNext() { return ++index < items.Count; }
		public T Current { get { return items[index]; } }
		object IEnumerator.Current { get { return Current; } }
		public void Reset() { index = -1; }
		public void Dispose() { }
	}

	/// <summary>A value: its SQL type and the .NET value (string, decimal, bool, DateTime or null).</summary>
	public partial class SqlValue {
		readonly SqlValueType type;
		readonly object value;

		public SqlValue(object value) : this(TypeOf(value), value) { }
		/// <summary>
		/// DBNull is stored as null, and a null or DBNull value always gets type NULL, whatever
		/// type was passed.
		/// </summary>
		public SqlValue(SqlValueType type, object value) { this.type = value == null || value is DBNull ? SqlValueType.NULL : type; this.value = value is DBNull ? null : value; }

		/// <summary>
		/// The order of the tests matters: string, bool and DateTime are also IConvertible, so they
		/// must be caught before the NUMBER case; char counts as a string, and any non-convertible
		/// object falls back to STRING.
		/// </summary>
		static SqlValueType TypeOf(object v) {
			if (v == null || v is DBNull) return SqlValueType.NULL;
			if (v is string || v is char) return SqlValueType.STRING;
			if (v is bool) return SqlValueType.BOOLEAN;
			if (v is DateTime || v is DateTimeOffset) return SqlValueType.DATETIME;
			if (v is byte[]) return SqlValueType.BINARY;
			if (v is IConvertible) return SqlValueType.NUMBER;
			return SqlValueType.STRING;
		}

		public SqlValueType GetValueType() { return type; }
		public object GetValue() { return value; }

		public string GetValueAsString(string defaultValue) {
			if (value == null) return defaultValue;
			if (value is DateTime) {
				DateTime d = (DateTime)value;
				// A DateTime at midnight renders as the date alone, any other as date and time to
				// the second, both in the invariant culture; a DateTimeOffset is not matched here
				// and goes through Convert.ToString.
				return d.TimeOfDay == TimeSpan.Zero ? d.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) : d.ToString("yyyy-MM-dd'T'HH:mm:ss", CultureInfo.InvariantCulture);
			}
			if (value is bool) return (bool)value ? "true" : "false";
			return Convert.ToString(value, CultureInfo.InvariantCulture);
		}

		public int GetValueAsInt(int defaultValue) {
			if (value == null) return defaultValue;
			decimal d;
			// Goes through the string form and decimal, then truncates: "12.9" gives 12, and a
			// boolean ("true") fails the parse and returns defaultValue.
			if (decimal.TryParse(GetValueAsString(""), NumberStyles.Any, CultureInfo.InvariantCulture, out d)) return (int)d;
			return defaultValue;
		}

		public override string ToString() {
			switch (type) {
				case SqlValueType.NULL: return "NULL";
				case SqlValueType.NUMBER: return GetValueAsString("");
				case SqlValueType.BOOLEAN: return (bool)value ? "TRUE" : "FALSE";
				// STRING, DATETIME and BINARY values are quoted with inner quotes doubled, so it's
				// renders as 'it''s'; numbers go unquoted.
				default: return "'" + GetValueAsString("").Replace("'", "''") + "'";
			}
		}
	}

	/// <summary>A part of a statement that can stand where a value stands.</summary>
	public abstract partial class SqlExpression {
		/// <summary>The value of an expression that needs no row: a literal or a bound parameter.</summary>
		public virtual SqlValue Evaluate() { throw new SqlParseException("The expression " + this + " has no value without a row."); }
	}

	/// <summary>A literal value.</summary>
	public partial class SqlValueExpression : SqlExpression {
		readonly SqlValue value;
		public SqlValueExpression(SqlValue value) { this.value = value; }
		/// <summary>
		/// Leaves value null; only used by SqlParameterExpression, which overrides both Evaluate
		/// and ToString so the null field is never read.
		/// </summary>
		protected SqlValueExpression() { }
		public override SqlValue Evaluate() { return value; }
		public override string ToString() { return value.ToString(); }
	}

	/// <summary>A @parameter: evaluates to the value bound on its parser (NULL while unbound).</summary>
	public partial class SqlParameterExpression : SqlValueExpression {
		readonly string name;
		/// <summary>
		/// Set by SqlParser.SetParameter on every occurrence of the name; null until then.
		/// </summary>
		internal SqlValue Bound;
		public SqlParameterExpression(string name) { this.name = name; }
		public string GetName() { return name; }
		/// <summary>
		/// An unbound parameter evaluates to NULL, so GetLimit and GetOffset fall back to their
		/// defaults rather than throwing.
		/// </summary>
		public override SqlValue Evaluate() { return Bound ?? new SqlValue(SqlValueType.NULL, null); }
		public override string ToString() { return "@" + name; }
	}

	/// <summary>The parenthesised list of an IN.</summary>
	public partial class SqlExpressionList : SqlExpression {
		/// <summary>
		/// The IN list always holds at least one item when built by the parser.
		/// </summary>
		readonly SqlCollection<SqlExpression> exprs;
		public SqlExpressionList(SqlCollection<SqlExpression> exprs) { this.exprs = exprs; }
		public SqlCollection<SqlExpression> GetExprs() { return exprs; }
		public override string ToString() {
			var parts = new List<string>();
			foreach (SqlExpression e in exprs) parts.Add(e.ToString());
			return "(" + string.Join(", ", parts) + ")";
		}
	}

	/// <summary>A table of the FROM clause.</summary>
	public partial class SqlTable {
		readonly string catalog, schema, name, alias;
		public SqlTable(string catalog, string schema, string name, string alias) { this.catalog = catalog; this.schema = schema; this.name = name; this.alias = alias; }
		public string GetCatalog() { return catalog; }
		public string GetSchema() { return schema; }
		public string GetName() { return name; }
		public string GetAlias() { return alias; }
		/// <summary>True when a column qualifier (table name or alias) names this table, or there is none.</summary>
		public bool Matches(string qualifier) {
			// An empty or null qualifier matches any table, so an unqualified column is accepted
			// for both sides of a join.
			return string.IsNullOrEmpty(qualifier) || string.Equals(qualifier, name, StringComparison.OrdinalIgnoreCase) || string.Equals(qualifier, alias, StringComparison.OrdinalIgnoreCase);
		}
		public static Builder CreateBuilder(string name) { return new Builder(name); }
		public override string ToString() { return "[" + name + "]" + (alias == null ? "" : " AS [" + alias + "]"); }

		public sealed class Builder {
			string catalog, schema;
			readonly string name;
			internal Builder(string name) { this.name = name; }
			public Builder Catalog(string value) { catalog = value; return this; }
			public Builder Schema(string value) { schema = value; return this; }
			/// <summary>
			/// The alias is always null for a table built this way.
			/// </summary>
			public SqlTable Build() { return new SqlTable(catalog, schema, name, null); }
		}
	}

	/// <summary>A column of a select list (or of an INSERT/UPDATE, with the value it is set to).</summary>
	public abstract partial class SqlColumn : SqlExpression {
		protected string name, alias, table;
		/// <summary>
		/// Only read and written through the getter and setter; the parser never sets it.
		/// </summary>
		SqlExpression valueExpr;
		/// <summary>The name the result gives the column: its alias, else its name.</summary>
		public virtual string GetColumnName() { return alias ?? name; }
		public string GetName() { return name; }
		public string GetAlias() { return alias; }
		public void SetAlias(string value) { alias = value; }
		/// <summary>The qualifier written before the column (table name or alias), or null.</summary>
		public string GetTableQualifier() { return table; }
		public SqlExpression GetValueExpr() { return valueExpr; }
		public void SetValueExpr(SqlExpression value) { valueExpr = value; }
	}

	/// <summary>A column by name.</summary>
	public partial class SqlGeneralColumn : SqlColumn {
		public SqlGeneralColumn(string name) : this(name, null) { }
		public SqlGeneralColumn(string name, string alias) { this.name = name; this.alias = alias; }
		/// <summary>
		/// The qualifier becomes the table's alias if it has one, else its name, matching how the
		/// column would be written in SQL.
		/// </summary>
		public SqlGeneralColumn(SqlTable table, string name) { this.name = name; this.table = table == null ? null : table.GetAlias() ?? table.GetName(); }
		public SqlGeneralColumn(string table, string name, string alias) { this.table = table; this.name = name; this.alias = alias; }
		public override string GetColumnName() { return alias ?? name; }
		public override string ToString() { return (table == null ? "" : "[" + table + "].") + "[" + name + "]" + (alias == null ? "" : " AS [" + alias + "]"); }
	}

	/// <summary>* or table.*</summary>
	public partial class SqlWildcardColumn : SqlGeneralColumn {
		/// <summary>
		/// The name is "*", so GetColumnName of an unaliased wildcard returns "*".
		/// </summary>
		public SqlWildcardColumn(string table) : base(table, "*", null) { }
		public override string ToString() { return (table == null ? "" : "[" + table + "].") + "*"; }
	}

	/// <summary>A function call in the select list, e.g. COUNT(*): its name is the alias, else the function name.</summary>
	public partial class SqlFormulaColumn : SqlColumn {
		readonly SqlCollection<SqlExpression> parameters;
		/// <summary>
		/// The function name is stored as the column name, so an unaliased COUNT(*) gets the result
		/// column name COUNT (the parser upper-cases it).
		/// </summary>
		public SqlFormulaColumn(string function, SqlCollection<SqlExpression> parameters, string alias) { this.name = function; this.parameters = parameters; this.alias = alias; }
		public string GetFunctionName() { return name; }
		public SqlCollection<SqlExpression> GetParameters() { return parameters; }
		public override string ToString() {
			var parts = new List<string>();
			foreach (SqlExpression e in parameters) parts.Add(e.ToString());
			return name + "(" + string.Join(", ", parts) + ")" + (alias == null ? "" : " AS [" + alias + "]");
		}
	}

	/// <summary>A search condition: a comparison (SqlCriteria), AND/OR (SqlCondition) or NOT (SqlConditionNot).</summary>
	public abstract partial class SqlConditionNode : SqlExpression { }

	/// <summary>left op right; right is an SqlExpressionList for IN / NOT IN and null for IS [NOT] NULL.</summary>
	public partial class SqlCriteria : SqlConditionNode {
		readonly SqlExpression left, right;
		readonly ComparisonType op;
		public SqlCriteria(SqlExpression left, ComparisonType op, SqlExpression right) { this.left = left; this.op = op; this.right = right; }
		public SqlExpression GetLeft() { return left; }
		public SqlExpression GetRight() { return right; }
		public ComparisonType GetOperator() { return op; }

		public string GetOperatorAsString() {
			switch (op) {
				case ComparisonType.EQUAL: return "=";
				case ComparisonType.NOT_EQUAL: return "<>";
				case ComparisonType.BIGGER: return ">";
				case ComparisonType.BIGGER_EQUAL: return ">=";
				case ComparisonType.SMALLER: return "<";
				case ComparisonType.SMALLER_EQUAL: return "<=";
				case ComparisonType.NOT_IN: return "NOT IN";
				case ComparisonType.IS_NOT: return "IS NOT";
				// Operators with no symbolic form (IN, LIKE, IS) render as their enum name.
				default: return op.ToString();
			}
		}

		public override string ToString() {
			// For IS and IS NOT the parser puts a NULL literal on the right, which renders as NULL
			// through SqlValue.
			return left + " " + GetOperatorAsString() + " " + (right == null ? "NULL" : right.ToString());
		}
	}

	/// <summary>left AND right, left OR right.</summary>
	public partial class SqlCondition : SqlConditionNode {
		readonly SqlExpression left, right;
		readonly SqlLogicalOperator logicOp;
		public SqlCondition(SqlExpression left, SqlLogicalOperator logicOp, SqlExpression right) { this.left = left; this.logicOp = logicOp; this.right = right; }
		public SqlExpression GetLeft() { return left; }
		public SqlExpression GetRight() { return right; }
		public SqlLogicalOperator GetLogicOp() { return logicOp; }
		/// <summary>
		/// Always parenthesised, so the rendered text keeps the tree's grouping: a OR (b AND c)
		/// stays that way.
		/// </summary>
		public override string ToString() { return "(" + left + (logicOp == SqlLogicalOperator.Or ? " OR " : " AND ") + right + ")"; }
	}

	/// <summary>NOT condition.</summary>
	public partial class SqlConditionNot : SqlConditionNode {
		readonly SqlExpression condition;
		public SqlConditionNot(SqlExpression condition) { this.condition = condition; }
		public SqlExpression GetCondition() { return condition; }
		public override string ToString() { return "NOT (" + condition + ")"; }
	}

	public partial class SqlOrderSpec {
		readonly SqlExpression expr;
		readonly SortOrder order;
		public SqlOrderSpec(SqlExpression expr, SortOrder order) { this.expr = expr; this.order = order; }
		public SqlExpression GetExpr() { return expr; }
		public SortOrder GetOrder() { return order; }
		/// <summary>
		/// A spec without an explicit direction renders as ASC, since the parser stores Asc by
		/// default.
		/// </summary>
		public override string ToString() { return expr + (order == SortOrder.Desc ? " DESC" : " ASC"); }
	}

	public abstract partial class SqlStatement {
		protected SqlTable table;
		protected SqlCollection<SqlColumn> columns = new SqlCollection<SqlColumn>();
		/// <summary>
		/// The WHERE condition tree, or null when there is no WHERE.
		/// </summary>
		protected SqlExpression criteria;
		public abstract StatementType GetStatementType();
		public SqlTable GetTable() { return table; }
		/// <summary>
		/// For an EXECUTE this is the procedure name, because SqlExecStatement stores a table named
		/// after it.
		/// </summary>
		public virtual string GetTableName() { return table == null ? null : table.GetName(); }
		public SqlCollection<SqlColumn> GetColumns() { return columns; }
		public SqlExpression GetCriteria() { return criteria; }
		/// <summary>The SELECT an INSERT/UPDATE/DELETE takes its rows from, or null.</summary>
		public virtual SqlQueryStatement GetSelect() { return null; }
	}

	/// <summary>A SELECT.</summary>
	public partial class SqlQueryStatement : SqlStatement {
		SqlTable joinTable;
		SqlExpression joinCondition;
		readonly SqlCollection<SqlOrderSpec> orderBy = new SqlCollection<SqlOrderSpec>();
		SqlExpression limitExpr, offsetExpr;

		/// <summary>
		/// criteria is passed as null by the parser and set later through SetCriteria if a WHERE
		/// follows.
		/// </summary>
		public SqlQueryStatement(SqlCollection<SqlColumn> columns, SqlTable table, SqlExpression criteria) {
			this.columns = columns; this.table = table; this.criteria = criteria;
		}

		public override StatementType GetStatementType() { return StatementType.SELECT; }
		/// <summary>The table of the LEFT JOIN, or null.</summary>
		public SqlTable GetJoinTable() { return joinTable; }
		public SqlExpression GetJoinCondition() { return joinCondition; }
		public void SetJoin(SqlTable table, SqlExpression condition) { joinTable = table; joinCondition = condition; }
		public void SetCriteria(SqlExpression value) { criteria = value; }
		public SqlCollection<SqlOrderSpec> GetOrderBy() { return orderBy; }
		public SqlExpression GetLimitExpr() { return limitExpr; }
		public SqlExpression GetOffsetExpr() { return offsetExpr; }
		public void SetLimitExpr(SqlExpression value) { limitExpr = value; }
		public void SetOffsetExpr(SqlExpression value) { offsetExpr = value; }
		/// <summary>The LIMIT, or -1 when there is none.</summary>
		public int GetLimit() { return limitExpr == null ? -1 : limitExpr.Evaluate().GetValueAsInt(-1); }
		/// <summary>The OFFSET, or 0 when there is none.</summary>
		public int GetOffset() { return offsetExpr == null ? 0 : offsetExpr.Evaluate().GetValueAsInt(0); }

		/// <summary>
		/// Rebuilds the clauses in the order the parser reads them; SqlParser(SqlStatement) uses
		/// this text as its original.
		/// </summary>
		public override string ToString() {
			var sb = new StringBuilder("SELECT ");
			var cols = new List<string>();
			foreach (SqlColumn c in columns) cols.Add(c.ToString());
			sb.Append(string.Join(", ", cols)).Append(" FROM ").Append(table);
			// The join condition is rendered only alongside a join table, as SetJoin sets both
			// together.
			if (joinTable != null) sb.Append(" LEFT JOIN ").Append(joinTable).Append(" ON ").Append(joinCondition);
			if (criteria != null) sb.Append(" WHERE ").Append(criteria);
			if (orderBy.Size() > 0) {
				var parts = new List<string>();
				foreach (SqlOrderSpec o in orderBy) parts.Add(o.ToString());
				sb.Append(" ORDER BY ").Append(string.Join(", ", parts));
			}
			if (limitExpr != null) sb.Append(" LIMIT ").Append(limitExpr);
			if (offsetExpr != null) sb.Append(" OFFSET ").Append(offsetExpr);
			return sb.ToString();
		}
	}

	/// <summary>EXECUTE procedure name = value, ...</summary>
	public partial class SqlExecStatement : SqlStatement {
		readonly string procedure;
		readonly List<KeyValuePair<string, SqlExpression>> arguments = new List<KeyValuePair<string, SqlExpression>>();
		/// <summary>
		/// The synthetic table lets code that reads GetTable or GetTableName handle an EXECUTE like
		/// a query.
		/// </summary>
		public SqlExecStatement(string procedure) { this.procedure = procedure; table = new SqlTable(null, null, procedure, null); }
		public override StatementType GetStatementType() { return StatementType.EXEC; }
		public string GetProcedureName() { return procedure; }
		/// <summary>The arguments by name (without '@'), in the order written.</summary>
		public List<KeyValuePair<string, SqlExpression>> GetArguments() { return arguments; }
		public override string ToString() {
			var parts = new List<string>();
			// Each argument renders with '@' prepended to its key, whether or not it was written
			// with one.
			foreach (var a in arguments) parts.Add("@" + a.Key + " = " + a.Value);
			return "EXECUTE [" + procedure + "] " + string.Join(", ", parts);
		}
	}

	/// <summary>RESET SCHEMA CACHE</summary>
	public partial class SqlResetStatement : SqlStatement {
		public override StatementType GetStatementType() { return StatementType.RESETSCHEMACACHE; }
		public override string ToString() { return "RESET SCHEMA CACHE"; }
	}

	/// <summary>Named in the query-visitor interface; the provider's statements have no WITH clause.</summary>
	public partial class SqlCommonTableExpression { }
	/// <summary>Handed to formulas (IFormula); no formula of this provider reads it.</summary>
	public partial class FormulaEvaluationContext { }
	/// <summary>Handed to functions (IFunction); no function of this provider reads it.</summary>
	public partial class FunctionEvaluationContext { }

	/// <summary>Parses one statement; its parameters are bound with SetParameter before it is run.</summary>
	public partial class SqlParser {
		sealed class Token {
			public char Kind;   // 'i' identifier, 'q' quoted identifier, 's' string, 'n' number, 'p' parameter, 'o' operator/punctuation
			public string Text;
		}

		/// <summary>
		/// Filled once by Tokenize; the parse then moves through it with pos.
		/// </summary>
		readonly List<Token> tokens = new List<Token>();
		readonly string original;
		readonly SqlStatement statement;
		/// <summary>
		/// Every parameter expression created while parsing, in order, duplicates included;
		/// SetParameter and GetParameterNames read only this list.
		/// </summary>
		readonly List<SqlParameterExpression> parameters = new List<SqlParameterExpression>();
		int pos;

		/// <summary>
		/// Parsing happens in the constructor, so a bad statement throws SqlParseException from new
		/// SqlParser; null text parses as empty and fails as unsupported.
		/// </summary>
		public SqlParser(string text) {
			original = text ?? "";
			Tokenize();
			statement = Parse();
		}

		/// <summary>A parser over a statement built in code (e.g. the query one table of a join is fetched with).</summary>
		public SqlParser(SqlStatement statement) {
			// No tokens are made and the parameters list stays empty, so SetParameter and
			// GetParameterNames see none of this statement's parameters; its parameter objects
			// keep whatever Bound values they already have.
			this.statement = statement;
			original = statement.ToString();
		}

		public string GetOriginal() { return original; }
		public SqlStatement GetStatement() { return statement; }
		public StatementType GetStatementType() { return statement.GetStatementType(); }
		public SqlQueryStatement GetSelect() { return statement as SqlQueryStatement; }
		/// <summary>
		/// Returns the statement only when its own type reports UPDATE or DELETE, else null.
		/// </summary>
		public SqlStatement GetUpdate() { return statement.GetStatementType() == StatementType.UPDATE ? statement : null; }
		public SqlStatement GetDelete() { return statement.GetStatementType() == StatementType.DELETE ? statement : null; }
		public SqlExecStatement GetExec() { return statement as SqlExecStatement; }

		/// <summary>The names of the statement's @parameters (without '@'), each once.</summary>
		public string[] GetParameterNames() {
			var names = new List<string>();
			// A name written several times makes several expressions; comparison ignores case and
			// keeps the first spelling, so @Id and @id give just "Id".
			foreach (var p in parameters) if (!names.Exists(n => string.Equals(n, p.GetName(), StringComparison.OrdinalIgnoreCase))) names.Add(p.GetName());
			return names.ToArray();
		}

		/// <summary>Binds a value to @name (name with or without '@', any case); DBNull binds NULL.</summary>
		public void SetParameter(string name, object value) {
			// Strips one leading '@' or ':', so "@id", ":id" and "id" all bind the same parameter.
			if (name != null && (name.StartsWith("@") || name.StartsWith(":"))) name = name.Substring(1);
			// Binds every occurrence of the name in any case; a name that matches nothing is
			// ignored without error.
			foreach (var p in parameters) if (string.Equals(p.GetName(), name, StringComparison.OrdinalIgnoreCase)) p.Bound = new SqlValue(value);
		}

		void Tokenize() {
			string s = original;
			int i = 0;
			while (i < s.Length) {
				char c = s[i];
				if (char.IsWhiteSpace(c)) { i++; continue; }
				// A "--" comment runs to the end of the line and yields no token.
				if (c == '-' && i + 1 < s.Length && s[i + 1] == '-') { while (i < s.Length && s[i] != '\n') i++; continue; }
				if (c == '\'') {
					var sb = new StringBuilder(); i++;
					while (true) {
						if (i >= s.Length) throw new SqlParseException("Unterminated string in: " + s);
						// A doubled quote inside a string is one literal quote: 'a''b' gives the
						// text a'b.
						if (s[i] == '\'') { if (i + 1 < s.Length && s[i + 1] == '\'') { sb.Append('\''); i += 2; continue; } i++; break; }
						sb.Append(s[i++]);
					}
					tokens.Add(new Token { Kind = 's', Text = sb.ToString() });
				} else if (c == '[' || c == '"' || c == '`') {
					char close = c == '[' ? ']' : c;
					int e = s.IndexOf(close, i + 1);
					if (e < 0) throw new SqlParseException("Unterminated identifier in: " + s);
					tokens.Add(new Token { Kind = 'q', Text = s.Substring(i + 1, e - i - 1) });
					i = e + 1;
				} else if (c == '@' || c == ':' && i + 1 < s.Length && char.IsLetter(s[i + 1])) {
					int b = ++i;
					while (i < s.Length && (char.IsLetterOrDigit(s[i]) || s[i] == '_')) i++;
					tokens.Add(new Token { Kind = 'p', Text = s.Substring(b, i - b) });
				} else if (char.IsDigit(c) || c == '-' && i + 1 < s.Length && char.IsDigit(s[i + 1]) && PrevIsOperator()) {
					int b = i++;
					while (i < s.Length && (char.IsDigit(s[i]) || s[i] == '.')) i++;
					tokens.Add(new Token { Kind = 'n', Text = s.Substring(b, i - b) });
				} else if (char.IsLetter(c) || c == '_') {
					int b = i;
					while (i < s.Length && (char.IsLetterOrDigit(s[i]) || s[i] == '_')) i++;
					tokens.Add(new Token { Kind = 'i', Text = s.Substring(b, i - b) });
				} else {
					// Only these four two-character operators exist; anything else, such as a lone
					// '-', '(' or ',', becomes a one-character operator token.
					string two = i + 1 < s.Length ? s.Substring(i, 2) : "";
					if (two == "<=" || two == ">=" || two == "<>" || two == "!=") { tokens.Add(new Token { Kind = 'o', Text = two }); i += 2; }
					else { tokens.Add(new Token { Kind = 'o', Text = c.ToString() }); i++; }
				}
			}
		}

		bool PrevIsOperator() {
			// True at the start, after any operator other than ")", or after AND, OR, NOT or IN;
			// after LIMIT it is false, so LIMIT -1 fails in Operand on the '-' token.
			return tokens.Count == 0 || tokens[tokens.Count - 1].Kind == 'o' && tokens[tokens.Count - 1].Text != ")" || IsWord(tokens[tokens.Count - 1], "AND", "OR", "NOT", "IN");
		}

		static bool IsWord(Token t, params string[] words) {
			// Only unquoted words match, so a quoted [FROM] or "Order" is never taken for a
			// keyword.
			if (t == null || t.Kind != 'i') return false;
			foreach (string w in words) if (string.Equals(t.Text, w, StringComparison.OrdinalIgnoreCase)) return true;
			return false;
		}

		/// <summary>
		/// Returns null past the end, so lookahead checks compare against null instead of throwing.
		/// </summary>
		Token Peek(int ahead = 0) { return pos + ahead < tokens.Count ? tokens[pos + ahead] : null; }
		/// <summary>
		/// The only token read that throws at the end of input; Take and Peek never do.
		/// </summary>
		Token Next() { if (pos >= tokens.Count) throw new SqlParseException("Unexpected end of statement: " + original); return tokens[pos++]; }
		bool TakeWord(string w) { if (IsWord(Peek(), w)) { pos++; return true; } return false; }
		bool TakeOp(string o) { var t = Peek(); if (t != null && t.Kind == 'o' && t.Text == o) { pos++; return true; } return false; }
		void ExpectWord(string w) { if (!TakeWord(w)) throw new SqlParseException("Expected " + w + " in: " + original); }
		void ExpectOp(string o) { if (!TakeOp(o)) throw new SqlParseException("Expected '" + o + "' in: " + original); }

		string Identifier() {
			var t = Next();
			// Keywords are also 'i' tokens, so an unquoted keyword is accepted wherever a name is
			// expected.
			if (t.Kind != 'i' && t.Kind != 'q') throw new SqlParseException("Expected a name but found '" + t.Text + "' in: " + original);
			return t.Text;
		}

		SqlStatement Parse() {
			pos = 0;
			SqlStatement result;
			if (TakeWord("SELECT")) result = ParseSelect();
			else if (TakeWord("EXECUTE") || TakeWord("EXEC")) result = ParseExec();
			else if (TakeWord("RESET")) { ExpectWord("SCHEMA"); ExpectWord("CACHE"); result = new SqlResetStatement(); }
			else throw new SqlParseException("Unsupported statement: " + original);
			// One trailing semicolon is allowed; any token left after it, including clauses in the
			// wrong order, is an error.
			TakeOp(";");
			if (pos < tokens.Count) throw new SqlParseException("Unexpected '" + tokens[pos].Text + "' in: " + original);
			return result;
		}

		SqlQueryStatement ParseSelect() {
			var columns = new SqlCollection<SqlColumn>();
			// The select list is one or more items separated by commas; an empty list fails in
			// SelectItem.
			do { columns.Add(SelectItem()); } while (TakeOp(","));
			ExpectWord("FROM");
			var q = new SqlQueryStatement(columns, TableRef(), null);
			// Only LEFT [OUTER] JOIN is recognised, and only once, since this is an if and not a
			// loop.
			if (TakeWord("LEFT")) {
				TakeWord("OUTER");
				ExpectWord("JOIN");
				SqlTable join = TableRef();
				ExpectWord("ON");
				q.SetJoin(join, OrExpr());
			}
			if (TakeWord("WHERE")) q.SetCriteria(OrExpr());
			if (TakeWord("ORDER")) {
				ExpectWord("BY");
				do {
					// ORDER BY takes only column references, not literals, functions or positions.
					SqlExpression e = ColumnRef();
					SortOrder order = SortOrder.Asc;
					if (TakeWord("DESC")) order = SortOrder.Desc; else TakeWord("ASC");
					q.GetOrderBy().Add(new SqlOrderSpec(e, order));
				} while (TakeOp(","));
			}
			// LIMIT and OFFSET are read in that order only; OFFSET before LIMIT leaves LIMIT
			// unconsumed and Parse rejects it.
			if (TakeWord("LIMIT")) q.SetLimitExpr(Operand());
			if (TakeWord("OFFSET")) q.SetOffsetExpr(Operand());
			return q;
		}

		SqlColumn SelectItem() {
			if (TakeOp("*")) return new SqlWildcardColumn(null);
			SqlColumn col;
			var t = Peek();
			// An unquoted word directly followed by "(" is a function call; a quoted name before
			// "(" is not.
			if (t != null && t.Kind == 'i' && Peek(1) != null && Peek(1).Kind == 'o' && Peek(1).Text == "(") {
				string fn = Next().Text.ToUpperInvariant();
				pos++;
				var args = new SqlCollection<SqlExpression>();
				// The argument list is "*", one or more comma-separated operands, or empty as in
				// NOW().
				if (TakeOp("*")) args.Add(new SqlWildcardColumn(null));
				else if (!(Peek() != null && Peek().Text == ")")) { do { args.Add(Operand()); } while (TakeOp(",")); }
				ExpectOp(")");
				col = new SqlFormulaColumn(fn, args, null);
			} else {
				col = ColumnRef();
			}
			if (TakeWord("AS")) col.SetAlias(Identifier());
			else if (Peek() != null && (Peek().Kind == 'q' || Peek().Kind == 'i' && !IsWord(Peek(), "FROM"))) col.SetAlias(Identifier());
			return col;
		}

		SqlTable TableRef() {
			string name = Identifier(), schema = null;
			// One dot at most: the part before it becomes the schema; the catalog is always null.
			if (TakeOp(".")) { schema = name; name = Identifier(); }
			string alias = null;
			if (TakeWord("AS")) alias = Identifier();
			else if (Peek() != null && (Peek().Kind == 'q' || Peek().Kind == 'i' && !IsWord(Peek(), "WHERE", "LEFT", "ORDER", "ON", "LIMIT", "OFFSET", "JOIN"))) alias = Identifier();
			return new SqlTable(null, schema, name, alias);
		}

		SqlGeneralColumn ColumnRef() {
			string first = Identifier();
			if (TakeOp(".")) {
				// t.* becomes a wildcard qualified by t; only one level of qualification is read.
				if (TakeOp("*")) return new SqlWildcardColumn(first);
				return new SqlGeneralColumn(first, Identifier(), null);
			}
			return new SqlGeneralColumn(first);
		}

		SqlExpression OrExpr() {
			// OR binds loosest and AND tighter, both left to right: a = 1 OR b = 2 AND c = 3
			// parses as a = 1 OR (b = 2 AND c = 3).
			var left = AndExpr();
			while (TakeWord("OR")) left = new SqlCondition(left, SqlLogicalOperator.Or, AndExpr());
			return left;
		}

		SqlExpression AndExpr() {
			var left = NotExpr();
			while (TakeWord("AND")) left = new SqlCondition(left, SqlLogicalOperator.And, NotExpr());
			return left;
		}

		SqlExpression NotExpr() {
			// Recursive, so NOT NOT x nests two SqlConditionNot nodes.
			if (TakeWord("NOT")) return new SqlConditionNot(NotExpr());
			return Predicate();
		}

		static readonly string[] Comparisons = { "=", "<>", "!=", "<", ">", "<=", ">=" };
		/// <summary>
		/// Parallel to Comparisons by index; "&lt;&gt;" and "!=" both map to NOT_EQUAL.
		/// </summary>
		static readonly ComparisonType[] ComparisonTypes = { ComparisonType.EQUAL, ComparisonType.NOT_EQUAL, ComparisonType.NOT_EQUAL, ComparisonType.SMALLER, ComparisonType.BIGGER, ComparisonType.SMALLER_EQUAL, ComparisonType.BIGGER_EQUAL };

		SqlExpression Predicate() {
			// A leading "(" always opens a nested condition, so an operand cannot begin with a
			// parenthesis.
			if (Peek() != null && Peek().Kind == 'o' && Peek().Text == "(") {
				pos++;
				var inner = OrExpr();
				ExpectOp(")");
				return inner;
			}
			var left = Operand();
			if (TakeWord("IS")) {
				bool not = TakeWord("NOT");
				ExpectWord("NULL");
				// IS and IS NOT accept only NULL on the right.
				return new SqlCriteria(left, not ? ComparisonType.IS_NOT : ComparisonType.IS, new SqlValueExpression(new SqlValue(SqlValueType.NULL, null)));
			}
			// A NOT here belongs to IN or LIKE; a NOT before the whole predicate is taken earlier
			// by NotExpr.
			bool negated = TakeWord("NOT");
			if (TakeWord("IN")) {
				ExpectOp("(");
				var list = new SqlCollection<SqlExpression>();
				do { list.Add(Operand()); } while (TakeOp(","));
				ExpectOp(")");
				return new SqlCriteria(left, negated ? ComparisonType.NOT_IN : ComparisonType.IN, new SqlExpressionList(list));
			}
			if (TakeWord("LIKE")) {
				SqlExpression like = new SqlCriteria(left, ComparisonType.LIKE, Operand());
				// There is no NOT LIKE comparison type, so NOT LIKE becomes NOT wrapped around a
				// LIKE criteria.
				return negated ? new SqlConditionNot(like) : like;
			}
			if (negated) throw new SqlParseException("Expected IN or LIKE after NOT in: " + original);
			var t = Peek();
			int k = t != null && t.Kind == 'o' ? Array.IndexOf(Comparisons, t.Text) : -1;
			// No comparison follows when the next token is a keyword, a closing parenthesis or the
			// end: in WHERE Active AND x = 1, Active stands alone.
			if (k < 0) {
				// A bare value or column stands for "= True" (e.g. WHERE Active).
				return new SqlCriteria(left, ComparisonType.EQUAL, new SqlValueExpression(new SqlValue(SqlValueType.BOOLEAN, true)));
			}
			pos++;
			return new SqlCriteria(left, ComparisonTypes[k], Operand());
		}

		SqlExpression Operand() {
			var t = Next();
			switch (t.Kind) {
				case 's': return new SqlValueExpression(new SqlValue(SqlValueType.STRING, t.Text));
				// Numbers always become decimal, with the invariant culture, so 1.5 parses the
				// same in every locale.
				case 'n': return new SqlValueExpression(new SqlValue(SqlValueType.NUMBER, decimal.Parse(t.Text, CultureInfo.InvariantCulture)));
				case 'p': {
					var p = new SqlParameterExpression(t.Text);
					// Registered so SetParameter can reach this object later.
					parameters.Add(p);
					return p;
				}
				case 'i':
					if (IsWord(t, "TRUE")) return new SqlValueExpression(new SqlValue(SqlValueType.BOOLEAN, true));
					if (IsWord(t, "FALSE")) return new SqlValueExpression(new SqlValue(SqlValueType.BOOLEAN, false));
					// TRUE, FALSE and NULL are keywords only unquoted; [NULL] is a column.
					if (IsWord(t, "NULL")) return new SqlValueExpression(new SqlValue(SqlValueType.NULL, null));
					break;
				case 'q': break;
				default: throw new SqlParseException("Unexpected '" + t.Text + "' in: " + original);
			}
			// Steps back over the name so ColumnRef can read it together with an optional
			// qualifier.
			pos--;
			return ColumnRef();
		}

		SqlExecStatement ParseExec() {
			string name = Identifier();
			// A qualified name keeps only the part after the dot.
			if (TakeOp(".")) name = Identifier();
			var e = new SqlExecStatement(name);
			// An EXECUTE with nothing after the name, or just ';', has no arguments.
			if (Peek() == null || Peek().Text == ";") return e;
			do {
				var t = Next();
				string argName = t.Text;
				// A lone @p not followed by "=" is stored under its own name with itself as value;
				// continue jumps to the comma test, so EXEC P @a = 5, @b gives ("a", 5) and ("b",
				// @b).
				if (t.Kind == 'p' && !(Peek() != null && Peek().Text == "=")) {
					var p = new SqlParameterExpression(argName);
					parameters.Add(p);
					e.GetArguments().Add(new KeyValuePair<string, SqlExpression>(argName, p));
					continue;
				}
				if (t.Kind != 'i' && t.Kind != 'q' && t.Kind != 'p') throw new SqlParseException("Expected a parameter name in: " + original);
				ExpectOp("=");
				// The name may be written with or without '@'; the value is any operand, so @a =
				// @x registers parameter x under key a.
				e.GetArguments().Add(new KeyValuePair<string, SqlExpression>(argName, Operand()));
			} while (TakeOp(","));
			return e;
		}
	}
}
