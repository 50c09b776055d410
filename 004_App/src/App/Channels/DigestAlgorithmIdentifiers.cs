/*
 * Holds a list of DigestAlgorithmIdentifier entries under esy 49, the DER SET tag value. OV writes
 * the entries in list order and throws StreamWrapperException 222 on the first entry of any other
 * type. Output is written only after the loop, so a bad entry leaves it untouched. CreateElement
 * returns a new DigestAlgorithmIdentifier, the same type OV demands.
 */
using System;
using System.Security.Cryptography.X509Certificates;

using rdt.ra;
using System.Security.Cryptography;

namespace App.Channels
{
    internal sealed class DigestAlgorithmIdentifiers : AsD
    {
        public DigestAlgorithmIdentifiers()
        {
            esy = 49;
        }

        public override void OV(DerNode output)
        {
            DerNode content = new DerNode();
            int i = 0;
            while (i < C.Count)
            {
                if (C[i] is DigestAlgorithmIdentifier == false)
                {
                    throw new StreamWrapperException(222, "Type validation error in DigestAlgorithmIdentifiers.");
                }
                ((DigestAlgorithmIdentifier)C[i]).OV(content);
                i++;
            }
            content.a(esy);
            output.Z(content.kA());
        }

        protected internal override AAL CreateElement()
        {
            AAL element = new DigestAlgorithmIdentifier();
            return element;
        }
    }
}
