/*
 * Builds, signs and checks X.509 certificates and certificate requests, and supplies helpers for
 * PKCS#12 key derivation, distinguished-name comparison and algorithm identifiers.
 * IssueCertificate is the core path: it picks a signature OID, fills the certificate fields, then
 * signs with either the issuer (loaded from a CertificateStoreLoader) or the subject's own key
 * when no issuer is given. SignCertificateRequest parses a request and feeds its key, subject and
 * extensions into IssueCertificate. The signature stored by IssueCertificate and CreateRequest
 * gets an extra leading byte, which VerifyData skips by reading from offset 1. The OID-to-hash
 * helpers throw on unknown values, so an unsupported algorithm fails before any signing happens.
 */
namespace QuickBooksInterop
{
	using System;
	using System.Globalization;

	internal sealed partial class CertificateHelper
	{
		/// <summary>
		/// With a null issuer the certificate is self-signed: the OID choice follows key.t, the
		/// issuer name is built from subject, and the signing branch is chosen by key.p(), key.h(),
		/// key.L() or key.g(), so these must agree with key.t. With an issuer, the OID choice and
		/// the signing branch both follow issuer.qw().
		/// </summary>
		public static CertificateStructure IssueCertificate(IssuerKey key, string subject, int serialNumber, int startOffsetDays, int validityDays, CertificateStoreLoader issuer, ItemList extensionList, string signatureAlgorithm) {
			string signatureOID = "";
			// Values 1 to 4 select the OID source below; any other value leaves signatureOID
			// empty.
			int keyType = (issuer == null) ? key.t : issuer.qw();
			if (keyType == 1) {
				signatureOID = GetSignatureOid(signatureAlgorithm);
			}
			else if (keyType == 2) {
				signatureOID = "1.2.840.10040.4.3";
			}
			else if (keyType == 3) {
				signatureOID = SignatureOidFromKeyType(key.l.air);
			}
			else if (keyType == 4) {
				signatureOID = key.E.B();
			}
			CertificateVersion tbsSignature = new CertificateVersion();
			tbsSignature.Y = 2;  // version
			CertificateStructure cert = new CertificateStructure();
			cert.X.t.s = tbsSignature;
			cert.X.y.axe = (new DerEncoder(1, StringUtil.Ey(serialNumber))).w();
			if (issuer == null) {
				cert.X.ban.K = r(subject);
			}
			else {
				CertificateStructure issuerCert = new CertificateStructure();
				issuerCert.g(issuer.qk());
				cert.X.ban.K = issuerCert.X.k.K;
			}
			// One-element array used as an out slot: each call to X writes its time encoding into
			// timeType[0], which is copied right after and then reused for the end date.
			int[] timeType = new int[1];
			// The end date is start plus validityDays, e.g. startOffsetDays -1 and validityDays
			// 365 gives a window from yesterday to 364 days from now.
			cert.X.bao.q.f = X(System.DateTime.UtcNow.AddDays(startOffsetDays), timeType);
			cert.X.bao.q.e = timeType[0];
			cert.X.bao.e.f = X(System.DateTime.UtcNow.AddDays(startOffsetDays).AddDays(validityDays), timeType);
			cert.X.bao.e.e = timeType[0];
			cert.X.k.K = r(subject);
			byte[] signature = null;
			cert.X.H = jk(key);
			cert.X.J.t.y = signatureOID;
			// A null or empty extension list leaves cert.X.j unset; otherwise each entry gets its
			// id, value and optional critical flag.
			if (extensionList != null && extensionList.Count > 0) {
				cert.X.j.k = true;
				ExtensionSequence extensions = new ExtensionSequence();
				for (int i = 0; i < extensionList.Count; i++) {
					Extension extension = (Extension) extensionList[i];
					string id = extension.kx();
					ExtensionEntry entry = new ExtensionEntry();
					entry.bba.y = id;
					entry.H.axe = extension.kS();
					if (extension.kW()) {
						entry.V.k = true;
						// When the extension's kW() is true, the flag is written as the single
						// byte 0xFF, which is the DER encoding of TRUE.
						entry.V.axe = new byte[] {(byte) 255};
					} else {
						entry.V.k = false;
					}
					extensions.p(entry);
				}
				cert.X.j.axe = extensions.r();
			}
			// Every cert.X field is assigned above, because the bytes signed are taken from
			// cert.X.r() at this point and later changes to cert.X would not be covered by the
			// signature.
			if (issuer != null) {
				if (issuer.qw() == 1) {
					cert.K.t.y = signatureOID;
					System.Security.Cryptography.RSAParameters rsaParams = (System.Security.Cryptography.RSAParameters) B(issuer);
					signature = CryptoBridge.I(rsaParams, cert.X.r(), RsaHashAlgorithmName(signatureOID));
				}
				else if (issuer.qw() == 2) {
					cert.K.t.y = signatureOID;
					System.Security.Cryptography.DSAParameters dsaParams = (System.Security.Cryptography.DSAParameters) n(issuer);
					byte[] sign = CryptoBridge.I(dsaParams, cert.X.r(), "SHA1");
					RsaSignatureSequence dsa = new RsaSignatureSequence();
					// The issuer's raw DSA output is split at fixed offsets into two 20-byte
					// halves, so this path expects exactly 40 bytes.
					dsa.x.axe = StringUtil.M(sign, 0, 20);
					dsa.b.axe = StringUtil.M(sign, 20, 20);
					signature = dsa.r();
				}
				else if (issuer.qw() == 3) {
					// When issuer.qw() is 3 or 4, the call throws here instead of signing.
					throw new EngineException("ECDSA issuing certificates are not supported.");
				}
				else if (issuer.qw() == 4) {
					throw new EngineException("EdDSA issuing certificates are not supported.");
				}
			}
			else if (key.p()) {
				cert.K.t.y = signatureOID;
				signature = CryptoBridge.I(key.D(), cert.X.r(), RsaHashAlgorithmName(signatureOID));
			}
			else if (key.h()) {
				cert.K.t.y = signatureOID;
				byte[] dsaRaw = CryptoBridge.I(key.J(), cert.X.r(), "SHA1");
				RsaSignatureSequence dsaSign = new RsaSignatureSequence();
				// Unlike the issuer path, the self-signed DSA output is split at its midpoint, so
				// any even length works.
				dsaSign.x.axe = StringUtil.M(dsaRaw, 0, dsaRaw.Length / 2);
				dsaSign.b.axe = StringUtil.M(dsaRaw, dsaRaw.Length / 2, dsaRaw.Length / 2);
				signature = dsaSign.r();
			}
			else if (key.L()) {
				cert.K.t.y = signatureOID;
				byte[] ecSign = CryptoBridge.I(key.My(), cert.X.r(), EcdsaHashAlgorithmName(signatureOID));
				EcSignatureSequence ecdsa = new EcSignatureSequence();
				// Each half of the raw ECDSA output goes through CryptoBridge.It before being
				// stored in the sequence.
				ecdsa.y.axe = CryptoBridge.It(StringUtil.M(ecSign, 0, ecSign.Length / 2));
				ecdsa.C.axe = CryptoBridge.It(StringUtil.M(ecSign, ecSign.Length / 2, ecSign.Length / 2));
				signature = ecdsa.r();
			}
			else if (key.g()) {
				cert.K.t.y = signatureOID;
				cert.K.y.q(false);
				signature = CryptoBridge.I(key.MN(), cert.X.r(), null);
			}
			// A zero byte is put in front of the signature; VerifyData relies on this and starts
			// reading at offset 1.
			byte[] bitStr = new byte[signature.Length + 1];
			ArrayHelper.K(signature, 0, bitStr, 1, signature.Length);
			cert.Y.axe = bitStr;

			return cert;
		}

		/// <summary>
		/// The signature OID is first taken from signatureAlgorithm and then overridden by key
		/// type, and the final OID also decides the RSA or ECDSA hash. For example, an RSA key with
		/// "SHA256" gives OID 1.2.840.113549.1.1.11 and hash "SHA256".
		/// </summary>
		public static CertificateRequest CreateRequest(IssuerKey key, string subject, string signatureAlgorithm, ItemList attributes)
		{
			CertificateRequest request = new CertificateRequest();
			request.y.y.Y = 0;
			request.y.Y.K = r(subject);
			request.y.s = jk(key);
			request.m.t.y = GetSignatureOid(signatureAlgorithm);
			if (attributes != null && attributes.Count > 0)
			{
				request.y.K.k = true;
				request.y.K.axk = attributes;
			}
			// This check stands alone, while the key.L() and key.g() checks form their own chain;
			// for a key matching only h(), the DSA OID stays.
			if (key.h())
			{
				request.m.t.y = "1.2.840.10040.4.3";
				request.m.y.q(false);
			}
			if (key.L())
			{
				request.m.t.y = SignatureOidFromKeyType(key.l.air);
				request.m.y.q(false);
			}
			else if (key.g())
			{
				request.m.t.y = key.E.B();
				request.m.y.q(false);
			}
			byte[] sign = null;
			if (key.p())
			{
				sign = CryptoBridge.I(key.a, request.y.r(), RsaHashAlgorithmName(request.m.t.y));
			}
			else if (key.h())
			{
				byte[] rstSign = CryptoBridge.I(key.f, request.y.r(), "SHA1");
				RsaSignatureSequence dsaSignature = new RsaSignatureSequence();
				dsaSignature.x.axe = StringUtil.M(rstSign, 0, rstSign.Length / 2);
				dsaSignature.b.axe = StringUtil.M(rstSign, rstSign.Length / 2, rstSign.Length / 2);
				sign = dsaSignature.r();
			}
			else if (key.L())
			{
				byte[] rsSgn = CryptoBridge.I(key.l, request.y.r(), EcdsaHashAlgorithmName(request.m.t.y));
				EcSignatureSequence ecSignature = new EcSignatureSequence();
				ecSignature.y.axe = CryptoBridge.It(StringUtil.M(rsSgn, 0, rsSgn.Length / 2));
				ecSignature.C.axe = CryptoBridge.It(StringUtil.M(rsSgn, rsSgn.Length / 2, rsSgn.Length / 2));
				sign = ecSignature.r();
			}
			else if (key.g())
			{
				sign = CryptoBridge.I(key.E, request.y.r(), null);
			}
			// Same leading zero byte as in IssueCertificate.
			byte[] sign2 = new byte[sign.Length + 1];
			ArrayHelper.K(sign, 0, sign2, 1, sign.Length);
			request.bbk.axe = sign2;
			return request;
		}

		/// <summary>
		/// csrData is first read as text and searched for a block labeled "NEW CERTIFICATE
		/// REQUEST", then "CERTIFICATE REQUEST"; if neither gives bytes, csrData itself is parsed
		/// as the binary request.
		/// </summary>
		public static string SignCertificateRequest(byte[] csrData, int serialNumber, int startOffsetDays, int validityDays, CertificateStoreLoader issuer, string signatureAlgorithm) {
			string pem = StringUtil.EW(csrData);
			byte[] der = qC(pem, "NEW CERTIFICATE REQUEST");
			if (der == null)
			{
				der = qC(pem, "CERTIFICATE REQUEST");
			}
			if (der == null)
			{
				der = csrData;
			}
			CertificateRequest request = new CertificateRequest();
			try {
				request.g(der);
			}
			catch (EngineException csrError) {
				// Parse errors are rethrown with code 271, and any failure while issuing becomes
				// code 288.
				throw new EngineException(271, "Invalid CSR. " + EngineException.D(csrError));
			}
			IssuerKey signingCert = new IssuerKey();
			// The subject key is taken from the request, so the issued certificate carries the
			// requester's key and is signed by issuer.
			Cf(signingCert, request.y.s);
			string subject = L(request.y.Y.K);
			ItemList extensions = jj(jI(request.y.K));
			try {
				CertificateStructure cert = IssueCertificate(signingCert, subject, serialNumber, startOffsetDays, validityDays, issuer, extensions, signatureAlgorithm);
				return StringUtil.EW(StringUtil.j(cert.r(), "CERTIFICATE"));
			}
			catch (Exception ex) {
				throw new EngineException(288,"Sign CSR failed. " + EngineException.D(ex));
			}
		}

		public static bool VerifyCertificateRequest(byte[] certificateData, byte[] issuerData)
		{
			CertificateParser parser = new CertificateParser();
			parser.g(certificateData);
			// issuerData is loaded as a CertificateStoreLoader, and that issuer's key checks the
			// parsed certificate's signature.
			return VerifyCertificateSignature(parser.y, new CertificateStoreLoader(issuerData));
		}

		public static bool VerifyCertificateSignature(CertificateStructure certificate, CertificateStoreLoader issuer)
		{
			// The signature comes from certificate.Y.axe, the data from certificate.X.r() and the
			// algorithm from certificate.K.t.y.
			return VerifyData(certificate.Y.axe, certificate.X.r(), certificate.K.t.y, issuer);
		}

		/// <summary>
		/// The value of issuer.qw() selects the verifier; any value other than 1 to 4 returns false
		/// without checking. Every branch skips signature[0], the prefix byte added at signing.
		/// </summary>
		public static bool VerifyData(byte[] signature, byte[] data, string algorithmOid, CertificateStoreLoader issuer) {
			if (issuer.qw() == 1) {
				System.Security.Cryptography.RSAParameters rsaParams = (System.Security.Cryptography.RSAParameters) B(issuer);
				return CryptoBridge.F(rsaParams, StringUtil.M(signature, 1, signature.Length - 1), data, RsaHashAlgorithmName(algorithmOid));
			}
			if (issuer.qw() == 2) {
				System.Security.Cryptography.DSAParameters dsaParams = (System.Security.Cryptography.DSAParameters) n(issuer);
				RsaSignatureSequence dsa = new RsaSignatureSequence();
				// The DER sequence is parsed from offset 1, and its two integers are joined back
				// into the raw concatenated form the DSA verifier takes.
				dsa.b(signature, 1);
				byte[] rawSignature = new byte[dsa.x.axe.Length + dsa.b.axe.Length];
				ArrayHelper.K(dsa.x.axe, 0, rawSignature, 0, dsa.x.axe.Length);
				ArrayHelper.K(dsa.b.axe, 0, rawSignature, dsa.x.axe.Length, dsa.b.axe.Length);
				return CryptoBridge.F(dsaParams, rawSignature, data, "SHA1");
			}
			if (issuer.qw() == 3) {
				BigIntegerHelper ecKey = (BigIntegerHelper) m(issuer);
				XmlBuffer ecBuffer = new XmlBuffer(signature, 1, signature.Length - 1);
				return CryptoBridge.F(ecKey, ecBuffer.q(), data, EcdsaHashAlgorithmName(algorithmOid));
			}
			if (issuer.qw() == 4) {
				BigIntegerHelper edKey = (BigIntegerHelper) a(issuer);
				XmlBuffer edBuffer = new XmlBuffer(signature, 1, signature.Length - 1);
				return CryptoBridge.F(edKey, edBuffer.q(), data, null);
			}
			else return false;
		}

		/// <summary>
		/// Unlike IssueCertificate, the returned bytes have no leading zero byte. A null options is
		/// replaced by a new instance, and algorithmOid is recorded in it before signing; a key
		/// matching none of the four checks throws code 202.
		/// </summary>
		public static byte[] SignData(byte[] data, string algorithmOid, IssuerKey key, SignatureOptions options) {
			if (options == null) {
				options = new SignatureOptions();
			}
			options.t.y = algorithmOid;
			if (key.p()) {
				return CryptoBridge.I(key.D(), data, RsaHashAlgorithmName(algorithmOid));
			}
			if (key.h()) {
				byte[] sign = CryptoBridge.I(key.J(), data, "SHA1");
				RsaSignatureSequence signature = new RsaSignatureSequence();
				signature.x.axe = StringUtil.M(sign, 0, sign.Length / 2);
				signature.b.axe = StringUtil.M(sign, sign.Length / 2, sign.Length / 2);
				return signature.r();
			}
			if (key.L()) {
				byte[] sign2 = CryptoBridge.I(key.My(), data, EcdsaHashAlgorithmName(algorithmOid));
				EcSignatureSequence signature2 = new EcSignatureSequence();
				signature2.y.axe = CryptoBridge.It(StringUtil.M(sign2, 0, sign2.Length / 2));
				signature2.C.axe = CryptoBridge.It(StringUtil.M(sign2, sign2.Length / 2, sign2.Length / 2));
				return signature2.r();
			}
			if (key.g()) {
				options.y.q(false);
				return CryptoBridge.I(key.MN(), data, null);
			}
			throw new EngineException(202, "Unknown Key type to used to calculate signature");
		}

		/// <summary>
		/// Maps RSA signature OIDs to hash names, with two different OIDs both giving "SHA1"; oid
		/// must be non-null, and any other value throws CryptographicException.
		/// </summary>
		private static string RsaHashAlgorithmName(string oid) {
			if (oid.Equals("1.2.840.113549.1.1.2")) {
				return "MD2";
			}
			if (oid.Equals("1.2.840.113549.1.1.4")) {
				return "MD5";
			}
			if (oid.Equals("1.2.840.113549.1.1.5") || oid.Equals("1.3.14.3.2.29")) {
				return "SHA1";
			}
			if (oid.Equals("1.2.840.113549.1.1.11")) {
				return "SHA256";
			}
			if (oid.Equals("1.2.840.113549.1.1.12")) {
				return "SHA384";
			}
			if (oid.Equals("1.2.840.113549.1.1.13")) {
				return "SHA512";
			}
			if (oid.Equals("1.2.840.113549.1.1.14")) {
				return "SHA224";
			}
			throw new System.Security.Cryptography.CryptographicException("Unsupported hash.");
		}

		/// <summary>
		/// Maps ECDSA signature OIDs to hash names; unlisted OIDs throw CryptographicException.
		/// </summary>
		private static string EcdsaHashAlgorithmName(string oid) {
			if (oid.Equals("1.2.840.10045.4.1")) {
				return "SHA1";
			}
			if (oid.Equals("1.2.840.10045.4.3.2")) {
				return "SHA256";
			}
			if (oid.Equals("1.2.840.10045.4.3.3")) {
				return "SHA384";
			}
			if (oid.Equals("1.2.840.10045.4.3.4")) {
				return "SHA512";
			}
			if (oid.Equals("1.2.840.10045.4.3.1")) {
				return "SHA224";
			}
			throw new System.Security.Cryptography.CryptographicException("Unsupported hash.");
		}

		/// <summary>
		/// Groups curve ids into three ECDSA signature OIDs, which EcdsaHashAlgorithmName maps to
		/// SHA256, SHA384 and SHA512; an id outside the listed sets throws.
		/// </summary>
		private static string SignatureOidFromKeyType(int curve) {
			if (curve == 0 || curve == 7 || curve == 8 || curve == 9 || curve == 10 || curve == 11 || curve == 12 || curve == 13 || curve == 14 || curve == 18 || curve == 19 || curve == 20 || curve == 21) {
				return "1.2.840.10045.4.3.2";
			}
			if (curve == 1 || curve == 15 || curve == 16 || curve == 22 || curve == 23) {
				return "1.2.840.10045.4.3.3";
			}
			if (curve == 2 || curve == 17 || curve == 24) {
				return "1.2.840.10045.4.3.4";
			}
			throw new System.Security.Cryptography.CryptographicException("Unsupported algorithm.");
		}

		/// <summary>
		/// A null or empty name gives the SHA1 RSA OID. Otherwise the name is uppercased and
		/// matched by substring in the order shown, e.g. "sha256RSA" becomes "SHA256RSA" and
		/// matches the SHA256 test. A name that matches none of them is returned unchanged, so a
		/// dotted OID passes straight through.
		/// </summary>
		public static string GetSignatureOid(string algorithm) {
			if (algorithm == null || algorithm.Length <= 0) {
				return "1.2.840.113549.1.1.5";
			}
			string upper = algorithm.ToUpper(CultureInfo.InvariantCulture);
			if (upper.IndexOf("MD2", StringComparison.Ordinal) >= 0) {
				return "1.2.840.113549.1.1.2";
			}
			if (upper.IndexOf("MD5", StringComparison.Ordinal) >= 0) {
				return "1.2.840.113549.1.1.4";
			}
			if (upper.IndexOf("SHA1", StringComparison.Ordinal) >= 0 || upper.IndexOf("SHA-1", StringComparison.Ordinal) >= 0) {
				return "1.2.840.113549.1.1.5";
			}
			if (upper.IndexOf("SHA256", StringComparison.Ordinal) >= 0 || upper.IndexOf("SHA-256", StringComparison.Ordinal) >= 0) {
				return "1.2.840.113549.1.1.11";
			}
			if (upper.IndexOf("SHA384", StringComparison.Ordinal) >= 0 || upper.IndexOf("SHA-384", StringComparison.Ordinal) >= 0) {
				return "1.2.840.113549.1.1.12";
			}
			if (upper.IndexOf("SHA512", StringComparison.Ordinal) >= 0 || upper.IndexOf("SHA-512", StringComparison.Ordinal) >= 0) {
				return "1.2.840.113549.1.1.13";
			}
			if (upper.IndexOf("SHA224", StringComparison.Ordinal) >= 0 || upper.IndexOf("SHA-224", StringComparison.Ordinal) >= 0) {
				return "1.2.840.113549.1.1.14";
			}
			return algorithm;
		}

		private static byte[] PbeTransform(byte[] data, string algorithmOid, byte[] salt, int iterations, string password) {
			// Unlisted OIDs keep 40 bits, but they reach the final else and return
			// IEngineState.amo without using the key.
			int keyBits = 40;
			if (algorithmOid.Equals("1.2.840.113549.1.12.1.1")) {
				keyBits = 128;
			}
			else if (algorithmOid.Equals("1.2.840.113549.1.12.1.2")) {
				keyBits = 40;
			}
			else if (algorithmOid.Equals("1.2.840.113549.1.12.1.3")) {
				keyBits = 192;
			}
			else if (algorithmOid.Equals("1.2.840.113549.1.12.1.4")) {
				keyBits = 128;
			}
			else if (algorithmOid.Equals("1.2.840.113549.1.12.1.5")) {
				keyBits = 128;
			}
			else if (algorithmOid.Equals("1.2.840.113549.1.12.1.6")) {
				keyBits = 40;
			}
			// The generator is given salt, hash name and password before any key material is asked
			// for; ComputeHmacSha1 sets it up in the same order.
			PbeKeyGenerator pKCS12Key = new PbeKeyGenerator();
			pKCS12Key.L(salt);
			pKCS12Key.t("SHA1");
			pKCS12Key.r(password);
			try {
				// The key is keyBits/8 bytes and the IV is 8 bytes, e.g. OID
				// 1.2.840.113549.1.12.1.3 gives 192 bits, a 24-byte triple-DES key and an 8-byte
				// IV.
				byte[] key = pKCS12Key.v(iterations, keyBits / 8);
				byte[] iv = pKCS12Key.l(iterations, 8);
				if (algorithmOid.Equals("1.2.840.113549.1.12.1.1") || algorithmOid.Equals("1.2.840.113549.1.12.1.2")) {
					// Both RC4 OIDs and both RC2 OIDs throw when IEngineState.amt is set.
					if (IEngineState.amt) {
						throw new EngineException(271, "Cannot open certificate store: RC4 is not supported in FIPS compliance mode.");
					}
					return Rc4Cipher.x(data, key);
				}
				else if (algorithmOid.Equals("1.2.840.113549.1.12.1.3") || algorithmOid.Equals("1.2.840.113549.1.12.1.4")) {
					System.Security.Cryptography.SymmetricAlgorithm symmetricAlgorithm = CryptoBridge.L("tripledes");
					CryptoBridge.k(symmetricAlgorithm, System.Security.Cryptography.CipherMode.CBC);
					CryptoBridge.o(symmetricAlgorithm, System.Security.Cryptography.PaddingMode.PKCS7);
					System.Security.Cryptography.ICryptoTransform transform = symmetricAlgorithm.CreateEncryptor(key, iv);
					return transform.TransformFinalBlock(data, 0, data.Length);
				}
				else if (algorithmOid.Equals("1.2.840.113549.1.12.1.5") || algorithmOid.Equals("1.2.840.113549.1.12.1.6")) {
					if (IEngineState.amt) {
						throw new EngineException(271, "Cannot open certificate store: RC2 is not supported in FIPS compliance mode.");
					}
					return Rc2Cipher.K(data, key, iv, keyBits);
				}
				else {
					return IEngineState.amo;
				}
			}
			catch (EngineException ex) {
				throw new EngineException(271, ex.e());
			}
			catch (Exception) {
				throw new EngineException(271, "Cannot open certificate store: The specified password is not correct.");
			}
		}

		/// <summary>
		/// value must be non-empty. If its top bit is set, a 0x00 byte is prepended so a
		/// two's-complement integer reads as positive, e.g. {0x80, 0x01} becomes {0x00, 0x80,
		/// 0x01}, while {0x7F} is returned as is.
		/// </summary>
		private static byte[] EnsurePositiveInteger(byte[] value) {
			if (value[0] >= 128) {
				byte[] inputBuffer = new byte[value.Length + 1];
				ArrayHelper.K(value, 0, inputBuffer, 1, value.Length);
				return inputBuffer;
			}
			return value;
		}

		/// <summary>
		/// The certificate is wrapped in an attribute tagged with one OID, then in a bag tagged
		/// with another; attributes are added only when given, and the bag is appended to bags.
		/// </summary>
		private static void AddCertificateBag(SafeBagCollection bags, BagAttributes attributes, CertificateValue certificate) {
			SafeBagAttribute signedData = new SafeBagAttribute();
			signedData.d.y = "1.2.840.113549.1.9.22.1";
			signedData.y.s = certificate;
			SafeBag safeBag = new SafeBag();
			safeBag.r.y = "1.2.840.113549.1.12.10.1.3";
			safeBag.s.s = signedData;
			if (attributes != null)
			{
				safeBag.Y.p(attributes);
			}
			bags.p(safeBag);
		}

		/// <summary>
		/// The key derived from salt and password is used as the HMACSHA1 key over data; any
		/// failure is reported as code 222, an incorrect password.
		/// </summary>
		private static byte[] ComputeHmacSha1(byte[] data, byte[] salt, string password)
		{
			PbeKeyGenerator pKCS12Key = new PbeKeyGenerator();
			pKCS12Key.L(salt);
			pKCS12Key.t("SHA1");
			pKCS12Key.r(password);
			try {
				byte[] key = pKCS12Key.n(1, 20);
				System.Security.Cryptography.KeyedHashAlgorithm keyedHashAlgorithm = CryptoBridge.S("HMACSHA1");
				CryptoBridge.N(keyedHashAlgorithm, key);
				return keyedHashAlgorithm.ComputeHash(data);
			}
			catch (Exception) {
				throw new EngineException(222, "The specified password is not correct.");
			}
		}

		/// <summary>
		/// Returns the next token of a distinguished name, or null when the input is empty or a
		/// quoted value has no closing quote. A lone '=' or ',' is a one-character token; a quoted
		/// value runs through its closing quote, and a bare value runs to the next unescaped ',' or
		/// '=' or to the end. A backslash makes the next character be skipped by both scans.
		/// </summary>
		private static string ReadDnToken(HttpRequestParser input) {
			HttpRequestParser token = new HttpRequestParser();
			input.C();
			if (input.a() == 0) {
				return null;
			}
			if (input.Cg(0) == '=' || input.Cg(0) == ',') {
				token.n(input);
				token.X(0, 1);
				input.s(1);
				return token.K();
			}
			if (input.Cg(0) == '"') {
				int i = 1;
				while (i < input.a()) {
					if (input.Cg(i) == '\\') {
						i++;
					}
					else if (input.Cg(i) == '"') {
						token.n(input);
						token.X(0, i + 1);
						input.s(i + 1);
						return token.K();
					}
					i++;
				}
				return null;
			}
			int pos = 0;
			while (pos < input.a()) {
				if (input.Cg(pos) == '\\') {
					pos++;
				}
				else if (input.Cg(pos) == ',' || input.Cg(pos) == '=') {
					token.n(input);
					token.X(0, pos);
					input.s(pos);
					return token.K();
				}
				pos++;
			}
			token.n(input);
			input.B();
			return token.K();
		}

		/// <summary>
		/// Parses "name=value" pairs separated by commas into parallel lists, canonicalizes the
		/// names, sorts the pairs and joins them with ",". Any token out of order or any exception
		/// returns dn unchanged, so callers always get a string back.
		/// </summary>
		public static string NormalizeDistinguishedName(string dn) {
			string s = "";
			try {
				ItemList oids = new ItemList();
				ItemList values = new ItemList();
				HttpRequestParser byteBuffer = new HttpRequestParser();
				byteBuffer.g(dn);
				while (byteBuffer.a() > 0) {
					string paramName = ReadDnToken(byteBuffer);
					string equal = ReadDnToken(byteBuffer);
					if (equal == null || !equal.Equals("=")) {
						return dn;
					}
					equal = ReadDnToken(byteBuffer);
					// "OID." is dropped only when the rest is a numeric OID; numeric OIDs found in
					// OidNames are then replaced by the result of t.
					if (paramName.ToUpper(CultureInfo.InvariantCulture).StartsWith("OID.", StringComparison.Ordinal) && IsNumericOid(paramName.Substring(4))) {
						paramName = paramName.Substring(4);
					}
					if (IsNumericOid(paramName)) {
						if (OidNames.ContainsKey(paramName)) {
							paramName = t(paramName);
						}
					}
					oids.Add(paramName.ToUpper(CultureInfo.InvariantCulture));
					values.Add(equal);
					string coma = ReadDnToken(byteBuffer);
					// A missing separator ends the loop only at end of input; a null token with
					// input left makes coma.Equals throw, which the catch turns into returning dn.
					if (coma == null && byteBuffer.a() == 0) {
						break;
					}
					if (!coma.Equals(",")) {
						return dn;
					}
				}
				// Aliases are folded so that spellings of the same attribute compare equal: S
				// becomes ST, EMAIL and EMAILADDRESS become E, TITLE becomes T. Values starting
				// with '#' are decoded from hex.
				for (int i = 0; i < oids.Count; i++) {
					if (((string) oids[i]).Equals("S")) {
						oids.q("ST", i);
					}
					if (((string) oids[i]).Equals("EMAIL")) {
						oids.q("E", i);
					}
					if (((string) oids[i]).Equals("EMAILADDRESS")) {
						oids.q("E", i);
					}
					if (((string) oids[i]).Equals("TITLE")) {
						oids.q("T", i);
					}
					if (((string) values[i]).StartsWith("#", StringComparison.Ordinal)) {
						string hex = ((string) values[i]).Substring(1);
						AsnStringEncoder hexConverter = new AsnStringEncoder();
						hexConverter.C(false);
						hexConverter.g(StringUtil.Eg(hex));
						hex = e(hexConverter);
						values.q(hex, i);
					}
				}
				// Bubble sort by name, then value, using ordinal comparison; each pass carries the
				// smallest remaining pair down to index i, e.g. "O=x,CN=y" ends as "CN=y,O=x".
				for (int i = 0; i < oids.Count; i++) {
					for (int j = oids.Count - 1; j > i; j--) {
						string prevOid = (string) oids[j - 1];
						string oid = (string) oids[j];
						string prevValue = (string) values[j - 1];
						string value = (string) values[j];
						if (string.Compare(prevOid, oid, StringComparison.Ordinal) > 0 || (string.Compare(prevOid, oid, StringComparison.Ordinal) == 0 && string.Compare(prevValue, value, StringComparison.Ordinal) > 0)) {
							oids.q(oid, j - 1);
							values.q(value, j - 1);
							oids.q(prevOid, j);
							values.q(prevValue, j);
						}
					}
				}
				for (int i = 0; i < oids.Count; i++) {
					if (s.Length > 0) {
						s += ",";
					}
					s = s + oids[i] + "=" + values[i];
				}
			}
			catch (Exception) {
				s = dn;
			}
			return s;
		}

		/// <summary>
		/// A plain substring check is tried first; only on a miss are both names normalized, so the
		/// same parts in a different order or casing of names still match, e.g. "O=x,CN=y" is found
		/// in "CN=y,O=x".
		/// </summary>
		public static bool DistinguishedNameContains(string name, string dn) {
			if (dn.IndexOf(name, StringComparison.Ordinal) >= 0) {
				return true;
			}
			name = NormalizeDistinguishedName(name);
			dn = NormalizeDistinguishedName(dn);
			return dn.IndexOf(name, StringComparison.Ordinal) >= 0;
		}

		public static bool IsNumericOid(string value) {
			int l = 0;
			int i = 0;
			for (int j = 0; j < value.Length; j++) {
				char character = value[j];
				if (character >= '0' && character <= '9') {
					l++;
				}
				else if (character == '.') {
					if (l == 0) {
						return false;
					}
					l = 0;
					i++;
				}
				else {
					return false;
				}
			}
			return i > 0 && l > 0;
		}

		/// <summary>
		/// Known signature OIDs map to fixed names, with both EdDSA OIDs giving "EdDSA"; any other
		/// OID goes to IB.
		/// </summary>
		public static string GetAlgorithmName(string oid) {
			if (oid.Equals("1.3.14.3.2.29")) {
				return "sha1RSA";
			}
			if (oid.Equals("1.2.840.113549.1.1.5")) {
				return "RSA_SHA1RSA";
			}
			if (oid.Equals("1.2.840.10040.4.3")) {
				return "DATA_STRUCTURE";
			}
			if (oid.Equals("1.2.840.113549.1.1.4")) {
				return "RSA_MD5";
			}
			if (oid.Equals("1.2.840.10045.4.1")) {
				return "ECDSA_SHA1";
			}
			if (oid.Equals("1.2.840.10045.4.3.1")) {
				return "ECDSA_SHA224";
			}
			if (oid.Equals("1.2.840.10045.4.3.2")) {
				return "ECDSA_SHA256";
			}
			if (oid.Equals("1.2.840.10045.4.3.3")) {
				return "ECDSA_SHA384";
			}
			if (oid.Equals("1.2.840.10045.4.3.4")) {
				return "ECDSA_SHA512";
			}
			if (oid.Equals("1.3.101.112") || oid.Equals("1.3.101.113")) {
				return "EdDSA";
			}
			if (oid.Equals("1.2.840.113549.1.1.10")) {
				return "RSASSA_PSS";
			}
			return IB(oid);
		}
	}
}
