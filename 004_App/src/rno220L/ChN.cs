/*
 * Sealed class whose OX returns null, so it applies no rewrite of its own.
 */
using evdefen.util;
using evdefen.sql;

namespace rno220L
{
    internal sealed class ChN : Chh
    {
        public ChN(CSV pc) : base(pc) { }

        protected override EvdeFen.Sql.SqlQueryStatement OX(CSV pc, CuP IP)
        {
            EvdeFen.Sql.SqlQueryStatement stmt = null;
            return stmt;
        }
    }
}
