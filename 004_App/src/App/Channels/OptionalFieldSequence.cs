/*
 * Handles a version followed by up to two optional AAp fields, told apart by the 0x80 and 0x81
 * values. mA checks w and Y before each field and reads a field only on a match, so any of them
 * may be absent. OV writes a field only when its reference is non-null and applies its value
 * through F first.
 */
using System.Security.Cryptography;

using rdt.ra;

namespace App.Channels
{
    internal sealed class OptionalFieldSequence : AAL
    {
        public OptionalFieldSequence()
        {
            esy = 48;
        }

        public override void OV(DerNode output)
        {
            DerNode content = new DerNode();
            VersionNumber.OV(content);
            if (OptionalFieldOne != null)
            {
                OptionalFieldOne.F(0x80);
                OptionalFieldOne.OV(content);
            }
            if (OptionalFieldTwo != null)
            {
                OptionalFieldTwo.F(0x81);
                OptionalFieldTwo.OV(content);
            }
            content.a(esy);
            output.Z(content.kA());
        }

        protected internal override int mA(byte[] data, int offset)
        {
            // Each check runs against the offset left by the previous read, so the order version,
            // 128, 129 must hold in the data. A field out of that order is not read here.
            if (w(data, offset) && Y(data, offset) == 2)
            {
                offset = VersionNumber.mS(data, offset);
            }
            if (w(data, offset) && Y(data, offset) == 128)
            {
                OptionalFieldOne = new AAp();
                OptionalFieldOne.F(0x80);
                offset = OptionalFieldOne.mS(data, offset);
            }
            if (w(data, offset) && Y(data, offset) == 129)
            {
                OptionalFieldTwo = new AAp();
                OptionalFieldTwo.F(0x81);
                offset = OptionalFieldTwo.mS(data, offset);
            }
            offset = this.s(data, offset);
            return offset;
        }

        internal AAp OptionalFieldOne;
        internal AAp OptionalFieldTwo;
        internal AAp VersionNumber = new AAp();
    }
}
