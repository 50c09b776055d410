/*
 * Encodes and decodes a four-part structure whose children always go in the order Algorithm,
 * Parameters, PublicKeyInfo, Reserved. OV writes each child into a scratch DerNode, applies this
 * object's esy, and hands the built bytes to the caller's node. mA threads one running offset
 * through each child's mS and stops at the first child whose H is false, returning the offset
 * reached without calling this.s.
 */
using System.Security.Cryptography;

using rdt.ra;

namespace App.Channels
{
    internal sealed class AlgorithmIdentifier : AAL
    {
        public AlgorithmIdentifier()
        {
            esy = 48;
            // Reserved gets 160 while the structure itself keeps 48; in DER these are the context
            // [0] and SEQUENCE tag values.
            Reserved.esy = 160;
        }

        public override void OV(DerNode output)
        {
            DerNode content = new DerNode();
            Algorithm.OV(content);
            Parameters.OV(content);
            PublicKeyInfo.OV(content);
            Reserved.OV(content);
            content.a(esy);
            output.Z(content.kA());
        }

        protected internal override int mA(byte[] data, int offset)
        {
            offset = Algorithm.mS(data, offset);
            if (Algorithm.H == false)
            {
                return offset;
            }
            offset = Parameters.mS(data, offset);
            if (Parameters.H == false)
            {
                return offset;
            }
            offset = PublicKeyInfo.mS(data, offset);
            if (PublicKeyInfo.H == false)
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

        internal VersionInfo Algorithm = new VersionInfo();
        internal OcspResponseId Parameters = new OcspResponseId();
        internal AwL PublicKeyInfo = new AwL();
        internal AOf Reserved = new AOf();
    }
}
