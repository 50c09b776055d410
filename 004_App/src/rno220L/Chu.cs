/*
 * Extends ChC's wrapping. When the wrapper's limit is a literal, the Limit stack is null and the
 * offset is above zero, the derived query gets limit plus offset as its limit. Example: LIMIT 10
 * OFFSET 5 leaves the wrapper with LIMIT 10 OFFSET 5 and gives the derived query LIMIT 15, enough
 * rows for the outer skip and take.
 */
using evdefen.util;
using evdefen.sql;

namespace rno220L
{
    internal sealed class Chu : ChC
    {
        public Chu(CSV pc) : base(pc) { }

        protected override EvdeFen.Sql.SqlQueryStatement OX(CSV pc, CuP IP)
        {
            // ChC.OX returns either null or the SqlSelectStatement built by b, so the cast holds.
            EvdeFen.Sql.SqlSelectStatement sel = (EvdeFen.Sql.SqlSelectStatement)base.OX(pc, IP);
            if (sel == null)
            {
                return null;
            }

            EvdeFen.Sql.SqlExpression currentLimitExpr = sel.GetLimitExpr();
            bool hasLimit = (currentLimitExpr is EvdeFen.Sql.SqlValueExpression && pc.e(EvdeFen.Sql.OperationRank.Limit) == null);

            if (hasLimit == true)
            {
                int offset = sel.GetOffset();
                int limit = sel.GetLimit();
                // A negative limit or a zero offset leaves the derived query unchanged.
                if (limit > -1 && offset > 0)
                {
                    limit = limit + offset;
                    EvdeFen.Sql.SqlExpression newLimitExpr = new EvdeFen.Sql.SqlValueExpression(
                        new EvdeFen.Sql.SqlValue(11, limit, (EvdeFen.Sql.SourceDataTimeFormats)null));

                    // The wrapper's table is the derived table built by ChC.b, so GetQuery returns
                    // the inner query that receives the widened limit.
                    EvdeFen.Sql.SqlSelectStatement origStmt = (EvdeFen.Sql.SqlSelectStatement)sel.GetTable().GetQuery();
                    origStmt.SetLimitExpr(newLimitExpr);
                }
            }

            return sel;
        }
    }
}
