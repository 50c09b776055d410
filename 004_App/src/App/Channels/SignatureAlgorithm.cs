/*
 * Combines this namespace's four-part AlgorithmIdentifier, a global AlgorithmIdentifier and an Asx
 * value, written and read in that order under esy 48. OV writes all three. mA threads one offset
 * through them and returns early, skipping this.s, at the first whose H is false.
 */
using System.Security.Cryptography;

using rdt.ra;

namespace App.Channels
{
    internal sealed class SignatureAlgorithm : AAL
    {
        public SignatureAlgorithm()
        {
            esy = 48;
        }

        public override void OV(DerNode output)
        {
            DerNode content = new DerNode();
            AlgorithmIdentifier.OV(content);
            AlgorithmParameters.OV(content);
            SignatureValue.OV(content);
            content.a(esy);
            output.Z(content.kA());
        }

        protected internal override int mA(byte[] data, int offset)
        {
            offset = AlgorithmIdentifier.mS(data, offset);
            if (AlgorithmIdentifier.H == false)
            {
                return offset;
            }
            offset = AlgorithmParameters.mS(data, offset);
            if (((AAL)AlgorithmParameters).H == false)
            {
                return offset;
            }
            offset = SignatureValue.mS(data, offset);
            if (SignatureValue.H == false)
            {
                return offset;
            }
            offset = this.s(data, offset);
            return offset;
        }

        internal AlgorithmIdentifier AlgorithmIdentifier = new AlgorithmIdentifier();
        internal global::AlgorithmIdentifier AlgorithmParameters = new global::AlgorithmIdentifier();
        internal Asx SignatureValue = new Asx();
    }
}
