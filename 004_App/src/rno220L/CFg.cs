/*
 * Row that keeps its own comparison context for Equals, where zero from sV means equal, and passes
 * length updates to its owner when it has one.
 */
namespace rno220L
{
    internal class CFg : CFm
    {
        private CEw compareContext;

        public CFg(string name, CFE owner, CEw context)
          : base(name, owner)
        {
            compareContext = context;
        }

        public override void gF(int value)
        {
            if (IV() != null)
            {
                IV().gF(value);
                return;
            }
            base.gF(value);
        }

        public override bool Equals(object other)
        {
            int result = sV((CFF)other, compareContext);
            bool equal = result == 0;
            return equal;
        }

        public override int GetHashCode()
        {
            int hash = base.GetHashCode();
            return hash;
        }

        public static string o = "ROWVALUE";

    }
}
