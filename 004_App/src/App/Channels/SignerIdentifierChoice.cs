/*
 * Holds a global AlgorithmIdentifier named IssuerName and an AAn SerialNumber, written in that
 * order under esy 48. mA reads both in the same order with one running offset and then calls
 * this.s.
 */
using System.Security.Cryptography.X509Certificates;

using rdt.ra;

namespace App.Channels
{
    internal sealed class SignerIdentifierChoice : AAL
    {
        public SignerIdentifierChoice()
        {
            esy = 48;
        }

        public override void OV(DerNode output)
        {
            DerNode content = new DerNode();
            IssuerName.OV(content);
            SerialNumber.OV(content);
            content.a(esy);
            output.Z(content.kA());
        }

        protected internal override int mA(byte[] data, int offset)
        {
            offset = this.IssuerName.mS(data, offset);
            offset = SerialNumber.mS(data, offset);
            offset = this.s(data, offset);
            return offset;
        }

        internal global::AlgorithmIdentifier IssuerName = new global::AlgorithmIdentifier();
        internal AAn SerialNumber = new AAn();
    }
}
