/*
 * Keeps the same key-derived 18-word and four 256-word tables as the feedback transform, filled
 * once in the constructor. Each block step picks one of two ByteMath calls by cipher mode and
 * passes it the inherited ahs buffer and those tables.
 */
using System.Security.Cryptography;

namespace QuickBooksInterop {
    internal sealed class BlowfishModeTransform : Ci {
        // Blowfish context

        private uint[] pArray = new uint[18];
        // P-array
        // S-Boxes

        private uint[] sBox0 = new uint[256];
        private uint[] sBox1 = new uint[256];
        private uint[] sBox2 = new uint[256];
        private uint[] sBox3 = new uint[256];

        internal BlowfishModeTransform(byte[] key, byte[] iv, CipherMode mode, PaddingMode padding, int feedbackSize)
            : base(iv, 8, 8, mode, padding, feedbackSize) {
            // setup key schedule
            ByteMath.t(key, pArray, sBox0, sBox1, sBox2, sBox3);
            ahn = true;
            aho = true;
        }

        // inherited abstract function to transform a block

        override protected void ApplyModeTransform() {
            // CFB and OFB run the block function in one direction for both encryption and
            // decryption, so they share the feedback transform's call; every other mode goes to
            // ByteMath.j.
            if (ahu == CipherMode.CFB || ahu == CipherMode.OFB) {
                ByteMath.I(ahs, pArray, sBox0, sBox1, sBox2, sBox3);
            } else {
                ByteMath.j(ahs, pArray, sBox0, sBox1, sBox2, sBox3);
            }
        }
    };
}
