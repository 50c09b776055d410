/*
 * Keeps a list of Extension entries under esy 48, and CreateElement returns a new Extension for
 * each element. OV writes them in list order and throws StreamWrapperException 222 when an element
 * is not an Extension, before output is touched.
 */
using System;
using System.Security.Cryptography.X509Certificates;

using rdt.ra;

namespace App.Channels
{
    internal sealed class Extensions : AsD
    {
        public Extensions()
        {
            esy = 48;
        }

        public override void OV(DerNode output)
        {
            DerNode content = new DerNode();
            int i = 0;
            while (i < C.Count)
            {
                if (C[i] is Extension == false)
                {
                    throw new StreamWrapperException(222, "Type validation error in Extensions.");
                }
                ((Extension)C[i]).OV(content);
                i++;
            }
            content.a(esy);
            output.Z(content.kA());
        }

        protected internal override AAL CreateElement()
        {
            AAL element = new Extension();
            return element;
        }
    }
}
