/*
 * Sets up a triple DES cipher with 64-bit blocks, CBC mode, no padding and a 192-bit default key,
 * and passes the key, IV, mode, padding and feedback size to TripleDesTransform to build
 * encryptors and decryptors. A 16-byte key is widened to 24 bytes before it is stored.
 */
namespace QuickBooksInterop
{
	internal sealed class TripleDesAlgorithm : CipherAlgorithmBase
	{
		public TripleDesAlgorithm()
		{
			LegalKeySizesValue = new System.Security.Cryptography.KeySizes[]
			{
				new System.Security.Cryptography.KeySizes(128,192,64)
			};
			LegalBlockSizesValue = new System.Security.Cryptography.KeySizes[]
			{
				new System.Security.Cryptography.KeySizes(64,64,0)
			};
			KeySizeValue = 192;
			BlockSizeValue = 64;
			FeedbackSizeValue = BlockSizeValue;
			ModeValue = System.Security.Cryptography.CipherMode.CBC;
			PaddingValue = System.Security.Cryptography.PaddingMode.None;
		}

		public override System.Security.Cryptography.ICryptoTransform CreateDecryptor(byte[] array,
			byte[] array2)
		{
			return new TripleDesTransform(array, array2, false, ModeValue, PaddingValue, FeedbackSize);
		}

		public override System.Security.Cryptography.ICryptoTransform CreateEncryptor(byte[] array,
			byte[] array2)
		{
			return new TripleDesTransform(array, array2, true, ModeValue, PaddingValue, FeedbackSize);
		}

		public override void SetKey(byte[] array)
		{
			// A 16-byte key becomes K1 K2 K1: bytes 0-15 are kept and bytes 0-7 are repeated at
			// positions 16-23, giving 24 bytes.
			if (array.Length == 16)
			{
				byte[] array2 = new byte[24];
				System.Array.Copy(array, 0, array2, 0, 16);
				System.Array.Copy(array, 0, array2, 16, 8);
				array = array2;
			}
			base.SetKey(array);
		}

		public override void GenerateIV()
		{
			// Requests BlockSizeValue / 8 bytes, so 64 / 8 = 8 IV bytes.
			SetIV(CryptoBridge.GenerateRandomBytes(BlockSizeValue / 8));
		}

		public override void GenerateKey()
		{
			SetKey(CryptoBridge.GenerateRandomBytes(KeySizeValue / 8));
		}

		internal static int[] SubkeyIndexes;
	}
}
