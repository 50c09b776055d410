/*
 * Writes a request from Subject, PublicKey and optional Attributes; there is no mA override, so
 * only the encoding side is shown here.
 */
using System.Security.Cryptography;

using rdt.ra;

namespace App.Channels
{
    internal sealed class CertificateRequestInfo : AAL
    {
        public CertificateRequestInfo()
        {
            esy = 48;
        }

        public override void OV(DerNode output)
        {
            bool hasAttributes = this.Attributes != null && this.Attributes.Length > 0;
            // Version is 1 only when Attributes is non-null and non-empty, so an empty array
            // writes version 0 and no attributes element.
            int version = hasAttributes ? 1 : 0;
            DerNode node = new DerNode();
            node.kT();
            node.xM(version);
            node.kT();
            node.xY(this.Subject);
            node.kw();
            node.ww(4);
            node.a(this.PublicKey, 4);
            node.kC();
            if (hasAttributes)
            {
                node.a(Attributes, 0x81);
            }
            node.kw();
            output.Z(node.kA());
        }

        internal string Subject;
        internal byte[] PublicKey;
        internal byte[] Attributes;
    }
}
