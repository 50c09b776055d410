// Stand-in for the /n software IPWorks Zip component PRINEREX places on its forms: nsoftware.IPWorksZip.Zip
// (Reset, IncludeFiles, ArchiveFile, EncryptionAlgorithm, Password, Compress, ExtractToPath, ExtractAll).
// The archive is written and read by SharpZipLib: PKZip (ZipCrypto) or WinZip AES 128/192/256 with a password.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using ICSharpCode.SharpZipLib.Core;
using ICSharpCode.SharpZipLib.Zip;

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
                        entry.AESKeySize = EncryptionAlgorithm == ZipEncryptionAlgorithms.eaAES128 ? 128 : EncryptionAlgorithm == ZipEncryptionAlgorithms.eaAES192 ? 192 : EncryptionAlgorithm == ZipEncryptionAlgorithms.eaAES256 ? 256 : 0;
                    zip.PutNextEntry(entry);
                    using (var input = File.OpenRead(file))
                        StreamUtils.Copy(input, zip, buffer);
                    zip.CloseEntry();
                }
                zip.Finish();
            }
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
                    using (var input = zip.GetInputStream(entry))
                    using (var output = File.Create(dest))
                        StreamUtils.Copy(input, output, buffer);
                    File.SetLastWriteTime(dest, entry.DateTime);
                }
            }
        }
    }
}
