// Stand-in for the /n software IPWorks components PRINEREX places on its forms: nsoftware.IPWorks.FTP
// (RemoteHost, User, Password, Logon, ListDirectoryLong, SetDownloadStream, RemoteFile, Download, Logoff,
// OnTransfer) and nsoftware.IPWorks.HTTP (URL, SetDownloadStream, Get). FTP is done by FluentFTP, HTTP by
// HttpWebRequest. Errors come as IPWorksException, which the callers catch.
using System;
using System.ComponentModel;
using System.IO;
using System.Net;
using FluentFTP;

namespace nsoftware.IPWorks
{
    public class IPWorksException : Exception
    {
        public IPWorksException(string message, Exception inner) : base(message, inner) { }
    }

    public class FTPTransferEventArgs : EventArgs
    {
        public long BytesTransferred { get; internal set; }
        public int PercentDone { get; internal set; }
    }

    public class FTPDirListEventArgs : EventArgs
    {
        public string DirEntry { get; internal set; }
        public string FileName { get; internal set; }
        public bool IsDir { get; internal set; }
        public long FileSize { get; internal set; }
    }

    public class FTP : Component
    {
        private FtpClient _client;
        private Stream _downloadStream;

        public FTP() { }

        public FTP(IContainer container) { container?.Add(this); }

        public string About { get; set; } = "";
        public string RemoteHost { get; set; } = "";
        public string User { get; set; } = "";
        public string Password { get; set; } = "";
        public string RemoteFile { get; set; } = "";

        public event EventHandler<FTPTransferEventArgs> OnTransfer;
        public event EventHandler<FTPDirListEventArgs> OnDirList;

        public void Logon()
        {
            try
            {
                _client?.Dispose();
                _client = new FtpClient(RemoteHost, User, Password);
                _client.Connect();
            }
            catch (Exception ex)
            {
                _client = null;
                throw new IPWorksException(ex.Message, ex);
            }
        }

        /// <summary>Lists the current remote folder; each entry comes through OnDirList.</summary>
        public void ListDirectoryLong()
        {
            Run(() =>
            {
                foreach (var item in Client.GetListing())
                    OnDirList?.Invoke(this, new FTPDirListEventArgs { DirEntry = item.Input, FileName = item.Name, IsDir = item.Type == FtpObjectType.Directory, FileSize = item.Size });
            });
        }

        /// <summary>The next Download writes into this stream instead of a local file.</summary>
        public void SetDownloadStream(Stream downloadStream) { _downloadStream = downloadStream; }

        public void Download()
        {
            Run(() =>
            {
                if (_downloadStream == null)
                    throw new InvalidOperationException("No download stream was set.");
                long size = Client.GetFileSize(RemoteFile);
                Client.DownloadStream(_downloadStream, RemoteFile, 0, p =>
                    OnTransfer?.Invoke(this, new FTPTransferEventArgs { BytesTransferred = p.TransferredBytes, PercentDone = size > 0 ? (int)Math.Min(100, p.TransferredBytes * 100 / size) : (int)Math.Max(0, p.Progress) }));
                OnTransfer?.Invoke(this, new FTPTransferEventArgs { BytesTransferred = Math.Max(size, 0), PercentDone = 100 });
                _downloadStream = null;
            });
        }

        public void Logoff()
        {
            if (_client == null) return;
            Run(() => _client.Disconnect());
            _client.Dispose();
            _client = null;
        }

        private FtpClient Client => _client ?? throw new IPWorksException("Not logged on.", null);

        private static void Run(Action action)
        {
            try { action(); }
            catch (IPWorksException) { throw; }
            catch (Exception ex) { throw new IPWorksException(ex.Message, ex); }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) { _client?.Dispose(); _client = null; }
            base.Dispose(disposing);
        }
    }

    public class HTTP : Component
    {
        private Stream _downloadStream;

        public HTTP() { }

        public HTTP(IContainer container) { container?.Add(this); }

        public string About { get; set; } = "";
        public string URL { get; set; } = "";

        /// <summary>The body of the next Get is written into this stream.</summary>
        public void SetDownloadStream(Stream downloadStream) { _downloadStream = downloadStream; }

        public void Get(string url)
        {
            try
            {
                URL = url;
                var request = (HttpWebRequest)WebRequest.Create(url);
                using (var response = (HttpWebResponse)request.GetResponse())
                using (var body = response.GetResponseStream())
                {
                    if (_downloadStream != null) { body.CopyTo(_downloadStream); _downloadStream.Flush(); }
                    else body.CopyTo(Stream.Null);
                }
                _downloadStream = null;
            }
            catch (Exception ex)
            {
                throw new IPWorksException(ex.Message, ex);
            }
        }
    }
}
