/*
 * Rewrites a single-table grouped SELECT into nested statements so that grouping runs in a derived
 * table and having, ordering and limits are applied over it. OX checks the statement and the
 * grouping stack, then calls SplitStatement once with partial aggregates allowed. If the statement
 * has a having clause or an order by, it calls SplitStatement again on that result with partial
 * aggregates off. SplitStatement passes the column, order-by and having rewriting to CSL.M, ChY.K
 * and ChF.b. A null result at any stage means the statement is not rewritten.
 */
using System;

using evdefen.util;
using evdefen.sql;

namespace rno220L

{
    internal class CSZ : CSi
    {
        /// <summary>
        /// Static table shared by every instance and filled once by the static constructor; it is
        /// passed to the rewriters only when partial aggregation is allowed.
        /// </summary>
        private static CYK<string, string> aggregateFunctionMap = new CYK<string, string>();
        static CSZ()
        {
            // COUNT is paired with SUM, while SUM, MIN and MAX are paired with themselves; AVG and
            // any other function have no entry.
            aggregateFunctionMap.y("COUNT", "SUM");
            aggregateFunctionMap.y("SUM", "SUM");
            aggregateFunctionMap.y("MIN", "MIN");
            aggregateFunctionMap.y("MAX", "MAX");
        }
        public CSZ(CSV pc) : base(pc) { }

        /// <summary>
        /// Always reports false.
        /// </summary>
        public override bool BE()
        {
            bool supports = false;
            return supports;
        }

        /// <summary>
        /// Builds an outer CNY that reads from a derived table holding inner, a copy of stmt.
        /// partialAggOK decides whether the aggregate map is passed to the rewriters, whether the
        /// outer keeps a rewritten group by, and whether the having condition lands in the outer's
        /// HAVING or WHERE. outerQuery only sets inner's third constructor flag. Returns null when
        /// CSL.M returns false.
        /// </summary>
        private static CNY SplitStatement(CSV pc, EvdeFen.Sql.SqlSelectStatement stmt, bool partialAggOK, bool outerQuery)
        {

            // Read before either copy is edited, so the original condition is still available
            // after both having clauses are cleared below.
            EvdeFen.Sql.SqlConditionNode havingClause = stmt.GetHavingClause();

            // split the statement into two (inner and outer), where processing happens at the 
            // inner level, and the having clauses and limits are applied at the outer level

            CNY outer = new CNY(stmt, false, true);
            CNY inner = new CNY(stmt, false, !outerQuery);

            // Limit, offset and having have to apply to the grouped rows, so the inner copy drops
            // them and only the outer keeps them.
            inner.SetLimitExpr(null);
            inner.SetOffsetExpr(null);
            inner.SetHavingClause(null);

            // The WHERE filter already runs inside inner, so keeping it on the outer would filter
            // twice; the having clause is put back below in rewritten form.
            outer.SetCriteria(null);
            outer.SetHavingClause(null);

            string tableName = stmt.GetTableName();
            string tableAlias = stmt.GetTable().GetAlias();
            // The derived table keeps the original table's name and alias.
            EvdeFen.Sql.SqlTable innerTable = new EvdeFen.Sql.SqlTable(inner, tableName, tableAlias);
            outer.SetTable(innerTable);

            // innerColumns holds inner's original select list. The two empty collections passed to
            // CSL.M next become the outer's select list and inner's new select list, which
            // replaces the original.
            EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> innerColumns = inner.GetColumns();
            EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> outerColumns = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn>();
            outer.SetColumns(outerColumns);

            // fix up the order by to refer to the aliased columns in the inner query
            // need the alias map for this too
            EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> outerSelectedFunctions = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn>();
            inner.SetColumns(outerSelectedFunctions);


            // A false result abandons the whole split, and OX then returns null as well.
            if (CSL.M(pc, innerColumns, innerTable, outerColumns, outerSelectedFunctions,
                (partialAggOK ? aggregateFunctionMap : null), outer.C()) == false)
            {
                return null;
            }

            // K rewrites each order-by expression through the alias map it builds and then clears
            // the collection returned by inner.GetOrderBy().
            var fixedOrderBy = ChY.K(pc, inner.GetOrderBy(), innerTable, outerColumns, outerSelectedFunctions, 
                (partialAggOK ? aggregateFunctionMap : null), outer.C());
            outer.SetOrderBy(fixedOrderBy);

            // Each group-by column is checked against inner's new select list. If no entry there
            // uses the column's name as its alias, the column is cloned into that list (unless a
            // '*' entry is present), and the outer groups by its alias or name instead. Non-column
            // expressions pass through unchanged. Example: GROUP BY region, with inner selecting
            // only SUM(x) AS s, adds a clone of region to inner and gives the outer GROUP BY
            // region.
            if (partialAggOK == true)
            {
                // apply aggregate functions to any remaining expressions in the group by list
                var gb = inner.GetGroupBy();
                var newGb = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlExpression>();

                foreach (EvdeFen.Sql.SqlExpression expr in gb)
                {
                    if (!(expr is EvdeFen.Sql.SqlColumn))
                    {
                        newGb.Add(expr);
                        continue;
                    }

                    bool hasAlias = false;
                    bool hasAsterisk = false;

                    EvdeFen.Sql.SqlColumn col = (EvdeFen.Sql.SqlColumn)expr;
                    // Each flag stays set after its first match, so the scan only records whether
                    // any entry matches.
                    foreach (EvdeFen.Sql.SqlColumn c in outerSelectedFunctions)
                    {
                        if (hasAlias == false && CNT.v(c.GetAlias(), col.GetColumnName()))
                        {
                            hasAlias = true;
                        }

                        if (hasAsterisk == false && CNT.v(c.GetColumnName(), "*"))
                        {
                            hasAsterisk = true;
                        }
                    }

                    if (hasAlias == false)
                    {
                        if (hasAsterisk == false)
                        {
                            outerSelectedFunctions.Add(col.Clone() as EvdeFen.Sql.SqlColumn);
                        }

                        // The outer reads from the derived table, so it refers to the column by
                        // its alias when it has one and otherwise by its column name.
                        newGb.Add(new EvdeFen.Sql.SqlGeneralColumn(string.IsNullOrEmpty(col.GetAlias()) ? col.GetColumnName() : col.GetAlias()));
                    }

                    else
                    {
                        newGb.Add(col);
                    }
                }

                // The inner copy keeps its original group by, so grouping happens at both levels.
                outer.SetGroupByClause(newGb, inner.GetEachGroupBy());
                
            }
            else
            {
                // clear the group by clause
                outer.SetGroupByClause(new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlExpression>(), false);
            }

            // Without a having clause there is nothing more to place.
            if (havingClause == null)
            {
                return outer;
            }

            var criteria = ChF.b(pc, havingClause, innerTable, outerColumns, outerSelectedFunctions,
                (partialAggOK ? aggregateFunctionMap : null), outer.C());

            // With partial aggregates the outer still groups, so the condition stays a HAVING.
            // Otherwise the outer's group by was cleared, and the condition becomes a WHERE over
            // the derived rows.
            if (partialAggOK)
            {
                outer.SetHavingClause(criteria);
            }
            else
            {
                outer.SetCriteria(criteria);
            }

            return outer;
        }

        /// <summary>
        /// Returns null for anything other than a SELECT, and for a statement that is already a
        /// CNY.
        /// </summary>
        protected override EvdeFen.Sql.SqlQueryStatement OX(CSV pc, CuP IP)
        {
            EvdeFen.Sql.SqlStatement stmt = pc.C();
            if ((stmt is EvdeFen.Sql.SqlSelectStatement) == false)
            {
                return null;
            }

            // SplitStatement returns CNY, so its own output is never split again.
            if (stmt is CNY)
            {
                return null;
            }

            // An absent or empty grouping stack, or any entry other than Zh.bed, sends the
            // statement to the inherited OX unchanged.
            YaZ<object> groupByStack = pc.e(EvdeFen.Sql.OperationRank.Grouping);
            if (groupByStack == null || groupByStack.gm() == 0)
            {
                return base.OX(pc, IP);
            }
            else
            {
                foreach (object o in groupByStack)
                {
                    if (o != Zh.bed)
                    {
                        return base.OX(pc, IP);
                    }
                }

                var tables = ((EvdeFen.Sql.SqlSelectStatement)stmt).GetTables();
                var table = tables.Size() > 0 ? tables.Get(0) : null;

                // Only a single table without a join is split; anything else gets no rewrite at
                // all, not the inherited one.
                if (tables.Size() > 1 || table == null || table.HasJoin())
                {
                    return null;
                }

                var newStmt = SplitStatement(pc, (EvdeFen.Sql.SqlSelectStatement)stmt, true, true);
                if (newStmt == null)
                {
                    return null;
                }

                // The first split already moved having and order by to its outer level. A second
                // split without partial aggregates wraps that result once more and turns its
                // having into a WHERE on a further outer level.
                if (((EvdeFen.Sql.SqlSelectStatement)stmt).GetHavingClause() != null ||
                    ((EvdeFen.Sql.SqlSelectStatement)stmt).GetOrderBy().Size() > 0)
                {
                    newStmt = SplitStatement(pc, newStmt, false, false);
                }

                if (newStmt == null)
                {
                    return null;
                }

                // Keeps only the columns whose alias starts with the fixed prefix and drops the
                // rest; if none match, the list ends up empty. The filtered copy is built first
                // because the source collection is cleared before it is refilled.
                var cols = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn>();
                foreach (EvdeFen.Sql.SqlColumn c in newStmt.C())
                {
                    if (c.GetAlias() != null && c.GetAlias().StartsWith("HPC0123456789"))
                    {
                        cols.Add(c);
                    }
                }

                newStmt.C().Clear();
                newStmt.C().AddAll(cols);

                return newStmt;
            }
        }
    }
}
