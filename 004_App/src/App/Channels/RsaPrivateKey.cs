/*
 * Reads and writes Version, then eight AAt numbers from Modulus through Coefficient, then an
 * optional OtherPrimeInfos list. OV writes them in that order. mA reads them with one running
 * offset and returns early at the first child whose H is false. ReadOtherPrimesFlag runs at most
 * once, and both reading and writing of the list depend on OtherPrimeInfos.s().
 */
using System;
using System.Security.Cryptography;

using rdt.ra;

namespace App.Channels
{
    internal sealed class RsaPrivateKey : AAL
    {
        public RsaPrivateKey()
        {
            esy = 48;
        }

        public override void OV(DerNode output)
        {
            DerNode content = new DerNode();
            this.Version.OV(content);
            this.Modulus.OV(content);
            this.PublicExponent.OV(content);
            this.PrivateExponent.OV(content);
            this.Prime1.OV(content);
            this.Prime2.OV(content);
            this.Exponent1.OV(content);
            this.Exponent2.OV(content);
            this.Coefficient.OV(content);
            // The other primes are written only when present, and they keep the sequence tag 48.
            if (this.OtherPrimeInfos.s())
            {
                this.OtherPrimeInfos.F(48);
                this.OtherPrimeInfos.OV(content);
            }
            content.a(esy);
            output.Z(content.kA());
        }

        protected internal override int mA(byte[] data, int offset)
        {
            offset = this.Version.mS(data, offset);
            if (this.Version.H == false)
            {
                return offset;
            }
            offset = this.Modulus.mS(data, offset);
            if (this.Modulus.H == false)
            {
                return offset;
            }
            offset = this.PublicExponent.mS(data, offset);
            if (this.PublicExponent.H == false)
            {
                return offset;
            }
            offset = this.PrivateExponent.mS(data, offset);
            if (this.PrivateExponent.H == false)
            {
                return offset;
            }
            offset = this.Prime1.mS(data, offset);
            if (this.Prime1.H == false)
            {
                return offset;
            }
            offset = this.Prime2.mS(data, offset);
            if (this.Prime2.H == false)
            {
                return offset;
            }
            offset = this.Exponent1.mS(data, offset);
            if (this.Exponent1.H == false)
            {
                return offset;
            }
            offset = this.Exponent2.mS(data, offset);
            if (this.Exponent2.H == false)
            {
                return offset;
            }
            offset = this.Coefficient.mS(data, offset);
            if (this.Coefficient.H == false)
            {
                return offset;
            }
            // The flag is cached, so a second mA on the same object does not look at the data
            // again for this step.
            if (this.otherPrimesFlagRead == false)
            {
                if (offset >= data.Length) //optional
                {
                    // When data ends right after Coefficient, the structure still finishes through
                    // this.s, unlike the early returns above, which skip it.
                    return this.s(data, offset);
                }
                this.ReadOtherPrimesFlag(data, offset);
            }
            if (this.OtherPrimeInfos.s())
            {
                // The list's offset feeds the final this.s only when s() returned true; otherwise
                // the offset after Coefficient is used.
                offset = this.OtherPrimeInfos.mS(data, offset);
            }
            offset = this.s(data, offset);
            return offset;
        }

        private void ReadOtherPrimesFlag(byte[] data, int offset)
        {
            // Only 48 at this position calls g(true); there is no else branch, so other values
            // leave the list's state as it was.
            if (Y(data, offset) == 48)
            {
                this.OtherPrimeInfos.g(true);
            }
            this.otherPrimesFlagRead = true;
        }

        internal VersionInfo Version = new VersionInfo();
        internal AAt Modulus = new AAt();
        internal AAt PublicExponent = new AAt();
        internal AAt PrivateExponent = new AAt();
        internal AAt Prime1 = new AAt();
        internal AAt Prime2 = new AAt();
        internal AAt Exponent1 = new AAt();
        internal AAt Exponent2 = new AAt();
        internal AAt Coefficient = new AAt();
        internal OtherPrimeInfos OtherPrimeInfos = new OtherPrimeInfos();
        private bool otherPrimesFlagRead = false;
    }
}
