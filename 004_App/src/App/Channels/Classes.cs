/*
 * Reads certificates and private keys out of PKCS #7 and PKCS #12 containers for the surrounding
 * certificate provider. Pkcs7Store takes raw or PEM-armored bytes (or a file name), parses the
 * signed-data structure, puts each certificate into the inherited list gae, and reorders that list
 * by matching issuer and subject names. Pkcs12Store2 parses a PFX and decrypts encrypted content
 * and key bags with the password held in A. Certificates go to gae and keys to keyEntries, and key
 * lookups then decrypt and re-encode keys on demand. Load must run first, because every lookup,
 * export and Save works on the state that Load fills in.
 */
using System;
using System.Data.Common;
using System.Windows;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.ComponentModel.Design;

namespace App.Channels
{
	/// <summary>
	/// Read-only view of a PKCS #7 certificate bundle; after Load, gae holds one CertificateEntry
	/// per certificate in the signed data, ordered by CertificatesIndent.
	/// </summary>
	internal sealed class Pkcs7Store: CertificateProvider, ICertificateSource, IDisposable 
	{
		protected internal Pkcs7Store() {} 
		/// <summary>
		/// When storeType is 11, store holds a file name and is replaced by the file's bytes.
		/// Armored input is then unwrapped to binary, and the result always ends in
		/// ParseSignedData.
		/// </summary>
		public override void Load(int storeType, byte[] store, String password) 
		{
			if (storeType == 11) 
			{
				string fileName = ByteHelper.JB(store);
				siq path = new siq(fileName);
				// A failed existence check gives error 303 and a failed read gives error 305; both
				// messages carry the path built from the same file name.
				if (!(BufferPool.e(fileName))) {
					throw new StreamWrapperException(303, "Could not open file ("+path.P()+").");
				}
				try 
				{
					store = CertificateUtil.GF(fileName);
				}
				catch (Exception) 
				{
					throw new StreamWrapperException(305, "Could not read file ("+path.P()+").");
				}
			}
			byte[] header = ByteHelper.Jq("-----BEGIN PKCS7-----");
			byte[] footer = ByteHelper.Jq("-----END PKCS7-----");
			// This branch handles the "BEGIN PKCS7" armor. For example, with a 21-byte header
			// followed by CR LF, i becomes 23; with the footer at index 100 preceded by CR LF, j
			// ends at 97, so 75 bytes are sliced and converted.
			if (stL.c(header, 0, store, 0, header.Length)) 
			{
				int i=header.Length;
				// Skips any CR (13) and LF (10) bytes right after the header, so the slice starts
				// on the first encoded character.
				for (;(i < store.Length) && ((store[i] == 13) || (store[i] == 10));i++) {}
				int j = stL.k(store, footer);
				if (j < 0) {
					throw new StreamWrapperException(0, "Cannot find '-----END PKCS7-----' in the P7B file.");
				}
				// The search steps back from the byte before the footer over trailing CR/LF, so j
				// is the last content byte and the slice is inclusive of j.
				j--;
				for (;(j >= 0) && ((store[j] == 13) || (store[j] == 10));j--) {}
				store = ByteHelper.N(ByteHelper.g(store, i, j-i+1));
			}
			else 
			{
				// This is the second armor style, "PKCS #7 SIGNED DATA". The text between the
				// markers is used only when the end marker follows the begin marker.
				if (ByteHelper.JW(store)) 
				{
					string file = ByteHelper.JB(store);
					int i = file.IndexOf("-----BEGIN PKCS #7 SIGNED DATA-----", StringComparison.Ordinal);
					if (i >= 0) 
					{
						int j = file.IndexOf("-----END PKCS #7 SIGNED DATA-----", i, StringComparison.Ordinal);
						if (j > i) 
						{
							i += "-----BEGIN PKCS #7 SIGNED DATA-----".Length;
							file = file.Substring(i, j-i);
							// Removes line breaks, tabs and spaces so the conversion in Y sees one
							// continuous string.
							file = file.Replace("\r", "").Replace("\n", "").Replace("\t", "").Replace(" ", "");
							try 
							{
								byte[] bytes = ByteHelper.Y(file);
								store = bytes;
							}
							catch (Exception) 
							{
							}
						}
					}
				}
			}
			ParseSignedData(store);
		}
		/// <summary>
		/// Anything whose content is not SignedData fails with error 271. Each embedded certificate
		/// is appended to gae, with its Yq name as the alias, and the whole list is then reordered.
		/// </summary>
		private void ParseSignedData(byte[] data) 
		{
			AwG contentInfo = new AwG();
			contentInfo.J(data);
			if (!(contentInfo.Q.K is SignedData)) {
				throw new StreamWrapperException(271, "Blob is not a correct PKCS7 structure.");
			}
			SignedData signedData = (SignedData)contentInfo.Q.K;
			for (int i=0;i < signedData.Certificates.g();i++) 
			{
				CertificateEntry entry = new CertificateEntry();
				entry.Certificate = (CertificateData)signedData.Certificates.c(i);
				entry.Alias = CertificateProvider.Yq(entry.Certificate);
				gae.Add(entry);
			}
			CertificatesIndent(gae);
		}
		/// <summary>
		/// Builds a chain from the first entry only. Entries that never link by name to that chain
		/// are dropped from the list by the final Clear, and lists of zero or one entry are left
		/// untouched.
		/// </summary>
		private void CertificatesIndent(ObjectList certificates) 
		{
			if (certificates.Count <= 1) 
			{
				return;
			}
			ObjectList chain = new ObjectList();
			CertificateEntry current = (CertificateEntry)certificates[0];
			certificates.RemoveAt(0);
			chain.Add(current);
			for (;;) 
			{
				// Forward steps follow issuer links: the candidate whose Yq name equals the
				// current entry's F name is taken. These matches go to chain.mG with 0, unlike the
				// backward matches, which are appended.
				CertificateEntry next = FindCertificateToAddForward(current, certificates, true);
				if (next != null) 
				{
					current = next;
					chain.mG(current, 0);
				}
				else 
				{
					break;
				}
			}
			// The backward walk restarts from the last chain element and takes candidates whose F
			// name equals the current Yq name. Every match is removed from certificates, so no
			// entry is used twice.
			current = (CertificateEntry)chain[chain.Count-1];
			for (;;) 
			{
				CertificateEntry next = FindCertificateToAddForward(current, certificates, false);
				if (next != null) 
				{
					current = next;
					chain.Add(current);
				}
				else 
				{
					break;
				}
			}
			certificates.Clear();
			for (int i=0;i < chain.Count;i++) 
			{
				certificates.Add(chain[i]);
			}
		}
		/// <summary>
		/// Returns and removes the first candidate that matches. forward compares the given entry's
		/// F name with each candidate's Yq name, and backward compares its Yq name with each
		/// candidate's F name. Returns null when nothing matches.
		/// </summary>
		private CertificateEntry FindCertificateToAddForward(CertificateEntry certificate, ObjectList candidates, bool forward) 
		{
			string subject = CertificateProvider.Yq(certificate.Certificate);
			string issuer = base.F(certificate.Certificate);
			int i;
			if (forward) 
			{
				for (i=0;i < candidates.Count;i++) 
				{
					CertificateEntry candidate = (CertificateEntry)candidates[i];
					string candidateName = CertificateProvider.Yq(candidate.Certificate);
					if (issuer.Equals(candidateName)) 
					{
						candidates.RemoveAt(i);
						return candidate;
					}
				}
			}
			else 
			{
				for (i=0;i < candidates.Count;i++) 
				{
					CertificateEntry candidate = (CertificateEntry)candidates[i];
					string candidateName = base.F(candidate.Certificate);
					if (subject.Equals(candidateName)) 
					{
						candidates.RemoveAt(i);
						return candidate;
					}
				}
			}
			return null;
		}
		/// <summary>
		/// Every entry is scanned, and later matches overwrite earlier ones. "*" ends on the last
		/// entry. An exact or NF-normalized match, or a thumbprint match, always replaces found,
		/// while the case-insensitive substring tests apply only while nothing has been found yet.
		/// </summary>
		public override CertificateDetails GetCertificate(string alias, byte[] thumbprint) 
		{
			CertificateEntry found = null;
			for (int i=0;i < gae.Count;i++) 
			{
				CertificateEntry entry = (CertificateEntry)gae[i];
				string name = CertificateProvider.Yq(entry.Certificate);
				if (alias.Equals("*")) 
				{
					found = entry;
				}
				else if (ByteHelper.dw(name, alias) || ByteHelper.dw(CertificateUtil.NF(name), CertificateUtil.NF(alias))) 
				{
					found = entry;
				}
				else if (found == null) 
				{
					if (name.ToLower(System.Globalization.CultureInfo.InvariantCulture).IndexOf(alias.ToLower(System.Globalization.CultureInfo.InvariantCulture), StringComparison.Ordinal) > -1) 
					{
						found = entry;
					}
					else if (CertificateUtil.NF(name).ToLower(System.Globalization.CultureInfo.InvariantCulture).IndexOf(CertificateUtil.NF(alias.ToLower(System.Globalization.CultureInfo.InvariantCulture)), StringComparison.Ordinal) > -1) 
					{
						found = entry;
					}
				}
				// The thumbprint is compared against D of the certificate on every entry, whatever
				// the alias did. So with entry 1 matching the thumbprint and entry 2 matching the
				// alias exactly, entry 2 wins.
				if (ByteHelper.ds(CertificateUtil.Nw(thumbprint), D(entry.Certificate))) 
				{
					found = entry;
				}
			}
			CertificateDetails details = new CertificateDetails();
			if (found != null) 
			{
				// S and m are inherited state updated as side effects of a successful lookup; S is
				// also copied into the details through HF.
				S = CertificateProvider.Yq(found.Certificate);
				byte[] encoded = D(found.Certificate);
				details.l(encoded);
				details.J(g(found.Certificate));
				details.u(t(found.Certificate));
				details.a(v(found.Certificate));
				details.b(base.F(found.Certificate));
				details.r(Z(found.Certificate));
				details.M(found.Alias);
				details.X(YY(found.Certificate));
				details.e(YD(found.Certificate));
				details.k(YK(found.Certificate));
				details.Z(YS(found.Certificate));
				details.HF(S);
				details.F(CertificateProvider.Yp(found.Certificate));
				// Fingerprints are computed from the same encoded bytes that were passed to
				// details.l, so all three digests describe the exported certificate.
				details.Hr(CertificateUtil.fP("MD5", encoded));
				details.Hl(CertificateUtil.fP("SHA1", encoded));
				details.HJ(CertificateUtil.fP("SHA256", encoded));
				details.Ha(Yg(found.Certificate));
				details.Hu(found.FriendlyName);
			}
			else {
				throw new StreamWrapperException(272, "Cannot find specified certificate.");
			}
			m = details.e();
			return details;
		}
		/// <summary>
		/// Builds an empty PKCS #7 ContentInfo of type signedData (1.2.840.113549.1.7.2) whose
		/// encapsulated content type is data (1.2.840.113549.1.7.1), ready for AddCertificate.
		/// </summary>
		public static AwG CreateSignedData() 
		{
			AwG contentInfo = new AwG();
			contentInfo.Q = new AwB();
			SignedData signedData = new SignedData();
			contentInfo.Q.K = signedData;
			signedData.EncapsulatedContentInfo.q.etb = "1.2.840.113549.1.7.1";
			signedData.EncapsulatedContentInfo.q.g(false);
			signedData.EncapsulatedContentInfo.Q.g(false);
			contentInfo.q.etb = "1.2.840.113549.1.7.2";
			return contentInfo;
		}
		/// <summary>
		/// Creates the inner structures when they are absent, so it also works on a bare AwG. If
		/// Q.K holds something other than SignedData, the cast throws InvalidCastException.
		/// </summary>
		public static void AddCertificate(AwG contentInfo, byte[] certificateBytes) 
		{
			if (contentInfo.Q == null) 
			{
				contentInfo.Q = new AwB();
			}
			SignedData signedData = (SignedData)contentInfo.Q.K;
			if (signedData == null) 
			{
				signedData = new SignedData();
				contentInfo.Q.K = signedData;
				signedData.EncapsulatedContentInfo.q.etb = "1.2.840.113549.1.7.1";
				signedData.EncapsulatedContentInfo.q.g(false);
				signedData.EncapsulatedContentInfo.Q.g(false);
			}
			CertificateData certificate = new CertificateData();
			AwO encoded = new AwO();
			encoded.J(certificateBytes);
			certificate.D = encoded;
			signedData.Certificates.k(certificate);
		}
	}
	/// <summary>
	/// Holds one certificate with its alias and friendly name; the three thumbprint fields cache
	/// hex digests, with an empty string meaning "not yet computed".
	/// </summary>
	internal sealed class CertificateEntry
	{
		/// <summary>
		/// Lazily computes and caches the digest of the certificate's F encoding; without a
		/// certificate it keeps returning the empty string.
		/// </summary>
		public string Md5Fingerprint() 
		{
			if ((Md5Thumbprint.Length == 0) && (Certificate != null)) {
				Md5Thumbprint = CertificateUtil.fP("MD5", Certificate.F());
			}
			return Md5Thumbprint;
		}
		public string Sha1Fingerprint() 
		{
			if ((Sha1Thumbprint.Length == 0) && (Certificate != null)) {
				Sha1Thumbprint = CertificateUtil.fP("SHA1", Certificate.F());
			}
			return Sha1Thumbprint;
		}
		public string Sha256Fingerprint() 
		{
			if ((Sha256Thumbprint.Length == 0) && (Certificate != null)) {
				Sha256Thumbprint = CertificateUtil.fP("SHA256", Certificate.F());
			}
			return Sha256Thumbprint;
		}
		internal string Alias = "";
		internal string FriendlyName = "";
		internal string Md5Thumbprint = "";
		internal string Sha1Thumbprint = "";
		internal string Sha256Thumbprint = "";
		internal CertificateData Certificate = null;
		internal bool HasPrivateKey = false;
	}
	/// <summary>
	/// PKCS #12 reader. Certificates go into gae and key bags into keyEntries, and keys stay
	/// encrypted until a key method asks for them.
	/// </summary>
	internal sealed class Pkcs12Store2: CertificateProvider 
	{
		private string keyAlgorithm = "";
		private ObjectList keyEntries = new ObjectList();
		/// <summary>
		/// When true, FindKey returns the first key whenever no alias matches, which also makes
		/// ContainsKey true for every alias once any key exists.
		/// </summary>
		public bool FallbackToFirstKey = false;
		protected internal Pkcs12Store2() {}
		protected internal Pkcs12Store2(bool fallbackToFirstKey) {
			FallbackToFirstKey = fallbackToFirstKey;
		}
		/// <summary>
		/// The password (A), a copy of the input (gaf) and storeType (base.a) are kept for Decrypt
		/// and Save. When storeType is 2, store holds a file name. An empty input or empty file
		/// returns without error and leaves the store empty.
		/// </summary>
		public override void Load(int storeType, byte[] store, String password) 
		{
			A = password;
			gaf = ByteHelper.F(store);
			base.a = storeType;
			byte[] fileData;
			if (storeType == 2) {
				fileData = CertificateUtil.GF(ByteHelper.JB(store));
				if ((fileData == null) || (fileData.Length == 0)) {
					return;
				}
				store = fileData;
			}
			else {
				if (store.Length == 0) {
					return;
				}
			}
			// Input failing the Kt check is passed through ByteHelper.a with 1 before parsing.
			if (!ByteHelper.Kt(store)) {
				store = ByteHelper.a(1, store);
			}
			try 
			{
				ParseStore(store);
			}
			catch (StreamWrapperException ex)
			{
				// Errors with code 4001 propagate unchanged; every other StreamWrapperException is
				// wrapped with the format-or-password message.
				if (ex.F() == 4001)
				{
					throw ex;
				}
				throw new StreamWrapperException(ex, "Cannot open certificate store: Invalid format or the specified password is not correct.");
			}
		}
		/// <summary>
		/// Reads each ContentInfo of the PFX's authenticated safe. Unencrypted content is parsed
		/// directly, and encrypted content is first decrypted with the store password. If the outer
		/// content is not an Awu, contents stays empty and nothing is loaded.
		/// </summary>
		private void ParseStore(byte[] data) 
		{
			AYL pfx = new AYL();
			pfx.J(data);
			AYO contents = new AYO();
			if (pfx.O.Q.K is Awu) 
			{
				contents.J(((Awu)pfx.O.Q.K).esz);
			}
			for (int i=0;i < contents.g();i++) 
			{
				AwG contentInfo = (AwG)contents.c(i);
				if (contentInfo.Q.K is Awu) 
				{
					ParseSafeContents(((Awu)contentInfo.Q.K).esz);
				}
				else if (contentInfo.Q.K is EnvelopedData) 
				{
					EnvelopedData encrypted = (EnvelopedData)contentInfo.Q.K;
					string algorithm = encrypted.RecipientInfos.g.V.etb;
					AAL parameters = encrypted.RecipientInfos.g.H;
					byte[] decrypted = Decrypt(encrypted.RecipientInfos.V.esz, algorithm, parameters);
					ParseSafeContents(decrypted);
				}
			}
		}
		/// <summary>
		/// Cert bags are loaded only for certificate type 1.2.840.113549.1.9.22.1; other cert bag
		/// types are ignored. AOD bags become encrypted key entries and AOq bags unencrypted ones,
		/// each taking Alias and KeyName from the bag attributes.
		/// </summary>
		private void ParseSafeContents(byte[] data) 
		{
			AYw safeContents = new AYw();
			safeContents.J(data);
			for (int i=0;i < safeContents.g();i++) 
			{
				AYp bag = (AYp)safeContents.c(i);
				if (bag.q.K is AOA) 
				{
					AOA certBag = (AOA)bag.q.K;
					if (certBag.s.etb.Equals("1.2.840.113549.1.9.22.1")) 
					{
						CertificateData certificate = new CertificateData();
						certificate.J(((AOh)certBag.F.K).esz);
						CertificateEntry entry = new CertificateEntry();
						entry.Alias = GetBagAttribute(bag.ghr.C, "1.2.840.113549.1.9.21");
						entry.FriendlyName = GetBagAttribute(bag.ghr.C, "1.2.840.113549.1.9.20");
						entry.Certificate = certificate;
						gae.Add(entry);
					}
				}
				else if (bag.q.K is AOD) 
				{
					KeyEntry keyEntry = new KeyEntry();
					keyEntry.Alias = GetBagAttribute(bag.ghr.C, "1.2.840.113549.1.9.21");
					keyEntry.KeyName = GetBagAttribute(bag.ghr.C, "1.2.840.113549.1.9.20");
					keyEntry.EncryptedKey = (AOD)bag.q.K;
					keyEntries.Add(keyEntry);
				}
				else if (bag.q.K is AOq) 
				{
					KeyEntry keyEntry = new KeyEntry();
					keyEntry.Alias = GetBagAttribute(bag.ghr.C, "1.2.840.113549.1.9.21");
					keyEntry.KeyName = GetBagAttribute(bag.ghr.C, "1.2.840.113549.1.9.20");
					keyEntry.UnencryptedKey = (AOq)bag.q.K;
					keyEntries.Add(keyEntry);
				}
			}
		}
		/// <summary>
		/// Returns the first value of the first attribute with this OID whose value.esy fits that
		/// OID. An attribute with the wrong esy is skipped and the search continues, and "" is
		/// returned when nothing fits.
		/// </summary>
		private string GetBagAttribute(ObjectList attributes, string oid) 
		{
			for (int i=0;i < attributes.Count;i++) 
			{
				AYm attribute = (AYm)attributes[i];
				if (attribute.P.etb.Equals(oid)) 
				{
					AAL value = attribute.d.c(0);
					byte[] bytes = value.esz;
					if (oid.Equals("1.2.840.113549.1.9.21") && (value.esy == 4)) 
					{
						// The alias is the concatenation of the strings ByteHelper.l produces from
						// the raw attribute bytes.
						return String.Concat(ByteHelper.l(bytes, 0, bytes.Length));
					}
					else if (oid.Equals("1.2.840.113549.1.9.20") && (value.esy == 30)) 
					{
						string name = ByteHelper.uu(bytes, "UTF-16BE");
						// Strips trailing NUL characters left by the UTF-16BE decoding, e.g.
						// "Key\0" becomes "Key".
						while ((name.Length > 0) && (name[name.Length-1] == 0)) 
						{
							name = name.Substring(0, name.Length-1);
						}
						return name;
					}
				}
			}
			return "";
		}
		/// <summary>
		/// Later matches overwrite earlier ones, as in Pkcs7Store.GetCertificate. The alias test
		/// here is an NF-normalized, case-sensitive substring test, and a key equal to D of the
		/// certificate always selects it. Returns "" when nothing matched.
		/// </summary>
		public override string GetAliasByKey(string alias, byte[] key) 
		{
			CertificateEntry found = null;
			for (int i=0;i < gae.Count;i++) 
			{
				CertificateEntry entry = (CertificateEntry)gae[i];
				if (alias.Equals("*")) 
				{
					found = entry;
				}
				else if (CertificateUtil.NF(CertificateProvider.Yq(entry.Certificate)).IndexOf(CertificateUtil.NF(alias), StringComparison.Ordinal) > -1) 
				{
					found = entry;
				}
				if (ByteHelper.ds(key, D(entry.Certificate))) 
				{
					found = entry;
				}
			}
			return found == null ? "" : YE(found.Certificate);
		}
		/// <summary>
		/// Decrypts with A. When A is "" or "\0" and the first attempt fails (other than with 4001)
		/// or fails the xZ check, it retries once with the other of those two values. The retry
		/// result is kept only if it passes xZ.
		/// </summary>
		private byte[] Decrypt(byte[] data, string algorithm, AAL parameters) 
		{
			byte[] result = null;
			StreamWrapperException firstError = null;
			try
			{
				result = DecryptWithPassword(data, algorithm, parameters);
			}
			catch (StreamWrapperException ex) when ((A.Equals("") || A.Equals("\0")) && ex.F() != 4001)
			{
				firstError = ex;
			}
			if ((A.Equals("") || A.Equals("\0")) && (result == null || !DerNode.xZ(result)))
			{
				string savedPassword = A;
				try
				{
					A = A.Equals("") ? "\0" : "";
					byte[] retry = DecryptWithPassword(data, algorithm, parameters);
					if (DerNode.xZ(retry)) 
					{
						result = retry;
					}
				}
				catch (Exception) 
				{
				}
				finally 
				{
					// A is restored in finally so later calls, including Save, use the caller's
					// password even if the retry threw.
					A = savedPassword;
				}
			}
			// The first error is rethrown only when neither attempt produced any bytes.
			if (result == null && firstError != null)
			{
				throw firstError;
			}
			return result;
		}
		private byte[] DecryptWithPassword(byte[] data, string algorithm, AAL parameters) 
		{
			byte[] dataB;
			if (algorithm.Equals("1.2.840.113549.1.5.13")) 
			{
				DerNode pbes2Params = new DerNode(parameters.esz);
				// The KDF parameters are the second child of the first PBES2 element, read in
				// order as salt, iteration count, then PRF identifier.
				DerNode kdfParams = pbes2Params.M(0).M(1);
				byte[] salt = kdfParams.kk();
				int iterations = kdfParams.N();
				if (kdfParams.kB() == 2) 
				{
					kdfParams.N();
				}
				string prf = kdfParams.e().kU();
				DerNode encryptionScheme = pbes2Params.M(1);
				string cipherName = encryptionScheme.kU();
				byte[] iv = encryptionScheme.kk();
				if (prf.Equals("1.2.840.113549.2.9")) 
				{
					prf = "hmacsha256";
				}
				else 
				{
					throw new StreamWrapperException(271, "Cannot open certificate store: The specified hash algorithm is not supported for PBES2, oid="+prf);
				}
				if (cipherName.Equals("2.16.840.1.101.3.4.1.42")) 
				{
					cipherName = "AES-256-CBC";
				}
				else if (cipherName.Equals("2.16.840.1.101.3.4.1.2")) 
				{
					cipherName = "AES-128-CBC";
				}
				else if (cipherName.Equals("1.2.840.113549.3.7")) 
				{
					cipherName = "DES-EDE3-CBC";
				}
				else 
				{
					throw new StreamWrapperException(271, "Cannot open certificate store: The specified encryption algorithm is not supported for PBES2, oid="+cipherName);
				}
				dataB = CertificateUtil.V(data, A, cipherName, salt, false, prf, iterations, iv);
			}
			else 
			{
				int keyBits = 0;
				if (algorithm.Equals("1.2.840.113549.1.12.1.1")) 
				{
					keyBits = 128;
				}
				else if (algorithm.Equals("1.2.840.113549.1.12.1.2")) 
				{
					keyBits = 40;
				}
				else if (algorithm.Equals("1.2.840.113549.1.12.1.3")) 
				{
					keyBits = 192;
				}
				else if (algorithm.Equals("1.2.840.113549.1.12.1.4")) 
				{
					keyBits = 128;
				}
				else if (algorithm.Equals("1.2.840.113549.1.12.1.5")) 
				{
					keyBits = 128;
				}
				else if (algorithm.Equals("1.2.840.113549.1.12.1.6")) 
				{
					keyBits = 40;
				}
				byte[] encodedParams = parameters.F();
				AOk pbeParams = new AOk();
				pbeParams.J(encodedParams);
				kmh generator = new kmh();
				generator.r(pbeParams.s.esz);
				generator.h("SHA1");
				generator.t(A);
				try 
				{
					byte[] key = generator.v(pbeParams.g.s, keyBits/8);
					// The IV is always derived as 8 bytes, whatever the cipher.
					byte[] initializeVectorD = generator.w(pbeParams.g.s, 8);
					HashUtils cipher = new HashUtils();
					string cipherName = "";
					if (algorithm.Equals("1.2.840.113549.1.12.1.1") || algorithm.Equals("1.2.840.113549.1.12.1.2")) 
					{
						cipherName = "rc4";
					}
					else if (algorithm.Equals("1.2.840.113549.1.12.1.3") || algorithm.Equals("1.2.840.113549.1.12.1.4")) 
					{
						cipherName = "tripledes";
					}
					else if (algorithm.Equals("1.2.840.113549.1.12.1.5") || algorithm.Equals("1.2.840.113549.1.12.1.6")) 
					{
						cipherName = "rc2";
					}
					else 
					{
						return EmptyBuffers.K;
					}
					cipher.k(cipherName, key, initializeVectorD, true, System.Security.Cryptography.CipherMode.CBC, System.Security.Cryptography.PaddingMode.PKCS7);
					dataB = cipher.Gm(data, 0, data.Length, true);
				}
				catch (Exception ex) 
				{
					// Any failure here, apart from code 4001, is reported as a wrong password with
					// error 271.
					if (ex is StreamWrapperException && ((StreamWrapperException)ex).F() == 4001) 
					{
						throw (StreamWrapperException)ex;
					}
					throw new StreamWrapperException(ex, 271, "Cannot open certificate store: The specified password is not correct.");
				}
			}
			return dataB;
		}
		public override void RenameKey(string alias) 
		{
			throw new StreamWrapperException(702, "Not implemented.");
		}
		/// <summary>
		/// Exact, case-sensitive alias match in list order; with FallbackToFirstKey it falls back
		/// to the first key, otherwise it returns null.
		/// </summary>
		private KeyEntry FindKey(string alias) 
		{
			int i = 0;
			for (;i < keyEntries.Count;i++) 
			{
				KeyEntry entry = (KeyEntry)keyEntries[i];
				if (entry.Alias.Equals(alias)) 
				{
					return entry;
				}
			}
			if (FallbackToFirstKey && (keyEntries.Count > 0)) 
			{
				return (KeyEntry)keyEntries[0];
			}
			return null;
		}
		/// <summary>
		/// Returns the key as PEM with the "PRIVATE KEY" label. keyAlgorithm is set by
		/// ExportPrivateKeyInfo during the export, so an unsupported algorithm yields "", and any
		/// failure becomes error 289.
		/// </summary>
		public override string GetPrivateKeyPem(string alias) 
		{
			KeyEntry entry = FindKey(alias);
			if (entry == null) {
				throw new StreamWrapperException(289, "Unable to parse private key");
			}
			try 
			{
				byte[] encoded = entry.EncryptedKey != null ? ExportPrivateKey(entry.EncryptedKey) : ExportPrivateKeyInfo(entry.UnencryptedKey.F());
				if ((keyAlgorithm.Equals("1.2.840.113549.1.1.1") || keyAlgorithm.Equals("1.2.840.10040.4.1")) || keyAlgorithm.Equals("1.2.840.10045.2.1") || keyAlgorithm.Equals("1.3.101.112") || keyAlgorithm.Equals("1.3.101.113")) 
				{
					return ByteHelper.JX(ByteHelper.k(encoded, "PRIVATE KEY"));
				}
			}
			catch (Exception) 
			{
				throw new StreamWrapperException(289, "Unable to parse private key");
			}
			return "";
		}
		private byte[] ExportPrivateKey(AOD encryptedKey) 
		{
			byte[] decrypted = null;
			if (encryptedKey != null) 
			{
				string algorithm = encryptedKey.s.V.etb;
				AAL parameters = encryptedKey.s.H;
				decrypted = Decrypt(encryptedKey.ghv.esz, algorithm, parameters);
			}
			return ExportPrivateKeyInfo(decrypted);
		}
		/// <summary>
		/// Re-encodes the key info with ByteHelper.F copies. RSA keeps only the algorithm OID, DSA
		/// and EC reuse the whole algorithm identifier, both with version 0, and Ed keys use
		/// version 1 with a public key. Other algorithms return null.
		/// </summary>
		private byte[] ExportPrivateKeyInfo(byte[] decrypted)
		{
			AYZ privateKeyInfo = new AYZ();
			privateKeyInfo.J(decrypted);
			keyAlgorithm = privateKeyInfo.s.V.etb;
			if (keyAlgorithm.Equals("1.2.840.113549.1.1.1")) 
			{
				byte[] keyBytes = ByteHelper.F(privateKeyInfo.ght.esz);
				AYZ exported = new AYZ();
				exported.ghs.s = 0;
				exported.s.V.etb = keyAlgorithm;
				exported.ght.esz = keyBytes;
				byte[] encoded = ByteHelper.F(exported.F());
				return encoded;
			}
			if (keyAlgorithm.Equals("1.2.840.10040.4.1")) 
			{
				byte[] keyBytes = ByteHelper.F(privateKeyInfo.ght.esz);
				AYZ exported = new AYZ();
				exported.ghs.s = 0;
				exported.s = privateKeyInfo.s;
				exported.ght.esz = keyBytes;
				byte[] encoded = ByteHelper.F(exported.F());
				return encoded;
			}
			if (keyAlgorithm.Equals("1.2.840.10045.2.1")) 
			{
				byte[] keyBytes = ByteHelper.F(privateKeyInfo.ght.esz);
				AYZ exported = new AYZ();
				exported.ghs.s = 0;
				exported.s = privateKeyInfo.s;
				exported.ght.esz = keyBytes;
				byte[] encoded = ByteHelper.F(exported.F());
				return encoded;
			}
			if (keyAlgorithm.Equals("1.3.101.112") || keyAlgorithm.Equals("1.3.101.113"))
			{
				byte[] keyBytes = ByteHelper.F(privateKeyInfo.ght.esz);
				AYZ exported = new AYZ();
				exported.ghs.s = 1;
				exported.s = privateKeyInfo.s;
				exported.ght.esz = keyBytes;
				// When the Ed key carries no public key, one is derived through kpO from the inner
				// key bytes and stored back on privateKeyInfo before it is copied.
				if ((privateKeyInfo.ghu == null) || (privateKeyInfo.ghu.Length == 0))
				{
					kpO edKey = new kpO();
					edKey.e(privateKeyInfo.s.V.etb);
					DerNode keyNode = new DerNode(keyBytes);
					edKey.I = keyNode.kk();
					edKey.M();
					DerNode publicKeyNode = new DerNode();
					publicKeyNode.a(edKey.n, 129);
					privateKeyInfo.ghu = publicKeyNode.kr();
				}
				exported.ghu = privateKeyInfo.ghu;
				byte[] encoded = ByteHelper.F(exported.F());
				return encoded;
			}
			return null;
		}
		public override bool ContainsKey(string alias) 
		{
			return FindKey(alias) != null;
		}
		public override string GetKeyName(string alias) 
		{
			KeyEntry entry = FindKey(alias);
			return entry == null ? "" : entry.KeyName;
		}
		/// <summary>
		/// Looks only at the first key entry, whatever alias is wanted. Returns 1 for RSA, 2 for
		/// DSA, 3 for EC and 4 for both Ed OIDs, -1 otherwise or when there are no keys, and
		/// updates keyAlgorithm.
		/// </summary>
		public override int GetKeyType() 
		{
			if (keyEntries.Count > 0) 
			{
				AOD encryptedKey = ((KeyEntry)keyEntries[0]).EncryptedKey;
				byte[] decrypted = null;
				if (encryptedKey != null)
				{
					string algorithm = encryptedKey.s.V.etb;
					AAL parameters = encryptedKey.s.H;
					decrypted = Decrypt(encryptedKey.ghv.esz, algorithm, parameters);
				}
				else
				{
					decrypted = ((KeyEntry)keyEntries[0]).UnencryptedKey.F();
				}
				AYZ privateKeyInfo = new AYZ();
				privateKeyInfo.J(decrypted);
				keyAlgorithm = privateKeyInfo.s.V.etb;
				if (keyAlgorithm.Equals("1.2.840.113549.1.1.1")) 
				{
					return 1;
				}
				if (keyAlgorithm.Equals("1.2.840.10040.4.1")) 
				{
					return 2;
				}
				if (keyAlgorithm.Equals("1.2.840.10045.2.1")) 
				{
					return 3;
				}
				if (keyAlgorithm.Equals("1.3.101.112") || keyAlgorithm.Equals("1.3.101.113")) 
				{
					return 4;
				}
			}
			return -1;
		}
		/// <summary>
		/// Builds a key object for the matched entry. The same decryption and algorithm checks as
		/// GetKeyType apply, unsupported algorithms return null, and any failure becomes error 289.
		/// </summary>
		public override KeyMaterial GetPrivateKey(string alias) 
		{
			KeyEntry entry = FindKey(alias);
			if (entry == null) {
				throw new StreamWrapperException(289, "Unable to parse private key");
			}
			try 
			{
				byte[] decrypted = null;
				AYZ privateKeyInfo = null;
				if (entry.EncryptedKey != null) 
				{
					string algorithm = entry.EncryptedKey.s.V.etb;
					AAL parameters = entry.EncryptedKey.s.H;
					decrypted = Decrypt(entry.EncryptedKey.ghv.esz, algorithm, parameters);
				}
				else if (entry.UnencryptedKey != null) 
				{
					// An unencrypted key is used as its own parsed structure, and its F encoding
					// is still kept in decrypted for the EC and Ed branches.
					privateKeyInfo = entry.UnencryptedKey;
					decrypted = entry.UnencryptedKey.F();
				}
				if (privateKeyInfo == null) {
					privateKeyInfo = new AYZ();
					privateKeyInfo.J(decrypted);
				}
				keyAlgorithm = privateKeyInfo.s.V.etb;
				if (keyAlgorithm.Equals("1.2.840.113549.1.1.1")) 
				{
					RsaPrivateKey rsaKey = new RsaPrivateKey();
					rsaKey.J(privateKeyInfo.ght.esz);
					// Every RSA component is read as a positive integer (sign 1) from its
					// big-endian bytes.
					BigNumber modulus = new BigNumber(1, rsaKey.Modulus.esz);
					BigNumber publicExponent = new BigNumber(1, rsaKey.PublicExponent.esz);
					BigNumber privateExponent = new BigNumber(1, rsaKey.PrivateExponent.esz);
					BigNumber prime1 = new BigNumber(1, rsaKey.Prime1.esz);
					BigNumber prime2 = new BigNumber(1, rsaKey.Prime2.esz);
					BigNumber exponent1 = new BigNumber(1, rsaKey.Exponent1.esz);
					BigNumber exponent2 = new BigNumber(1, rsaKey.Exponent2.esz);
					BigNumber coefficient = new BigNumber(1, rsaKey.Coefficient.esz);
					AqD keyParams = new AqG(modulus, publicExponent, privateExponent, prime1, prime2, exponent1, exponent2, coefficient);
					Aqk factory = CertificateUtil.Ne("RSA");
					return factory.fz(keyParams);
				}
				if (keyAlgorithm.Equals("1.2.840.10040.4.1")) 
				{
					RsaPublicKey dsaParams = new RsaPublicKey();
					dsaParams.J(privateKeyInfo.s.H.F());
					IntegerValue privateValue = new IntegerValue();
					privateValue.J(privateKeyInfo.ght.esz);
					BigNumber x = new BigNumber(1, privateValue.esz);
					BigNumber p = new BigNumber(1, dsaParams.Modulus.esz);
					BigNumber q = new BigNumber(1, dsaParams.PublicExponent.esz);
					BigNumber g = new BigNumber(1, dsaParams.Reserved.esz);
					AqD keyParams = new AqY(x, p, q, g);
					Aqk factory = CertificateUtil.Ne("DSA");
					return factory.fz(keyParams);
				}
				if (keyAlgorithm.Equals("1.2.840.10045.2.1"))
				{
					CertificateBuilder ecPrivateKey = new CertificateBuilder();
					// The 3 here and the 4 below are the same codes GetKeyType returns for EC and
					// Ed keys.
					CertificateUtil.u(ecPrivateKey, 3, decrypted);
					return CertificateUtil.fQ(ecPrivateKey, base.V).s();
				}
				if (keyAlgorithm.Equals("1.3.101.112") || keyAlgorithm.Equals("1.3.101.113")) 
				{
					CertificateBuilder ecPrivateKey = new CertificateBuilder();
					CertificateUtil.u(ecPrivateKey, 4, decrypted);
					return CertificateUtil.fQ(ecPrivateKey, base.V).s();
				}
			}
			catch (Exception) 
			{
				throw new StreamWrapperException(289, "Unable to parse private key");
			}
			return null;
		}
		/// <summary>
		/// Each certificate goes to the exporter as PEM with its names. The final flag comes from
		/// ContainsKey on the entry's alias, so FallbackToFirstKey can mark every certificate as
		/// having a key.
		/// </summary>
		public override void SaveCertificates(ICertificateExporter exporter) 
		{
			for (int i=0;i < gae.Count;i++) 
			{
				CertificateData cert = ((CertificateEntry)gae[i]).Certificate;
				exporter.o(ByteHelper.k(D(cert), "CERTIFICATE"), CertificateProvider.Yq(cert), F(cert), YK(cert), ContainsKey(((CertificateEntry)gae[i]).Alias));
			}
		}
		/// <summary>
		/// vR runs on gae before the scan. The alias test here is a plain ordinal substring of the
		/// Yq name, and the last match wins. Returns null when nothing matched.
		/// </summary>
		public override PublicKeyInfo GetCertificateByKey(string alias, byte[] key) 
		{
			CertificateEntry found = null;
			CertificateUtil.vR(gae);
			for (int i=0;i < gae.Count;i++) 
			{
				CertificateEntry entry = (CertificateEntry)gae[i];
				if (alias.Equals("*")) 
				{
					found = entry;
				}
				else if (CertificateProvider.Yq(entry.Certificate).IndexOf(alias, StringComparison.Ordinal) > -1) 
				{
					found = entry;
				}
				if (ByteHelper.ds(key, D(entry.Certificate))) 
				{
					found = entry;
				}
			}
			return found == null ? null : YC(found.Certificate);
		}
		/// <summary>
		/// Encodes the store with the current password A. When Load was given storeType 2, the
		/// bytes are written to the file named by gaf; otherwise gaf is replaced with a copy of
		/// them. Any failure becomes error 291.
		/// </summary>
		public override void Save(string name, int format, int keyLength, int options, CertificateItem item, CertificateDetails details, ObjectList entries, string friendlyName, int flags, string algorithm, string extra) 
		{
			try
			{
				byte[] encoded = CertificateUtil.s(name, format, A, keyLength, options, item, details, entries, flags, algorithm, extra);
				if (base.a == 2) 
				{
					siY stream = new siY(ByteHelper.JB(gaf));
					stream.On(encoded);
					stream.qR();
				}
				else 
				{
					gaf = ByteHelper.F(encoded);
				}
			}
			catch (Exception ex) 
			{
				throw new StreamWrapperException(291, StreamWrapperException.Q(ex));
			}
		}
	}
	/// <summary>
	/// One key bag; ParseSafeContents sets exactly one of EncryptedKey or UnencryptedKey.
	/// </summary>
	internal sealed class KeyEntry
	{
		internal string Alias = "";
		internal string KeyName = "";
		internal AOD EncryptedKey = null;
		internal AOq UnencryptedKey = null;
	}
}
