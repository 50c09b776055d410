/*
 * Models a three-part structure of Version, DigestAlgorithmOid and ContentInfo, written and read
 * in that order under esy 48. The second constructor wraps the given ALm in a new AwG as
 * ContentInfo, in place of the default empty one. OV writes the three children and applies esy. mA
 * passes one running offset through them and returns early, without this.s, as soon as one reports
 * H false.
 */
using System;
using System.Security.Cryptography;

using rdt.ra;

namespace App.Channels
{
    internal sealed class DigestedData : AAL
    {
        public DigestedData()
        {
            esy = 48;
        }

        public DigestedData(ALm content)
        {
            esy = 48;
            this.ContentInfo = new AwG(content);
        }

        public override void OV(DerNode output)
        {
            DerNode content = new DerNode();
            this.Version.OV(content);
            this.DigestAlgorithmOid.OV(content);
            this.ContentInfo.OV(content);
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
            offset = this.DigestAlgorithmOid.mS(data, offset);
            if (((AAL)DigestAlgorithmOid).H == false)
            {
                return offset;
            }
            offset = this.ContentInfo.mS(data, offset);
            if (this.ContentInfo.H == false)
            {
                return offset;
            }
            offset = this.s(data, offset);
            return offset;
        }

        internal VersionInfo Version = new VersionInfo();
        internal DigestedDataType DigestAlgorithmOid = new DigestedDataType();
        internal AwG ContentInfo = new AwG();
    }
}
