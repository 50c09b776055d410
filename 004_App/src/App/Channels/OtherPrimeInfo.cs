/*
 * Holds three AAp values, Prime, Exponent and Coefficient, written and read in that fixed order
 * under esy 48. mA passes one running offset through the three and returns the offset reached as
 * soon as one reports H false, so a partial read skips this.s. OtherPrimeInfos creates one of
 * these per list element.
 */
using System.Security.Cryptography;

using rdt.ra;

namespace App.Channels
{
    internal sealed class OtherPrimeInfo : AAL
    {
        public OtherPrimeInfo()
        {
            esy = 48;
        }

        public override void OV(DerNode output)
        {
            DerNode content = new DerNode();
            Prime.OV(content);
            Exponent.OV(content);
            Coefficient.OV(content);
            content.a(esy);
            output.Z(content.kA());
        }


        protected internal override int mA(byte[] data, int offset)
        {
            offset = Prime.mS(data, offset);
            if (Prime.H == false)
            {
                return offset;
            }
            offset = Exponent.mS(data, offset);
            if (Exponent.H == false)
            {
                return offset;
            }
            offset = Coefficient.mS(data, offset);
            if (Coefficient.H == false)
            {
                return offset;
            }
            offset = this.s(data, offset);
            return offset;
        }

        internal AAp Prime = new AAp();
        internal AAp Exponent = new AAp();
        internal AAp Coefficient = new AAp();
    }
}
