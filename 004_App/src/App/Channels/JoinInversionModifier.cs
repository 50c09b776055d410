/*
 * Rewrites a two-table SELECT so the two tables trade places. The pair comes from the plan, and
 * the constructor refuses any statement whose main table name differs from the pair's left table.
 * Modify first tries to swap the first two entries of the statement's table list. If there are
 * fewer than two, it lets the base visitor walk the statement. During that walk, each of the two
 * tables is rebuilt from the other one, and LEFT and RIGHT joins are flipped. After a change to
 * the constructor's statement, every unqualified "*" column is expanded into one wildcard per
 * table.
 */
using System;
using CData.Sql;

namespace App.Channels {
    internal sealed class JoinInversionModifier : SqlModifier {

        private static bool SameTableName(SqlTable first, SqlTable second) {
            return DcR.i(first.GetName(), second.GetName());
        }

        private SqlSelectStatement selectStatement;

        private SqlTable leftTable;

        private SqlTable rightTable;

        public JoinInversionModifier(SqlStatement statement, DfZ plan, DcZ log) {
            log.yz("2-tables join inversion required to proceed with optimization.", DRs.BL);
            // plan.k() must return a TablePair. Any other type makes this cast throw before the
            // validity check below runs.
            TablePair pair = (TablePair)(plan.k());
            leftTable = pair.First();
            rightTable = pair.Second();
            // Names are compared with DcR.i, not by reference. A non-select statement, a missing
            // table or a different main table name all throw the same internal error.
            if (!(statement is SqlSelectStatement && leftTable != null && rightTable != null && JoinInversionModifier.SameTableName(statement.GetTable(), leftTable))) {

                throw new Exception("Internal join modification error.");
            }
            selectStatement = (SqlSelectStatement)statement;
        }

        private JoinType InvertJoinType(JoinType type) {
            if (type == JoinType.RIGHT) {
                return JoinType.LEFT;
            }
            if (type == JoinType.LEFT) {
                return JoinType.RIGHT;
            }
            // INNER and FULL joins are symmetric, so they are returned unchanged. Any other join
            // type is treated as an internal error.
            if (!(type == JoinType.INNER || type == JoinType.FULL)) {
                throw new Exception("Internal join modification error.");
            }
            return type;
        }

        private bool ExpandWildcard(SqlCollection<SqlColumn> columns) {
            for (int i = 0; i < columns.Size(); ++i) {
                var column = columns.Get(i);
                var table = column.GetTable();
                // Only a bare "*" with no table qualifier is expanded. Qualified wildcards and
                // ordinary columns are skipped.
                if (table != null || !column.GetColumnName().Equals("*")) {
                    continue;
                }
                SqlColumn rightWildcard = new SqlWildcardColumn(rightTable);
                SqlColumn leftWildcard = new SqlWildcardColumn(leftTable);
                // The bare "*" is replaced with wildcards for both tables. By then leftTable and
                // rightTable may already point to the tables rebuilt in Visit. Returning true
                // makes the loop in Modify scan the list again from the start.
                columns.Set(i, leftWildcard);
                columns.Add(i, rightWildcard);
                return true;
            }
            return false;
        }

        protected override bool Modify(SqlStatement statement) {
            var modified = false;
            if (statement is SqlSelectStatement) {
                var tables = ((SqlSelectStatement)statement).GetTables();
                if (tables.Size() > 1) {
                    var table1 = tables.Get(0);
                    var table2 = tables.Get(1);
                    // With at least two tables, only the first two entries are exchanged. For
                    // example, [A, B, C] becomes [B, A, C], and the visitor walk below is skipped.
                    tables.Set(0, table2);
                    tables.Set(1, table1);
                    modified = true;
                }
            }
            if (!modified) {
                modified = base.Modify(statement);
            }

            // Wildcards are expanded only when something changed and the statement is the same
            // object the constructor validated.
            if (!modified || !ReferenceEquals(statement, selectStatement)) {
                return modified;
            }
            var columns = selectStatement.GetColumns();
            // Each pass expands one bare "*". The loop stops when ExpandWildcard finds none left.
            while (this.ExpandWildcard(columns)) {
            }
            return modified;
        }

        protected override SqlJoin Visit(SqlJoin join) {
            // The condition and the each and outer flags are kept as they are. Only the join type
            // is inverted, and the joined table goes through Visit, so a swapped table can appear
            // inside a join.
            return join == null
                ? null
                : new SqlJoin(InvertJoinType(join.GetJoinType()), Visit(join.GetTable()), join.GetCondition(), join.IsEach(),
                    join.HasOuter());
        }

        protected override SqlTable Visit(SqlTable table) {
            // Tables are matched by reference. The replacement copies the other table but keeps
            // this table's visited join. The field is updated so that later expansion uses the
            // rebuilt table.
            if (ReferenceEquals(table, leftTable)) {
                var swapped = new SqlTable.Builder(rightTable).SetJoin(Visit(table.GetJoin())).Build();
                leftTable = swapped;
                return swapped;
            }
            if (ReferenceEquals(table, rightTable)) {
                var swapped = new SqlTable.Builder(leftTable).SetJoin(Visit(table.GetJoin())).Build();
                rightTable = swapped;
                return swapped;
            }
            return table;
        }
    }

    /// <summary>
    /// Holds the two tables a join inversion swaps. JoinInversionModifier reads them once, in its
    /// constructor.
    /// </summary>
    internal sealed class TablePair {
        private SqlTable first;

        private SqlTable second;

        public TablePair(SqlTable first, SqlTable second) {
            this.first = first;
            this.second = second;
        }

        public SqlTable First() {
            var result = first;
            return result;
        }

        public SqlTable Second() {
            var result = second;
            return result;
        }
    }
}
