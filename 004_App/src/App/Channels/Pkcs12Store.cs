/*
 * Keeps a PKCS#12 certificate store as an ordered list of SafeBagEntry records and lets callers
 * pick one entry by subject to read its certificate and private key. Load passes the bytes, the
 * password, this store and storeInfo to CertificateUtil.Q. SafeContents parses a PFX blob by
 * walking the authenticated safe and decrypting password-protected parts with PBES2 or the legacy
 * PKCS#12 PBE schemes. It collects certificates and private keys into parallel lists. MatchSubject
 * sets the selection that CurrentEntry, GetCertificate, GetKey and the Has* checks all read;
 * without a selection, entry 0 is used.
 */
using System;
using System.Security.Cryptography;

namespace App.Channels {

	internal sealed class Pkcs12Store {

		private SafeBagEntry CurrentEntry() {
			// A negative or out-of-range selection falls back to the first entry: selectedIndex -1
			// with three entries yields entries[0], and an empty list yields null.
			return (selectedIndex < 0 || selectedIndex >= entries.Count) ? (entries.Count > 0 ? ((SafeBagEntry)entries[0]) : null) : ((SafeBagEntry)entries[selectedIndex]);
		}

		private SafeBagEntry EntryAt(int position) {
			// There is no bounds check; callers pass positions below entries.Count.
			return (SafeBagEntry)entries[position];
		}

		/// <summary>
		/// Checks the parts in a fixed order (safe contents, linked pair, certificate bag, secret
		/// bag, CRL bag, plain certificate) and returns the certificate of the first part present,
		/// or null when the store is empty.
		/// </summary>
		public CertificateWrapper GetCertificate() {
			SafeBagEntry entry = CurrentEntry();
			if (entry == null) {
				return null;
			}
			if (entry.SafeContents != null) {
				return entry.SafeContents.Certificate;
			} else if (entry.LinkedKey != null) {
				return entry.LinkedKey.Certificate;
			} else if (entry.CertificateBag != null) {
				return entry.CertificateBag.D;
			} else if (entry.SecretBag != null) {
				return entry.SecretBag.d;
			} else if (entry.CrlBag != null) {
				return entry.CrlBag.eur;
			} else {
				return entry.Certificate;
			}
		}

		public void MatchSubject(string subject) {
			// The selection is cleared first, so a null, empty or "*" subject, or an empty store,
			// leaves CurrentEntry on entry 0.
			selectedIndex = -1;
			subjectFilter = subject;
			if (subject == null || subject.Length == 0 || subject.Equals("*") || entries.Count == 0) {
			} else if (entries.Count == 1) {
				if (((SafeBagEntry)entries[0]).SafeContents != null) {
					SafeContents contents = ((SafeBagEntry)entries[0]).SafeContents;
					// A non-negative result is used as a position in both Certificates and
					// KeyIdList, which line up because ParseSafeBags appends to both together.
					int match = CertificateUtil.fd(contents.Certificates, subject);
					if (match >= 0) {
						contents.Certificate = new CertificateWrapper((CertificateData)contents.Certificates[match]);
						// The key blob is looked up by that id and loaded into PrivateKey unless
						// ByteHelper.Jv holds for the id.
						if( !ByteHelper.Jv((string)contents.KeyIdList[match])) {
							CertificateUtil.fI(contents.PrivateKey, contents.LookupKeyBlob((string)contents.KeyIdList[match]));
						}
					} else {
						throw new StreamWrapperException(271, "No certificate in the store matches the given subject.");
					}
				}
				if (((SafeBagEntry)entries[0]).CertificateBag != null) {
					Ahq bag = ((SafeBagEntry)entries[0]).CertificateBag;
					int match = CertificateUtil.fd(bag.k, subject);
					if (match >= 0) {
						bag.D = new CertificateWrapper((CertificateData)bag.k[match]);
					} else {
						throw new StreamWrapperException(271, "No certificate in the store matches the given subject.");
					}
				}
				if (((SafeBagEntry)entries[0]).CrlBag != null) {
					AsZ crlBag = ((SafeBagEntry)entries[0]).CrlBag;
					int match = CertificateUtil.fd(crlBag.k, subject);
					// For the CRL bag, a miss neither throws nor changes the bag.
					if (match >= 0) {
						crlBag.eur = new CertificateWrapper((CertificateData)crlBag.k[match]);
						CertificateUtil.fI(crlBag.E, (string)crlBag.V[match]);
					}
				}
			} else {
				// With several entries, one candidate is gathered per present part, in entry
				// order, and the match position in that list becomes selectedIndex. A bare key
				// entry adds a null placeholder so it still takes a slot.
				ObjectList candidates = new ObjectList();
				for (int i = 0; i < entries.Count; i++) {
					SafeBagEntry entry = (SafeBagEntry)entries[i];
					if (entry.SafeContents != null) {
						candidates.Add(entry.SafeContents.Certificate.F);
					}
					if (entry.LinkedKey != null) {
						candidates.Add(entry.LinkedKey.Certificate.F);
					}
					if (entry.CertificateBag != null) {
						candidates.Add(entry.CertificateBag.D.F);
					}
					if (entry.Certificate != null) {
						candidates.Add(entry.Certificate.F);
					}
					if (entry.Key != null) {
						candidates.Add(null);
					}
					if (entry.SecretBag != null) {
						candidates.Add(entry.SecretBag.d);
					}
					if (entry.CrlBag != null) {
						candidates.Add(entry.CrlBag.eur);
					}
				}
				selectedIndex = CertificateUtil.fd(candidates, subject);
				if (selectedIndex < 0) {
					throw new StreamWrapperException(271, "No certificate in the store matches the given subject.");
				}
			}
		}

		public int Index() {
			// This is the value CertificateUtil.Q reported during the last Load; it is -1 before
			// any load.
			return index;
		}

		public bool HasSafeContents() {
			return CurrentEntry() != null && CurrentEntry().SafeContents != null;
		}

		public bool HasLinkedKey() {
			return CurrentEntry() != null && CurrentEntry().LinkedKey != null;
		}

		public bool HasCertificateBag() {
			return CurrentEntry() != null && CurrentEntry().CertificateBag != null;
		}

		public bool HasCertificate() {
			return CurrentEntry() != null && CurrentEntry().Certificate != null;
		}

		public bool HasPrivateKey() {
			return CurrentEntry() != null && CurrentEntry().Key != null;
		}

		public bool HasSecretBag() {
			return CurrentEntry() != null && CurrentEntry().SecretBag != null;
		}

		public bool HasCrlBag() {
			return CurrentEntry() != null && CurrentEntry().CrlBag != null;
		}

		public bool HasRsaKey() {
			// Each key-type check is false when GetKey resolves no key.
			return GetKey() != null && GetKey().J();
		}

		public bool HasDsaKey() {
			return GetKey() != null && GetKey().v();
		}

		public bool HasEcdsaKey() {
			return GetKey() != null && GetKey().g();
		}

		public bool HasOtherKey() {
			return GetKey() != null && GetKey().D();
		}

		public System.Security.Cryptography.RSAParameters ExportRsaParameters() {
			// Throws code 288 when there is no key or HasRsaKey is false.
			if (!HasRsaKey()) {
				throw new StreamWrapperException(288, "Cannot export RSA key.");
			}
			return GetKey().h();
		}

		public System.Security.Cryptography.DSAParameters ExportDsaParameters() {
			if (!HasDsaKey()) {
				throw new StreamWrapperException(288, "Cannot export DSA key.");
			}
			return GetKey().a();
		}

		/// <summary>
		/// Resolves the key in its own order: a bare key entry, the safe contents' key (or its
		/// certificate's), the linked pair, the key carried by the bag's or entry's certificate,
		/// then the secret bag and CRL bag; null when nothing is present.
		/// </summary>
		public CertificateBuilder GetKey() {
			if (HasPrivateKey()) {
				return CurrentEntry().Key;
			} else if (HasSafeContents()) {
				return CurrentEntry().SafeContents.GetPrivateKey();
			} else if (HasLinkedKey()) {
				return CurrentEntry().LinkedKey.Key;
			} else if (HasCertificateBag()) {
				return CurrentEntry().CertificateBag.D.euu;
			} else if (HasCertificate()) {
				return CurrentEntry().Certificate.euu;
			} else if (HasSecretBag()) {
				return CurrentEntry().SecretBag.N;
			} else if (HasCrlBag()) {
				return CurrentEntry().CrlBag.E;
			}
			return null;
		}

		public void Reset() {
			entries.Clear();
			subjectFilter = "";
			storeData = EmptyBuffers.K;
			storeText = "";
			storeInfo.N();
			selectedIndex = -1;
		}

		public void LoadFromString(string text) {
			Load(ByteHelper.JL(text), true, "");
		}

		public void Load(byte[] data, bool isEncoded, string password) {
			// One-element arrays serve as out parameters for CertificateUtil.Q.
			int[] indexResult = new int[1];
			bool[] textResult = new bool[1];
			CertificateUtil.Q(this, data, isEncoded, password, storeInfo, textResult, indexResult);
			index = indexResult[0];
			// When Q flags the input as text, the text is kept in storeText and storeData is
			// derived from it by CertificateUtil.GF; otherwise the bytes are kept as given.
			if (textResult[0]) {
				storeText = ByteHelper.JB(data);
				storeData = CertificateUtil.GF(storeText);
			} else {
				storeData = data;
			}
		}

		public void AddEntry(SafeBagEntry entry) {
			entries.Add(entry);
		}

		public void AddKey(CertificateBuilder key) {
			SafeBagEntry entry = new SafeBagEntry();
			entry.Key = key;
			entries.Add(entry);
		}

		public void RemoveKey(string name) {
			// Only the first bare key entry whose name matches is removed, and the break stops the
			// loop right after RemoveAt shifts later entries.
			for (int i = 0; i < entries.Count; i++) {
				SafeBagEntry entry = (SafeBagEntry)entries[i];
				if (entry.Key != null && entry.Key.JD().Equals(name)) {
					entries.RemoveAt(i);
					break;
				}
			}
		}

		public CertificateBuilder FindKey(string name) {
			// The first match wins. Keys held in safe contents or linked pairs are not searched.
			for (int i = 0; i < entries.Count; i++) {
				SafeBagEntry entry = (SafeBagEntry)entries[i];
				if (entry.Key != null && entry.Key.JD().Equals(name)) {
					return entry.Key;
				}
			}
			return null;
		}

		public ObjectList GetCertificates() {
			ObjectList certificates = new ObjectList();
			// Each entry contributes only from its first present part in this order. For example,
			// an entry with both safe contents and a plain certificate yields only the safe
			// contents' certificates. List parts produce fresh wrappers on every call.
			for (int i = 0; i < entries.Count; i++) {
				SafeBagEntry entry = (SafeBagEntry)entries[i];
				if (entry.SafeContents != null) {
					for (int j = 0; j < entry.SafeContents.Certificates.Count; j++) {
						certificates.Add(new CertificateWrapper((CertificateData)entry.SafeContents.Certificates[j]));
					}
				} else if (entry.CertificateBag != null) {
					for (int j = 0; j < entry.CertificateBag.k.Count; j++) {
						certificates.Add(new CertificateWrapper((CertificateData)entry.CertificateBag.k[j]));
					}
				} else if (entry.Certificate != null) {
					certificates.Add(entry.Certificate);
				} else if (entry.LinkedKey != null) {
					certificates.Add(entry.LinkedKey.Certificate);
				} else if (entry.SecretBag != null && entry.SecretBag.d != null) {
					certificates.Add(entry.SecretBag.d);
				} else if (entry.CrlBag != null) {
					for (int j = 0; j < entry.CrlBag.k.Count; j++) {
						certificates.Add(new CertificateWrapper((CertificateData)entry.CrlBag.k[j]));
					}
				}
			}
			return certificates;
		}

		public String GetFriendlyName() {
			string name = storeInfo.J();
			return name;
		}


		public void ResolveSafeContents() {
			// Loads the first stored key blob into the selected safe contents if it has no key
			// yet; other kinds of entry are untouched.
			if (HasSafeContents()) {
				CurrentEntry().SafeContents.EnsureKey();
			}
		}

		/// <summary>
		/// Each bare key entry passing Key.D() is compared, via Key.M() and euu.F, against every
		/// plain certificate. A match moves key and certificate into LinkedKey, clears Certificate
		/// and records the position; recorded entries are then moved to the front. Returns true
		/// when at least one entry was linked.
		/// </summary>
		public bool MoveKeyBagsFirst() {
			stw moved = new stw();
			for (int i = 0; i < entries.Count; i++) {
				if (EntryAt(i).Key != null && EntryAt(i).Key.D()) {
					CertificateBuilder publicKey = EntryAt(i).Key.M();
					for (int j = 0; j < entries.Count; j++) {
						if (EntryAt(j).Certificate != null && EntryAt(j).Certificate.euu.F(publicKey)) {
							KeyCertPair pair = new KeyCertPair();
							pair.Key = EntryAt(i).Key;
							pair.Certificate = EntryAt(j).Certificate;
							EntryAt(j).LinkedKey = pair;
							// Clearing Certificate means a second key matching the same entry
							// cannot record its position again.
							EntryAt(j).Certificate = null;
							moved.J(j);
						}
					}
				}
			}
			// Moves run from the last recorded position to the first. Moving an entry from p to
			// the front shifts everything before p up by one and leaves later positions unchanged,
			// so each position is raised once per later move from a higher position. Example:
			// recorded [2, 5] moves entry 5 first; old entry 2 is now at 3 and moves next, giving
			// entry 2, entry 5, then the rest.
			for (int i = moved.v() - 1; i >= 0; i--) {
				int position = moved.c(i);
				for (int k = i + 1; k < moved.v(); k++) {
					if (moved.c(k) > moved.c(i)) {
						position++;
					}
				}
				SafeBagEntry entry = EntryAt(position);
				entries.RemoveAt(position);
				entries.mG(entry, 0);
			}
			bool result = moved.v() > 0;
			return result;
		}
		/// <summary>
		/// Entries in load order; selectedIndex and MoveKeyBagsFirst address them by position.
		/// </summary>
		private ObjectList entries = new ObjectList();

		private string subjectFilter = "";

		private byte[] storeData = EmptyBuffers.K;

		private string storeText = "";

		private RequestByteBuffer storeInfo = new RequestByteBuffer();
		/// <summary>
		/// Set by MatchSubject; -1 means no selection.
		/// </summary>
		private int selectedIndex = -1;

		private int index = -1;
	}

	/// <summary>
	/// When several parts are set, each reader takes the first one in its own priority order.
	/// </summary>
	internal sealed class SafeBagEntry {

		public CertificateBuilder Key = null;

		public CertificateWrapper Certificate = null;

		public SafeContents SafeContents = null;

		public KeyCertPair LinkedKey = null;

		public Ahq CertificateBag = null;

		public Ahk SecretBag = null;

		public AsZ CrlBag = null;

		public byte[] RawBytes = EmptyBuffers.K;
	}

	/// <summary>
	/// Filled by MoveKeyBagsFirst when a bare key matches a plain certificate.
	/// </summary>
	internal sealed class KeyCertPair {

		public CertificateWrapper Certificate = null;

		public CertificateBuilder Key = null;
	}

	internal sealed class SafeContents {

		public void Parse(byte[] data, String password) {
			// Null or empty input returns with nothing changed; input failing ByteHelper.Kt is
			// first passed through ByteHelper.a.
			if (data == null || data.Length == 0) {
				return;
			}
			if (!ByteHelper.Kt(data)) {
				data = ByteHelper.a(1, data);
			}
			this.password = password;
			AYL pfx = new AYL();
			pfx.J(data);
			AYO authSafe = new AYO();
			// Only a plain data outer content is read; otherwise no bags are parsed, Certificates
			// stays empty, and the error below is thrown.
			if (pfx.O.Q.K is Awu) {
				authSafe.J(((Awu)pfx.O.Q.K).esz);
			}
			// Each content part holds safe bags either in the clear or encrypted. Encrypted parts
			// use the algorithm OID and parameters from RecipientInfos plus the stored password,
			// so password must be set before this loop.
			for (int i = 0; i < authSafe.g(); i++) {
				AwG contentInfo = (AwG)authSafe.c(i);
				if (contentInfo.Q.K is Awu) {
					ParseSafeBags(((Awu)contentInfo.Q.K).esz);
				} else if (contentInfo.Q.K is EnvelopedData) {
					EnvelopedData encrypted = (EnvelopedData)contentInfo.Q.K;
					String algorithm = encrypted.RecipientInfos.g.V.etb;
					AAL parameters = encrypted.RecipientInfos.g.H;
					byte[] decrypted = DecryptContent(encrypted.RecipientInfos.V.esz, algorithm, parameters);
					ParseSafeBags(decrypted);
				}
			}
			RawSafeData = data;

			// The first certificate found becomes the current one, and a store without any
			// certificate bag is rejected.
			Certificate = (Certificates.Count == 0 ? null : new CertificateWrapper((CertificateData)Certificates[0]));
			if (Certificate == null) {
				throw new StreamWrapperException("error");
			}
			// Walks key ids in certificate order and loads the first looked-up blob not rejected
			// by ByteHelper.Jv, then stops.
			for (int i = 0; i < KeyIdList.Count; i++) {
				if (!ByteHelper.Jv(LookupKeyBlob((string)KeyIdList[i]))) {
					PrivateKey = new CertificateBuilder();
					CertificateUtil.fI(PrivateKey, LookupKeyBlob((string)KeyIdList[i]));
					break;
				}
			}
		}

		public void EnsureKey() {
			if (PrivateKey == null && PrivateKeyBlobs.Count > 0) {
				PrivateKey = new CertificateBuilder();
				CertificateUtil.fI(PrivateKey, (string)PrivateKeyBlobs[0]);
			}
		}

		public CertificateBuilder GetPrivateKey() {
			// Falls back to the current certificate's key when no blob has been loaded.
			return PrivateKey != null ? PrivateKey : (Certificate != null ? Certificate.euu : null);
		}

		private void ParseSafeBags(byte[] data) {
			AYw bags = new AYw();
			bags.J(data);
			// Certificate bags and shrouded key bags append to their own lists in step, so one
			// index identifies one bag; other bag kinds are skipped.
			for (int i = 0; i < bags.g(); i++) {
				AYp bag = (AYp)bags.c(i);
				if (bag.q.K is AOA) {
					AOA certBag = (AOA)bag.q.K;
					// 1.2.840.113549.1.9.22.1 is the PKCS#9 X.509 certificate type; other
					// certificate types are ignored.
					if (certBag.s.etb.Equals("1.2.840.113549.1.9.22.1")) {
						CertificateData certificate = new CertificateData();
						certificate.J(((AOh)certBag.F.K).esz);
						// localKeyId and friendlyName are appended even when absent (as "") so
						// these lists stay aligned with Certificates.
						KeyIdList.Add(GetAttribute(bag.ghr.C, "1.2.840.113549.1.9.21"));
						FriendlyNameList.Add(GetAttribute(bag.ghr.C, "1.2.840.113549.1.9.20"));
						Certificates.Add(certificate);
					}
				} else if (bag.q.K is AOD) {
					KeyIdentifiers.Add(GetAttribute(bag.ghr.C, "1.2.840.113549.1.9.21"));
					KeyNames.Add(GetAttribute(bag.ghr.C, "1.2.840.113549.1.9.20"));
					// The decrypted key is wrapped under the label "PRIVATE KEY" and kept as a
					// string, the form LookupKeyBlob returns and CertificateUtil.fI receives.
					PrivateKeyBlobs.Add(ByteHelper.JI(ByteHelper.k(DecryptPrivateKey((AOD)bag.q.K), "PRIVATE KEY")));
				}
			}
		}

		private String GetAttribute(ObjectList attributes, String oid) {
			// Takes the first value of the attribute with the OID. An OCTET STRING (tag 4) key id
			// is converted by ByteHelper.l; a BMPString (tag 30) name is decoded; any other tag
			// continues the search, which ends with "".
			for (int i = 0; i < attributes.Count; i++) {
				AYm attribute = (AYm)attributes[i];
				if (attribute.P.etb.Equals(oid)) {
					AAL value = attribute.d.c(0);
					byte[] bytes = value.esz;
					if (oid.Equals("1.2.840.113549.1.9.21") && value.esy == 4) {
						String keyId = ByteHelper.l(bytes, 0, bytes.Length) + "";
						return keyId;
					}
					if (oid.Equals("1.2.840.113549.1.9.20") && value.esy == 30) {
						String name;
						name = ByteHelper.uu(bytes, "UTF-16BE");
						// Trailing NUL characters are dropped; for example, a decoded "Key\0"
						// becomes "Key".
						while (name.Length > 0 && name[name.Length - 1] == 0) {
							name = ByteHelper.X(name, 0, name.Length - 1);
						}
						return name;
					}
				}
			}
			return "";
		}

		private byte[] DecryptContent(byte[] data, String algorithm, AAL parameters) {
			byte[] result = null;
			StreamWrapperException firstError = null;
			try {
				result = DecryptWithPassword(data, algorithm, parameters);
			} catch (StreamWrapperException ex) when ((password.Equals("") || password.Equals("\0")) && ex.F() != 4001) {
				firstError = ex;
			}
			// Empty and "\0" are both tried as the password, because an empty password may have
			// been encoded either way; the retry result is kept only when it parses as DER and the
			// first result did not, or the first attempt failed.
			if ((password.Equals("") || password.Equals("\0")) && (result == null || !(DerNode.xZ(result)))) {
				String original = password;
				// Errors from the retry are swallowed so that the first result, or the first
				// error, still stands.
				try {
					// DecryptWithPassword reads the field, so swapping it is how the other empty
					// form reaches it; finally restores it either way.
					password = password.Equals("") ? "\0" : "";
					byte[] retry = DecryptWithPassword(data, algorithm, parameters);
					if (DerNode.xZ(retry)) {
						result = retry;
					}
				} catch (Exception) {
				} finally {
					password = original;
				}
			}
			if (result == null && firstError != null) {
				throw firstError;
			}
			return result;
		}

		private byte[] DecryptWithPassword(byte[] data, String algorithm, AAL parameters) {
			// 1.2.840.113549.1.5.13 is PBES2, whose parameters hold the PBKDF2 settings and the
			// encryption scheme.
			if (algorithm.Equals("1.2.840.113549.1.5.13")) {
				DerNode pbes2 = new DerNode(parameters.esz);
				DerNode kdfParams = pbes2.M(0).M(1);
				byte[] salt = kdfParams.kk();
				int iterations = kdfParams.N();
				// An optional key length (INTEGER, tag 2) may follow the iteration count; it is
				// read and discarded.
				if (kdfParams.kB() == 2) {
					kdfParams.N();
				}
				string hashAlgorithm = kdfParams.e().kU();
				DerNode scheme = pbes2.M(1);
				string cipherName = scheme.kU();
				byte[] iv = scheme.kk();
				// Only HMAC-SHA256 (1.2.840.113549.2.9) is accepted as the PRF; any other PRF
				// throws code 271.
				if (hashAlgorithm.Equals("1.2.840.113549.2.9")) {
					hashAlgorithm = "hmacsha256";
				} else {
					throw new StreamWrapperException(271, "Cannot open certificate store: The specified hash algorithm is not supported for PBES2, oid=" + hashAlgorithm);
				}
				// AES-256-CBC, AES-128-CBC and DES-EDE3-CBC are mapped by OID; other schemes throw
				// code 271.
				if (cipherName.Equals("2.16.840.1.101.3.4.1.42")) {
					cipherName = "AES-256-CBC";
				} else if (cipherName.Equals("2.16.840.1.101.3.4.1.2")) {
					cipherName = "AES-128-CBC";
				} else if (cipherName.Equals("1.2.840.113549.3.7")) {
					cipherName = "DES-EDE3-CBC";
				} else {
					throw new StreamWrapperException(271, "Cannot open certificate store: The specified encryption algorithm is not supported for PBES2, oid=" + cipherName);
				}
				return CertificateUtil.V(data, password, cipherName, salt, false, hashAlgorithm, iterations, iv);
			} else {
				// The legacy PKCS#12 PBE OIDs .1 to .6 fix the key size. For example, .3 gives 192
				// bits, so 192 / 8 = 24 key bytes are derived below; an unknown OID leaves 0 and
				// ends with an empty buffer.
				int keyBits = 0;
				if (algorithm.Equals("1.2.840.113549.1.12.1.1")) {
					keyBits = 128;
				} else if (algorithm.Equals("1.2.840.113549.1.12.1.2")) {
					keyBits = 40;
				} else if (algorithm.Equals("1.2.840.113549.1.12.1.3")) {
					keyBits = 192;
				} else if (algorithm.Equals("1.2.840.113549.1.12.1.4")) {
					keyBits = 128;
				} else if (algorithm.Equals("1.2.840.113549.1.12.1.5")) {
					keyBits = 128;
				} else if (algorithm.Equals("1.2.840.113549.1.12.1.6")) {
					keyBits = 40;
				}
				byte[] encoded = parameters.F();
				AOk pbeParams = new AOk();
				pbeParams.J(encoded);
				kmh keyGenerator = new kmh();
				// The generator is seeded with the salt, SHA1 and the password, then derives the
				// key and an 8-byte IV over pbeParams.g.s iterations.
				keyGenerator.r(pbeParams.s.esz);
				keyGenerator.h("SHA1");
				keyGenerator.t(password);
				try {
					byte[] key = keyGenerator.v(pbeParams.g.s, keyBits / 8);
					byte[] iv = keyGenerator.w(pbeParams.g.s, 8);
					HashUtils cipher = new HashUtils();
					String cipherName = "";
					if (algorithm.Equals("1.2.840.113549.1.12.1.1") || algorithm.Equals("1.2.840.113549.1.12.1.2")) {
						cipherName = "rc4";
					} else if (algorithm.Equals("1.2.840.113549.1.12.1.3") || algorithm.Equals("1.2.840.113549.1.12.1.4")) {
						cipherName = "tripledes";
					} else if (algorithm.Equals("1.2.840.113549.1.12.1.5") || algorithm.Equals("1.2.840.113549.1.12.1.6")) {
						cipherName = "rc2";
					} else {
						return EmptyBuffers.K;
					}
					cipher.k(cipherName, key, iv, true, CipherMode.CBC, PaddingMode.PKCS7);
					byte[] result = cipher.Gm(data, 0, data.Length, true);
					return result;
				} catch (Exception ex) {
					// Code 4001 passes through unchanged so DecryptContent can tell it apart;
					// every other failure becomes code 271 with the wrong-password message.
					if (ex is StreamWrapperException && ((StreamWrapperException)ex).F() == 4001) {
						throw (StreamWrapperException)ex;
					}
					throw new StreamWrapperException(ex, 271, "Cannot open certificate store: The specified password is not correct.");
				}
			}
		}

		public string LookupKeyBlob(string keyId) {
			// KeyIdentifiers and PrivateKeyBlobs are filled in step, so the matching id's index
			// gives its blob; "" when no id matches.
			for (int i = 0; i < KeyIdentifiers.Count; i++) {
				string id = (string)KeyIdentifiers[i];
				if (id.Equals(keyId)) {
					return (string)PrivateKeyBlobs[i];
				}
			}
			return "";
		}

		private byte[] DecryptPrivateKey(AOD keyBag) {
			// Decrypts the shrouded key bag, parses a private key info and re-encodes it per
			// algorithm; unknown algorithms give null. keyAlgorithm keeps the last algorithm seen.
			byte[] keyData = null;
			if (keyBag != null) {
				string algorithm = keyBag.s.V.etb;
				AAL parameters = keyBag.s.H;
				keyData = this.DecryptContent(keyBag.ghv.esz, algorithm, parameters);
			}
			AYZ keyInfo = new AYZ();
			
			try {
				keyInfo.J(keyData);
			} catch (Exception) {
				throw new StreamWrapperException(500, "Private key could not be parsed.");
			}
			keyAlgorithm = keyInfo.s.V.etb;
			// For RSA (1.2.840.113549.1.1.1), a fresh version-0 structure keeps only the algorithm
			// OID and the key bytes.
			if (keyAlgorithm.Equals("1.2.840.113549.1.1.1")) {
				byte[] keyBytes = ByteHelper.F(keyInfo.ght.esz);
				keyInfo = new AYZ();
				keyInfo.ghs.s = 0;
				keyInfo.s.V.etb = keyAlgorithm;
				keyInfo.ght.esz = keyBytes;
				byte[] result = ByteHelper.F(keyInfo.F());
				return result;
			} else if (keyAlgorithm.Equals("1.2.840.10040.4.1")) {
				byte[] keyBytes = ByteHelper.F(keyInfo.ght.esz);
				AYZ rebuilt = new AYZ();
				rebuilt.ghs.s = 0;
				rebuilt.s = keyInfo.s;
				rebuilt.ght.esz = keyBytes;
				byte[] result = ByteHelper.F(rebuilt.F());
				return result;
			} else if (keyAlgorithm.Equals("1.2.840.10045.2.1")) {
				byte[] keyBytes = ByteHelper.F(keyInfo.ght.esz);
				AYZ rebuilt = new AYZ();
				rebuilt.ghs.s = 0;
				rebuilt.s = keyInfo.s;
				rebuilt.ght.esz = keyBytes;
				byte[] result = ByteHelper.F(rebuilt.F());
				return result;
			} else if (keyAlgorithm.Equals("1.3.101.112") || keyAlgorithm.Equals("1.3.101.113")) {
				byte[] keyBytes = ByteHelper.F(keyInfo.ght.esz);
				AYZ rebuilt = new AYZ();
				rebuilt.ghs.s = 1;
				rebuilt.s = keyInfo.s;
				rebuilt.ght.esz = keyBytes;
				if (keyInfo.ghu == null || keyInfo.ghu.Length == 0) {
					kpO edwardsKey = new kpO();
					edwardsKey.e(keyInfo.s.V.etb);
					DerNode seed = new DerNode(keyBytes);
					edwardsKey.I = seed.kk();
					edwardsKey.M();
					DerNode publicKey = new DerNode();
					publicKey.a(edwardsKey.n, 129);
					keyInfo.ghu = publicKey.kr();
				}
				rebuilt.ghu = keyInfo.ghu;
				byte[] result = ByteHelper.F(rebuilt.F());
				return result;
			} else {
				return null;
			}
		}
		/// <summary>
		/// Certificates, KeyIdList and FriendlyNameList share indexes, as do PrivateKeyBlobs,
		/// KeyIdentifiers and KeyNames.
		/// </summary>
		public ObjectList Certificates = new ObjectList();
		public ObjectList KeyIdList = new ObjectList();
		public ObjectList FriendlyNameList = new ObjectList();
		public ObjectList PrivateKeyBlobs = new ObjectList();
		public ObjectList KeyIdentifiers = new ObjectList();
		public ObjectList KeyNames = new ObjectList();
		public byte[] RawSafeData = EmptyBuffers.K;

		public CertificateWrapper Certificate = null;

		public CertificateBuilder PrivateKey = null;

		/// <summary>
		/// Read by DecryptWithPassword and briefly swapped by DecryptContent.
		/// </summary>
		private String password = "";
		
		private string keyAlgorithm = "";
	}
}
