/*
 * Row value with empty name and no owner or arrays that orders by items alone: Ig gives 0, and sR
 * uses sV, so the per-position arrays are never read.
 */
namespace rno220L
{
    internal class CYF : CFZ
    {
        public CYF()
          : base(true, "", null, null, null)
        {
        }

        public override int sR(CFO other, CEw context)
        {
            int result = sV(other, context);
            return result;
        }

        protected override int Ig(CFF other)
        {
            int result = 0;
            return result;
        }

        public override void Iq(CFF item)
        {
            bool isRow = item is CYF;
            if (isRow)
            {
                Add(item);
            }
            else
            {
                base.Iq(item);
            }
        }
    }
}
