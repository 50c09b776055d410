/*
 * Three queue-driven writers: one appends to a log file and rotates it by size, one writes to the
 * console, and one hands each message to a LogSink. RotatingFileWriter keeps an estimate of the
 * file size, fileLength plus bytesWritten, which it refreshes from FileInspector on each flush and
 * on close. When the estimate reaches the limit, it may prune older matching files in the folder,
 * then closes, calls ValueHelper.r on the path and reopens. The file and console writers lock the
 * SyncRoot shared by every QueuedLogWriter, so their output does not interleave across instances.
 */
namespace App.Channels {
    using System;
    using System.Xml.Serialization;
    using System.Windows.Forms;
    
    
    internal sealed class RotatingFileWriter : App.Channels.QueuedLogWriter {
        
        /// <summary>
        /// Stored in bytes; zero or less turns rotation off in RotateIfNeeded.
        /// </summary>
        private long maxLogFileSize;
        
        private int maxLogFileCount;
        
        private long fileLength;
        
        private long bytesWritten;
        
        private string searchPattern;
        
        private System.IO.TextWriter writer = null;
        
        /// <summary>
        /// With maxLogFileSizeKB 1024 the limit becomes 1048576 bytes.
        /// </summary>
        public RotatingFileWriter(string pathname, string connStr, long maxLogFileSizeKB, int maxLogFileCnt, App.Channels.IRowValues col) : 
                base(pathname, connStr, col) {
            // Converted to bytes so it compares directly with byte counts in RotateIfNeeded.
            this.maxLogFileSize = (maxLogFileSizeKB * 1024);
            // A count of 1 is raised to 2.
            this.maxLogFileCount = ((maxLogFileCnt == 1) ? 2 : maxLogFileCnt);
            this.fileLength = 0;
            this.bytesWritten = 0;
        }
        
        protected internal override void Open() {
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(SyncRoot, ref lockTaken);
                if ((this.writer == null)) {
                    // The file is opened in append mode with UTF-8, and its current size comes
                    // from FileInspector so that rotation counts what is already on disk.
                    this.writer = new System.IO.StreamWriter(this.FilePath, true, System.Text.Encoding.UTF8);
                    this.fileLength = new FileInspector(this.FilePath).h();
                    this.bytesWritten = 0;
                }
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(SyncRoot);
                }
            }
        }
        
        /// <summary>
        /// Rotation is checked before each line, so a line that pushes the file past the limit is
        /// written first and rotation happens on the next call.
        /// </summary>
        protected internal override void Write(int logLvl, string msg, bool lastMsg) {
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(SyncRoot, ref lockTaken);
                if (((this.writer != null) 
                            && (msg != null))) {
                    this.RotateIfNeeded();
                    this.writer.WriteLine(msg);
                    this.bytesWritten = (this.bytesWritten + App.Channels.ValueHelper.UY(msg).Length);
                    // The writer is flushed at the end of each batch or once more than 512000
                    // counted bytes are pending; fileLength is then reread and the pending count
                    // reset.
                    if ((lastMsg 
                                || (this.bytesWritten > 512000))) {
                        this.writer.Flush();
                        this.bytesWritten = 0;
                        this.fileLength = new FileInspector(this.FilePath).h();
                    }
                }
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(SyncRoot);
                }
            }
        }
        
        protected internal override void Close() {
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(SyncRoot, ref lockTaken);
                if ((this.writer != null)) {
                    this.writer.Close();
                }
                this.fileLength = new FileInspector(this.FilePath).h();
                this.bytesWritten = 0;
                this.writer = null;
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(SyncRoot);
                }
            }
        }
        
        /// <summary>
        /// This runs inside Write while SyncRoot is held, and it calls Close and Open, which take
        /// SyncRoot again. Monitor allows the same thread to re-enter the lock, so this does not
        /// deadlock.
        /// </summary>
        protected internal void RotateIfNeeded() {
            if ((this.maxLogFileSize <= 0)) {
                return;
            }
            // With a 1048576-byte limit, a file of 1000000 bytes plus 48576 pending bytes triggers
            // rotation.
            if (((this.bytesWritten + this.fileLength) >= this.maxLogFileSize)) {
                if ((this.maxLogFileCount > 0)) {
                    this.PurgeOldFiles();
                }
                this.Close();
                App.Channels.ValueHelper.r(this.FilePath);
                this.Open();
            }
        }
        
        /// <summary>
        /// The matching files are sorted by last access time with an insertion sort, oldest first,
        /// and the names are swapped in step with the times. The first fileCount - maxLogFileCount
        /// + 1 entries go to ValueHelper.kS; for example, 5 files with a limit of 3 send the 3
        /// oldest.
        /// </summary>
        private void PurgeOldFiles() {
            string folder = App.Channels.ValueHelper.kf(this.FilePath);
            string[] files = null;
            System.DateTime[] accessTimes = null;
            int fileCount = 0;
            files = App.Channels.ValueHelper.M(folder, this.GetSearchPattern());
            if ((files != null)) {
                fileCount = files.Length;
                if ((fileCount >= this.maxLogFileCount)) {
                    accessTimes = new System.DateTime[fileCount];
                    int i;
                    for (i = 0; (i < fileCount); i = (i + 1)) {
                        accessTimes[i] = System.IO.File.GetLastAccessTime(files[i]);
                    }
                    for (i = 1; (i < fileCount); i = (i + 1)) {
                        int j = i;
                        while ((j > 0)) {
                            if ((accessTimes[j].CompareTo(accessTimes[(j - 1)]) < 0)) {
                                System.DateTime tmpTime = accessTimes[j];
                                accessTimes[j] = accessTimes[(j - 1)];
                                accessTimes[(j - 1)] = tmpTime;
                                string tmpFile = files[j];
                                files[j] = files[(j - 1)];
                                files[(j - 1)] = tmpFile;
                            }
                            else {
                                break;
                            }
                            j = (j - 1);
                        }
                    }
                    for (int k = 0; (k <= (fileCount - this.maxLogFileCount)); k = (k + 1)) {
                        App.Channels.ValueHelper.kS(files[k]);
                    }
                }
            }
        }
        
        /// <summary>
        /// Every '.' is given to pattern.RB as "*." and every other character as itself. The result
        /// is cached in searchPattern, so the loop runs only once per writer.
        /// </summary>
        private string GetSearchPattern() {
            if ((this.searchPattern == null)) {
                string fileName = App.Channels.ValueHelper.k(this.FilePath);
                App.Channels.RequestBuilder pattern = new App.Channels.RequestBuilder();
                int i;
                for (i = 0; (i < fileName.Length); i = (i + 1)) {
                    if (('.' == fileName[i])) {
                        pattern.RB("*.");
                    }
                    else {
                        pattern.RB(fileName[i]);
                    }
                }
                this.searchPattern = pattern.ToString();
            }
            return this.searchPattern;
        }
    }
    
    /// <summary>
    /// Open and Close do nothing; each message is printed while SyncRoot is held.
    /// </summary>
    internal sealed class ConsoleLogWriter : App.Channels.QueuedLogWriter {
        
        public ConsoleLogWriter(string pathname, string connStr, App.Channels.IRowValues col) : 
                base(pathname, connStr, col) {
        }
        
        protected internal override void Write(int logLvl, string msg, bool lastMsg) {
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(SyncRoot, ref lockTaken);
                if ((msg != null)) {
                    System.Console.WriteLine(msg);
                }
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(SyncRoot);
                }
            }
        }
        
        protected internal override void Open() {
        }
        
        protected internal override void Close() {
        }
    }
    
    /// <summary>
    /// Writes are passed to the sink without taking SyncRoot; with a null sink, messages are
    /// dropped.
    /// </summary>
    internal sealed class CustomLogWriter : App.Channels.QueuedLogWriter {
        
        private LogSink sink;
        
        public CustomLogWriter(string pathname, string connStr, App.Channels.IRowValues col, LogSink log) : 
                base(pathname, connStr, col) {
            this.sink = log;
        }
        
        protected internal override void Write(int logLvl, string msg, bool lastMsg) {
            if ((this.sink != null)) {
                this.sink.k(logLvl, msg);
            }
        }
        
        protected internal override void Close() {
        }
        
        protected internal override void Open() {
        }
    }
}
