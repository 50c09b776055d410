/*
 * Reads a SignedContentInfo and then keeps SignedContent.Q(data) as the bytes GetEncoded returns;
 * GetEncoded gives null until mA has run.
 */
using System.Security.Cryptography;

using rdt.ra;

namespace App.Channels
{
    internal sealed class SignedDataWrapper : AAL
    {
        private byte[] encoded = null;

        public SignedDataWrapper()
        {
            esy = 4;
        }

        protected internal override int mA(byte[] data, int offset)
        {
            offset = SignedContent.mS(data, offset);
            offset = this.s(data, offset);
            this.encoded = SignedContent.Q(data);
            return offset;
        }

        public byte[] GetEncoded()
        {
            return this.encoded;
        }

        internal SignedContentInfo SignedContent = new SignedContentInfo();
    }
}
