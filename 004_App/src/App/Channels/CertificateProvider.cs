/*
 * Loads a certificate store from bytes and a password into a Pkcs12Store, copies its certificates
 * into the entries list (each aliased by its subject) and keeps the store's key, the key's
 * property table and, when available, a raw public key. Load must run first, because every lookup,
 * chain, export and key query works only on the fields it fills. FindCertificate is the shared
 * search behind the three public lookups: it picks one entry and fills a CertificateDetails from
 * it, or from the raw public key when one was loaded. Creating, saving, importing, exporting,
 * signing and handle access all throw code 702.
 */
using System;
using System.Collections;
using System.Globalization;
namespace App.Channels
{
	internal class CertificateProvider : EmptyBuffers, ICertificateSource, IDisposable
	{
		/// <summary>
		/// Key taken from the store during loading; FindCertificate may replace it after matching a
		/// subject. GetKeyType, ContainsKey and GetPrivateKeyPem all treat null as having no key.
		/// </summary>
		protected internal AsymmetricKey key = null;
		protected internal string keyPassword = "";
		/// <summary>
		/// CertificateEntry items in store order. Chain building, the alias and key lookups and
		/// SaveCertificates all walk this list.
		/// </summary>
		protected internal ObjectList entries = new ObjectList();
		protected internal string subject = "";
		/// <summary>
		/// Type code passed to Load; codes 20 and 23 are the ones this class treats as PKCS#11,
		/// where private keys cannot be exported.
		/// </summary>
		protected internal int storeType = 0;
		protected internal byte[] storeData = EmptyBuffers.K;
		protected internal string password = "";
		/// <summary>
		/// Stays empty unless loading finds a key without certificates; once filled,
		/// FindCertificate describes this key and ignores the entries.
		/// </summary>
		protected internal byte[] publicKey = EmptyBuffers.K;
		protected internal byte[] lastCertificate = EmptyBuffers.K;
		/// <summary>
		/// Read by ContainsKey for PKCS#11 stores, which checks the PKCS11_PRIVATE_KEY_HANDLE entry
		/// instead of the key object.
		/// </summary>
		protected internal Hashtable keyProperties = new Hashtable();
		private Pkcs12Store store = null;
		protected internal CertificateProvider() : base(new object())
		{
		}
		public virtual void Load(int type, byte[] data, string storePassword)
		{
			// The password has to be stored before LoadStore runs, because LoadStore opens the
			// store with this.password rather than taking it as an argument.
			this.password = storePassword;
			this.storeType = type;
			this.storeData = ByteHelper.F(data);
			// LoadStore gets the caller's original array, not the storeData value built from it.
			this.LoadStore(type, data);
		}
		public virtual void Release()
		{
		}
		private void LoadStore(int type, byte[] data)
		{
			string text = ByteHelper.JB(data);
			// For these type codes the input is first read as text and converted by
			// CertificateUtil.e before the store sees it.
			bool flag = type == 6 || type == 8 || type == 13 || type == 14 || type == 16 || type == 18 || type == 21;
			if (flag)
			{
				data = CertificateUtil.e(text);
			}
			bool flag2 = data == null || data.Length == 0;
			if (!flag2)
			{
				flag2 = ByteHelper.Jm(data);
				if (flag2)
				{
					text = ByteHelper.JI(data);
					// Matches armored text that has BEGIN and END markers but no line feed (a PEM
					// block flattened onto one line); such text is reworked by CertificateUtil.vQ
					// and re-encoded as UTF-8 before loading.
					flag2 = (text.Contains("----BEGIN ") && text.Contains("----END ") && !text.Contains("\n"));
					if (flag2)
					{
						text = CertificateUtil.vQ(text);
						data = System.Text.Encoding.UTF8.GetBytes(text);
					}
				}
				string text2 = "";
				try
				{
					this.store = new Pkcs12Store();
					this.store.Load(data, CertificateUtil.w(type), this.password);
					// A store that opens but yields no key is rejected. Its friendly name is saved
					// first so the catch block below can turn it into a more specific error.
					flag2 = (this.store.GetKey() == null);
					if (flag2)
					{
						text2 = this.store.GetFriendlyName();
						throw new StreamWrapperException("Invalid certificate data");
					}
					ObjectList certificates = this.store.GetCertificates();
					for (int i2 = 0; i2 < certificates.Count; i2++)
					{
						CertificateWrapper wrapper = (CertificateWrapper)certificates[i2];
						CertificateEntry entry = new CertificateEntry();
						entry.Certificate = wrapper.F;
						entry.Alias = CertificateProvider.GetSubject(wrapper.F);
						this.entries.Add(entry);
					}
					flag2 = (this.store.GetKey() != null);
					if (flag2)
					{
						this.key = CertificateUtil.fQ(this.store.GetKey(), this.keyPassword);
						this.keyProperties = this.store.GetKey().euy;
						// A raw public key is taken only when the key's D() is false and the store
						// reports a private key. If JJ() returns nothing, the key is written as
						// PEM text and the BEGIN/END PUBLIC KEY lines are stripped before
						// ByteHelper.Jq reads the remainder.
						flag2 = (!this.store.GetKey().D() && this.store.HasPrivateKey());
						if (flag2)
						{
							this.publicKey = this.store.GetKey().JJ();
							flag2 = (this.publicKey.Length == 0);
							if (flag2)
							{
								string text3 = CertificateUtil.vN(this.store.GetKey());
								text3 = text3.Replace("-----BEGIN PUBLIC KEY-----\r\n", "").Replace("-----END PUBLIC KEY-----\r\n", "");
								this.publicKey = ByteHelper.Jq(text3);
							}
						}
					}
				}
				catch (StreamWrapperException ex)
				{
					// Maps failures in this order: a friendly name containing CertificateUtil.H
					// gives code 280, one containing CertificateUtil.f gives 4001, an existing
					// 4001 is rethrown unchanged, and anything else becomes 271. Only
					// StreamWrapperException is caught here; other exception types pass through.
					flag2 = text2.Contains(CertificateUtil.H);
					if (flag2)
					{
						throw new StreamWrapperException(280, CertificateUtil.H);
					}
					flag2 = text2.Contains(CertificateUtil.f);
					if (flag2)
					{
						throw new StreamWrapperException(4001, CertificateUtil.f);
					}
					flag2 = (ex.F() == 4001);
					if (flag2)
					{
						throw ex;
					}
					string text4 = "The certificate store could not be opened.";
					throw new StreamWrapperException(271, text4);
				}
				// A key with no certificates still yields one usable entry: a self-signed
				// certificate is built for it and marked as holding the private key, so subject
				// lookups can pick it.
				flag2 = (this.entries.Count == 0 && this.key != null && this.key.s() != null);
				if (flag2)
				{
					CertificateEntry entry = new CertificateEntry();
					entry.Certificate = CertificateProvider.CreateSelfSignedCertificate(this.key);
					entry.Alias = CertificateProvider.GetSubject(entry.Certificate);
					entry.HasPrivateKey = true;
					this.entries.Add(entry);
				}
			}
		}
		private static CertificateData CreateSelfSignedCertificate(AsymmetricKey privateKey)
		{
			CertificateData certificate = new CertificateData();
			CertificateBuilder builder = new CertificateBuilder();
			CertificateUtil.fl(builder, privateKey);
			try
			{
				// The subject is "CN=pem_key_" followed by ByteHelper.X() and the signing
				// algorithm is SHA1. A CryptographicException is rethrown wrapped in
				// StreamWrapperException, so callers handle a single exception type.
				certificate.D = CertificateUtil.J(builder, "CN=pem_key_" + ByteHelper.X(), 1, 0, 365, null, null, "SHA1");
			}
			catch (System.Security.Cryptography.CryptographicException ex)
			{
				throw new StreamWrapperException(ex);
			}
			return certificate;
		}
		public Hashtable GetKeyProperties()
		{
			return this.keyProperties;
		}
		public virtual CertificateDetails GetCertificateByThumbprint(string thumbprint)
		{
			return this.FindCertificate("", "", "", null, thumbprint);
		}
		public virtual CertificateDetails GetCertificate(string issuer, string serialNumber)
		{
			return this.FindCertificate(issuer, serialNumber, "", null, null);
		}
		public virtual CertificateDetails GetCertificate(string subjectName, byte[] keyData)
		{
			return this.FindCertificate("", "", subjectName, keyData, null);
		}
		/// <summary>
		/// Runs in one of three modes: by thumbprint when one is given, by issuer and serial when
		/// both are non-empty, and otherwise by subject and key data. The result is then built
		/// either from the loaded raw public key or from the chosen entry, and its encoding is
		/// remembered in lastCertificate.
		/// </summary>
		protected internal virtual CertificateDetails FindCertificate(string issuer, string serialNumber, string subjectName, byte[] keyData, string thumbprint)
		{
			CertificateEntry entry = null;
			bool flag = thumbprint != null;
			if (flag)
			{
				thumbprint = thumbprint.ToLower(CultureInfo.InvariantCulture);
			}
			for (int i2 = 0; i2 < this.entries.Count; i2++)
			{
				CertificateEntry candidate = (CertificateEntry)this.entries[i2];
				// The thumbprint's length picks the digest, matching the hex length of each: 32
				// gives MD5, 40 gives SHA-1 and 64 gives SHA-256. Any other length throws 272 at
				// the first entry; with no entries nothing is checked. The thumbprint was
				// lower-cased above so it compares equal to the fingerprint text, and the first
				// match ends the loop.
				flag = (thumbprint != null && thumbprint.Length > 0);
				if (flag)
				{
					string text = "";
					flag = (thumbprint.Length == 32);
					if (flag)
					{
						text = candidate.Md5Fingerprint();
					}
					else
					{
						flag = (thumbprint.Length == 40);
						if (flag)
						{
							text = candidate.Sha1Fingerprint();
						}
						else
						{
							flag = (thumbprint.Length == 64);
							if (!flag)
							{
								throw new StreamWrapperException(272, "Unsupported thumbprint hash algorithm.");
							}
							text = candidate.Sha256Fingerprint();
						}
					}
					flag = text.Equals(thumbprint);
					if (flag)
					{
						entry = candidate;
						break;
					}
				}
				else
				{
					// The issuer must match exactly and the serial number ignores case. The loop
					// does not break, so when several entries match, the last one wins.
					flag = (issuer.Length > 0 && serialNumber.Length > 0);
					string text2;
					if (flag)
					{
						string text = this.GetIssuer(candidate.Certificate);
						text2 = this.GetSerialNumber(candidate.Certificate);
						flag = (text.Equals(issuer) && text2.ToUpper(CultureInfo.InvariantCulture).Equals(serialNumber.ToUpper(CultureInfo.InvariantCulture)));
						if (flag)
						{
							entry = candidate;
						}
					}
					else
					{
						text2 = CertificateProvider.GetSubject(candidate.Certificate);
						// "*" or any entry holding a private key is taken at once, ahead of any
						// name match. Next come an exact match, checked on the raw subject and on
						// its NF form. A case-insensitive substring match counts only while
						// nothing has been chosen yet, and a key-data match always replaces the
						// current choice.
						flag = (subjectName.Equals("*") || candidate.HasPrivateKey);
						if (flag)
						{
							entry = candidate;
							break;
						}
						flag = (ByteHelper.dw(text2, subjectName) || ByteHelper.dw(CertificateUtil.NF(text2), CertificateUtil.NF(subjectName)));
						if (flag)
						{
							entry = candidate;
							break;
						}
						flag = (entry == null && (text2.ToLower(CultureInfo.InvariantCulture).IndexOf(subjectName.ToLower(CultureInfo.InvariantCulture), StringComparison.Ordinal) > -1 || CertificateUtil.NF(text2).ToLower(CultureInfo.InvariantCulture).IndexOf(CertificateUtil.NF(subjectName.ToLower(CultureInfo.InvariantCulture)), StringComparison.Ordinal) > -1));
						if (flag)
						{
							entry = candidate;
						}
						flag = ByteHelper.ds(CertificateUtil.Nw(keyData), this.GetEncoded(candidate.Certificate));
						if (flag)
						{
							entry = candidate;
						}
					}
				}
			}
			CertificateDetails details = new CertificateDetails();
			// When a raw public key was loaded, the details describe that key alone: the algorithm
			// name comes from key.D() (1 RSA, 2 DSA, 3 EC, 4 EdDSA) and the fingerprints are taken
			// over CertificateUtil.NN(publicKey). No entry is required in this branch.
			flag = (this.publicKey != null && this.publicKey.Length > 0);
			if (flag)
			{
				details.l(this.publicKey);
				flag = (this.key.D() == 1);
				if (flag)
				{
					details.X("RSA_RSA");
				}
				else
				{
					flag = (this.key.D() == 2);
					if (flag)
					{
						details.X("X957_DSA");
					}
					else
					{
						flag = (this.key.D() == 3);
						if (flag)
						{
							details.X("IdEcPublicKey");
						}
						else
						{
							flag = (this.key.D() == 4);
							if (flag)
							{
								details.X("EdDSA");
							}
						}
					}
				}
				byte[] x = CertificateUtil.NN(this.publicKey);
				details.Hr(CertificateUtil.fP("MD5", x));
				details.Hl(CertificateUtil.fP("SHA1", x));
				details.HJ(CertificateUtil.fP("SHA256", x));
				bool flag2 = this.key != null;
				if (flag2)
				{
					details.e(this.key.qI());
				}
			}
			else
			{
				flag = (entry != null);
				if (!flag)
				{
					// Without a raw public key, a lookup that chose nothing fails with code 272.
					throw new StreamWrapperException(272, "Cannot find specified certificate.");
				}
				this.subject = CertificateProvider.GetSubject(entry.Certificate);
				flag = (this.store != null);
				if (flag)
				{
					// The store is pointed at the chosen subject and the key and its properties
					// are read again, so later key calls use the key that belongs to this
					// certificate.
					this.store.MatchSubject(this.subject);
					this.key = CertificateUtil.fQ(this.store.GetKey(), this.keyPassword);
					this.keyProperties = this.store.GetKey().euy;
				}
				byte[] array = this.GetEncoded(entry.Certificate);
				details.l(array);
				details.J(this.GetValidFrom(entry.Certificate));
				details.u(this.GetValidTo(entry.Certificate));
				details.a(this.GetExtensionList(entry.Certificate));
				details.b(this.GetIssuer(entry.Certificate));
				details.r(this.GetIssuerName(entry.Certificate));
				details.M(entry.Alias);
				details.X(this.GetPublicKeyAlgorithm(entry.Certificate));
				details.e(this.GetPublicKeyLength(entry.Certificate));
				details.k(this.GetSerialNumber(entry.Certificate));
				details.Z(this.GetSignatureAlgorithm(entry.Certificate));
				details.HF(this.subject);
				details.F(CertificateProvider.GetSubjectName(entry.Certificate));
				details.Hr(CertificateUtil.fP("MD5", array));
				details.Hl(CertificateUtil.fP("SHA1", array));
				details.HJ(CertificateUtil.fP("SHA256", array));
				details.Ha(this.GetVersion(entry.Certificate));
				details.Hu(entry.FriendlyName);
				details.Hb(entry.HasPrivateKey);
			}
			this.lastCertificate = details.e();
			return details;
		}
		public virtual void RenameKey(string alias)
		{
			throw new StreamWrapperException(702, "Not implemented.");
		}
		protected internal byte[] GetEncoded(CertificateData certificate)
		{
			return ByteHelper.F(certificate.F());
		}
		protected internal string GetValidFrom(CertificateData certificate)
		{
			// Both validity dates are printed in the form dd-MMM-yyyy HH:mm:ss; the same pattern
			// is used by GetValidTo.
			DateTime d2 = CertificateUtil.Y(certificate.D.C.y.V.esy, certificate.D.C.y.V.s);
			return DateFormatter.J(d2, "dd-MMM-yyyy HH:mm:ss");
		}
		protected internal string GetValidTo(CertificateData certificate)
		{
			DateTime d2 = CertificateUtil.Y(certificate.D.C.y.S.esy, certificate.D.C.y.S.s);
			return DateFormatter.J(d2, "dd-MMM-yyyy HH:mm:ss");
		}
		protected internal ObjectList GetExtensionList(CertificateData certificate)
		{
			ObjectList result;
			// A certificate whose extension flag is not set gets an empty list rather than null.
			if (certificate.D.C.q.k)
			{
				Extensions extensions = new Extensions();
				extensions.J(certificate.D.C.q.esz);
				result = CertificateUtil.Gw(extensions);
			}
			else
			{
				result = new ObjectList();
			}
			return result;
		}
		protected internal string GetIssuer(CertificateData certificate)
		{
			return CertificateUtil.t(certificate.D.C.K.F);
		}
		protected internal string GetIssuerName(CertificateData certificate)
		{
			return CertificateUtil.g(certificate.D.C.K.F, true);
		}
		protected internal static string GetPublicKeyOid(CertificateData certificate)
		{
			return CertificateUtil.NS(certificate.D.C.P);
		}
		protected internal string GetPublicKeyAlgorithm(CertificateData certificate)
		{
			return CertificateUtil.NP(certificate.D.C.P);
		}
		protected internal int GetPublicKeyLength(CertificateData certificate)
		{
			return CertificateUtil.Nh(certificate.D.C.P);
		}
		protected internal string GetSerialNumber(CertificateData certificate)
		{
			byte[] esz = certificate.D.C.V.esz;
			string text = new BigNumber(1, esz).wf(16).ToUpper(CultureInfo.InvariantCulture);
			// Left-pads with "0" until there are two characters per byte of the stored serial. For
			// example, 2 serial bytes whose converted text is only 2 characters long become "00"
			// plus that text.
			for (int i = text.Length; i < esz.Length * 2; i++)
			{
				text = "0" + text;
			}
			return text;
		}
		protected internal string GetSignatureAlgorithm(CertificateData certificate)
		{
			string etb = certificate.D.a.V.etb;
			return CertificateUtil.NR(etb);
		}
		protected internal static string GetSubject(CertificateData certificate)
		{
			return CertificateUtil.t(certificate.D.C.w.F);
		}
		protected internal static string GetSubjectName(CertificateData certificate)
		{
			return CertificateUtil.g(certificate.D.C.w.F, true);
		}
		protected internal string GetVersion(CertificateData certificate)
		{
			string result;
			// The stored version number is zero-based as in X.509: 0 gives V1, 1 gives V2, 2 gives
			// V3, and any other value gives an empty string.
			switch (((VersionInfo)certificate.D.C.k.K).s)
			{
			case 0:
				result = "V1";
				break;
			case 1:
				result = "V2";
				break;
			case 2:
				result = "V3";
				break;
			default:
				result = "";
				break;
			}
			return result;
		}
		public virtual KeyMaterial GetPrivateKey(string alias)
		{
			KeyMaterial result;
			if (this.key != null)
			{
				result = this.key.s();
			}
			else
			{
				result = null;
			}
			return result;
		}
		/// <summary>
		/// Once a key is loaded its public part is returned whatever arguments are passed.
		/// Otherwise entries are matched case-sensitively, and "*" selects every entry in turn so
		/// the last one wins; a key-data match replaces the current choice. Returns null when
		/// nothing matches.
		/// </summary>
		public virtual PublicKeyInfo GetCertificateByKey(string subjectName, byte[] keyData)
		{
			PublicKeyInfo result;
			if (this.key != null)
			{
				result = this.key.c();
			}
			else
			{
				CertificateEntry entry = null;
				for (int j = 0; j < this.entries.Count; j++)
				{
					CertificateEntry candidate = (CertificateEntry)this.entries[j];
					if (subjectName.Equals("*"))
					{
						entry = candidate;
					}
					else if (CertificateProvider.GetSubject(candidate.Certificate).Equals(subjectName))
					{
						entry = candidate;
					}
					else if (entry == null && CertificateProvider.GetSubject(candidate.Certificate).IndexOf(subjectName, StringComparison.Ordinal) > -1)
					{
						entry = candidate;
					}
					if (ByteHelper.ds(CertificateUtil.Nw(keyData), this.GetEncoded(candidate.Certificate)))
					{
						entry = candidate;
					}
				}
				result = (entry != null) ? this.GetPublicKey(entry.Certificate) : null;
			}
			return result;
		}
		protected internal PublicKeyInfo GetPublicKey(CertificateData certificate)
		{
			PublicKeyInfo result;
			if (certificate == null)
			{
				result = null;
			}
			else
			{
				result = CertificateUtil.NU(certificate.D.C.P);
			}
			return result;
		}
		/// <summary>
		/// Despite its name, this returns public-key text labeled "PUBLIC KEY", not an alias. It
		/// uses the same matching as GetCertificateByKey, falls back to the loaded key when no
		/// entry matches, and passes an empty array when neither exists.
		/// </summary>
		public virtual string GetAliasByKey(string subjectName, byte[] keyData)
		{
			CertificateEntry entry = null;
			for (int i2 = 0; i2 < this.entries.Count; i2++)
			{
				CertificateEntry candidate = (CertificateEntry)this.entries[i2];
				if (subjectName.Equals("*"))
				{
					entry = candidate;
				}
				else if (CertificateProvider.GetSubject(candidate.Certificate).Equals(subjectName))
				{
					entry = candidate;
				}
				else if (entry == null && CertificateProvider.GetSubject(candidate.Certificate).IndexOf(subjectName, StringComparison.Ordinal) > -1)
				{
					entry = candidate;
				}
				if (ByteHelper.ds(CertificateUtil.Nw(keyData), this.GetEncoded(candidate.Certificate)))
				{
					entry = candidate;
				}
			}
			byte[] array = EmptyBuffers.K;
			PublicKeyInfo keyInfo = null;
			if (entry != null && entry.Certificate != null)
			{
				keyInfo = this.GetPublicKey(entry.Certificate);
			}
			else if (this.key != null)
			{
				keyInfo = this.key.c();
			}
			if (keyInfo != null)
			{
				array = keyInfo.OC();
			}
			return ByteHelper.JX(ByteHelper.k(array, "PUBLIC KEY"));
		}
		public virtual string GetPrivateKeyPem(string alias)
		{
			// PKCS#11 store types refuse export outright with code 288; any other failure, or a
			// missing key, gives null.
			bool flag = this.storeType == 20 || this.storeType == 23;
			if (flag)
			{
				throw new StreamWrapperException(288, "PKCS#11 private key cannot be exported");
			}
			string result;
			try
			{
				flag = (this.key == null);
				if (flag)
				{
					result = null;
				}
				else
				{
					KeyMaterial keyMaterial = this.key.s();
					byte[] array = EmptyBuffers.K;
					flag = (keyMaterial != null);
					if (flag)
					{
						array = keyMaterial.OC();
					}
					result = ByteHelper.JX(ByteHelper.k(array, "PRIVATE KEY"));
				}
			}
			catch (Exception)
			{
				result = null;
			}
			return result;
		}
		public virtual bool ContainsKey(string alias)
		{
			bool result;
			try
			{
				bool flag = this.storeType == 20 || this.storeType == 23;
				if (flag)
				{
					// A PKCS#11 key counts as present when its handle property is non-zero; an
					// exception from the lookup gives false.
					result = ((ulong)BufferPool.Y(this.keyProperties, "PKCS11_PRIVATE_KEY_HANDLE") != 0uL);
				}
				else
				{
					flag = (this.key == null);
					if (flag)
					{
						result = false;
					}
					else
					{
						result = (this.key.s() != null);
					}
				}
			}
			catch (Exception)
			{
				result = false;
			}
			return result;
		}
		public virtual string GetKeyName(string alias)
		{
			string result = "";
			return result;
		}
		public virtual int GetKeyType()
		{
			int result;
			// Returns 0 when nothing was loaded, -1 when there are certificates but no key, and
			// otherwise the key's own type code from D().
			if (this.key == null)
			{
				if (this.entries.Count > 0)
				{
					result = -1;
				}
				else
				{
					result = 0;
				}
			}
			else
			{
				result = this.key.D();
			}
			return result;
		}
		public virtual CertificateItem[] GetCertificateChain(string alias)
		{
			ObjectList chain = new ObjectList();
			CertificateData certificate = null;
			// The last entry whose alias equals the argument is used; without a match the first
			// entry is used. An empty store gives an empty array.
			for (int i = 0; i < this.entries.Count; i++)
			{
				CertificateEntry entry = (CertificateEntry)this.entries[i];
				if (entry.Alias.Equals(alias))
				{
					certificate = entry.Certificate;
				}
			}
			if (certificate == null && this.entries.Count > 0)
			{
				certificate = ((CertificateEntry)this.entries[0]).Certificate;
			}
			if (certificate != null)
			{
				chain.Add(new CertificateItem(ByteHelper.k(this.GetEncoded(certificate), "CERTIFICATE")));
				this.AddIssuers(certificate, chain);
			}
			return (CertificateItem[])chain.ToArray(typeof(CertificateItem));
		}
		/// <summary>
		/// Walks up the issuer chain: recursion stops at a self-issued certificate (subject equals
		/// issuer) or when no entry with the issuer's subject passes CertificateUtil.fe. A
		/// candidate whose check throws CryptographicException is skipped, and the first one
		/// accepted ends the search at this level.
		/// </summary>
		private void AddIssuers(CertificateData certificate, ObjectList chain)
		{
			string text = CertificateProvider.GetSubject(certificate);
			string text2 = this.GetIssuer(certificate);
			bool flag = text.Equals(text2);
			if (!flag)
			{
				for (int i2 = 0; i2 < this.entries.Count; i2++)
				{
					CertificateEntry entry = (CertificateEntry)this.entries[i2];
					string text3 = CertificateProvider.GetSubject(entry.Certificate);
					flag = text2.Equals(text3);
					if (flag)
					{
						CertificateItem item = new CertificateItem(ByteHelper.k(this.GetEncoded(entry.Certificate), "CERTIFICATE"));
						try
						{
							flag = CertificateUtil.fe(certificate.D, item);
							if (flag)
							{
								chain.Add(item);
								this.AddIssuers(entry.Certificate, chain);
								break;
							}
						}
						catch (System.Security.Cryptography.CryptographicException)
						{
						}
					}
				}
			}
		}
		public virtual void SaveCertificates(ICertificateExporter exporter)
		{
			for (int i = 0; i < this.entries.Count; i++)
			{
				CertificateData certificate = ((CertificateEntry)this.entries[i]).Certificate;
				// Each entry is exported with its subject, issuer and serial number, always
				// passing false as the last argument.
				exporter.o(ByteHelper.k(this.GetEncoded(certificate), "CERTIFICATE"), CertificateProvider.GetSubject(certificate), this.GetIssuer(certificate), this.GetSerialNumber(certificate), false);
			}
		}
		public virtual void Save(string subjectName, int keyType, int keyLength, int validity, CertificateItem issuer, CertificateDetails details, ObjectList extensions, string alias, int flags, string algorithm, string storePassword)
		{
			throw new StreamWrapperException(702, "Functionality not available");
		}
		public virtual byte[] Export(string alias)
		{
			throw new StreamWrapperException(702, "Functionality not available");
		}
		public virtual void Import(byte[] data, string alias, string storePassword, int type)
		{
			throw new StreamWrapperException(702, "Functionality not available");
		}
		public virtual void Create(string subjectName, int keyType, int keyLength, int validity, CertificateItem issuer, CertificateDetails details, ObjectList extensions, string alias, int flags, string algorithm)
		{
			throw new StreamWrapperException(702, "Functionality not available");
		}
		public virtual string SignData(byte[] data, int keyType, int keyLength, int flags, string algorithm)
		{
			throw new StreamWrapperException(702, "Functionality not available");
		}
		public virtual IntPtr GetHandle()
		{
			throw new StreamWrapperException(702, "Functionality not available");
		}
		public virtual void SetHandle(IntPtr handle)
		{
			throw new StreamWrapperException(702, "Functionality not available");
		}
	}
}
