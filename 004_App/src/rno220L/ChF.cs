/*
 * Moves the HAVING condition of a single-table SELECT into a WHERE on an outer SELECT that reads
 * the original as a derived table. OX splits a clone into an inner that keeps WHERE and GROUP BY
 * and an outer that keeps ordering, limit and offset. It then rewrites the condition through the
 * alias map from CSL.V. b performs the same condition rewrite for callers such as
 * CSZ.SplitStatement.
 */
using evdefen.util;
using evdefen.sql;

namespace rno220L
{
    internal class ChF : CSZ
    {
        public ChF(CSV pc) : base(pc) { }

        /// <summary>
        /// Uses as, so a rewrite result that is not a condition node comes back null.
        /// </summary>
        private static EvdeFen.Sql.SqlConditionNode ReplaceColumns(EvdeFen.Sql.SqlConditionNode criteria, CYK<EvdeFen.Sql.SqlColumn, EvdeFen.Sql.SqlColumn> aliasMap)
        {
            var node = CSL.N(criteria, aliasMap) as EvdeFen.Sql.SqlConditionNode;
            return node;
        }

        /// <summary>
        /// Returns null for a null condition. Otherwise it gathers the condition's columns with the
        /// Having stack, maps them through CSL.V against the given table and column lists, and
        /// substitutes them back into the condition.
        /// </summary>
        public static EvdeFen.Sql.SqlConditionNode b(CSV pc, EvdeFen.Sql.SqlConditionNode criteria, EvdeFen.Sql.SqlTable table, EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> origColumns,
            EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> fnColumns, CYK<string, string> aggregateFunctionMap, EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> addedColumns)
        {
            if (criteria == null)
            {
                return null;
            }

            YaZ<object> havingStack = pc.e(EvdeFen.Sql.OperationRank.Having);
            var cols = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn>();
            CSL.N(criteria, havingStack, cols, pc, true);

            CYK<EvdeFen.Sql.SqlColumn, EvdeFen.Sql.SqlColumn> aliasMap = CSL.V(pc, cols, table, origColumns, fnColumns, aggregateFunctionMap, addedColumns);

            var node = ReplaceColumns(criteria, aliasMap);
            return node;
        }

        protected override EvdeFen.Sql.SqlQueryStatement OX(CSV pc, CuP IP)
        {
            EvdeFen.Sql.SqlStatement stmt = pc.C();
            if ((stmt is EvdeFen.Sql.SqlSelectStatement) == false)
            {
                return null;
            }

            var tables = ((EvdeFen.Sql.SqlSelectStatement)stmt).GetTables();
            // A null table list, more than one table, or a join means no transform. An empty list
            // means no transform as well.
            if (tables == null || tables.Size() != 1 || tables.Get(0).HasJoin())
            {
                return null;
            }

            // The outer is cloned from this copy before the inner's clauses are cleared, so the
            // outer keeps the order by, limit and offset.
            EvdeFen.Sql.SqlSelectStatement query = (EvdeFen.Sql.SqlSelectStatement)stmt.Clone();

            EvdeFen.Sql.SqlSelectStatement outer = (EvdeFen.Sql.SqlSelectStatement)query.Clone();
            outer.SetCriteria(null);
            outer.SetTable(null);
            // The outer does no grouping of its own; its each-group-by flag is copied from the
            // query.
            outer.SetGroupByClause(new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlExpression>(), query.GetEachGroupBy());

            outer.SetTables(new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlTable>());

            query.SetLimitExpr(null);
            query.SetOffsetExpr(null);
            query.SetOrderBy(new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlOrderSpec>());
            query.SetHavingClause(null);


            var innerColumns = query.GetColumns();

            // making sure the inner column names are filled in for the outer query
            var outerColumns = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn>();
            foreach (EvdeFen.Sql.SqlColumn c in innerColumns)
            {
                // Each outer column uses the inner column's alias as both arguments, so the outer
                // selects the derived table's columns by alias.
                outerColumns.Add(new EvdeFen.Sql.SqlGeneralColumn(c.GetAlias(), c.GetAlias()));
            }

            outer.SetColumns(outerColumns);

            // fix up the having clause to refer to the aliased columns in the outer query
            // need the alias map for this too
            var havingClause = outer.GetHavingClause();
            // The having clause is read from the outer clone, which still holds it at this point.
            YaZ<object> havingStack = pc.e(EvdeFen.Sql.OperationRank.Having);
            var aggregateCols = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn>();
            CSL.N(havingClause, havingStack, aggregateCols, pc, true);

            string origAlias = tables.Get(0).GetAlias();
            string tableName = tables.Get(0).GetName();
            var innerTable = new EvdeFen.Sql.SqlTable(query, tableName, origAlias);

            outer.SetTable(innerTable);
            // No aggregate map is passed, and the added-columns collection is a fresh one that is
            // never read afterwards.
            var aliasMap = CSL.V(pc, aggregateCols, innerTable, outerColumns, innerColumns, null, new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn>());
            // Reassigns the collection that CSL.V received as its column list, so the inner
            // selects whatever that collection holds after the call.
            query.SetColumns(innerColumns);

            var criteria = ReplaceColumns(havingClause, aliasMap);
            // The outer has no group by, so the rewritten condition becomes a WHERE filter over
            // the derived rows and the HAVING is cleared.
            outer.SetCriteria(criteria);
            outer.SetHavingClause(null);

            return outer;
        }
    }
}
