/*
 * Subclasses AAt with only an empty constructor.
 */
using rdt.ra;

namespace App.Channels
{
    internal sealed class IntegerValue : AAt
    {
        public IntegerValue()
        {
        }
    }
}
