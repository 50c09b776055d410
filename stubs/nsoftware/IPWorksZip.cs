// Stand-in for the /n software IPWorks Zip component PRINEREX places on its forms: nsoftware.IPWorksZip.Zip
// (Reset, IncludeFiles, ArchiveFile, EncryptionAlgorithm, Password, Compress, ExtractToPath, ExtractAll).
// The archive is written and read by SharpZipLib: PKZip (ZipCrypto) or WinZip AES 128/256 with a password.
// SharpZipLib handles AES only with 128- and 256-bit keys, so AES192 entries are written and read here in the
// WinZip AE-2 format (deflated, AES-192 in CTR mode, HMAC-SHA1 authentication code).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Security.Cryptography;
using System.Text;
using ICSharpCode.SharpZipLib.Core;
using ICSharpCode.SharpZipLib.Zip;
using ICSharpCode.SharpZipLib.Zip.Compression;
using ICSharpCode.SharpZipLib.Zip.Compression.Streams;

namespace nsoftware.IPWorksZip
{
    public enum ZipEncryptionAlgorithms { eaPkzip = 0, eaAES128 = 1, eaAES192 = 2, eaAES256 = 3 }

    public class Zip : Component
    {
        private readonly List<string> _files = new List<string>();

        public Zip() { }

        public Zip(IContainer container) { container?.Add(this); }

        public string About { get; set; } = "";
        public string ArchiveFile { get; set; } = "";
        public string ExtractToPath { get; set; } = "";
        public string Password { get; set; } = "";
        public ZipEncryptionAlgorithms EncryptionAlgorithm { get; set; } = ZipEncryptionAlgorithms.eaPkzip;

        /// <summary>Forgets the files, archive, password and settings of the last use.</summary>
        public void Reset()
        {
            _files.Clear();
            ArchiveFile = "";
            ExtractToPath = "";
            Password = "";
            EncryptionAlgorithm = ZipEncryptionAlgorithms.eaPkzip;
        }

        /// <summary>Files for the next Compress: one path, or several separated by "|"; a name may hold * and ?.</summary>
        public void IncludeFiles(string files)
        {
            foreach (var part in (files ?? "").Split('|'))
            {
                string path = Paths.Local(part.Trim());
                if (path.Length == 0) continue;
                string name = Path.GetFileName(path);
                if (name.IndexOfAny(new[] { '*', '?' }) >= 0)
                {
                    string dir = Path.GetDirectoryName(path);
                    _files.AddRange(Directory.GetFiles(string.IsNullOrEmpty(dir) ? "." : dir, name));
                }
                else _files.Add(path);
            }
        }

        public void Compress()
        {
            if (string.IsNullOrEmpty(ArchiveFile)) throw new InvalidOperationException("No ArchiveFile was set.");
            if (_files.Count == 0) throw new InvalidOperationException("No files were included.");
            if (EncryptionAlgorithm == ZipEncryptionAlgorithms.eaAES192 && !string.IsNullOrEmpty(Password)) { CompressAes192(); return; }
            using (var zip = new ZipOutputStream(File.Create(Paths.Local(ArchiveFile))))
            {
                zip.SetLevel(6);
                bool encrypt = !string.IsNullOrEmpty(Password);
                if (encrypt) zip.Password = Password;
                var buffer = new byte[81920];
                foreach (var file in _files)
                {
                    var entry = new ZipEntry(ZipEntry.CleanName(Path.GetFileName(file))) { DateTime = File.GetLastWriteTime(file) };
                    if (encrypt)
                        entry.AESKeySize = EncryptionAlgorithm == ZipEncryptionAlgorithms.eaAES128 ? 128 : EncryptionAlgorithm == ZipEncryptionAlgorithms.eaAES256 ? 256 : 0;
                    zip.PutNextEntry(entry);
                    using (var input = File.OpenRead(file))
                        StreamUtils.Copy(input, zip, buffer);
                    zip.CloseEntry();
                }
                zip.Finish();
            }
        }

        /// <summary>Writes ArchiveFile in the WinZip AE-2 format with a 192-bit key: each file deflated, then
        /// salt (12) + password verifier (2) + AES-CTR data + HMAC-SHA1 code (10); method 99 with the 0x9901 field.</summary>
        private void CompressAes192()
        {
            var central = new MemoryStream();
            var cd = new BinaryWriter(central);
            using (var zip = new BinaryWriter(File.Create(Paths.Local(ArchiveFile))))
            {
                foreach (var file in _files)
                {
                    byte[] name = Encoding.UTF8.GetBytes(ZipEntry.CleanName(Path.GetFileName(file)));
                    var deflated = new MemoryStream();
                    using (var input = File.OpenRead(file))
                    using (var deflate = new DeflaterOutputStream(deflated, new Deflater(6, true)) { IsStreamOwner = false })
                        StreamUtils.Copy(input, deflate, new byte[81920]);
                    byte[] data = EncryptAes192(deflated.ToArray(), Password);
                    var common = new MemoryStream();
                    using (var w = new BinaryWriter(common))
                    {
                        // version 5.1, flags encrypted + UTF-8 name, method 99 (AES), DOS time, CRC 0 (AE-2), sizes, name, extra field length
                        w.Write((ushort)51); w.Write((ushort)0x0801); w.Write((ushort)99);
                        w.Write((uint)new ZipEntry("x") { DateTime = File.GetLastWriteTime(file) }.DosTime);
                        w.Write(0u); w.Write((uint)data.Length); w.Write((uint)new FileInfo(file).Length);
                        w.Write((ushort)name.Length); w.Write((ushort)11);
                    }
                    // 0x9901 field: size 7, AE-2, vendor "AE", strength 2 (192 bits), actual method 8 (deflate)
                    byte[] extra = { 0x01, 0x99, 7, 0, 2, 0, (byte)'A', (byte)'E', 2, 8, 0 };
                    uint offset = (uint)zip.BaseStream.Position;
                    zip.Write(0x04034b50u); zip.Write(common.ToArray()); zip.Write(name); zip.Write(extra); zip.Write(data);
                    cd.Write(0x02014b50u); cd.Write((ushort)51); cd.Write(common.ToArray());
                    cd.Write((ushort)0); cd.Write((ushort)0); cd.Write((ushort)0); cd.Write(0u); cd.Write(offset);
                    cd.Write(name); cd.Write(extra);
                }
                uint cdOffset = (uint)zip.BaseStream.Position;
                zip.Write(central.ToArray());
                zip.Write(0x06054b50u); zip.Write((ushort)0); zip.Write((ushort)0);
                zip.Write((ushort)_files.Count); zip.Write((ushort)_files.Count);
                zip.Write((uint)central.Length); zip.Write(cdOffset); zip.Write((ushort)0);
            }
        }

        private static byte[] EncryptAes192(byte[] data, string password)
        {
            var salt = new byte[12];
            using (var rng = RandomNumberGenerator.Create()) rng.GetBytes(salt);
            byte[] keys = Aes192Keys(password, salt), encrypted = Aes192Ctr(keys, data, 0, data.Length);
            var output = new byte[12 + 2 + data.Length + 10];
            Array.Copy(salt, output, 12);
            Array.Copy(keys, 48, output, 12, 2);
            Array.Copy(encrypted, 0, output, 14, data.Length);
            Array.Copy(Aes192Mac(keys, encrypted, 0, data.Length), 0, output, 14 + data.Length, 10);
            return output;
        }

        /// <summary>Reads an AES-192 entry (SharpZipLib reads only 128 and 256): checks the password verifier and the
        /// authentication code, decrypts, and inflates where the entry's actual method is deflate.</summary>
        private Stream OpenAes192(ZipEntry entry)
        {
            byte[] raw = new byte[entry.CompressedSize];
            using (var file = File.OpenRead(Paths.Local(ArchiveFile)))
            {
                var header = new byte[30];
                file.Position = entry.Offset;
                StreamUtils.ReadFully(file, header);
                file.Position = entry.Offset + 30 + BitConverter.ToUInt16(header, 26) + BitConverter.ToUInt16(header, 28);
                StreamUtils.ReadFully(file, raw);
            }
            int length = raw.Length - 24;
            byte[] salt = new byte[12];
            Array.Copy(raw, salt, 12);
            byte[] keys = Aes192Keys(Password ?? "", salt), mac = Aes192Mac(keys, raw, 14, length);
            if (raw[12] != keys[48] || raw[13] != keys[49]) throw new ZipException("Invalid password for AES");
            for (int i = 0; i < 10; i++)
                if (mac[i] != raw[14 + length + i]) throw new ZipException("AES authentication code does not match for " + entry.Name);
            var plain = new MemoryStream(Aes192Ctr(keys, raw, 14, length));
            return entry.CompressionMethod == CompressionMethod.Deflated ? new InflaterInputStream(plain, new Inflater(true)) : (Stream)plain;
        }

        /// <summary>PBKDF2-HMAC-SHA1, 1000 rounds: AES key (24), HMAC key (24), password verifier (2).</summary>
        private static byte[] Aes192Keys(string password, byte[] salt)
        {
            using (var kdf = new Rfc2898DeriveBytes(password, salt, 1000)) return kdf.GetBytes(2 * 24 + 2);
        }

        /// <summary>AES-192 in CTR mode; the counter is a little-endian 128-bit number starting at 1.</summary>
        private static byte[] Aes192Ctr(byte[] keys, byte[] data, int offset, int count)
        {
            var output = new byte[count];
            var key = new byte[24];
            Array.Copy(keys, key, 24);
            using (var aes = Aes.Create())
            {
                aes.Mode = CipherMode.ECB; aes.Padding = PaddingMode.None; aes.Key = key;
                using (var ecb = aes.CreateEncryptor())
                {
                    byte[] counter = new byte[16], stream = new byte[16];
                    for (int i = 0; i < count; i++)
                    {
                        if (i % 16 == 0)
                        {
                            for (int j = 0; j < 16 && ++counter[j] == 0; j++) { }
                            ecb.TransformBlock(counter, 0, 16, stream, 0);
                        }
                        output[i] = (byte)(data[offset + i] ^ stream[i % 16]);
                    }
                }
            }
            return output;
        }

        /// <summary>The first 10 bytes of HMAC-SHA1 over the encrypted data.</summary>
        private static byte[] Aes192Mac(byte[] keys, byte[] data, int offset, int count)
        {
            var macKey = new byte[24];
            Array.Copy(keys, 24, macKey, 0, 24);
            using (var hmac = new HMACSHA1(macKey)) return hmac.ComputeHash(data, offset, count);
        }

        /// <summary>Extracts every entry of ArchiveFile below ExtractToPath (the password decrypts PKZip or AES entries).</summary>
        public void ExtractAll()
        {
            string target = string.IsNullOrEmpty(ExtractToPath) ? "." : Paths.Local(ExtractToPath);
            using (var zip = new ZipFile(Paths.Local(ArchiveFile)))
            {
                if (!string.IsNullOrEmpty(Password)) zip.Password = Password;
                var buffer = new byte[81920];
                string root = Path.GetFullPath(target);
                foreach (ZipEntry entry in zip)
                {
                    string dest = Path.GetFullPath(Path.Combine(root, entry.Name.Replace('/', Path.DirectorySeparatorChar)));
                    if (!dest.StartsWith(root, StringComparison.Ordinal))
                        throw new IOException("The entry " + entry.Name + " lies outside the extract path.");
                    if (entry.IsDirectory) { Directory.CreateDirectory(dest); continue; }
                    Directory.CreateDirectory(Path.GetDirectoryName(dest));
                    using (var input = entry.AESKeySize == 192 ? OpenAes192(entry) : zip.GetInputStream(entry))
                    using (var output = File.Create(dest))
                        StreamUtils.Copy(input, output, buffer);
                    File.SetLastWriteTime(dest, entry.DateTime);
                }
            }
        }
    }
}
