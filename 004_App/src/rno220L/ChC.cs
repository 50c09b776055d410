/*
 * Wraps a SELECT in an outer SELECT * that reads it as a derived table, so the limit and, in some
 * cases, the offset are applied outside. OX works on a clone: it moves the limit out and decides
 * where the offset goes. In one narrow simple case it also turns the clone into a CNY and passes a
 * copy of the limit to IP.OE. b builds the wrapper, and ContainsAggregate and HasNoAggregates feed
 * the simple-case test.
 */
using evdefen.util;
using evdefen.sql;

namespace rno220L
{
    internal class ChC : ChY
    {
        public ChC(CSV pc) : base(pc) { }

        /// <summary>
        /// Recurses only through formula parameters; other parameter kinds are not inspected.
        /// Example: ROUND(SUM(x)) is true when Chi.x holds for SUM, even if it does not hold for
        /// ROUND.
        /// </summary>
        private static bool ContainsAggregate(EvdeFen.Sql.SqlFormulaColumn fc)
        {
            if (Chi.x(fc.GetColumnName()))
            {
                return true;
            }

            foreach (var ex in fc.GetParameters())
            {
                if (ex is EvdeFen.Sql.SqlFormulaColumn)
                {
                    if (ContainsAggregate((EvdeFen.Sql.SqlFormulaColumn)ex))
                    {
                        return true;
                    }
                }
            }

            return false;
        }

        /// <summary>
        /// True for an empty list and for a list of plain columns; only formula columns are
        /// checked.
        /// </summary>
        private static bool HasNoAggregates(EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> columns)
        {
            foreach (var col in columns)
            {
                if (col is EvdeFen.Sql.SqlFormulaColumn)
                {
                    if (ContainsAggregate((EvdeFen.Sql.SqlFormulaColumn)col))
                    {
                        return false;
                    }
                }
            }

            return true;
        }

        public override bool BE()
        {
            bool supports = false;
            return supports;
        }


        /// <summary>
        /// Returns null for anything other than a SELECT; otherwise returns a wrapper built by b
        /// around a modified clone.
        /// </summary>
        protected override EvdeFen.Sql.SqlQueryStatement OX(CSV pc, CuP IP)
        {
            EvdeFen.Sql.SqlStatement stmt = pc.C();
            if ((stmt is EvdeFen.Sql.SqlSelectStatement) == false)
            {
                return null;
            }
            else
            {
                EvdeFen.Sql.SqlSelectStatement query = (EvdeFen.Sql.SqlSelectStatement)pc.C().Clone();
                EvdeFen.Sql.SqlExpression currentOffsetExpr = query.GetOffsetExpr();
                EvdeFen.Sql.SqlExpression currentLimitExpr = query.GetLimitExpr();

                // The offset stays on the inner clone only when one exists and pc.e(Offset) is
                // null; otherwise it moves to the wrapper below. Example: LIMIT 10 OFFSET 5 with a
                // null offset stack leaves OFFSET 5 inside and LIMIT 10 outside.
                bool hasOffset = currentOffsetExpr != null && pc.e(EvdeFen.Sql.OperationRank.Offset) == null;

                // The limit is always taken off the clone and reapplied on the wrapper by b.
                query.SetLimitExpr(null);

                if (hasOffset == false)
                {
                    query.SetOffsetExpr(null);

                    EvdeFen.Sql.SqlTable tn = stmt.GetTable();
                    object ret = pc.b(tn);
                    // The limit copy goes to IP.OE only when the table lookup yields a CNF whose
                    // Q() is true and the query has no join, offset, grouping, ordering, WHERE,
                    // HAVING or aggregate.
                    if (ret is CNF && ((CNF)ret).Q() == true)
                    {
                        bool simpleEnoughToMove = (query.IsJoinQuery() == false) && currentOffsetExpr == null &&
                            ((query.GetGroupBy() == null || query.GetGroupBy().Size() == 0) &&
                            ((query.GetOrderBy() == null || query.GetOrderBy().Size() == 0) &&
                            (query.GetCriteria() == null && query.GetHavingClause() == null) && HasNoAggregates(query.GetColumns())));


                        if (simpleEnoughToMove == true)
                        {
                            query = new CNY(query, true, true);
                            IP.OE(query.GetTable(), (EvdeFen.Sql.SqlExpression)currentLimitExpr.Clone());
                        }
                    }
                }

                string name = CST.G("mq1234567890");
                EvdeFen.Sql.SqlSelectStatement newStmt = b(query, name, currentLimitExpr);
                // When the offset was not kept inside, it is placed on the wrapper next to the
                // limit, so both apply to the derived rows.
                if (hasOffset == false)
                {
                    newStmt.SetOffsetExpr(currentOffsetExpr);
                }

                return newStmt;
            }
        }

        /// <summary>
        /// Builds a SELECT with one wildcard column over innerQ as a derived table named alias,
        /// using limitExpr (which may be null) as its limit and innerQ's dialect processor. The
        /// wildcard is bound to a clone of that derived table.
        /// </summary>
        internal static EvdeFen.Sql.SqlSelectStatement b(EvdeFen.Sql.SqlSelectStatement innerQ, string alias, EvdeFen.Sql.SqlExpression limitExpr)
        {
            EvdeFen.Sql.SqlTable inner = new EvdeFen.Sql.SqlTable(innerQ, alias);

            EvdeFen.Sql.SqlColumn wc = new EvdeFen.Sql.SqlWildcardColumn((EvdeFen.Sql.SqlTable)inner.Clone());
            EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> newCols = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn>();
            newCols.Add(wc);

            EvdeFen.Sql.SqlSelectStatement ret = new EvdeFen.Sql.SqlSelectStatement(innerQ.GetDialectProcessor());
            ret.SetColumns(newCols);
            ret.SetTable(inner);
            ret.SetLimitExpr(limitExpr);

            return ret;
        }
    }
}
