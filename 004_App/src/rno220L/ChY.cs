/*
 * Moves the ORDER BY, limit and offset of a single-table SELECT onto a statement that reads the
 * original as a derived table. The derived table keeps WHERE, GROUP BY and HAVING. OX builds both
 * levels as CNY copies, lets CSL.M rebuild the select lists and uses K to rewrite the ordering
 * against the derived table. CSZ.SplitStatement also calls K.
 */
using evdefen.util;
using evdefen.sql;

namespace rno220L
{
    internal class ChY : ChF
    {
        public ChY(CSV pc) : base(pc) { }
        public override bool BE()
        {
            bool supports = false;
            return supports;
        }

        /// <summary>
        /// Returns a new, empty collection when orderBy is null or empty. Otherwise it gathers each
        /// sort expression's columns with the OrderBy stack and maps them through CSL.V. It then
        /// rebuilds every spec with the rewritten expression, keeping its direction and
        /// null-ordering flags. The given orderBy is cleared afterwards.
        /// </summary>
        public static EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlOrderSpec> K(CSV pc, EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlOrderSpec> orderBy, EvdeFen.Sql.SqlTable table, 
            EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> origColumns, EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> fnColumns, 
            CYK<string, string> aggregateFunctionMap, EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> addedColumns)
        {
            var newOrderBy = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlOrderSpec>();

            if (orderBy == null || orderBy.Size() == 0)
            {
                return newOrderBy;
            }

            YaZ<object> orderByStack = pc.e(EvdeFen.Sql.OperationRank.OrderBy);
            var cols = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn>();
            foreach (EvdeFen.Sql.SqlOrderSpec ots in orderBy)
            {
                CSL.N(ots.GetExpr(), orderByStack, cols, pc, true);
            }

            CYK<EvdeFen.Sql.SqlColumn, EvdeFen.Sql.SqlColumn> aliasMap = CSL.V(pc, cols, table, origColumns, fnColumns, aggregateFunctionMap, addedColumns);

            foreach (var os in orderBy)
            {
                EvdeFen.Sql.SqlExpression expr = CSL.N(os.GetExpr(), aliasMap);
                EvdeFen.Sql.SqlOrderSpec newos = new EvdeFen.Sql.SqlOrderSpec(expr, os.GetOrder(), os.IsNullsFirst(), os.HasNulls());
                newOrderBy.Add(newos);
            }

            orderBy.Clear();
            return newOrderBy;
        }

        protected override EvdeFen.Sql.SqlQueryStatement OX(CSV pc, CuP IP)
        {
            EvdeFen.Sql.SqlStatement stmt = pc.C();
            if ((stmt is EvdeFen.Sql.SqlSelectStatement) == false)
            {
                return null;
            }

            var tables = ((EvdeFen.Sql.SqlSelectStatement)stmt).GetTables();
            var table = tables.Size() > 0 ? tables.Get(0) : null;
            if (tables.Size() > 1 || table == null || table.HasJoin())
            {
                return null;
            }

            // Despite the names, outer becomes the derived table and inner is the statement that
            // is returned; both start as copies of stmt.
            CNY inner = new CNY((EvdeFen.Sql.SqlSelectStatement)stmt);

            CNY outer = new CNY((EvdeFen.Sql.SqlSelectStatement)stmt);
            // Limit and offset stay only on the returned statement, while WHERE, GROUP BY and
            // HAVING stay only on the derived one.
            outer.SetLimitExpr(null);
            outer.SetOffsetExpr(null);
            inner.SetCriteria(null);

            inner.SetHavingClause(null);

            // The returned statement does no grouping; its each-group-by flag is copied from the
            // derived copy.
            inner.SetGroupByClause(new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlExpression>(), outer.GetEachGroupBy());


            string tableName = stmt.GetTableName();
            string tableAlias = stmt.GetTable().GetAlias();

            EvdeFen.Sql.SqlTable outerTable = new EvdeFen.Sql.SqlTable(outer, tableName, tableAlias);

            inner.SetTable(outerTable);

            // innerColumns is the original select list. The returned statement gets the fresh
            // outerColumns and the derived statement the fresh outerSelectedFunctions; both are
            // passed to CSL.M.
            EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> innerColumns = outer.GetColumns();
            EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> outerColumns = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn>();
            inner.SetColumns(outerColumns);

            EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> outerSelectedFunctions = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn>();
            outer.SetColumns(outerSelectedFunctions);


            // No aggregate map is passed; a false result leaves the statement unrewritten.
            if (CSL.M(pc, innerColumns, outerTable, outerColumns,
                outerSelectedFunctions, (CYK<string, string>)null, inner.C()) == false)
            {
                return null;
            }

            // fix up the order by to refer to the aliased columns in the inner query
            // need the alias map for this too
            var fixedOrderBy =
                ChY.K(pc, outer.GetOrderBy(), outerTable, outerColumns, outerSelectedFunctions,
                null, inner.C());

            // The rewritten ordering goes on the returned statement, and K has already cleared the
            // derived statement's order-by collection.
            inner.SetOrderBy(fixedOrderBy);

            return inner;
        }
    }
}
