/*
 * Fills the key buffer from a fixed passphrase at construction and uses 12-byte random IVs.
 */
namespace QuickBooksInterop {
    using System.Text;

    internal sealed class PassphraseIvGenerator : KeyedSymmetricBase {
        public PassphraseIvGenerator() {
            // Encoding.Unicode yields UTF-16 little-endian bytes.
            byte[] b = Encoding.Unicode.GetBytes(CipherConfig.Passphrase);
            CipherConfig.ApplyPassphrase(this.keyBuffer, CipherConfig.PassphraseOffset, b);
        }

        public override void GenerateIV() {
            SetIV(CryptoBridge.GetRandomBytes(12));
        }
    }
}
