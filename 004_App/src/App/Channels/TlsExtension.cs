/*
 * Holds one TLS extension as a type number and its raw data, with readers for the two types this
 * code uses. Type 43 gives either the client's list of supported versions or the single version
 * the server chose, and type 16 gives the protocol names joined by commas. A call on any other
 * type returns an empty result.
 */
using System;
namespace App.Channels
{
	internal sealed class TlsExtension
	{
		public int Type = 0;
		public byte[] Data = EmptyBuffers.K;
		public int[] GetSupportedVersions()
		{
			ByteReader reader;
			int[] result;
			if (this.Type == 43)
			{
				reader = new ByteReader(this.Data);
				// The first field gives the list length in bytes, two per version; for example 4
				// gives two entries, each masked to 16 bits.
				int[] array = new int[reader.h() / 2];
				for (int i = 0; i < array.Length; i++)
				{
					array[i] = (reader.N() & 65535);
				}
				result = array;
			}
			else
			{
				result = new int[0];
			}
			return result;
		}
		public int GetSelectedVersion()
		{
			int result;
			if (this.Type == 43 && this.Data != null && this.Data.Length >= 2)
			{
				// Big-endian: data bytes 3 and 4 give (3 << 8) | 4 = 772. Data shorter than two
				// bytes gives 0.
				result = (((int)this.Data[0] & 255) << 8 | ((int)this.Data[1] & 255));
			}
			else
			{
				result = 0;
			}
			return result;
		}
		public string GetProtocols()
		{
			string result;
			if (this.Type == 16)
			{
				result = "";
				ByteReader reader = new ByteReader(this.Data);
				// A 2-byte total length is followed by entries that each start with a 1-byte
				// length. For example, "h2" and "http/1.1" give a total of 3 + 9 = 12, which drops
				// to 9 and then 0, producing "h2,http/1.1".
				int remaining = reader.w();
				while (remaining > 0)
				{
					int length = reader.h();
					if (result.Length > 0)
					{
						result += ",";
					}
					result += ByteHelper.JB(reader.Hq(length));
					remaining = remaining - length - 1;
				}
			}
			else
			{
				result = "";
			}
			return result;
		}
	}
}
