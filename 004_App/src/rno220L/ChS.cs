/*
 * Adds only a constructor; its OX is ChE's, which returns null.
 */
using evdefen.util;
using evdefen.sql;

namespace rno220L
{
    internal class ChS : ChE
    {
        public ChS(CSV pc) : base(pc) { }
    }
}
