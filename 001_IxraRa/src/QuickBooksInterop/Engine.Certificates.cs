// Certificate sources for the secure connections: a certificate file, or a certificate store
// (user or machine store by name, or a PFX file) searched by subject.
using System;
using System.IO;
using System.Security.Cryptography.X509Certificates;

namespace QuickBooksInterop
{
	/// <summary>Reads a certificate file whole.</summary>
	internal sealed class CertificateFileReader
	{
		private FileStream stream;
		public CertificateFileReader(string fileName) { stream = new FileStream(fileName, FileMode.Open, FileAccess.Read); }
		public int GetLength() { return (int)stream.Length; }
		public int Read(byte[] buffer, int offset, int count) { int total = 0, n; while (total < count && (n = stream.Read(buffer, offset + total, count - total)) > 0) total += n; return total; }
		public void Close() { stream.Dispose(); }
	}

	/// <summary>Finds a certificate by subject in a store: type 0 user store, 1 machine store, 2 PFX file.</summary>
	internal sealed class CertificateStoreLoader
	{
		private X509Certificate2 cert;
		public CertificateStoreLoader(int storeType, string store, string password, string subject)
		{
			X509Certificate2Collection found = new X509Certificate2Collection();
			try
			{
				if (storeType == 2) found.Import(store, password, X509KeyStorageFlags.DefaultKeySet);
				else
				{
					X509Store s = new X509Store(string.IsNullOrEmpty(store) ? "MY" : store, storeType == 1 ? StoreLocation.LocalMachine : StoreLocation.CurrentUser);
					s.Open(OpenFlags.ReadOnly);
					found.AddRange(s.Certificates);
					s.Close();
				}
			}
			catch (Exception ex) { throw new EngineException(ex, 280, "Could not open certificate store: " + ex.Message); }
			foreach (X509Certificate2 c in found)
				if (string.IsNullOrEmpty(subject) || subject == "*" || c.Subject.IndexOf(subject, StringComparison.OrdinalIgnoreCase) >= 0) { cert = c; break; }
			if (cert == null) throw new EngineException(281, "Certificate not found: " + subject);
		}
		public byte[] GetRawData() { return cert.RawData; }
	}
}
