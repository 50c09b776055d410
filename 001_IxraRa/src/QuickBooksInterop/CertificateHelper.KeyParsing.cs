/*
 * Turns key material in several encodings into the fields of an IssuerKey: OpenSSH and
 * SSH2-encrypted private keys, PuTTY PPK files, SSH public key lines and blobs, JSON Web Keys, and
 * PEM or PKCS#8 public and private keys. Each parser sets key.t to a type code and fills the
 * matching group: 1 with RSA parameters in key.a, 2 with DSA parameters in key.f, 3 with curve
 * data in key.l, 4 with Edwards/Montgomery data in key.E. Encrypted inputs are turned into
 * plaintext before the same sequential readers pull out components. For OpenSSH this uses
 * DeriveBcryptKey plus AES, for PuTTY v3 Argon2Kdf, for PKCS#8 PBES1/PBES2 parameters handed to R,
 * and for SSH2 data the y helper. Failures surface as EngineException, mostly with code 271 for
 * unrecognised formats and 280 for data that will not decode, and 4001 in FIPS mode.
 */
using System;
using System.Collections;
using System.Security.Cryptography;

namespace QuickBooksInterop {
    internal sealed partial class CertificateHelper {
        /// <summary>
        /// Mode applied to the AES decryptor in ParseOpenSshPrivateKey when the cipher name
        /// contains "-ctr"; names containing "-cbc" use CipherMode.CBC instead.
        /// </summary>
        private const CipherMode CounterMode = (CipherMode)6;

        /// <summary>
        /// Fills key and iv from password and salt for OpenSSH keys whose KDF name is "bcrypt"; any
        /// other KDF name returns at once and leaves both arrays as the caller made them. A 48-byte
        /// buffer is built and split, so key may be at most 48 bytes and iv at most 16; the OpenSSH
        /// parser passes 32 and 16. Throws code 4001 when FipsMode.amt is set.
        /// </summary>
        public static void DeriveBcryptKey(string password, string kdfName, byte[] salt, int rounds, byte[] key, byte[] iv) {
            if (!StringUtil.m(kdfName, "bcrypt")) return;
            if (FipsMode.amt) throw new EngineException(4001, "OpenSSH formatted keys are not supported in FIPS compliance mode.");
            byte[] output = new byte[48];
            byte[] blockResult = new byte[32];
            byte[] roundResult = new byte[32];
            int remaining = output.Length;
            // With a 48-byte output and 32-byte blocks, stride = (48 + 31) / 32 = 2 and
            // blockLength = (48 + 1) / 2 = 24, so two counter blocks are computed and 24 bytes of
            // each are placed.
            int stride = (remaining + 32 - 1) / 32;
            int blockLength = (remaining + stride - 1) / stride;
            int totalLength = remaining;
            // One SHA-512 instance is reused for every hash below; each use starts with Initialize
            // so no earlier input carries over.
            HashAlgorithm sha = CryptoBridge.Q("sha512");
            sha.Initialize();
            byte[] passwordBytes = StringUtil.Et(password);
            // The password is hashed once; this digest goes into ByteMath.X again with the salt
            // digest and with every round digest below.
            sha.TransformFinalBlock(passwordBytes, 0, passwordBytes.Length);
            byte[] passwordHash = CryptoBridge.u(sha);
            // Salt followed by a 4-byte counter slot; the salt is copied once and only the last
            // four bytes change from block to block.
            byte[] countedSalt = new byte[salt.Length + 4];
            CollectionHelper2.J(salt, 0, countedSalt, 0, salt.Length);
            for (int count = 1; remaining > 0; count++) {
                // Counter written big-endian, so block 1 appends 00 00 00 01 and block 2 appends
                // 00 00 00 02.
                countedSalt[salt.Length] = (byte)((count >> 24) & 0xFF);
                countedSalt[salt.Length + 1] = (byte)((count >> 16) & 0xFF);
                countedSalt[salt.Length + 2] = (byte)((count >> 8) & 0xFF);
                countedSalt[salt.Length + 3] = (byte)(count & 0xFF);
                sha.Initialize();
                sha.TransformFinalBlock(countedSalt, 0, countedSalt.Length);
                byte[] saltHash = CryptoBridge.u(sha);
                // The first round combines the password digest with the hash of salt plus counter;
                // blockResult starts as this value and roundResult keeps a copy to chain from.
                ByteMath.X(passwordHash, saltHash, blockResult);
                Array.Copy(blockResult, 0, roundResult, 0, roundResult.Length);
                // Each further round hashes the previous round's output, combines it with the
                // password digest again and XORs the result into blockResult. With rounds = 16
                // this runs 15 times; rounds of 1 or less skip the loop.
                for (int round = 1; round < rounds; round++) {
                    sha.Initialize();
                    sha.TransformFinalBlock(roundResult, 0, roundResult.Length);
                    saltHash = CryptoBridge.u(sha);
                    ByteMath.X(passwordHash, saltHash, roundResult);
                    for (int i = 0; i < 32; i++) {
                        blockResult[i] ^= roundResult[i];
                    }
                }
                // Output is interleaved: byte i of block count goes to i * stride + (count - 1).
                // With stride 2, block 1 fills offsets 0, 2, ..., 46 and block 2 fills 1, 3, ...,
                // 47. A target past the end stops the copy, and only the bytes placed are taken
                // off remaining.
                int written = blockLength;
                // blockLength is clamped to the bytes still needed and stays clamped for later
                // blocks, since the variable is not reset.
                blockLength = blockLength > remaining ? remaining : blockLength;
                for (int i = 0; i < blockLength; i++) {
                    int target = i * stride + (count - 1);
                    if (target >= totalLength) {
                        written = i;
                        break;
                    }
                    output[target] = blockResult[i];
                }
                remaining -= written;
            }
            // key takes the leading bytes and iv the bytes from offset 32; with a 32-byte key and
            // 16-byte iv all 48 bytes are used exactly once.
            Array.Copy(output, 0, key, 0, key.Length);
            Array.Copy(output, 32, iv, 0, iv.Length);
        }

        /// <summary>
        /// Copies a ParsedKey produced by jo or jY into key after calling key.Mo(). parsed.K()
        /// picks the branch: 1 fills RSA fields, 2 DSA fields, 3 curve fields, 4 Edwards fields.
        /// Any other value sets no type or fields here. Each component is copied only when present,
        /// so a ParsedKey without private parts leaves those slots as they were after Mo.
        /// </summary>
        public static void ApplyParsedKey(IssuerKey key, ParsedKey parsed) {
            key.Mo();
            if (parsed.K() == 1) {
                RsaKeyFields rsa = (RsaKeyFields)parsed;
                key.t = 1;
                if (rsa.E != null) key.a.Exponent = rsa.E.w();
                if (rsa.l != null) key.a.Modulus = rsa.l.w();
                if (rsa.x != null) key.a.P = rsa.x.w();
                if (rsa.B != null) key.a.Q = rsa.B.w();
                if (rsa.P != null) key.a.DP = rsa.P.w();
                if (rsa.U != null) key.a.DQ = rsa.U.w();
                if (rsa.a != null) key.a.InverseQ = rsa.a.w();
                if (rsa.D != null) key.a.D = rsa.D.w();
            } else if (parsed.K() == 2) {
                DsaKeyFields dsa = (DsaKeyFields)parsed;
                key.t = 2;
                if (dsa.X != null) key.f.P = dsa.X.w();
                if (dsa.b != null) key.f.Q = dsa.b.w();
                if (dsa.W != null) key.f.G = dsa.W.w();
                if (dsa.n != null) key.f.Y = dsa.n.w();
                if (dsa.Y != null) key.f.X = dsa.Y.w();
            } else if (parsed.K() == 3) {
                EccKeyFields ecc = (EccKeyFields)parsed;
                // key.t comes from ecc.K(), the same object whose K() selected this branch, and
                // the curve code ecc.t is copied as is before the coordinates.
                key.t = ecc.K();
                key.l.air = ecc.t;
                // Coordinates and the private value are passed through BigIntegerHelper.X with
                // key.l.X() as second argument rather than stored raw, unlike the RSA and DSA
                // branches.
                if (ecc.f != null) key.l.R = BigIntegerHelper.X(ecc.f.w(), key.l.X());
                if (ecc.P != null) key.l.h = BigIntegerHelper.X(ecc.P.w(), key.l.X());
                if (ecc.I != null) key.l.ain = BigIntegerHelper.X(ecc.I.w(), key.l.X());
            } else if (parsed.K() == 4) {
                EdKeyFields ed = (EdKeyFields)parsed;
                key.t = ed.K();
                key.E.air = ed.Y;
                // Presence is tested through ed.e() and ed.q(), while the values copied are ed.azr
                // and ed.X.
                if (ed.e() != null) key.E.aip = ed.azr;
                if (ed.q() != null) key.E.aiq = ed.X;
            }
        }

        /// <summary>
        /// Reads a PuTTY .ppk text into key. e splits the text into header values (Encryption,
        /// Key-Derivation, the Argon2 settings) and named blocks (Public, Private); if it returns
        /// false the text is rejected with code 271. The public blob gives the key type and public
        /// components, and the private blob, read through m with the derived key, the password and
        /// the Encryption value, gives the secret components.
        /// </summary>
        public static void ParsePuttyKey(IssuerKey key, string text, string password) {
            Hashtable headers = new Hashtable();
            Hashtable blocks = new Hashtable();
            if (!e(text, headers, blocks)) throw new EngineException(271, "Cannot open certificate store: PPK encoding method is unknown.");
            string encryption = (string)CollectionHelper2.x(headers, "Encryption");
            string publicText = (string)CollectionHelper2.x(blocks, "Public");
            string privateText = (string)CollectionHelper2.x(blocks, "Private");
            byte[] derivedKey = null;
            SshDataReader privateReader, publicReader;
            string keyType;
            // Argon2 runs only for version 3 files encrypted with aes256-cbc; otherwise derivedKey
            // is passed to m as null.
            if (headers.ContainsKey("PuTTY-User-Key-File-3") && StringUtil.m(encryption, "aes256-cbc")) {
                if (FipsMode.amt) throw new EngineException(4001, FipsUnsupportedMessage);
                // A missing or non-numeric Argon2 header makes int.Parse throw; that and any other
                // failure in this block is reported as code 280 with DecodeErrorMessage.
                try {
                    Argon2Kdf argon = new Argon2Kdf();
                    argon.X((string)CollectionHelper2.x(headers, "Key-Derivation"));
                    argon.r(int.Parse((string)CollectionHelper2.x(headers, "Argon2-Memory")));
                    argon.t(int.Parse((string)CollectionHelper2.x(headers, "Argon2-Passes")));
                    argon.L(int.Parse((string)CollectionHelper2.x(headers, "Argon2-Parallelism")));
                    argon.e(StringUtil.Eg((string)CollectionHelper2.x(headers, "Argon2-Salt")));
                    byte[] passwordBytes = StringUtil.Et(password);
                    derivedKey = argon.y(passwordBytes, 0, passwordBytes.Length);
                } catch (Exception) {
                    throw new EngineException(280, DecodeErrorMessage);
                }
            }
            privateReader = new SshDataReader(m(II(StringUtil.Et(privateText)), derivedKey, password, encryption));
            publicReader = new SshDataReader(II(StringUtil.Et(publicText)));
            keyType = "";
            try {
                // The first string of the public blob names the algorithm; a read failure is
                // rethrown as code 271 with the original exception attached.
                keyType = publicReader.g();
            } catch (EngineException ex) {
                string message = "Cannot open certificate store: Unknown key structure. Please verify that the PEM data is correctly encoded.";
                throw new EngineException(ex, 271, message);
            }
            if (StringUtil.m(keyType, "ssh-rsa")) {
                key.t = 1;
                try {
                    // Reads are sequential, so the order must match the blob layout: the public
                    // blob holds exponent then modulus, the private blob holds D, P, Q, InverseQ.
                    // DP and DQ are not read and not set.
                    key.a.Exponent = publicReader.B();
                    key.a.Modulus = publicReader.B();
                    key.a.D = privateReader.B();
                    key.a.P = privateReader.B();
                    key.a.Q = privateReader.B();
                    key.a.InverseQ = privateReader.B();
                } catch (Exception) {
                    throw new EngineException(280, DecodeErrorMessage);
                }
            } else if (StringUtil.m(keyType, "ssh-dss")) {
                key.t = 2;
                try {
                    // DSS public values come in the order P, Q, G, Y; only X is taken from the
                    // private blob.
                    key.f.P = publicReader.B();
                    key.f.Q = publicReader.B();
                    key.f.G = publicReader.B();
                    key.f.Y = publicReader.B();
                    key.f.X = privateReader.B();
                } catch (Exception) {
                    throw new EngineException(280, DecodeErrorMessage);
                }
            } else if (StringUtil.m(keyType, "ssh-ed25519") || StringUtil.m(keyType, "ssh-ed448")) {
                key.t = 4;
                byte[] privatePart;
                byte[] publicPart;
                try {
                    privatePart = privateReader.B();
                    publicPart = publicReader.B();
                } catch (Exception) {
                    throw new EngineException(280, DecodeErrorMessage);
                }
                // Ed25519 maps to curve code 3 and Ed448 to 4, the same codes the JWK parser uses
                // for those names.
                key.E.air = StringUtil.m(keyType, "ssh-ed25519") ? 3 : 4;
                key.E.aip = publicPart;
                key.E.aiq = privatePart;
            } else if (StringUtil.m(keyType, "ecdsa-sha2-nistp256") || StringUtil.m(keyType, "ecdsa-sha2-nistp384") || StringUtil.m(keyType, "ecdsa-sha2-nistp521")) {
                key.t = 3;
                try {
                    // For ECDSA the public blob carries a curve name after the type string;
                    // EccKeyFields.a turns it into the curve code before the point is passed to
                    // key.l.V.
                    key.l.air = EccKeyFields.a(publicReader.g());
                    key.l.V(publicReader.B());
                    key.l.ain = privateReader.B();
                } catch (Exception) {
                    throw new EngineException(280, DecodeErrorMessage);
                }
            } else {
                throw new EngineException(271, "Cannot open certificate store: Unrecognized SSH public key algorithm.");
            }
        }

        /// <summary>
        /// Loads a JSON Web Key. The 'kty' member is read first to fix key.t (RSA 1, EC 3, OKP 4);
        /// a missing or other value throws 271. Then every top-level member is visited, key fields
        /// are decoded with StringUtil.C according to key.t, and each member's text is also stored
        /// in key.azs.
        /// </summary>
        public static void ParseJsonWebKey(IssuerKey key, string json) {
            JsonTextReader reader = new JsonTextReader(null, new object());
            // Reader options are set before e(json) loads the text; all path queries below are
            // rooted at "/json/".
            reader.q(1);
            reader.h(true);
            reader.r(true);
            reader.e(json);
            ItemList members;
            if (reader.O("/json/kty")) {
                string kty = reader.X();
                if (kty.Equals("RSA")) {
                    key.t = 1;
                } else if (kty.Equals("EC")) {
                    key.t = 3;
                } else if (kty.Equals("OKP")) {
                    key.t = 4;
                } else {
                    throw new EngineException(271, "Unsupported 'kty'.");
                }
            } else {
                throw new EngineException(271, "No 'kty' found.");
            }
            reader.w("/json/");
            members = reader.e();
            // Members are handled in document order, but each writes its own field, so 'crv' may
            // come before or after 'x' and 'y'.
            for (int i = 0; i < members.Count; i++) {
                JsonNode node = (JsonNode)members[i];
                string name = node.h();
                reader.w("/json/" + name);
                string value = reader.X();
                if (key.t == 3) {
                    if ("crv".Equals(name)) {
                        // Curve codes: P-256 0, P-384 1, P-521 2, secp256k1 10, BP-256 14, BP-384
                        // 16, BP-512 17; any other name throws 271.
                        if ("P-256".Equals(value)) key.l.air = 0; else if ("P-384".Equals(value)) key.l.air = 1; else if ("P-521".Equals(value)) key.l.air = 2; else if ("secp256k1".Equals(value)) key.l.air = 10; else if ("BP-256".Equals(value)) key.l.air = 14; else if ("BP-384".Equals(value)) key.l.air = 16; else if ("BP-512".Equals(value)) key.l.air = 17; else throw new EngineException(271, "Unsupported 'crv' value.");
                    } else if ("x".Equals(name))
                        key.l.R = StringUtil.C(value); else if ("y".Equals(name))
                        key.l.h = StringUtil.C(value); else if ("d".Equals(name))
                        key.l.ain = StringUtil.C(value);
                }
                // For RSA every member's value goes through StringUtil.C before its name is
                // checked; only the eight listed names are kept, with dp, dq and qi filling the
                // CRT fields.
                if (key.t == 1) {
                    byte[] bytes = StringUtil.C(value);
                    if ("n".Equals(name))
                        key.a.Modulus = bytes; else if ("e".Equals(name))
                        key.a.Exponent = bytes; else if ("d".Equals(name))
                        key.a.D = bytes; else if ("p".Equals(name))
                        key.a.P = bytes; else if ("q".Equals(name))
                        key.a.Q = bytes; else if ("dp".Equals(name))
                        key.a.DP = bytes; else if ("dq".Equals(name))
                        key.a.DQ = bytes; else if ("qi".Equals(name))
                        key.a.InverseQ = bytes;
                }
                if (key.t == 4) {
                    if ("crv".Equals(name)) {
                        // OKP curves: Ed25519 3, Ed448 4, X25519 5; X448 is set through key.E.a
                        // with its OID string instead of a number. Anything else throws 271.
                        if ("Ed25519".Equals(value)) key.E.air = 3; else if ("Ed448".Equals(value)) key.E.air = 4; else if ("X25519".Equals(value)) key.E.air = 5; else if ("X448".Equals(value)) key.E.a("1.3.101.111"); else throw new EngineException(271, "Unsupported 'crv' value.");
                    } else if ("x".Equals(name))
                        key.E.aip = StringUtil.C(value); else if ("d".Equals(name))
                        key.E.aiq = StringUtil.C(value);
                }
                // Every member, including 'kty' and names not used above, is recorded as text
                // under "JWK_" + reader.L() + "_" + name.
                CollectionHelper2.t(key.azs, "JWK_" + reader.L().ToString() + "_" + name, value);
            }
            // Only RSA and EC get a completeness check; an OKP key is accepted with whatever
            // members it had.
            if (key.t == 1) {
                if (key.a.Modulus == null || key.a.Exponent == null) throw new EngineException(271, "RSA's 'n' and/or 'e' header is missing.");
            }
            if (key.t == 3) {
                if (key.l.R == null || key.l.h == null) throw new EngineException(271, "ECDSA's 'x' and/or 'y' header is missing.");
            }
        }

        /// <summary>
        /// Chooses the parser by label: text containing "PRIVATE KEY" goes to jo, any other text to
        /// jY. The result is applied through ApplyParsedKey, which calls key.Mo() before copying.
        /// </summary>
        public static void LoadPrivateKeyText(IssuerKey key, string text) {
            ParsedKey parsed = null;
            if (text.Contains("PRIVATE KEY")) {
                parsed = jo(text);
            } else {
                parsed = jY(text);
            }
            ApplyParsedKey(key, parsed);
        }

        /// <summary>
        /// Loads a PKCS#8 private key. When isEncoded is set the bytes first pass through II. When
        /// isEncrypted is set the encrypted wrapper is read, its scheme OID fixes cipher, hash,
        /// salt, iteration count and IV, and R decrypts the payload with password. Every exception,
        /// including the EngineExceptions raised here, is rewrapped as code 271 with the prefix
        /// "Failed to decode PKCS8 private key: ".
        /// </summary>
        public static void DecodePkcs8PrivateKey(IssuerKey key, byte[] data, bool isEncoded, bool isEncrypted, string password) {
            Asn1Reader reader = null;
            try {
                if (isEncoded)
                    data = II(data);
                int keyType;
                if (isEncrypted) {
                    reader = new Asn1Reader(data);
                    data = reader.C(0).g(1);
                    string schemeOid = reader.C(0).C(0).jR();
                    Asn1Reader kdfParams = null;
                    string cipher = "";
                    byte[] iv = null;
                    byte[] salt = null;
                    int iterations = 0;
                    string hash = "";
                    // PBES2: KDF parameters sit at C(0).C(0).C(1).C(0) and cipher parameters at
                    // C(0).C(0).C(1).C(1). Only PBKDF2 (OID 1.2.840.113549.1.5.12) is accepted,
                    // and only the three ciphers mapped below.
                    if (schemeOid.Equals("1.2.840.113549.1.5.13")) {
                        string kdfOid = reader.C(0).C(0).C(1).C(0).jR();
                        kdfParams = reader.C(0).C(0).C(1).C(0).C(1);
                        salt = kdfParams.jj();
                        iterations = kdfParams.g();
                        // HMAC-SHA1 is the default PRF; it becomes HMAC-SHA256 only when a third
                        // KDF parameter exists and carries OID 1.2.840.113549.2.9. Reading a
                        // missing third element throws, and the empty catch keeps the default.
                        hash = "hmacsha1";
                        try {
                            if (kdfParams.C(2).jR().Equals("1.2.840.113549.2.9"))
                                hash = "hmacsha256";
                        } catch (Exception) {
                        }
                        Asn1Reader cipherParams = reader.C(0).C(0).C(1).C(1);
                        cipher = cipherParams.jR();
                        iv = cipherParams.jj();
                        if (!kdfOid.Equals("1.2.840.113549.1.5.12") || !schemeOid.Equals("1.2.840.113549.1.5.13")) {
                            throw new EngineException(271, "Failed to decode PKCS8 private key: Unsupported PBKDF or PBES2 algorithm.");
                        }
                        if (cipher.Equals("1.2.840.113549.3.7")) {
                            cipher = "DES-EDE3-CBC";
                        } else if (cipher.Equals("2.16.840.1.101.3.4.1.2")) {
                            cipher = "AES-128-CBC";
                        } else if (cipher.Equals("2.16.840.1.101.3.4.1.42")) {
                            cipher = "AES-256-CBC";
                        } else {
                            throw new EngineException(271, "Failed to decode PKCS8 private key: Unsupported encryption algorithm. (OID: " + cipher + ")");
                        }
                    } else {
                        // Any other scheme OID is read as a PBES1 pair: parameters sit directly at
                        // C(0).C(0).C(1), the OID alone fixes cipher and hash, and iv stays null.
                        // An unlisted OID throws 271.
                        kdfParams = reader.C(0).C(0).C(1);
                        salt = kdfParams.jj();
                        iterations = kdfParams.g();
                        if (schemeOid.Equals("1.2.840.113549.1.5.1")) {
                            cipher = "DES-CBC";
                            hash = "MD2";
                        } else if (schemeOid.Equals("1.2.840.113549.1.5.4")) {
                            cipher = "RC2-CBC";
                            hash = "MD2";
                        } else if (schemeOid.Equals("1.2.840.113549.1.5.3")) {
                            cipher = "DES-CBC";
                            hash = "MD5";
                        } else if (schemeOid.Equals("1.2.840.113549.1.5.6")) {
                            cipher = "RC2-CBC";
                            hash = "MD5";
                        } else if (schemeOid.Equals("1.2.840.113549.1.5.10")) {
                            cipher = "DES-CBC";
                            hash = "SHA1";
                        } else if (schemeOid.Equals("1.2.840.113549.1.5.11")) {
                            cipher = "RC2-CBC";
                            hash = "SHA1";
                        } else {
                            throw new EngineException(271, "Failed to decode PKCS8 private key: Unsupported pbesType oid: " + schemeOid + ".");
                        }
                    }
                    // R receives the password, the cipher name, salt, hash name, iteration count
                    // and iv gathered above; data becomes its output.
                    data = R(data, password, cipher, salt, false, hash, iterations, iv);
                }
                // The key type is taken from the bytes after any decryption, through jw and jc, so
                // plain and encrypted input meet here.
                keyType = jc(jw(data));
                SetKeyTypeAndLoad(key, keyType, data);
            } catch (Exception ex) {
                throw new EngineException(271, "Failed to decode PKCS8 private key: " + EngineException.D(ex));
            }
        }

        /// <summary>
        /// Loads an "SSH2 ENCRYPTED PRIVATE" blob. After II the reader expects a fixed 32-bit
        /// value, then a total length, the key type string, the cipher name and the encrypted
        /// payload; y decrypts the payload with password. The lowercased key type is matched by
        /// prefix, and numbers are read from the plaintext with t(). A read failure in any key
        /// branch is reported as code 280 with a wrong-password message.
        /// </summary>
        public static void ParseSsh2EncryptedKey(IssuerKey key, byte[] data, string password) {
            data = II(data);
            SshDataReader reader = new SshDataReader(data);
            // The first 32-bit value must equal this constant; anything else is rejected with 271
            // before any decryption.
            if (!(reader.m() == 1064303083)) {
                string message = "Cannot open certificate store: Invalid header in \"SSH2 ENCRYPTED PRIVATE\" data.";
                throw new EngineException(271, message);
            }
            // Read only to move the reader past it.
            int totalLength = reader.m();
            string keyType = reader.g();
            string cipher = reader.g();
            data = reader.B();
            data = y(data, password, cipher, null, true);
            keyType = keyType.ToLowerInvariant();
            SshDataReader keyReader = new SshDataReader(data);
            // After one skipped integer, RSA numbers come as Exponent, D, Modulus, InverseQ, Q, P;
            // DP and DQ are not filled.
            if (keyType.StartsWith("if-modn{sign{rsa", StringComparison.Ordinal)) {
                try {
                    key.t = 1;
                    keyReader.m();
                    key.a.Exponent = keyReader.t();
                    key.a.D = keyReader.t();
                    key.a.Modulus = keyReader.t();
                    key.a.InverseQ = keyReader.t();
                    key.a.Q = keyReader.t();
                    key.a.P = keyReader.t();
                } catch (Exception) {
                    string message = "Error decoding key: Password was incorrect.";
                    throw new EngineException(280, message);
                }
            } else if (keyType.StartsWith("dl-modp{sign{dsa", StringComparison.Ordinal)) {
                try {
                    key.t = 2;
                    // DSA skips two integers, then reads P, G, Q, Y, X; G comes before Q here,
                    // unlike the other DSA layouts in this class.
                    keyReader.m();
                    keyReader.m();
                    key.f.P = keyReader.t();
                    key.f.G = keyReader.t();
                    key.f.Q = keyReader.t();
                    key.f.Y = keyReader.t();
                    key.f.X = keyReader.t();
                } catch (Exception) {
                    string message = "Error decoding key: Password was incorrect.";
                    throw new EngineException(280, message);
                }
            } else if (keyType.StartsWith("ec-modp", StringComparison.Ordinal)) {
                try {
                    key.t = 3;
                    // EC skips two integers, reads a curve name and then the private value, and
                    // calls key.l.n() only after both are set.
                    keyReader.m();
                    keyReader.m();
                    key.l.air = EccKeyFields.a(keyReader.g());
                    key.l.ain = BigIntegerHelper.X(keyReader.t(), key.l.X());
                    key.l.n();
                } catch (Exception) {
                    string message = "Error decoding key: Password was incorrect.";
                    throw new EngineException(280, message);
                }
            } else {
                throw new EngineException(280, "Unsupported key type.");
            }
        }

        /// <summary>
        /// Parses a one-line public key of the form "type blob [comment]". Only the listed
        /// algorithm words, each followed by a space, pass the gate; the key fields are then chosen
        /// from the type string inside the blob, so "ssh-dsa" passes here but the blob itself must
        /// still carry a type ParseSshPublicKeyBlob knows.
        /// </summary>
        public static void ParseSshPublicKeyLine(IssuerKey key, string line) {
            line = line.Trim();
            if (!line.StartsWith("ssh-rsa ", StringComparison.Ordinal) && !line.StartsWith("ssh-dsa ", StringComparison.Ordinal) && !line.StartsWith("ssh-dss ", StringComparison.Ordinal) && !line.StartsWith("ssh-ed25519 ", StringComparison.Ordinal) && !line.StartsWith("ssh-ed448 ", StringComparison.Ordinal) && !line.StartsWith("ecdsa-sha2-nistp256 ", StringComparison.Ordinal) && !line.StartsWith("ecdsa-sha2-nistp384 ", StringComparison.Ordinal) && !line.StartsWith("ecdsa-sha2-nistp521 ", StringComparison.Ordinal)) {
                string message = "Cannot open certificate store: Unrecognized SSH public key algorithm.";
                throw new EngineException(271, message);
            }
            // For "ssh-rsa AAAAB3 my key": the first space is at index 7, start = 8, the next
            // space is at 14, the comment is "my key" and the blob token is "AAAAB3". With no
            // second space end is -1 and the token runs to the end of the line.
            int end = line.IndexOf(' ');
            int start = end + 1;
            end = line.IndexOf(' ', start);
            if (end > 0 && StringUtil.S(line, end + 1, line.Length).Trim().Length > 0) {
                // Stored under "Comment"; ParseOpenSshPrivateKey uses lowercase "comment".
                CollectionHelper2.t(key.azs, "Comment", StringUtil.S(line, end + 1, line.Length).Trim());
            }
            line = StringUtil.S(line, start, end > 0 ? end : line.Length);
            ParseSshPublicKeyBlob(key, StringUtil.Ef(line));
        }

        /// <summary>
        /// Reads a public key blob of length-prefixed fields after passing data through II. The
        /// leading type string selects the layout: RSA is exponent then modulus, DSS is P, Q, G, Y,
        /// ECDSA is a curve name then the point, Ed25519/Ed448 is the public bytes. RSA, DSS and
        /// ECDSA read errors become code 280; the Ed branch has no try, so its read errors
        /// propagate as thrown.
        /// </summary>
        public static void ParseSshPublicKeyBlob(IssuerKey key, byte[] data) {
            data = II(data);
            SshDataReader reader = new SshDataReader(data);
            string keyType = "";
            try {
                keyType = reader.g();
            } catch (EngineException ex) {
                string message = "Cannot open certificate store: Unknown key structure. Please verify that the PEM data is correctly encoded.";
                throw new EngineException(ex, 271, message);
            }
            if (StringUtil.m(keyType, "ssh-rsa")) {
                try {
                    key.t = 1;
                    key.a.Exponent = reader.B();
                    key.a.Modulus = reader.B();
                } catch (Exception) {
                    string message = "Error decoding key: Password was incorrect.";
                    throw new EngineException(280, message);
                }
            } else if (StringUtil.m(keyType, "ssh-dss")) {
                try {
                    key.t = 2;
                    key.f.P = reader.B();
                    key.f.Q = reader.B();
                    key.f.G = reader.B();
                    key.f.Y = reader.B();
                } catch (Exception) {
                    string message = "Error decoding key: Password was incorrect.";
                    throw new EngineException(280, message);
                }
            } else if (keyType.StartsWith("ecdsa-sha2-", StringComparison.Ordinal)) {
                try {
                    key.t = 3;
                    key.l.air = EccKeyFields.a(reader.g());
                    key.l.V(reader.B());
                } catch (Exception) {
                    string message = "Error decoding key: Password was incorrect.";
                    throw new EngineException(280, message);
                }
            } else if (StringUtil.m(keyType, "ssh-ed25519") || StringUtil.m(keyType, "ssh-ed448")) {
                key.t = 4;
                key.E.air = StringUtil.m(keyType, "ssh-ed25519") ? 3 : 4;
                key.E.aip = reader.B();
                // Any earlier private part is cleared, since a public blob carries none.
                key.E.aiq = null;
            } else {
                string message = "Cannot open certificate store: Unrecognized SSH public key algorithm.";
                throw new EngineException(271, message);
            }
        }

        /// <summary>
        /// Reads an "openssh-key-v1" container. The header names cipher and KDF; with bcrypt,
        /// DeriveBcryptKey fills a 32-byte AES key and 16-byte IV and the private section is
        /// decrypted before its fields are read. With any other KDF name nothing is derived or
        /// decrypted and the section is read as it stands. EngineExceptions pass through unchanged
        /// and other exceptions become code 271.
        /// </summary>
        public static void ParseOpenSshPrivateKey(IssuerKey key, byte[] data, string password) {
            try {
                byte[] salt = new byte[0];
                byte[] cipherKey = new byte[32];
                byte[] cipherIv = new byte[16];
                int rounds = 0;
                SshDataReader reader = new SshDataReader(data);
                string magic = reader.V();
                if (!StringUtil.m(magic, "openssh-key-v1")) {
                    throw new EngineException("Error decoding MAGIC.");
                }
                string cipherName = reader.g().ToLowerInvariant();
                string kdfName = reader.g();
                // KDF "none" is followed by one string that is read and dropped; other KDFs carry
                // an options block of a length, the salt and the round count.
                if (StringUtil.m(kdfName, "none")) {
                    reader.g();
                } else {
                    reader.m();
                    salt = reader.B();
                    rounds = reader.m();
                }
                // Two integers between the KDF options and the public key section are read and not
                // used.
                reader.m();
                reader.m();
                // Called for every KDF; for names other than "bcrypt" it returns without touching
                // cipherKey or cipherIv.
                DeriveBcryptKey(password, kdfName, salt, rounds, cipherKey, cipherIv);
                string publicType = reader.g();
                // The public copy is skipped by reading its components for the given type; an
                // unlisted type reads nothing here.
                if (StringUtil.m(publicType, "ssh-rsa")) {
                    reader.B();
                    reader.B();
                } else if (StringUtil.m(publicType, "ssh-dss")) {
                    reader.B();
                    reader.B();
                    reader.B();
                    reader.B();
                } else if (publicType.StartsWith("ecdsa-sha2-", StringComparison.Ordinal)) {
                    reader.g();
                    reader.B();
                } else if (StringUtil.m(publicType, "ssh-ed25519") || StringUtil.m(publicType, "ssh-ed448")) {
                    reader.B();
                }
                // Length of the private section; with bcrypt exactly this many bytes are taken by
                // Xe and decrypted.
                int privateLength = reader.m();
                if (StringUtil.m(kdfName, "bcrypt")) {
                    SymmetricAlgorithm aes = null;
                    // Only AES names are accepted, and the name must contain "-cbc" or "-ctr"
                    // after its first character; other names throw.
                    if (!cipherName.StartsWith("aes", StringComparison.Ordinal)) {
                        throw new EngineException("Unsupported cipher name: " + cipherName);
                    }
                    try {
                        aes = CryptoBridge.L("aes");
                    } catch (Exception ex) {
                        throw new EngineException(271, EngineException.D(ex));
                    }
                    if (cipherName.IndexOf("-cbc", StringComparison.Ordinal) > 0) {
                        CryptoBridge.k(aes, CipherMode.CBC);
                    } else if (cipherName.IndexOf("-ctr", StringComparison.Ordinal) > 0) {
                        CryptoBridge.k(aes, CounterMode);
                    } else {
                        throw new EngineException("Unsupported cipher name: " + cipherName);
                    }
                    CryptoBridge.o(aes, PaddingMode.None);
                    // The decryptor is built from the key and IV that DeriveBcryptKey filled
                    // above.
                    ICryptoTransform decryptor = aes.CreateDecryptor(cipherKey, cipherIv);
                    byte[] decrypted = decryptor.TransformFinalBlock(reader.Xe(privateLength), 0, privateLength);
                    // The decrypted bytes are passed to reader.q after reader.RH(); the private
                    // fields below are read from the same reader.
                    reader.RH();
                    reader.q(decrypted, 0, decrypted.Length);
                }
                // Two integers at the start of the private section are read and not compared.
                reader.m();
                reader.m();
                string privateType = reader.g();
                // Fields are read as Modulus, Exponent, D, InverseQ, P, Q; DP and DQ are not set.
                // A private type not listed below leaves key as it is, without an error.
                if (StringUtil.m(privateType, "ssh-rsa")) {
                    key.t = 1;
                    key.a.Modulus = reader.B();
                    key.a.Exponent = reader.B();
                    key.a.D = reader.B();
                    key.a.InverseQ = reader.B();
                    key.a.P = reader.B();
                    key.a.Q = reader.B();
                } else if (StringUtil.m(privateType, "ssh-dss")) {
                    key.t = 2;
                    key.f.P = reader.B();
                    key.f.Q = reader.B();
                    key.f.G = reader.B();
                    key.f.Y = reader.B();
                    key.f.X = reader.B();
                } else if (privateType.StartsWith("ecdsa-sha2-", StringComparison.Ordinal)) {
                    key.t = 3;
                    key.l.air = EccKeyFields.a(reader.g());
                    key.l.V(reader.B());
                    // The private value goes through BigIntegerHelper.X with key.l.X(), as in
                    // ApplyParsedKey.
                    key.l.ain = BigIntegerHelper.X(reader.B(), key.l.X());
                } else if (StringUtil.m(privateType, "ssh-ed25519")) {
                    byte[] publicPart = reader.B();
                    byte[] privatePart = reader.B();
                    string comment = reader.g();
                    // Only the first half of the private bytes is kept as the seed: a 64-byte
                    // value gives a 32-byte seed. The comment string that follows is saved under
                    // "comment".
                    byte[] seed = new byte[privatePart.Length / 2];
                    ArrayHelper.K(privatePart, 0, seed, 0, seed.Length);
                    key.t = 4;
                    key.E.air = 3;
                    key.E.aiq = seed;
                    key.E.aip = publicPart;
                    CollectionHelper2.t(key.azs, "comment", comment);
                } else if (StringUtil.m(privateType, "ssh-ed448")) {
                    byte[] publicPart = reader.B();
                    byte[] privatePart = reader.B();
                    string comment = reader.g();
                    byte[] seed = new byte[privatePart.Length / 2];
                    ArrayHelper.K(privatePart, 0, seed, 0, seed.Length);
                    key.t = 4;
                    key.E.air = 4;
                    key.E.aiq = seed;
                    key.E.aip = publicPart;
                    CollectionHelper2.t(key.azs, "comment", comment);
                }
            } catch (EngineException e) {
                throw e;
            } catch (CryptographicException ex) {
                throw new EngineException(271, "Failed to decode OpenSSH private key: " + EngineException.D(ex));
            } catch (Exception ex) {
                throw new EngineException(271, "Failed to decode OpenSSH private key: " + EngineException.D(ex));
            }
        }

        /// <summary>
        /// Reads a PEM public key. The RSA, DSA and EC labels set key.t directly. A plain "PUBLIC
        /// KEY" label instead reads the algorithm OID through jv and maps it: RSA 1, DSA 2, EC
        /// public key 3, the four 1.3.101.x OIDs 4. The DER body is then walked with Asn1Reader;
        /// every failure inside that walk, including EngineException, is collected as text and
        /// rethrown once as code 280.
        /// </summary>
        public static void ParsePublicKeyPem(IssuerKey key, string text) {
            byte[] data = null;
            bool isPkcs8 = false;
            // Order of tests matters: "PUBLIC KEY" is contained in the specific labels, so the
            // generic test must stay last.
            if (text.Contains("RSA PUBLIC")) {
                data = StringUtil.O(StringUtil.Ef(text), "RSA PUBLIC KEY");
                key.t = 1;
            } else if (text.Contains("DSA PUBLIC")) {
                data = StringUtil.O(StringUtil.Ef(text), "DSA PUBLIC KEY");
                key.t = 2;
            } else if (text.Contains("EC PUBLIC")) {
                data = StringUtil.O(StringUtil.Ef(text), "EC PUBLIC KEY");
                key.t = 3;
            } else if (text.Contains("PUBLIC KEY")) {
                isPkcs8 = true;
                data = StringUtil.O(StringUtil.Ef(text), "PUBLIC KEY");
                string oid = jv(data);
                if (oid.Equals("1.2.840.113549.1.1.1")) {
                    key.t = 1;
                } else if (oid.Equals("1.2.840.10040.4.1")) {
                    key.t = 2;
                } else if (oid.Equals("1.2.840.10045.2.1")) {
                    key.t = 3;
                } else if (oid.Equals("1.3.101.112") || oid.Equals("1.3.101.113") || oid.Equals("1.3.101.110") || oid.Equals("1.3.101.111")) {
                    key.t = 4;
                } else {
                    string message = "Unknown algorithm OID: " + oid;
                    throw new EngineException(271, message);
                }
            } else {
                throw new EngineException(271, "Unknown key format.");
            }
            string error = "";
            try {
                Asn1Reader reader = new Asn1Reader(data);
                reader.jn();
                if (key.t == 1) {
                    // In the PKCS#8 form the RSA numbers sit inside the bit string at CT(1), so
                    // its content from jp is parsed as a new Asn1Reader; the bare form has modulus
                    // and exponent directly at CT(0) and CT(1).
                    if (isPkcs8) {
                        if (!"1.2.840.113549.1.1.1".Equals(jv(data)))
                            throw new Exception("Invalid PKCS8 RSA key data.");
                        reader = new Asn1Reader(reader.CT(1).jp());
                        reader.jn();
                        key.a.Modulus = reader.CT(0).jj();
                        key.a.Exponent = reader.CT(1).jj();
                    } else {
                        key.a.Modulus = reader.CT(0).jj();
                        key.a.Exponent = reader.CT(1).jj();
                    }
                } else if (key.t == 2) {
                    if (isPkcs8) {
                        if (!"1.2.840.10040.4.1".Equals(jv(data)))
                            throw new Exception("Invalid PKCS8 DSA key data");
                        // PKCS#8 DSA keeps P, Q, G in the algorithm parameters under CT(0).CT(1)
                        // and only Y in the bit string at CT(1); the bare form lists P, Q, G, Y in
                        // sequence.
                        key.f.P = reader.CT(0).CT(1).CT(0).jj();
                        key.f.Q = reader.CT(0).CT(1).CT(1).jj();
                        key.f.G = reader.CT(0).CT(1).CT(2).jj();
                        reader = new Asn1Reader(reader.CT(1).jp());
                        reader.jn();
                        key.f.Y = reader.jj();
                    } else {
                        key.f.P = reader.CT(0).jj();
                        key.f.Q = reader.CT(1).jj();
                        key.f.G = reader.CT(2).jj();
                        key.f.Y = reader.CT(3).jj();
                    }
                } else if (key.t == 3) {
                    // The EC branch checks the EC public key OID in both forms, so data under an
                    // "EC PUBLIC KEY" label must also carry that algorithm identifier.
                    if (!"1.2.840.10045.2.1".Equals(jv(data)))
                        throw new Exception("Invalid PKCS8 ECC key data");
                    // Tag 48, a DER SEQUENCE, means explicit curve parameters, parsed by jf and
                    // mapped by EccKeyFields.e; otherwise the parameter is read as a named-curve
                    // OID.
                    if (reader.CT(0).CT(1).h() == 48) {
                        EcPrivateKeyInfo curveInfo = jf(reader.CT(0).CT(1).jj());
                        key.l.air = EccKeyFields.e(curveInfo);
                    } else {
                        key.l.a(reader.CT(0).CT(1).jR());
                    }
                    // The public point comes from the content of the bit string at CT(1).
                    key.l.V(reader.CT(1).jp());
                } else if (key.t == 4) {
                    key.E.a(reader.CT(0).CT(0).jR());
                    key.E.aip = reader.CT(1).jp();
                } else {
                    throw new EngineException(280, "Unknown key type.");
                }
            } catch (Exception ex) {
                error = EngineException.D(ex);
            }
            if (!StringUtil.En(error))
                throw new EngineException(280, "Error decoding key: " + error);
        }

        /// <summary>
        /// Same label dispatch as ParsePublicKeyPem but for private labels, with jw reading the
        /// algorithm OID of generic "PRIVATE KEY" data. Decoding of the body is left to U, which is
        /// told whether the data came under the generic label.
        /// </summary>
        public static void ParsePrivateKeyPem(IssuerKey key, string text) {
            byte[] data = null;
            bool isPkcs8 = false;
            // Specific labels are tested before the generic "PRIVATE KEY", which they also
            // contain.
            if (text.Contains("RSA PRIVATE")) {
                data = StringUtil.O(StringUtil.Ef(text), "RSA PRIVATE KEY");
                key.t = 1;
            } else if (text.Contains("DSA PRIVATE")) {
                data = StringUtil.O(StringUtil.Ef(text), "DSA PRIVATE KEY");
                key.t = 2;
            } else if (text.Contains("EC PRIVATE")) {
                data = StringUtil.O(StringUtil.Ef(text), "EC PRIVATE KEY");
                key.t = 3;
            } else if (text.Contains("PRIVATE KEY")) {
                isPkcs8 = true;
                data = StringUtil.O(StringUtil.Ef(text), "PRIVATE KEY");
                string oid = jw(data);
                if (oid.Equals("1.2.840.113549.1.1.1")) {
                    key.t = 1;
                } else if (oid.Equals("1.2.840.10040.4.1")) {
                    key.t = 2;
                } else if (oid.Equals("1.2.840.10045.2.1")) {
                    key.t = 3;
                } else if (oid.Equals("1.3.101.112") || oid.Equals("1.3.101.113") || oid.Equals("1.3.101.110") || oid.Equals("1.3.101.111")) {
                    key.t = 4;
                } else {
                    string message = "Unknown algorithm OID: " + oid;
                    throw new EngineException(271, message);
                }
            } else {
                throw new EngineException(271, "Unknown key format.");
            }
            U(key, data, isPkcs8);
        }

        /// <summary>
        /// Sets key.t from the caller and loads data through U; unlike ParsePrivateKeyPem, the
        /// PKCS#8 flag comes from jw(data) rather than from a PEM label.
        /// </summary>
        public static void SetKeyTypeAndLoad(IssuerKey key, int keyType, byte[] data) {
            key.t = keyType;
            U(key, data, jw(data) != "");
        }
    }
}
