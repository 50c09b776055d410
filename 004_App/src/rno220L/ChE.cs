/*
 * OX returns null, so this class performs no rewrite and keeps ChC's helpers and BE.
 */
using evdefen.util;
using evdefen.sql;

namespace rno220L
{
    internal class ChE : ChC
    {
        public ChE(CSV pc) : base(pc) { }
        protected override EvdeFen.Sql.SqlQueryStatement OX(CSV pc, CuP IP)
        {
            EvdeFen.Sql.SqlQueryStatement stmt = null;
            return stmt;
        }
    }
}
