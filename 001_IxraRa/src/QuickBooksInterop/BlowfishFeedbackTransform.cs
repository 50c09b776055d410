/*
 * Builds a cipher transform over an 18-word array and four 256-word tables, which match the layout
 * of Blowfish's P-array and S-boxes. The constructor fills these tables once from the key, and
 * each later block step reads them unchanged.
 */
using System.Security.Cryptography;

namespace QuickBooksInterop {
    internal sealed class BlowfishFeedbackTransform : Cg {
        // Blowfish context

        private uint[] pArray = new uint[18];
        // P-array
        // S-Boxes

        private uint[] sBox0 = new uint[256];
        private uint[] sBox1 = new uint[256];
        private uint[] sBox2 = new uint[256];
        private uint[] sBox3 = new uint[256];

        internal BlowfishFeedbackTransform(byte[] key, byte[] iv, CipherMode mode, PaddingMode padding, int feedbackSize)
            : base(iv, 8, 8, mode, padding, feedbackSize) {
            // setup key schedule
            ByteMath.t(key, pArray, sBox0, sBox1, sBox2, sBox3);
            ahn = true;
            aho = true;
        }

        // inherited abstract function to encrypt a block

        override protected void ApplyFeedbackTransform() {
            // Hands the inherited ahs buffer and the key-derived tables to ByteMath.I; nothing is
            // returned here.
            ByteMath.I(ahs, pArray, sBox0, sBox1, sBox2, sBox3);
        }
    };
}
