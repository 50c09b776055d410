/*
 * Pairs a content-type identifier, held in a DigestAlgorithmIdentifier, with a ContentData payload
 * under esy 48. OV writes the type and then the content. mA reads them in the same order from one
 * running offset and returns early when either child's H is false, in which case this.s is not
 * called.
 */
using System.Security.Cryptography;

using rdt.ra;

namespace App.Channels
{
    internal sealed class EncapsulatedContentInfo : AAL
    {
        public EncapsulatedContentInfo()
        {
            esy = 48;
        }

        public override void OV(DerNode output)
        {
            DerNode content = new DerNode();
            this.ContentType.OV(content);
            this.Content.OV(content);
            content.a(esy);
            output.Z(content.kA());
        }

        protected internal override int mA(byte[] data, int offset)
        {
            offset = this.ContentType.mS(data, offset);
            if (((AAL)this.ContentType).H == false)
            {
                return offset;
            }
            offset = this.Content.mS(data, offset);
            if (this.Content.H == false)
            {
                return offset;
            }
            offset = this.s(data, offset);
            return offset;
        }

        internal DigestAlgorithmIdentifier ContentType = new DigestAlgorithmIdentifier();
        internal ContentData Content = new ContentData();
    }
}
