/*
 * Pairs an object identifier with a value set and picks how to read the values from that
 * identifier. OV writes the type and then the values under esy. mA reads AttributeType first and
 * then selects the element kind passed to AttributeValues.Q. The type therefore has to be read
 * before the values, and a failed type read returns early.
 */
using System;
using System.Security.Cryptography;

using rdt.ra;

namespace App.Channels
{
    internal sealed class ContentTypeAttribute : AAL
    {
        public ContentTypeAttribute()
        {
            esy = 48;
        }

        public override void OV(DerNode output)
        {
            DerNode content = new DerNode();
            AttributeType.OV(content);
            AttributeValues.OV(content);
            content.a(esy);
            output.Z(content.kA());
        }


        protected internal override int mA(byte[] data, int offset)
        {
            offset = AttributeType.mS(data, offset);
            if (AttributeType.H == false)
            {
                return offset;
            }
            StreamWrapperException error = null;
            // The comparison is exact string equality on etb, so the identifier must match
            // character for character; one identifier reads values as Asq, the other as AAn.
            if (AttributeType.etb.Equals("1.3.6.1.4.1.311.20.2.3"))
            {
                offset = AttributeValues.Q(data, offset, new Asq());
                if (AttributeValues.H == false)
                {
                    return offset;
                }
            }
            else if (AttributeType.etb.Equals("1.3.6.1.4.1.311.25.1"))
            {
                offset = AttributeValues.Q(data, offset, new AAn());
                if (AttributeValues.H == false)
                {
                    return offset;
                }
            }
            else
            {
                error = new StreamWrapperException(224, "Unrecognized Content-Type object identifier " + AttributeType.etb);
            }
            offset = this.s(data, offset);
            return offset;
        }

        internal AAi AttributeType = new AAi();
        /// <summary>
        /// AttributeValues is built with 0xa0, the DER context [0] constructed tag value.
        /// </summary>
        internal AwB AttributeValues = new AwB(0xa0);
    }
}
