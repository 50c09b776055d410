/*
 * Converts one name between its encoded form and the string Value, choosing the form from the low
 * four bits of the tag. OV uses esy to decide how Value is written. mS reads the tag, picks an
 * element type, lets that element parse, turns its bytes back into Value, and copies d and o from
 * it. TagNumber records the low bits in both directions.
 */
using System;
using System.Security.Cryptography;

using rdt.ra;

namespace App.Channels
{
    internal sealed class GeneralName : AAL
    {
        internal string Value = "";
        internal int TagNumber = 0;

        public GeneralName()
        {
            esy = 160;
        }

        public override void OV(DerNode output)
        {
            DerNode content = new DerNode();
            content.a(esy);
            // For example, esy 0x82 gives 2, so Value goes through ByteHelper.JS, while 0x87 gives
            // 7 and selects the four-byte path.
            this.TagNumber = (esy & 15);
            switch (esy & 15)
            {
                case 1:
                case 2:
                case 6:
                    content.xw(ByteHelper.JS(Value));
                    break;
                case 7:
                    // Value must split on dots into exactly four parts. A part that is not a
                    // number makes int.Parse throw, and & 0xff keeps only the low byte, so 256
                    // becomes 0.
                    string[] parts = ByteHelper.da(Value, ".");
                    if (parts.Length != 4)
                    {   //not supported
                        throw new StreamWrapperException(Value + " not supported");
                    }
                    byte[] address = new byte[4];
                    address[0] = (byte)(int.Parse(parts[0]) & 0xff);
                    address[1] = (byte)(int.Parse(parts[1]) & 0xff);
                    address[2] = (byte)(int.Parse(parts[2]) & 0xff);
                    address[3] = (byte)(int.Parse(parts[3]) & 0xff);
                    content.xw(address);
                    break;
                default:
                    throw new StreamWrapperException("SubjectAltName:" + esy + " not supported.");
            }

            output.Z(content.kA());
        }

        public override int mS(byte[] data, int offset)
        {
            int start;
            AAL element;
            int tag;
            // At or past the end of data nothing is read and the same offset comes back.
            if (offset >= data.Length) //optional
            {
                return offset;
            }
            start = offset;
            element = null;
            tag = (Y(data, offset) & 15);
            this.TagNumber = tag;
            // Tags not listed here are rejected with a StreamWrapperException.
            switch (tag)
            {
                case 0:
                    element = new ContentTypeAttribute();
                    break;
                case 1:
                    element = new AAZ();
                    break;
                case 2:
                    element = new AAZ();
                    break;
                case 6:
                    element = new AAZ();
                    break;
                case 7:
                    element = new AAn();
                    break;
                default:
                    throw new StreamWrapperException("SubjectAltName:" + tag + " not supported.");
            }
            // esy is rebuilt from the low bits with 0x80 set; for example, low bits 2 give 0x82.
            esy = (tag | 0x80);
            element.F(Y(data, offset));
            offset = element.mS(data, offset);
            if (element.H == false)
            {
                // On failure the start offset is returned, so the caller sees no bytes consumed.
                return start;
            }

            if (tag == 0 && ((ContentTypeAttribute)element).AttributeType.etb.Equals("1.3.6.1.4.1.311.20.2.3"))
            {
                // The bytes are cut at the first zero byte, or used whole if there is none; for 61
                // 62 00 63 only the first two reach ByteHelper.kg.
                byte[] bytes = ((ContentTypeAttribute)element).AttributeValues.K.esz;
                int length = 0;
                while (length < bytes.Length && bytes[length] != 0)
                {
                    length++;
                }
                Value = ByteHelper.kg(bytes, 0, length);
            }
            else if (tag == 7) //ip4 address
            {
                // Tag 7 needs exactly four bytes, joined as dotted decimals; any other length
                // throws StreamWrapperException 446.
                if (element.esz.Length != 4)
                {
                    throw new StreamWrapperException(446, "Error decoding.");
                }
                this.Value = (element.esz[0] & 0xff) + "." + (element.esz[1] & 0xff) + "." + (element.esz[2] & 0xff) + "." + (element.esz[3] & 0xff);
            }
            else
            {
                Value = ByteHelper.JX(element.esz);
            }
            d = element.d;
            o = element.o;
            offset = this.s(data, offset);
            return offset;
        }
    }
}
