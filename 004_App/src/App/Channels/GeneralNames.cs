/*
 * Keeps a list of GeneralName entries under esy 48, and CreateElement supplies a new GeneralName
 * each time. OV writes the entries in order and throws StreamWrapperException 222 on the first
 * element of another type, leaving output untouched.
 */
using System;
using System.Security.Cryptography.X509Certificates;

using rdt.ra;

namespace App.Channels
{
    internal sealed class GeneralNames : AsD
    {
        public GeneralNames()
        {
            esy = 48;
        }

        public override void OV(DerNode output)
        {
            DerNode content = new DerNode();
            int i = 0;
            while (i < C.Count)
            {
                if (C[i] is GeneralName == false)
                {
                    throw new StreamWrapperException(222, "Type validation error in Extensions.");
                }
                ((GeneralName)C[i]).OV(content);
                i++;
            }
            content.a(esy);
            output.Z(content.kA());
        }

        protected internal override AAL CreateElement()
        {
            AAL element = new GeneralName();
            return element;
        }
    }
}
