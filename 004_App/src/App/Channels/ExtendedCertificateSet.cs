/*
 * Holds a list under esy 49 whose new elements from CreateElement are CertificateData. OV writes
 * every element in list order and then applies esy and passes the result to output. A failed type
 * check throws StreamWrapperException 222 before output is touched.
 */
using System;
using System.Security.Cryptography.X509Certificates;

using rdt.ra;

namespace App.Channels
{
    internal sealed class ExtendedCertificateSet : AsD
    {
        public ExtendedCertificateSet()
        {
            esy = 49;
        }

        public override void OV(DerNode output)
        {
            DerNode content = new DerNode();
            int i = 0;
            while (i < C.Count)
            {
                if (C[i] is AAL == false)
                {
                    throw new StreamWrapperException(222, "Type validation error in ExtendedCertificatesAndCertificates.");
                }
                ((CertificateData)C[i]).OV(content);
                i++;
            }
            content.a(esy);
            output.Z(content.kA());
        }

        protected internal override AAL CreateElement()
        {
            AAL element = new CertificateData();
            return element;
        }
    }
}
