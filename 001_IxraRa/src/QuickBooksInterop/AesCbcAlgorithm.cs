/*
 * Configures a CBC block cipher with AES's key and block sizes and no padding, handing each
 * encryptor or decryptor to CipherTransform along with the current mode, padding and feedback
 * size.
 */
namespace QuickBooksInterop {
    using System.Security.Cryptography;

    internal sealed class AesCbcAlgorithm : CipherAlgorithmBase {
        public AesCbcAlgorithm() {
            // Key sizes from 128 to 256 in steps of 64 bits allow 128, 192 or 256.
            LegalKeySizesValue = new [] { new KeySizes(128, 256, 64) };
            LegalBlockSizesValue = new [] { new KeySizes(128, 128, 0) };
            BlockSizeValue = 128;
            FeedbackSizeValue = 128;
            KeySizeValue = 256;

            ModeValue = CipherMode.CBC;
            PaddingValue = PaddingMode.None;
        }

        public override ICryptoTransform CreateDecryptor(
            byte[] a, byte[] b) {
            // The false flag selects decryption. Key and IV follow the SymmetricAlgorithm override
            // order.
            return new CipherTransform(a, b, false, this.ModeValue, this.PaddingValue,
                this.FeedbackSize);
        }

        public override ICryptoTransform CreateEncryptor(
            byte[] a, byte[] b) {
            return new CipherTransform(a, b, true, this.ModeValue, this.PaddingValue,
                this.FeedbackSize);
        }

        public override void GenerateIV() {
            // 128 / 8 gives a 16-byte IV, one block.
            SetIV(CryptoBridge.GetRandomBytes(BlockSizeValue / 8));
        }

        public override void GenerateKey() {
            SetKey(CryptoBridge.GetRandomBytes(KeySizeValue / 8));
        }
    }
}
