/*
 * Keeps a list of SignerInfo entries under esy 49, the DER SET tag value, and CreateElement
 * returns a new SignerInfo each time. OV writes the entries in list order and throws
 * StreamWrapperException 222 on the first element of another type, before output is written.
 */
using System;
using System.Security.Cryptography.X509Certificates;

using rdt.ra;

namespace App.Channels
{
    internal sealed class SignerInfos : AsD
    {
        public SignerInfos()
        {
            esy = 49;
        }

        public override void OV(DerNode output)
        {
            DerNode content = new DerNode();
            int i = 0;
            while (i < C.Count)
            {
                if (C[i] is SignerInfo == false)
                {
                    throw new StreamWrapperException(222, "Type validation error in SignerInfos.");
                }
                ((SignerInfo)C[i]).OV(content);
                i++;
            }
            content.a(esy);
            output.Z(content.kA());
        }

        protected internal override AAL CreateElement()
        {
            AAL element = new SignerInfo();
            return element;
        }
    }
}
