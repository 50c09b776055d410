/*
 * Holds a list of AAi entries under esy 48, and CreateElement returns a new AAi each time. OV
 * writes the entries in list order and throws StreamWrapperException 222 on the first element that
 * is not an AAi. Output is only touched after the loop, so a bad element leaves it unchanged.
 */
using System;
using System.Security.Cryptography.X509Certificates;

using rdt.ra;

namespace App.Channels
{
    internal sealed class ExtKeyUsageSyntax : AsD
    {
        public ExtKeyUsageSyntax()
        {
            esy = 48;
        }

        public override void OV(DerNode output)
        {
            DerNode content = new DerNode();
            int i = 0;
            while (i < C.Count)
            {
                if (C[i] is AAi == false)
                {
                    throw new StreamWrapperException(222, "Type validation error in ExtKeyUsage.");
                }
                ((AAi)C[i]).OV(content);
                i++;
            }
            content.a(esy);
            output.Z(content.kA());
        }

        protected internal override AAL CreateElement()
        {
            AAL element = new AAi();
            return element;
        }
    }
}
