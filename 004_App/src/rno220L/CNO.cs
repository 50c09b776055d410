/*
 * Shapes the select step for a SqlSelectUnionStatement. On makes the column list a single wildcard
 * over the first table and expands it into that table's columns. Vc falls back to the right part's
 * table, Vq takes the union's ORDER BY, Vl yields no expressions, and OY copies the union's limit
 * and offset into the query context.
 */
using System;

using EvdeFen.Sql;

namespace rno220L {
	internal class CNO : Chi {
		private SqlColumn wildcardColumn;

		internal CNO(CEw engine, Cuw context, SqlStatement statement, ChL<CEw> scope) :
				base(engine, context, statement, scope) {
		}

		protected override void On(SqlCollection<SqlColumn> columns, YaZ<SqlTable> tables) {
			SqlSelectUnionStatement statement = (SqlSelectUnionStatement)L();

			SqlCollection<SqlColumn> leftColumns = statement.GetLeft().GetColumns();
			SqlCollection<SqlColumn> rightColumns = statement.GetRight().GetColumns();
			// The count check runs only when both column lists are present.
			if (leftColumns != null && rightColumns != null && leftColumns.Size() != rightColumns.Size()) {
				throw new Exception("Queries combined using a UNION operator must have an equal number of expressions in their target lists");
			}

			SqlTable table = tables.jh(0);
			// The wildcard is kept so that VW returns the same column; m expands it and each
			// expanded item goes through w.
			SqlWildcardColumn wildcard = new SqlWildcardColumn(table);
			wildcardColumn = wildcard;

			Yg column = new Yg(0, wildcard.GetColumnName(), table);
			YaZ<CYa> expanded = m(column, null, null, false, tables);
			foreach (CYa item in expanded) {
				w(item, tables);
			}
		}

		protected override SqlTable Vc(SqlStatement statement) {
			SqlTable table = base.Vc(statement);
			if (table == null) {
				table = ((SqlSelectUnionStatement)statement).GetRight().GetTable();
			}

			return table;
		}

		protected override SqlCollection<SqlExpression> Vl(SqlStatement statement) {
			SqlCollection<SqlExpression> expressions = null;
			return expressions;
		}

		protected override SqlCollection<SqlOrderSpec> Vq(SqlStatement statement) {
			SqlCollection<SqlOrderSpec> orderBy = ((SqlSelectUnionStatement)statement).GetOrderBy();
			return orderBy;
		}

		protected override void OR(SqlStatement statement, YaZ<SqlTable> tables) {
		}

		protected override SqlCollection<SqlColumn> VW(SqlStatement statement) {
			SqlCollection<SqlColumn> columns = new SqlCollection<SqlColumn>();
			// Before On has run there is no table, so VW uses a wildcard without one.
			if (wildcardColumn == null) {
				wildcardColumn = new SqlWildcardColumn();
			}

			columns.Add(wildcardColumn);
			return columns;
		}

		protected override SqlTable Om(SqlStatement statement, SqlTable table) {
			SqlTable result = table;
			return result;
		}

		protected override void Vs(YaZ<SqlTable> tables) {
		}

		protected override void OY(SqlStatement statement, CYY context) {
			SqlSelectUnionStatement union = (SqlSelectUnionStatement)statement;
			context.IA(union.GetLimit());
			context.Ih(union.GetOffset());
		}
	}
}
