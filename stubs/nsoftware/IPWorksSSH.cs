// Stand-in for the /n software IPWorks SSH component PRINEREX uses for SFTP: nsoftware.IPWorksSSH.SFTPClient
// (SSHUser, SSHPassword, SSHAuthMode, SSHCert, SSHAcceptServerHostKey, Config, SSHLogon(host, port),
// Connected, RemotePath, ChangeRemotePath, RemoteFile, LocalFile, Overwrite, Upload, Download,
// ListDirectory and DirList, SSHLogoff/Disconnect; events OnSSHServerAuthentication (Accept, Fingerprint),
// OnSSHStatus, OnStartTransfer, OnTransfer) and Certificate (a key file: PEM/OpenSSH, PuTTY PPK, PFX,
// or an SSH public key file for the server's host key). The SSH work is done by SSH.NET.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using Renci.SshNet;
using Renci.SshNet.Common;

namespace nsoftware.IPWorksSSH
{
    public enum SFTPClientSSHAuthModes { amNone, amPassword, amPublicKey, amMultiFactor }

    public enum CertStoreTypes { cstAuto, cstPEMKeyFile, cstPFXFile, cstPPKFile, cstSSHPublicKeyFile }

    /// <summary>A key or certificate read from a file: the client's private key (SSHCert) or the server's
    /// public host key (SSHAcceptServerHostKey).</summary>
    public class Certificate
    {
        public Certificate(CertStoreTypes storeType, string store, string storePassword, string subject)
        {
            StoreType = storeType;
            Store = Paths.Local(store);
            StorePassword = storePassword ?? "";
            Subject = subject;
            if (storeType == CertStoreTypes.cstSSHPublicKeyFile)
                PublicKeyBlob = ReadPublicKey(Store);
        }

        public CertStoreTypes StoreType { get; }
        public string Store { get; }
        public string StorePassword { get; }
        public string Subject { get; }

        internal byte[] PublicKeyBlob { get; }

        /// <summary>"type base64 [comment]" (OpenSSH .pub) or the RFC 4716 "---- BEGIN SSH2 PUBLIC KEY ----" form.</summary>
        private static byte[] ReadPublicKey(string path)
        {
            string text = File.ReadAllText(path).Trim();
            if (text.StartsWith("----", StringComparison.Ordinal))
            {
                var body = new StringBuilder();
                bool header = false;
                foreach (var raw in text.Split('\n').Skip(1))
                {
                    string line = raw.Trim();
                    if (line.StartsWith("----", StringComparison.Ordinal)) break;
                    if (header) { header = line.EndsWith("\\"); continue; }
                    if (line.Contains(":")) { header = line.EndsWith("\\"); continue; }
                    body.Append(line);
                }
                return Convert.FromBase64String(body.ToString());
            }
            var parts = text.Split((char[])null, StringSplitOptions.RemoveEmptyEntries);
            if (parts.Length < 2) throw new FormatException("The file " + path + " holds no SSH public key.");
            return Convert.FromBase64String(parts[1]);
        }

        /// <summary>The private key for SSH.NET.</summary>
        internal IPrivateKeySource PrivateKey()
        {
            switch (StoreType)
            {
                case CertStoreTypes.cstPFXFile:
                    return FromPfx();
                case CertStoreTypes.cstAuto:
                    try { return OpenKeyFile(); }
                    catch (SshException) { return FromPfx(); }
                    catch (ArgumentException) { return FromPfx(); }
                default:
                    return OpenKeyFile();
            }
        }

        private PrivateKeyFile OpenKeyFile() =>
            StorePassword.Length > 0 ? new PrivateKeyFile(Store, StorePassword) : new PrivateKeyFile(Store);

        /// <summary>The RSA key of a PFX (PKCS#12) file, handed to SSH.NET as a PKCS#1 PEM key.</summary>
        private PrivateKeyFile FromPfx()
        {
            var cert = new X509Certificate2(Store, StorePassword, X509KeyStorageFlags.Exportable);
            var rsa = cert.PrivateKey as RSA ?? throw new NotSupportedException("The PFX file holds no RSA private key.");
            var p = rsa.ExportParameters(true);
            var der = Der(0x30, Concat(DerInt(new byte[] { 0 }), DerInt(p.Modulus), DerInt(p.Exponent), DerInt(p.D), DerInt(p.P), DerInt(p.Q), DerInt(p.DP), DerInt(p.DQ), DerInt(p.InverseQ)));
            string pem = "-----BEGIN RSA PRIVATE KEY-----\n" + Convert.ToBase64String(der, Base64FormattingOptions.InsertLineBreaks) + "\n-----END RSA PRIVATE KEY-----\n";
            return new PrivateKeyFile(new MemoryStream(Encoding.ASCII.GetBytes(pem.Replace("\r", ""))));
        }

        private static byte[] DerInt(byte[] value)
        {
            int skip = 0;
            while (skip < value.Length - 1 && value[skip] == 0) skip++;
            var v = value.Skip(skip).ToArray();
            if ((v[0] & 0x80) != 0) v = new byte[] { 0 }.Concat(v).ToArray();
            return Der(0x02, v);
        }

        private static byte[] Der(byte tag, byte[] content)
        {
            var head = new List<byte> { tag };
            int len = content.Length;
            if (len < 0x80) head.Add((byte)len);
            else
            {
                var l = new List<byte>();
                for (; len > 0; len >>= 8) l.Insert(0, (byte)len);
                head.Add((byte)(0x80 | l.Count));
                head.AddRange(l);
            }
            return head.Concat(content).ToArray();
        }

        private static byte[] Concat(params byte[][] parts) => parts.SelectMany(x => x).ToArray();
    }

    public class Firewall
    {
        public string Host { get; set; } = "";
        public int Port { get; set; }
    }

    public class SFTPClientSSHServerAuthenticationEventArgs : EventArgs
    {
        public bool Accept { get; set; }
        public string Fingerprint { get; internal set; }
    }

    public class SFTPClientSSHStatusEventArgs : EventArgs
    {
        public string Message { get; internal set; }
    }

    public class SFTPClientStartTransferEventArgs : EventArgs
    {
    }

    public class SFTPClientTransferEventArgs : EventArgs
    {
        public long BytesTransferred { get; internal set; }
        public int PercentDone { get; internal set; }
    }

    /// <summary>One entry of the last ListDirectory (SFTPClient.DirList).</summary>
    public class SFTPDirEntry
    {
        public string FileName { get; internal set; }
        public bool IsDir { get; internal set; }
        public long FileSize { get; internal set; }
        public string FileTime { get; internal set; }
    }

    public class SFTPClient : Component
    {
        private SftpClient _client;
        private readonly Dictionary<string, string> _config = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);

        public SFTPClient() { }

        public SFTPClient(IContainer container) { container?.Add(this); }

        public string About { get; set; } = "";
        public Firewall Firewall { get; } = new Firewall();
        public string SSHUser { get; set; } = "";
        public string SSHPassword { get; set; } = "";
        public SFTPClientSSHAuthModes SSHAuthMode { get; set; } = SFTPClientSSHAuthModes.amPassword;
        public Certificate SSHCert { get; set; }
        public Certificate SSHAcceptServerHostKey { get; set; }
        public string RemotePath { get; private set; } = "";
        public string RemoteFile { get; set; } = "";
        public string LocalFile { get; set; } = "";
        public bool Overwrite { get; set; }
        public List<SFTPDirEntry> DirList { get; } = new List<SFTPDirEntry>();

        public bool Connected => _client != null && _client.IsConnected;

        public event EventHandler<SFTPClientSSHServerAuthenticationEventArgs> OnSSHServerAuthentication;
        public event EventHandler<SFTPClientSSHStatusEventArgs> OnSSHStatus;
        public event EventHandler<SFTPClientStartTransferEventArgs> OnStartTransfer;
        public event EventHandler<SFTPClientTransferEventArgs> OnTransfer;

        /// <summary>"name=value" sets a setting (TransferMode 0 text / 1 binary, LocalEOL, ServerEOL); "name" reads it.</summary>
        public string Config(string configurationString)
        {
            int eq = configurationString.IndexOf('=');
            if (eq < 0) return _config.TryGetValue(configurationString.Trim(), out var v) ? v : "";
            _config[configurationString.Substring(0, eq).Trim()] = configurationString.Substring(eq + 1);
            return "";
        }

        public void SSHLogon(string sshHost, int sshPort)
        {
            if (_client != null) SSHLogoff();

            var methods = new List<AuthenticationMethod>();
            bool key = SSHAuthMode == SFTPClientSSHAuthModes.amPublicKey || SSHAuthMode == SFTPClientSSHAuthModes.amMultiFactor;
            bool password = SSHAuthMode == SFTPClientSSHAuthModes.amPassword || SSHAuthMode == SFTPClientSSHAuthModes.amMultiFactor;
            if (key && SSHCert != null)
                methods.Add(new PrivateKeyAuthenticationMethod(SSHUser, SSHCert.PrivateKey()));
            if (password)
            {
                methods.Add(new PasswordAuthenticationMethod(SSHUser, SSHPassword ?? ""));
                var interactive = new KeyboardInteractiveAuthenticationMethod(SSHUser);
                interactive.AuthenticationPrompt += (s, e) => { foreach (var prompt in e.Prompts) prompt.Response = SSHPassword ?? ""; };
                methods.Add(interactive);
            }
            if (methods.Count == 0)
                methods.Add(new NoneAuthenticationMethod(SSHUser));

            var info = new ConnectionInfo(sshHost, sshPort, SSHUser, methods.ToArray());
            info.AuthenticationBanner += (s, e) => Status(e.BannerMessage);
            var client = new SftpClient(info);
            client.HostKeyReceived += (s, e) =>
            {
                var args = new SFTPClientSSHServerAuthenticationEventArgs
                {
                    Accept = SSHAcceptServerHostKey?.PublicKeyBlob != null && SSHAcceptServerHostKey.PublicKeyBlob.SequenceEqual(e.HostKey),
                    Fingerprint = "SHA256:" + e.FingerPrintSHA256
                };
                Status("Server host key " + e.HostKeyName + " SHA256:" + e.FingerPrintSHA256);
                OnSSHServerAuthentication?.Invoke(this, args);
                e.CanTrust = args.Accept;
            };
            Status("Connecting to " + sshHost + ":" + sshPort);
            try
            {
                client.Connect();
            }
            catch (Exception ex)
            {
                client.Dispose();
                Status("Connection failed: " + ex.Message);
                throw;
            }
            _client = client;
            RemotePath = _client.WorkingDirectory;
            Status("Logged on as " + SSHUser + "; remote path " + RemotePath);
        }

        public void SSHLogoff()
        {
            if (_client == null) return;
            try { if (_client.IsConnected) _client.Disconnect(); }
            finally
            {
                _client.Dispose();
                _client = null;
                Status("Logged off");
            }
        }

        public void Disconnect() => SSHLogoff();

        /// <summary>Moves to a folder ("/", "..", an absolute or a relative path); an empty path stays.</summary>
        public void ChangeRemotePath(string remotePath)
        {
            if (string.IsNullOrEmpty(remotePath)) return;
            Client.ChangeDirectory(remotePath);
            RemotePath = Client.WorkingDirectory;
            Status("Remote path " + RemotePath);
        }

        /// <summary>Lists RemoteFile (a folder or a pattern with * and ?) or, when empty, the current folder, into DirList.</summary>
        public void ListDirectory()
        {
            string folder = RemotePath, pattern = null;
            if (!string.IsNullOrEmpty(RemoteFile))
            {
                if (RemoteFile.IndexOfAny(new[] { '*', '?' }) >= 0)
                {
                    int slash = RemoteFile.LastIndexOf('/');
                    pattern = slash >= 0 ? RemoteFile.Substring(slash + 1) : RemoteFile;
                    if (slash >= 0) folder = Remote(RemoteFile.Substring(0, Math.Max(slash, 1)));
                }
                else folder = Remote(RemoteFile);
            }
            var regex = pattern == null ? null : new System.Text.RegularExpressions.Regex("^" + System.Text.RegularExpressions.Regex.Escape(pattern).Replace(@"\*", ".*").Replace(@"\?", ".") + "$");
            var entries = new List<SFTPDirEntry>();
            foreach (var f in Client.ListDirectory(folder))
            {
                if (f.Name == "." || f.Name == "..") continue;
                if (regex != null && !regex.IsMatch(f.Name)) continue;
                entries.Add(new SFTPDirEntry { FileName = f.Name, IsDir = f.IsDirectory, FileSize = f.Length, FileTime = f.LastWriteTime.ToString("yyyy-MM-dd HH:mm:ss") });
            }
            DirList.Clear();
            DirList.AddRange(entries);
        }

        /// <summary>Sends LocalFile to RemoteFile (in RemotePath unless absolute). An existing remote file
        /// is replaced only with Overwrite. In text mode (TransferMode=0) LocalEOL becomes ServerEOL.</summary>
        public void Upload()
        {
            string local = Paths.Local(LocalFile);
            string remote = Remote(string.IsNullOrEmpty(RemoteFile) ? Path.GetFileName(local) : RemoteFile);
            // The callers tell the user "unable to upload" when the message holds "open remote file failed".
            if (!Overwrite && Client.Exists(remote))
                throw new IOException("Open remote file failed: " + remote + " already exists and Overwrite is False.");
            byte[] data = Convert(File.ReadAllBytes(local), "LocalEOL", "ServerEOL");
            OnStartTransfer?.Invoke(this, new SFTPClientStartTransferEventArgs());
            Status("Uploading " + local + " to " + remote);
            try
            {
                using (var input = new MemoryStream(data))
                    Client.UploadFile(input, remote, true, n => Transferred((long)n, data.Length));
            }
            catch (SftpPermissionDeniedException ex) { throw new IOException("Open remote file failed: " + remote + ": " + ex.Message, ex); }
            catch (SftpPathNotFoundException ex) { throw new IOException("Open remote file failed: " + remote + ": " + ex.Message, ex); }
            Transferred(data.Length, data.Length);
            Status("Upload complete");
        }

        /// <summary>Fetches RemoteFile into LocalFile (replaced only with Overwrite). Text mode turns ServerEOL into LocalEOL.</summary>
        public void Download()
        {
            string local = Paths.Local(LocalFile);
            string remote = Remote(RemoteFile);
            if (!Overwrite && File.Exists(local))
                throw new IOException("The local file " + local + " already exists and Overwrite is False.");
            OnStartTransfer?.Invoke(this, new SFTPClientStartTransferEventArgs());
            long size = Client.GetAttributes(remote).Size;
            using (var buffer = new MemoryStream())
            {
                Client.DownloadFile(remote, buffer, n => Transferred((long)n, size));
                File.WriteAllBytes(local, Convert(buffer.ToArray(), "ServerEOL", "LocalEOL"));
            }
            Transferred(size, size);
            Status("Download complete");
        }

        private SftpClient Client => _client != null && _client.IsConnected ? _client : throw new InvalidOperationException("Not logged on.");

        private string Remote(string name)
        {
            if (name.StartsWith("/", StringComparison.Ordinal)) return name;
            return RemotePath.TrimEnd('/') + "/" + name;
        }

        private byte[] Convert(byte[] data, string fromKey, string toKey)
        {
            if (!_config.TryGetValue("TransferMode", out var mode) || mode.Trim() != "0") return data;
            if (!_config.TryGetValue(fromKey, out var from) || !_config.TryGetValue(toKey, out var to)) return data;
            from = Unescape(from);
            to = Unescape(to);
            if (from.Length == 0 || from == to) return data;
            return Encoding.GetEncoding(28591).GetBytes(Encoding.GetEncoding(28591).GetString(data).Replace(from, to));
        }

        private static string Unescape(string s) => s.Replace("\\r", "\r").Replace("\\n", "\n");

        private void Transferred(long bytes, long total) =>
            OnTransfer?.Invoke(this, new SFTPClientTransferEventArgs { BytesTransferred = bytes, PercentDone = total > 0 ? (int)Math.Min(100, bytes * 100 / total) : 100 });

        private void Status(string message) => OnSSHStatus?.Invoke(this, new SFTPClientSSHStatusEventArgs { Message = message });

        protected override void Dispose(bool disposing)
        {
            if (disposing && _client != null) { _client.Dispose(); _client = null; }
            base.Dispose(disposing);
        }
    }
}

namespace nsoftware
{
    internal static class Paths
    {
        /// <summary>Paths in the program are Windows paths; on other systems a backslash is a folder separator.</summary>
        internal static string Local(string path) =>
            System.IO.Path.DirectorySeparatorChar == '\\' || path == null ? path : path.Replace('\\', System.IO.Path.DirectorySeparatorChar);
    }
}
