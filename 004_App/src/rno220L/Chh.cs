/*
 * Adds only a constructor; OX is inherited through ChS from ChE.
 */
using evdefen.util;
using evdefen.sql;

namespace rno220L
{
    internal class Chh : ChS
    {
        public Chh(CSV pc) : base(pc) { }
    }
}
