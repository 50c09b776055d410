/*
 * Holds three AAt numbers, Modulus, PublicExponent and Reserved, written and read in that fixed
 * order under esy 48. mA passes one offset through them and stops at the first whose H is false,
 * returning that offset without calling this.s. All three must read for this.s to run.
 */
using System.Security.Cryptography;

using rdt.ra;

namespace App.Channels
{
    internal sealed class RsaPublicKey : AAL
    {
        public RsaPublicKey()
        {
            esy = 48;
        }

        public override void OV(DerNode output)
        {
            DerNode content = new DerNode();
            Modulus.OV(content);
            PublicExponent.OV(content);
            Reserved.OV(content);
            content.a(esy);
            output.Z(content.kA());
        }

        protected internal override int mA(byte[] data, int offset)
        {
            offset = Modulus.mS(data, offset);
            if (Modulus.H == false)
            {
                return offset;
            }
            offset = PublicExponent.mS(data, offset);
            if (PublicExponent.H == false)
            {
                return offset;
            }
            offset = Reserved.mS(data, offset);
            if (Reserved.H == false)
            {
                return offset;
            }
            offset = this.s(data, offset);
            return offset;
        }

        internal AAt Modulus = new AAt();
        internal AAt PublicExponent = new AAt();
        internal AAt Reserved = new AAt();
    }
}
