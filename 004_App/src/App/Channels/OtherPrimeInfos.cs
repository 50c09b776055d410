/*
 * Keeps a list of OtherPrimeInfo entries under esy 48 and returns a new OtherPrimeInfo from
 * CreateElement. OV writes every entry in order and throws StreamWrapperException 222 on the first
 * element of another type, before output is touched.
 */
using System;
using System.Security.Cryptography.X509Certificates;

using rdt.ra;

namespace App.Channels
{
    internal sealed class OtherPrimeInfos : AsD
    {
        public OtherPrimeInfos()
        {
            esy = 48;
        }

        public override void OV(DerNode output)
        {
            DerNode content = new DerNode();
            int i = 0;
            while (i < C.Count)
            {
                if (C[i] is OtherPrimeInfo == false)
                {
                    throw new StreamWrapperException(222, "Type validation error in OtherPrimeInfos.");
                }
                ((OtherPrimeInfo)C[i]).OV(content);
                i++;
            }
            content.a(esy);
            output.Z(content.kA());
        }

        protected internal override AAL CreateElement()
        {
            AAL element = new OtherPrimeInfo();
            return element;
        }
    }
}
