/*
 * Decodes five children that are always read, followed by up to five optional trailing parts, each
 * recognized by checking w and Y at the current offset. There is no OV override, so only reading
 * is shown here. The optional parts are only recognized in the order checked: 48, 1, 2, 160, 161.
 */
using System;
using System.Security.Cryptography;

using rdt.ra;

namespace App.Channels
{
    internal sealed class SignedContentInfo : AAL
    {
        public SignedContentInfo()
        {
            esy = 48;
        }

        protected internal override int mA(byte[] data, int offset)
        {
            offset = this.Version.mS(data, offset);
            offset = this.SignerIdentifier.mS(data, offset);
            offset = this.EncapsulatedContent.mS(data, offset);
            offset = this.CertificateList.mS(data, offset);
            offset = this.SignerInfoSet.mS(data, offset);
            if (w(data, offset) && Y(data, offset) == 48)
            {
                // Each optional part is created only when seen, so a null field means it was not
                // present in the data.
                DigestAlgorithmSet = new OptionalFieldSequence();
                offset = DigestAlgorithmSet.mS(data, offset);
            }
            if (w(data, offset) && Y(data, offset) == 1)
            {
                // For value 1 the code steps two positions, reads that byte directly, and sets
                // IsDetached only when it is 0xFF. For example, 01 01 FF gives true and 01 01 00
                // gives false; the offset then moves one past that byte.
                offset += 2;
                this.IsDetached = (data[offset] == 0xFF);
                offset += 1;
            }
            if (w(data, offset) && Y(data, offset) == 2)
            {
                DigestAlgorithms = new AAt();
                offset = DigestAlgorithms.mS(data, offset);
            }
            if (w(data, offset) && Y(data, offset) == 160)
            {
                ContentInfo = new ContextTagZero();
                offset = ContentInfo.mS(data, offset);
            }
            if (w(data, offset) && Y(data, offset) == 161)
            {
                Certificates = new ContextTagOne();
                offset = Certificates.mS(data, offset);
            }
            offset = this.s(data, offset);
            return offset;
        }

        internal AAp Version = new AAp();
        internal AAi SignerIdentifier = new AAi();
        internal SignerIdentifierChoice EncapsulatedContent = new SignerIdentifierChoice();
        internal AAt CertificateList = new AAt();
        internal AsnStringDecoder SignerInfoSet = new AsnStringDecoder();
        internal OptionalFieldSequence DigestAlgorithmSet;
        internal AAt DigestAlgorithms;
        internal ContextTagZero ContentInfo;
        internal ContextTagOne Certificates;
        internal bool IsDetached = false;
    }
}
