/*
 * Reads and writes Version, DigestAlgorithms, EncapsulatedContentInfo, optional Certificates under
 * 160, optional Crls under 161, and then SignerInfoList. mA reads each required child only while
 * its H is false, and the two optional decisions are cached, so calling mA again on the same
 * object skips parts already read. OV always writes Version as 1 and includes each optional set
 * only when its s() returns true.
 */
using System;
using System.Security.Cryptography.X509Certificates;
using rdt.ra;

namespace App.Channels
{
    internal sealed class SignedData : AAL
    {
        public SignedData()
        {
            esy = 48;
            this.Certificates.esy = 160;
            // Crls starts with g(false) and Certificates gets esy 160, in both constructors.
            Crls.g(false);
        }

        public SignedData(ALm content)
        {
            this.EncapsulatedContentInfo = new AwG(content);
            esy = 48;
            this.Certificates.esy = 160;
            Crls.g(false);
        }

        public override void OV(DerNode output)
        {
            DerNode content = new DerNode();
            // Version.s is set to 1 on every write, replacing any value read earlier.
            Version.s = 1;
            Version.OV(content);
            DigestAlgorithms.OV(content);
            EncapsulatedContentInfo.OV(content);
            if (Certificates.s())
            {
                Certificates.F(160);
                Certificates.OV(content);
            }
            if (Crls.s())
            {
                Crls.F(161);
                Crls.OV(content);
            }
            SignerInfoList.OV(content);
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
            if (this.DigestAlgorithms.H == false)
            {
                offset = this.DigestAlgorithms.mS(data, offset);
                if (this.DigestAlgorithms.H == false)
                {
                    return offset;
                }
            }
            if (this.EncapsulatedContentInfo.H == false)
            {
                offset = this.EncapsulatedContentInfo.mS(data, offset);
                if (this.EncapsulatedContentInfo.H == false)
                {
                    return offset;
                }
            }
            // If data ends here, mA returns without reading Crls or SignerInfoList and without
            // this.s; the flag stays unset, so a later call decides again.
            if (certificatesFlagRead == false)
            {
                if (offset >= data.Length) //optional
                {
                    return offset;
                }
                this.ReadCertificatesFlag(data, offset);
            }
            if (this.Certificates.s())
            {
                if (this.Certificates.H == false)
                {
                    offset = this.Certificates.mS(data, offset);
                    if (this.Certificates.H == false)
                    {
                        return offset;
                    }
                }
            }
            // When Certificates is absent, this looks at the same position ReadCertificatesFlag
            // did; for example, 161 right after EncapsulatedContentInfo calls
            // Certificates.g(false) and Crls.g(true).
            if (crlsFlagRead == false)
            {
                if (offset >= data.Length) //optional
                {
                    return offset;
                }
                this.ReadCrlsFlag(data, offset);
            }
            if (Crls.s())
            {
                if (Crls.H == false)
                {
                    offset = Crls.mS(data, offset);
                    if (Crls.H == false)
                    {
                        return offset;
                    }
                }
            }
            if (this.SignerInfoList.H == false)
            {
                offset = this.SignerInfoList.mS(data, offset);
                if (this.SignerInfoList.H == false)
                {
                    return offset;
                }
            }
            // base.s runs only after every part that s() reported present has been read.
            offset = base.s(data, offset);
            return offset;
        }

        private void ReadCertificatesFlag(byte[] data, int offset)
        {
            // Exactly 160 calls g(true); any other value calls g(false), and either way the
            // decision is marked as made.
            if (Y(data, offset) == 160)
            {
                this.Certificates.g(true);
            }
            else
            {
                this.Certificates.g(false);
            }
            certificatesFlagRead = true;
        }
        private void ReadCrlsFlag(byte[] data, int offset)
        {
            if (Y(data, offset) == 161)
            {
                Crls.g(true);
            }
            else
            {
                Crls.g(false);
            }
            crlsFlagRead = true;
        }

        internal VersionInfo Version = new VersionInfo();
        internal DigestAlgorithmIdentifiers DigestAlgorithms = new DigestAlgorithmIdentifiers();
        internal AwG EncapsulatedContentInfo = new AwG();
        internal ExtendedCertificateSet Certificates = new ExtendedCertificateSet();
        internal AAY Crls = new AAY();
        internal SignerInfos SignerInfoList = new SignerInfos();
        private bool certificatesFlagRead = false;
        private bool crlsFlagRead = false;
    }
}
