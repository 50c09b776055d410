/*
 * mA reads no content: it sets H true and moves the offset forward by o.
 */
using System.Security.Cryptography;

using rdt.ra;

namespace App.Channels
{
    internal sealed class NullElement : AAL
    {
        public NullElement()
        {
            esy = 4;
        }

        protected internal override int mA(byte[] data, int offset)
        {
            this.H = true;
            offset += this.o;
            return offset;
        }
    }
}
