// The criteria side of AttributeFormatter: binding the two sides of a WHERE comparison to a schema column
// and a value (Bound), reading "column = value" out of a WHERE, the COUNT columns of a select list.
using System;
using System.Collections.Generic;
using System.Globalization;
using CData.Sql;

namespace App.Channels {
	/// <summary>A side of a comparison that AttributeFormatter.TryParseComparison binds (Bound).</summary>
	internal partial interface IBoundTarget { }

	/// <summary>
	/// One side of a comparison once bound: a column (Column/Property: its schema column, Value: the name the
	/// service knows it by), a value (Value: its text), a list (Values; Value: the texts joined by commas) or NULL.
	/// </summary>
	internal partial class Bound : IBoundTarget {
		public AttributeFormatter.BoundKind Kind = AttributeFormatter.BoundKind.NULL;
		public ColumnInfo Column;
		public string Value;
		public SqlCollection<string> Values;

		/// <summary>The schema column of a bound column side.</summary>
		public ColumnInfo Property { get { return Column; } set { Column = value; } }
		public ColumnInfo GetColumn() { return Column; }
	}

	internal static partial class AttributeFormatter {
		internal enum BoundKind { NULL, COLUMN, VALUE, LIST }

		/// <summary>Binds a literal or parameter: its text, or NULL.</summary>
		public static Bound BindValue(SqlValueExpression expr, Bound bound) {
			SqlValue v = expr.Evaluate();
			bound.Values = null;
			if (v == null || v.GetValueType() == SqlValueType.NULL) {
				bound.Kind = BoundKind.NULL;
				bound.Value = null;
			} else {
				bound.Kind = BoundKind.VALUE;
				bound.Value = v.GetValueAsString(null);
			}
			return bound;
		}

		/// <summary>Binds an IN list of literals/parameters; a column in the list leaves the list unbound (Value null).</summary>
		public static Bound BindValueList(SqlExpressionList list, Bound bound) {
			var values = new SqlCollection<string>();
			var texts = new List<string>();
			foreach (SqlExpression e in list.GetExprs()) {
				if (!(e is SqlValueExpression)) { bound.Kind = BoundKind.LIST; bound.Values = null; bound.Value = null; return bound; }
				string s = e.Evaluate().GetValueAsString(null);
				values.Add(s);
				texts.Add(s);
			}
			bound.Kind = BoundKind.LIST;
			bound.Values = values;
			bound.Value = string.Join(",", texts);
			return bound;
		}

		static Bound BindColumn(SqlGeneralColumn column, Bound bound, TableSchema schema) {
			bound.Kind = BoundKind.COLUMN;
			bound.Column = schema == null ? null : GetColumnInfo(column.GetName(), schema);
			bound.Value = bound.Column != null ? bound.Column.GetColumnName() : column.GetName();
			return bound;
		}

		/// <summary>
		/// Binds a comparison of a column with a value (either way round): left gets the column, right the value
		/// or list. True when the column is one of the schema's and the other side is a value or list.
		/// </summary>
		public static bool TryParseComparison(SqlCriteria criteria, Bound left, Bound right, TableSchema schema, ComparisonType op, object context) {
			SqlExpression l = criteria.GetLeft(), r = criteria.GetRight();
			if (!(l is SqlGeneralColumn) && r is SqlGeneralColumn) { SqlExpression x = l; l = r; r = x; }
			if (!(l is SqlGeneralColumn)) return false;
			BindColumn((SqlGeneralColumn)l, left, schema);
			if (r is SqlGeneralColumn) BindColumn((SqlGeneralColumn)r, right, schema);
			else if (r is SqlExpressionList) BindValueList((SqlExpressionList)r, right);
			else if (r is SqlValueExpression) BindValue((SqlValueExpression)r, right);
			else return false;
			return left.Column != null && right.Kind != BoundKind.COLUMN;
		}

		/// <summary>
		/// Whether a comparison is in a column's "other:supportedoperators" list, e.g. "=,IN,<,>,<=,>=,LIKE"
		/// (operators by symbol or by name, separated by commas or spaces).
		/// </summary>
		public static bool SupportsOperator(string supportedOperators, ComparisonType op) {
			if (string.IsNullOrEmpty(supportedOperators)) return true;
			string symbol = new SqlCriteria(null, op, null).GetOperatorAsString();
			foreach (string part in supportedOperators.Split(new[] { ',', ';', ' ' }, StringSplitOptions.RemoveEmptyEntries)) {
				string p = part.Trim();
				if (string.Equals(p, symbol, StringComparison.OrdinalIgnoreCase) || string.Equals(p, op.ToString(), StringComparison.OrdinalIgnoreCase)) return true;
				if (p == "!=" && op == ComparisonType.NOT_EQUAL) return true;
			}
			return false;
		}

		/// <summary>
		/// The value compared by "=" with the named column anywhere in the AND-ed conditions of a WHERE
		/// (column name in any case, either side), or null.
		/// </summary>
		public static string GetCriteriaValue(SqlExpression criteria, string columnName) {
			var cond = criteria as SqlCondition;
			if (cond != null) {
				if (cond.GetLogicOp() != SqlLogicalOperator.And) return null;
				return GetCriteriaValue(cond.GetLeft(), columnName) ?? GetCriteriaValue(cond.GetRight(), columnName);
			}
			var c = criteria as SqlCriteria;
			if (c == null || c.GetOperator() != ComparisonType.EQUAL) return null;
			SqlExpression l = c.GetLeft(), r = c.GetRight();
			if (!(l is SqlGeneralColumn)) { SqlExpression x = l; l = r; r = x; }
			var col = l as SqlGeneralColumn;
			if (col == null || !(r is SqlValueExpression) || !string.Equals(col.GetName(), columnName, StringComparison.OrdinalIgnoreCase)) return null;
			return r.Evaluate().GetValueAsString(null);
		}

		/// <summary>The value an INSERT/UPDATE sets the named column to, or null.</summary>
		public static string GetColumnValue(SqlCollection<SqlColumn> columns, string columnName) {
			if (columns == null) return null;
			foreach (SqlColumn c in columns) {
				if (string.Equals(c.GetName(), columnName, StringComparison.OrdinalIgnoreCase) && c.GetValueExpr() != null)
					return c.GetValueExpr().Evaluate().GetValueAsString(null);
			}
			return null;
		}

		/// <summary>The result names of the select list's calls of a function, e.g. "count" gives the COUNT(...) columns.</summary>
		public static ItemList<string> GetExtraInfoValues(string function, SqlStatement statement) {
			var names = new ItemList<string>();
			foreach (SqlColumn c in statement.GetColumns()) {
				var f = c as SqlFormulaColumn;
				if (f != null && string.Equals(f.GetFunctionName(), function, StringComparison.OrdinalIgnoreCase)) names.Add(f.GetColumnName());
			}
			return names;
		}

		/// <summary>Sets each COUNT column of the row to the count the service returned.</summary>
		public static void SetCountValues(ItemList<string> countColumns, string count, DataRecord row) {
			if (countColumns == null || count == null) return;
			for (int i = 0; i < countColumns.Count(); i++) row.Set(countColumns.Get(i), count);
		}

		/// <summary>The size attributes of a schema column: columnsize, precision and scale where given (above 0).</summary>
		public static string FormatSizeAttributes(int dataType, int columnSize, int precision, int scale) {
			string s = "";
			if (columnSize > 0) s += " columnsize=\"" + columnSize.ToString(CultureInfo.InvariantCulture) + "\"";
			if (precision > 0) s += " precision=\"" + precision.ToString(CultureInfo.InvariantCulture) + "\"";
			if (scale > 0) s += " scale=\"" + scale.ToString(CultureInfo.InvariantCulture) + "\"";
			return s;
		}
	}
}
