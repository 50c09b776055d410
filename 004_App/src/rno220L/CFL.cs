/*
 * Declares CFL, a CFg row built from a name and comparison context, without owner.
 */
using System.Collections;
using System.Collections.Generic;

namespace rno220L
{
    internal sealed class CFL : CFg, CFT, CFj, IList<CFF>, ICollection<CFF>, IEnumerable<CFF>, IEnumerable, CFF
    {
        public CFL(string name, CEw context)
          : base(name, null, context)
        {
        }
    }
}
