/*
 * Parses a TLS ClientHello body and works out which protocol versions the client offers. Parse
 * reads the fields in wire order from an offset held in a one-element array and moves that offset
 * forward by the amount it read. GetSupportedVersions prefers the supported_versions extension
 * (type 43) and otherwise derives a list from the legacy version field.
 */
using System;
namespace App.Channels
{
	internal sealed class ClientHello
	{
		public int Version = 0;
		public byte[] Random = EmptyBuffers.K;
		public byte[] SessionId = EmptyBuffers.K;
		public int[] CipherSuites = new int[0];
		public byte[] CompressionMethods = new byte[0];
		public ObjectList ExtensionList = new ObjectList();
		public void Parse(byte[] buffer, int[] offset)
		{
			// offset is a one-element array so the caller's position can be read here and updated
			// at the end, like a ref parameter.
			ByteReader reader = new ByteReader(buffer, offset[0], buffer.Length - offset[0]);
			this.Version = reader.w();
			this.Random = reader.Hq(32);
			int num = (int)reader.h();
			this.SessionId = reader.Hq(num);
			// The cipher suite list length counts bytes and each suite takes two, so for example a
			// length of 6 gives three suites.
			this.CipherSuites = new int[reader.w() / 2];
			for (int i = 0; i < this.CipherSuites.Length; i++)
			{
				this.CipherSuites[i] = reader.w();
			}
			int num2 = (int)reader.h();
			this.CompressionMethods = new byte[num2];
			for (int i = 0; i < this.CompressionMethods.Length; i++)
			{
				this.CompressionMethods[i] = reader.h();
			}
			// The extension block is read only when reader.s() reports at least 2, the size of its
			// length field; otherwise ExtensionList stays empty.
			if (reader.s() >= 2)
			{
				int remaining = reader.w();
				while (remaining > 0)
				{
					TlsExtension extension = new TlsExtension();
					extension.Type = reader.w();
					extension.Data = reader.Hq(reader.w());
					this.ExtensionList.Add(extension);
					// Each extension uses 2 bytes of type, 2 of length and then its data. For
					// example, a block length of 10 holding one extension with 6 data bytes leaves
					// 10-2-2-6 = 0 and the loop ends.
					remaining = remaining - 2 - 2 - extension.Data.Length;
				}
			}
			offset[0] += reader.F();
		}
		public static TlsExtension FindExtension(ObjectList extensions, int type)
		{
			for (int i = 0; i < extensions.Count; i++)
			{
				TlsExtension extension = (TlsExtension)extensions[i];
				if (extension.Type == type)
				{
					return extension;
				}
			}
			return null;
		}
		public int[] GetSupportedVersions()
		{
			TlsExtension extension = ClientHello.FindExtension(this.ExtensionList, 43);
			int[] result;
			if (extension != null)
			{
				result = extension.GetSupportedVersions();
			}
			else if (this.Version >= 771)
			{
				result = new int[]
				{
					771,
					770,
					769,
					768
				};
			}
			else if (this.Version == 770)
			{
				result = new int[]
				{
					770,
					769,
					768
				};
			}
			else if (this.Version == 769)
			{
				result = new int[]
				{
					769,
					768
				};
			}
			else if (this.Version == 768)
			{
				result = new int[]
				{
					768
				};
			}
			else
			{
				result = new int[0];
			}
			return result;
		}
	}
}
