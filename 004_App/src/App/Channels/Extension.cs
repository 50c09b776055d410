/*
 * Reads and writes an entry made of ExtensionId, an optional Critical element and ExtensionValue.
 * On the first mA, ReadCriticalFlag looks at the position after ExtensionId and calls Critical.g
 * with true or false. Both OV and mA then include Critical only when Critical.s() returns true.
 */
using System.Security.Cryptography.X509Certificates;

using rdt.ra;

namespace App.Channels
{
    internal sealed class Extension : AAL
    {
        private bool criticalFlagRead = false;

        public Extension()
        {
            esy = 48;
            // Critical is given 1 through F, the same value ReadCriticalFlag compares Y(data,
            // offset) against.
            this.Critical.F(1);
        }

        public override void OV(DerNode output)
        {
            DerNode content = new DerNode();
            this.ExtensionId.OV(content);
            if (this.Critical.s())
            {
                this.Critical.OV(content);
            }
            ExtensionValue.OV(content);
            content.a(esy);
            output.Z(content.kA());
        }

        protected internal override int mA(byte[] data, int offset)
        {
            offset = this.ExtensionId.mS(data, offset);
            if (this.ExtensionId.H == false)
            {
                return offset;
            }
            // The decision is cached in criticalFlagRead, so a repeated mA on the same object
            // reuses it instead of looking at the data again.
            if (criticalFlagRead == false)
            {
                if (offset >= data.Length) //optional
                {
                    return offset;
                }
                ReadCriticalFlag(data, offset);
            }
            if (this.Critical.s())
            {
                offset = this.Critical.mS(data, offset);
            }
            offset = ExtensionValue.mS(data, offset);
            if (ExtensionValue.H == false)
            {
                return offset;
            }
            offset = this.s(data, offset);
            return offset;
        }

        private void ReadCriticalFlag(byte[] data, int offset)
        {
            if (Y(data, offset) == 1)
            {
                this.Critical.g(true);
            }
            else
            {
                this.Critical.g(false);
            }
            criticalFlagRead = true;
        }

        internal AAi ExtensionId = new AAi();
        internal AAL Critical = new AAL();
        internal AAn ExtensionValue = new AAn();
    }
}
