/*
 * Row that can compare against another row using only selected positions: a key mask marks which
 * indices count, and without a usable mask it falls back to the inherited CFm comparison.
 */
namespace rno220L
{
    internal sealed class CFV : CFg
    {
        /// <summary>
        /// Nonzero entries select the indices sV compares; the mask is used only when its length
        /// equals gm().
        /// </summary>
        private int[] keyMask;

        public CFV(CEw context, int[] mask)
          : base("", null, context)
        {
            keyMask = mask;
        }

        public CFV(CEw context)
          : this(context, null)
        {
        }

        public override int sV(CFF other, CEw context)
        {
            // A missing or wrong-length mask takes the base path, which also compares the Ig hash
            // difference first; the masked path below skips that step.
            if (keyMask == null || keyMask.Length != this.gm())
            {
                return base.sV(other, context);
            }
            
            if (other == null)
            {
                return int.MaxValue;
            }
            
            if (this == other)
            {
                return 0;
            }

            CFO row = (CFO)other;
            int index = 0;
            while (index < this.gm())
            {
                // Example: mask {1,0,1} compares positions 0 and 2 only and returns the first
                // nonzero result.
                if (keyMask[index] == 0)
                {
                    index++;
                    continue;
                }
                CFF left = this.jh(index);
                CFF right = row.jh(index);
                int result = left.sV(right, context);
                if (result != 0)
                {
                    return result;
                }
                index++;
            }
            return 0;
        }
    }
}
