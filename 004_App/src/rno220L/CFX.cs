/*
 * Declares CFX, a plain CFm built from a name and owner.
 */
namespace rno220L
{
    internal sealed class CFX : CFm
    {
        public CFX(string name, CFE owner)
          : base(name, owner)
        {
        }
    }
}
