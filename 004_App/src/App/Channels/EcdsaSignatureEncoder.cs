/*
 * Builds an encoding from SignatureData alone and has no mA override. The algorithm sequence holds
 * a fixed OID and the OID from SignatureData.P(). The key sequence holds the number 1 and
 * SignatureData.A. An outer sequence starting with the number 0 wraps both.
 */
using System.Security.Cryptography;

using rdt.ra;

namespace App.Channels
{
    internal sealed class EcdsaSignatureEncoder : AAL
    {
        internal kpO SignatureData;

        public EcdsaSignatureEncoder()
        {
            esy = 48;
        }

        public override void OV(DerNode output)
        {
            DerNode algorithm = new DerNode();
            algorithm.kf();
            algorithm.xY("1.2.840.10045.2.1");
            algorithm.xY(SignatureData.P());
            DerNode keyData = new DerNode();
            keyData.kf();
            keyData.xM(1);
            keyData.a(SignatureData.A, 4);
            // The part from SignatureData.a(false) is added under 0xa1 only when c and H are both
            // non-null and non-empty; otherwise keyData holds just the number and A.
            if (!(SignatureData.c == null || SignatureData.H == null || SignatureData.c.Length <= 0 || SignatureData.H.Length <= 0))
            {
                byte[] publicKey = SignatureData.a(false);
                DerNode publicKeyNode = new DerNode();
                publicKeyNode.ww(0xa1);
                publicKeyNode.wQ(publicKey, 3);
                publicKeyNode.kC();
                keyData.xr(publicKeyNode);
            }
            DerNode sequence = new DerNode();
            sequence.kf();
            sequence.xM(0);
            sequence.Z(algorithm.kA());
            sequence.a(keyData.kr(), 4);
            output.Z(sequence.kA());
        }
    }
}
