/*
 * Parses a TLS ServerHello body: the legacy version, 32-byte random, session id, the chosen cipher
 * suite, the compression method and any extensions. Parsing uses the same shared-offset pattern as
 * ClientHello. The version accessors prefer the version chosen in extension 43 over the legacy
 * field, and GetProtocol reads the negotiated application protocol from extension 16.
 */
using System;
namespace App.Channels
{
	internal sealed class ServerHello
	{
		public int Version = 0;
		public byte[] Random = EmptyBuffers.K;
		public byte[] SessionId = EmptyBuffers.K;
		public int CipherSuiteId = 0;
		public byte CompressionMethod = 0;
		public ObjectList ExtensionList = new ObjectList();
		public void Parse(byte[] buffer, int[] offset)
		{
			ByteReader reader = new ByteReader(buffer, offset[0], buffer.Length - offset[0]);
			this.Version = reader.w();
			this.Random = reader.Hq(32);
			int num = (int)reader.h();
			this.SessionId = reader.Hq(num);
			this.CipherSuiteId = reader.w();
			this.CompressionMethod = reader.h();
			// Extensions are read only when reader.s() reports at least 2; each one takes 4 header
			// bytes plus its data from the remaining count.
			if (reader.s() >= 2)
			{
				int remaining = reader.w();
				while (remaining > 0)
				{
					TlsExtension extension = new TlsExtension();
					extension.Type = reader.w();
					extension.Data = reader.Hq(reader.w());
					this.ExtensionList.Add(extension);
					remaining = remaining - 2 - 2 - extension.Data.Length;
				}
			}
			offset[0] += reader.F();
		}
		public int GetVersion()
		{
			TlsExtension extension = ClientHello.FindExtension(this.ExtensionList, 43);
			int result;
			if (extension != null)
			{
				result = extension.GetSelectedVersion();
			}
			else
			{
				result = this.Version;
			}
			return result;
		}
		public string GetVersionName()
		{
			string result;
			// Maps 768 through 772 to SSL3.0 up to TLS1.3; any other value, such as 0 from an
			// extension 43 whose data is too short, gives "Unknown (n)".
			int num = this.GetVersion();
			if (num <= 770)
			{
				if (num == 768)
				{
					result = "SSL3.0";
					return result;
				}
				if (num == 769)
				{
					result = "TLS1.0";
					return result;
				}
				if (num == 770)
				{
					result = "TLS1.1";
					return result;
				}
			}
			else
			{
				if (num == 771)
				{
					result = "TLS1.2";
					return result;
				}
				if (num == 772)
				{
					result = "TLS1.3";
					return result;
				}
			}
			result = "Unknown (" + this.GetVersion() + ")";
			return result;
		}
		public string GetCipherSuiteName()
		{
			return CipherSuite.Q(this.CipherSuiteId);
		}
		public string GetProtocol()
		{
			TlsExtension extension = ClientHello.FindExtension(this.ExtensionList, 16);
			string result;
			if (extension != null)
			{
				result = extension.GetProtocols();
			}
			else
			{
				result = "";
			}
			return result;
		}
	}
}
