/*
 * Reads and writes one signer entry. Its second part depends on Version: IssuerAndSerialNumber for
 * 1, AuthenticatedAttributes for 3, and an exception when reading any other version. Then come
 * DigestAlgorithm, optional UnauthenticatedAttributes under 160, SignatureAlgorithm,
 * SignatureValue and optional ExtraAttributes under 161. mA skips any child whose H is already
 * true, so a repeated call continues where an earlier one stopped. ReadFirstFlag and
 * ReadSecondFlag each decide their optional part once.
 */
using System;
using System.Security.Cryptography.X509Certificates;

using rdt.ra;

namespace App.Channels
{
    internal sealed class SignerInfo : AAL
    {
        public SignerInfo()
        {
            esy = 48;
            // Both optional parts start with g(false) and get their esy values here; OV applies
            // the same values again through F before writing.
            UnauthenticatedAttributes.g(false);
            ExtraAttributes.g(false);
            UnauthenticatedAttributes.esy = 160;
            ExtraAttributes.esy = 161;
        }

        public override void OV(DerNode output)
        {
            DerNode content = new DerNode();
            Version.OV(content);
            // On writing, a version other than 1 or 3 writes neither branch and raises no
            // exception, unlike mA.
            if (Version.s == 1)
            {
                IssuerAndSerialNumber.OV(content);
            }
            else if (Version.s == 3)
            {
                // AuthenticatedAttributes gets esy 128 here on every write, replacing whatever it
                // held.
                AuthenticatedAttributes.esy = 128;
                AuthenticatedAttributes.OV(content);
            }

            DigestAlgorithm.OV(content);
            if (UnauthenticatedAttributes.s())
            {
                UnauthenticatedAttributes.F(160);
                UnauthenticatedAttributes.OV(content);
            }
            SignatureAlgorithm.OV(content);
            SignatureValue.OV(content);
            if (ExtraAttributes.s())
            {
                ExtraAttributes.F(161);
                ExtraAttributes.OV(content);
            }

            content.a(esy);
            output.Z(content.kA());
        }

        protected internal override int mA(byte[] data, int offset)
        {
            if (Version.H == false)
            {
                offset = Version.mS(data, offset);
                if (Version.H == false)
                {
                    return offset;
                }
            }
            // Version must be read before this choice, since Version.s picks the branch; for
            // example, 3 selects AuthenticatedAttributes and 2 throws StreamWrapperException 446.
            if (Version.s == 1)
            {
                if (((AAL)IssuerAndSerialNumber).H == false)
                {
                    offset = IssuerAndSerialNumber.mS(data, offset);
                    if (((AAL)IssuerAndSerialNumber).H == false)
                    {
                        return offset;
                    }
                }
            }
            else if (Version.s == 3)
            {
                if (AuthenticatedAttributes.H == false)
                {
                    offset = AuthenticatedAttributes.mS(data, offset);
                    if (AuthenticatedAttributes.H == false)
                    {
                        return offset;
                    }
                }
            }
            else
            {
                throw new StreamWrapperException(446, "not supported version number");
            }

            if (((AAL)DigestAlgorithm).H == false)
            {
                offset = DigestAlgorithm.mS(data, offset);
                if (((AAL)DigestAlgorithm).H == false)
                {
                    return offset;
                }
            }
            // When data ends after DigestAlgorithm, mA returns before SignatureAlgorithm and
            // SignatureValue, leaving firstFlagRead false so a later call decides again.
            if (firstFlagRead == false)
            {
                if (offset >= data.Length) //optional
                {
                    return offset;
                }
                ReadFirstFlag(data, offset);
            }
            if (UnauthenticatedAttributes.s())
            {
                if (UnauthenticatedAttributes.H == false)
                {
                    offset = UnauthenticatedAttributes.mS(data, offset);
                    if (UnauthenticatedAttributes.H == false)
                    {
                        return offset;
                    }
                }
            }
            if (((AAL)SignatureAlgorithm).H == false)
            {
                offset = SignatureAlgorithm.mS(data, offset);
                if (((AAL)SignatureAlgorithm).H == false)
                {
                    return offset;
                }
            }
            if (SignatureValue.H == false)
            {
                offset = SignatureValue.mS(data, offset);
                if (SignatureValue.H == false)
                {
                    return offset;
                }
            }
            // The trailing part is only examined while data remains; at the end, mA goes straight
            // to s without deciding ExtraAttributes.
            if (offset < data.Length) //optional
            {
                if (secondFlagRead == false)
                {
                    ReadSecondFlag(data, offset);
                }
                if (ExtraAttributes.s())
                {
                    if (ExtraAttributes.H == false)
                    {
                        offset = ExtraAttributes.mS(data, offset);
                        if (ExtraAttributes.H == false)
                        {
                            return offset;
                        }
                    }
                }
            }
            offset = s(data, offset);
            return offset;
        }
        protected internal void ReadFirstFlag(byte[] data, int offset)
        {
            // Exactly 160 calls g(true); anything else calls g(false).
            if (Y(data, offset) == 160)
            {
                UnauthenticatedAttributes.g(true);
            }
            else
            {
                UnauthenticatedAttributes.g(false);
            }
            firstFlagRead = true;
        }
        protected internal void ReadSecondFlag(byte[] data, int offset)
        {
            // This is a bit-mask test, not equality: 0xA1 & 0xA0 is 0xA0, so 0xA1 matches, as does
            // any value with both bits set, such as 0xE3; 0x80 does not.
            if ((Y(data, offset) & 160) == 160)
            {
                ExtraAttributes.g(true);
            }
            else
            {
                ExtraAttributes.g(false);
            }
            secondFlagRead = true;
        }

        internal VersionInfo Version = new VersionInfo();
        internal AOY IssuerAndSerialNumber = new AOY();
        internal Awq AuthenticatedAttributes = new Awq();
        internal DigestAlgorithmIdentifier DigestAlgorithm = new DigestAlgorithmIdentifier();
        internal AOf UnauthenticatedAttributes = new AOf();
        /// <summary>
        /// SignatureAlgorithm is declared as the global AlgorithmIdentifier but holds a
        /// DigestAlgorithmIdentifier instance.
        /// </summary>
        internal global::AlgorithmIdentifier SignatureAlgorithm = new DigestAlgorithmIdentifier();
        internal DataContent SignatureValue = new DataContent();
        internal AAY ExtraAttributes = new AAY();
        private bool firstFlagRead = false;
        private bool secondFlagRead = false;
    }
}
