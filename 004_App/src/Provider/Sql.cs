// The provider's SQL parser and statement objects, as far as its statements reach: SELECT with * or a
// column list, FROM one table or one LEFT JOIN, WHERE with AND/OR/NOT, comparisons, IN, LIKE, IS NULL,
// @parameters and literals, ORDER BY and LIMIT; EXECUTE name p = @v, ...; RESET SCHEMA CACHE.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;

namespace App.Channels
{
	internal enum StatementType { SELECT, EXEC, RESETSCHEMACACHE }

	internal class SqlParseException : Exception
	{
		public SqlParseException(string message) : base(message) { }
	}

	/// <summary>A value expression: a column, a parameter, a literal, or a condition.</summary>
	internal abstract class SqlExpression { }

	internal sealed class SqlColumn : SqlExpression
	{
		public string Table;   // the qualifier as written (table name or alias), or null
		public string Name;    // "*" for a wildcard
		public string Alias;
		public string GetColumnName() { return Name; }
		public override string ToString() { return Table == null ? Name : Table + "." + Name; }
	}

	internal sealed class SqlParameterRef : SqlExpression
	{
		public string Name;
	}

	internal sealed class SqlValue : SqlExpression
	{
		public object Value;   // string, decimal, bool or null
	}

	internal sealed class SqlCountAll : SqlExpression
	{
		public string Alias;
	}

	/// <summary>A comparison: left op right, op one of = &lt;&gt; &lt; &gt; &lt;= &gt;= LIKE IN ISNULL ISNOTNULL.</summary>
	internal sealed class SqlCriteria : SqlExpression
	{
		public SqlExpression Left;
		public string Operator;
		public SqlExpression Right;
		public List<SqlExpression> List;
		public bool Negated;
	}

	/// <summary>AND / OR / NOT over conditions.</summary>
	internal sealed class SqlCondition : SqlExpression
	{
		public string LogicOp;  // AND, OR, NOT
		public List<SqlExpression> Items = new List<SqlExpression>();
	}

	internal sealed class SqlOrderSpec
	{
		public SqlColumn Column;
		public bool Descending;
	}

	internal sealed class SqlTable
	{
		public string Name;
		public string Alias;
		public bool Matches(string qualifier)
		{
			return qualifier == null || string.Equals(qualifier, Name, StringComparison.OrdinalIgnoreCase) || string.Equals(qualifier, Alias, StringComparison.OrdinalIgnoreCase);
		}
	}

	internal abstract class SqlStatement
	{
		public abstract StatementType GetStatementType();
	}

	internal sealed class SqlQueryStatement : SqlStatement
	{
		public List<SqlExpression> Columns = new List<SqlExpression>();
		public SqlTable Table;
		public SqlTable JoinTable;        // LEFT JOIN only
		public SqlExpression JoinCondition;
		public SqlExpression Criteria;
		public List<SqlOrderSpec> OrderBy = new List<SqlOrderSpec>();
		public int Limit = -1;
		public override StatementType GetStatementType() { return StatementType.SELECT; }
		public string GetTableName() { return Table.Name; }
	}

	internal sealed class SqlExecStatement : SqlStatement
	{
		public string Procedure;
		public List<KeyValuePair<string, SqlExpression>> Arguments = new List<KeyValuePair<string, SqlExpression>>();
		public override StatementType GetStatementType() { return StatementType.EXEC; }
	}

	internal sealed class SqlResetStatement : SqlStatement
	{
		public override StatementType GetStatementType() { return StatementType.RESETSCHEMACACHE; }
	}

	internal sealed class SqlParser
	{
		sealed class Token
		{
			public char Kind;   // 'i' identifier, 'q' quoted identifier, 's' string, 'n' number, 'p' parameter, 'o' operator/punctuation
			public string Text;
		}

		readonly List<Token> tokens = new List<Token>();
		readonly string original;
		int pos;

		public SqlParser(string text)
		{
			original = text ?? "";
			Tokenize();
		}

		public string GetOriginal() { return original; }

		void Tokenize()
		{
			string s = original;
			int i = 0;
			while (i < s.Length) {
				char c = s[i];
				if (char.IsWhiteSpace(c)) { i++; continue; }
				if (c == '\'') {
					var sb = new StringBuilder(); i++;
					while (true) {
						if (i >= s.Length) throw new SqlParseException("Unterminated string in: " + s);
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
					string two = i + 1 < s.Length ? s.Substring(i, 2) : "";
					if (two == "<=" || two == ">=" || two == "<>" || two == "!=") { tokens.Add(new Token { Kind = 'o', Text = two }); i += 2; }
					else { tokens.Add(new Token { Kind = 'o', Text = c.ToString() }); i++; }
				}
			}
		}

		bool PrevIsOperator()
		{
			return tokens.Count == 0 || tokens[tokens.Count - 1].Kind == 'o' && tokens[tokens.Count - 1].Text != ")" || IsWord(tokens[tokens.Count - 1], "AND", "OR", "NOT", "IN");
		}

		static bool IsWord(Token t, params string[] words)
		{
			if (t == null || t.Kind != 'i') return false;
			foreach (string w in words) if (string.Equals(t.Text, w, StringComparison.OrdinalIgnoreCase)) return true;
			return false;
		}

		Token Peek(int ahead = 0) { return pos + ahead < tokens.Count ? tokens[pos + ahead] : null; }
		Token Next() { if (pos >= tokens.Count) throw new SqlParseException("Unexpected end of statement: " + original); return tokens[pos++]; }
		bool TakeWord(string w) { if (IsWord(Peek(), w)) { pos++; return true; } return false; }
		bool TakeOp(string o) { var t = Peek(); if (t != null && t.Kind == 'o' && t.Text == o) { pos++; return true; } return false; }
		void ExpectWord(string w) { if (!TakeWord(w)) throw new SqlParseException("Expected " + w + " in: " + original); }
		void ExpectOp(string o) { if (!TakeOp(o)) throw new SqlParseException("Expected '" + o + "' in: " + original); }

		string Identifier()
		{
			var t = Next();
			if (t.Kind != 'i' && t.Kind != 'q') throw new SqlParseException("Expected a name but found '" + t.Text + "' in: " + original);
			return t.Text;
		}

		/// <summary>Parses the whole text as one statement.</summary>
		public SqlStatement Parse()
		{
			pos = 0;
			SqlStatement result;
			if (TakeWord("SELECT")) result = ParseSelect();
			else if (TakeWord("EXECUTE") || TakeWord("EXEC")) result = ParseExec();
			else if (TakeWord("RESET")) { ExpectWord("SCHEMA"); ExpectWord("CACHE"); result = new SqlResetStatement(); }
			else throw new SqlParseException("Unsupported statement: " + original);
			TakeOp(";");
			if (pos < tokens.Count) throw new SqlParseException("Unexpected '" + tokens[pos].Text + "' in: " + original);
			return result;
		}

		SqlQueryStatement ParseSelect()
		{
			var q = new SqlQueryStatement();
			do {
				q.Columns.Add(SelectItem());
			} while (TakeOp(","));
			ExpectWord("FROM");
			q.Table = TableRef();
			if (TakeWord("LEFT")) {
				TakeWord("OUTER");
				ExpectWord("JOIN");
				q.JoinTable = TableRef();
				ExpectWord("ON");
				q.JoinCondition = OrExpr();
			}
			if (TakeWord("WHERE")) q.Criteria = OrExpr();
			if (TakeWord("ORDER")) {
				ExpectWord("BY");
				do {
					var spec = new SqlOrderSpec { Column = ColumnRef() };
					if (TakeWord("DESC")) spec.Descending = true; else TakeWord("ASC");
					q.OrderBy.Add(spec);
				} while (TakeOp(","));
			}
			if (TakeWord("LIMIT")) q.Limit = int.Parse(Next().Text, CultureInfo.InvariantCulture);
			return q;
		}

		SqlExpression SelectItem()
		{
			if (TakeOp("*")) return new SqlColumn { Name = "*" };
			if (IsWord(Peek(), "COUNT") && Peek(1) != null && Peek(1).Text == "(") {
				pos += 2; ExpectOp("*"); ExpectOp(")");
				var c = new SqlCountAll { Alias = "count" };
				if (TakeWord("AS")) c.Alias = Identifier();
				return c;
			}
			var col = ColumnRef();
			if (TakeWord("AS")) col.Alias = Identifier();
			else if (Peek() != null && (Peek().Kind == 'i' && !IsWord(Peek(), "FROM")) ) col.Alias = Identifier();
			return col;
		}

		SqlTable TableRef()
		{
			var t = new SqlTable { Name = Identifier() };
			if (TakeOp(".")) t.Name = Identifier();   // schema-qualified: keep the table name
			if (TakeWord("AS")) t.Alias = Identifier();
			else if (Peek() != null && Peek().Kind == 'i' && !IsWord(Peek(), "WHERE", "LEFT", "ORDER", "ON", "LIMIT", "JOIN")) t.Alias = Identifier();
			return t;
		}

		SqlColumn ColumnRef()
		{
			string first = Identifier();
			if (TakeOp(".")) {
				if (TakeOp("*")) return new SqlColumn { Table = first, Name = "*" };
				return new SqlColumn { Table = first, Name = Identifier() };
			}
			return new SqlColumn { Name = first };
		}

		SqlExpression OrExpr()
		{
			var left = AndExpr();
			if (!IsWord(Peek(), "OR")) return left;
			var c = new SqlCondition { LogicOp = "OR" };
			c.Items.Add(left);
			while (TakeWord("OR")) c.Items.Add(AndExpr());
			return c;
		}

		SqlExpression AndExpr()
		{
			var left = NotExpr();
			if (!IsWord(Peek(), "AND")) return left;
			var c = new SqlCondition { LogicOp = "AND" };
			c.Items.Add(left);
			while (TakeWord("AND")) c.Items.Add(NotExpr());
			return c;
		}

		SqlExpression NotExpr()
		{
			if (TakeWord("NOT")) {
				var c = new SqlCondition { LogicOp = "NOT" };
				c.Items.Add(NotExpr());
				return c;
			}
			return Predicate();
		}

		SqlExpression Predicate()
		{
			if (Peek() != null && Peek().Kind == 'o' && Peek().Text == "(") {
				pos++;
				var inner = OrExpr();
				ExpectOp(")");
				return inner;
			}
			var left = Operand();
			var t = Peek();
			if (IsWord(t, "IS")) {
				pos++;
				bool not = TakeWord("NOT");
				ExpectWord("NULL");
				return new SqlCriteria { Left = left, Operator = not ? "ISNOTNULL" : "ISNULL" };
			}
			bool negated = TakeWord("NOT");
			if (TakeWord("IN")) {
				ExpectOp("(");
				var cond = new SqlCriteria { Left = left, Operator = "IN", List = new List<SqlExpression>(), Negated = negated };
				do { cond.List.Add(Operand()); } while (TakeOp(","));
				ExpectOp(")");
				return cond;
			}
			if (TakeWord("LIKE")) return new SqlCriteria { Left = left, Operator = "LIKE", Right = Operand(), Negated = negated };
			if (negated) throw new SqlParseException("Expected IN or LIKE after NOT in: " + original);
			t = Next();
			if (t.Kind != 'o' || Array.IndexOf(new[] { "=", "<>", "!=", "<", ">", "<=", ">=" }, t.Text) < 0) {
				if (left is SqlValue || left is SqlParameterRef || left is SqlColumn) { pos--; return new SqlCriteria { Left = left, Operator = "=", Right = new SqlValue { Value = true } }; }
				throw new SqlParseException("Expected a comparison at '" + t.Text + "' in: " + original);
			}
			return new SqlCriteria { Left = left, Operator = t.Text == "!=" ? "<>" : t.Text, Right = Operand() };
		}

		SqlExpression Operand()
		{
			var t = Next();
			switch (t.Kind) {
				case 's': return new SqlValue { Value = t.Text };
				case 'n': return new SqlValue { Value = decimal.Parse(t.Text, CultureInfo.InvariantCulture) };
				case 'p': return new SqlParameterRef { Name = t.Text };
				case 'i':
					if (IsWord(t, "TRUE")) return new SqlValue { Value = true };
					if (IsWord(t, "FALSE")) return new SqlValue { Value = false };
					if (IsWord(t, "NULL")) return new SqlValue { Value = null };
					break;
				case 'q': break;
				default: throw new SqlParseException("Unexpected '" + t.Text + "' in: " + original);
			}
			pos--;
			return ColumnRef();
		}

		SqlExecStatement ParseExec()
		{
			var e = new SqlExecStatement { Procedure = Identifier() };
			if (TakeOp(".")) e.Procedure = Identifier();
			if (Peek() == null || Peek().Text == ";") return e;
			do {
				var t = Next();
				string name = t.Text;
				if (t.Kind == 'p' && !(Peek() != null && Peek().Text == "=")) { e.Arguments.Add(new KeyValuePair<string, SqlExpression>(name, new SqlParameterRef { Name = name })); continue; }
				if (t.Kind != 'i' && t.Kind != 'q' && t.Kind != 'p') throw new SqlParseException("Expected a parameter name in: " + original);
				ExpectOp("=");
				e.Arguments.Add(new KeyValuePair<string, SqlExpression>(name, Operand()));
			} while (TakeOp(","));
			return e;
		}
	}
}
