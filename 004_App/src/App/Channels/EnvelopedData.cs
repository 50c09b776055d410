/*
 * Carries a Version and a RecipientInfos list, written in that order under esy 48. mA reads the
 * same two children with one running offset and stops at the first whose H is false. It then
 * returns the offset that child left instead of finishing with this.s.
 */
using System;
using System.Security.Cryptography;

using rdt.ra;

namespace App.Channels
{
    internal sealed class EnvelopedData : AAL
    {
        public EnvelopedData()
        {
            esy = 48;
        }

        public override void OV(DerNode output)
        {
            DerNode content = new DerNode();
            Version.OV(content);
            RecipientInfos.OV(content);
            content.a(esy);
            output.Z(content.kA());
        }

        protected internal override int mA(byte[] data, int offset)
        {
            offset = Version.mS(data, offset);
            if (Version.H == false)
            {
                return offset;
            }
            offset = RecipientInfos.mS(data, offset);
            if (RecipientInfos.H == false)
            {
                return offset;
            }
            offset = this.s(data, offset);
            return offset;
        }

        internal VersionInfo Version = new VersionInfo(); //version
        internal AwA RecipientInfos = new AwA();
    }
}
