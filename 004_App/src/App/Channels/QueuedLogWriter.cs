/*
 * Base for background log writers that drain a shared queue of LogEntry objects on the thread
 * running Run. Each pass takes a copy of the queue and clears it while locked on the queue object,
 * then writes the copied entries outside that lock. The last entry of each batch is flagged so
 * that subclasses can flush. Run ends after 2000 ms with no entries, after Stop, or on an error,
 * and always calls Close before returning. Open, Write and Close are supplied by subclasses.
 */
namespace App.Channels {
    using System;
    using System.Xml.Serialization;
    using System.Windows.Forms;
    
    
    internal abstract class QueuedLogWriter {
        
        protected internal string FilePath;
        
        /// <summary>
        /// Static, so every writer of every subclass shares this one lock.
        /// </summary>
        protected internal static object SyncRoot = new object();
        
        private App.Channels.IRowValues entries;
        
        private bool stopped;
        
        private string pathName;
        
        public QueuedLogWriter(string pathname, string connStr, App.Channels.IRowValues col) {
            this.pathName = pathname;
            this.FilePath = connStr;
            this.entries = col;
            this.stopped = false;
        }
        
        protected internal abstract void Open();
        
        protected internal abstract void Write(int p0, string p1, bool p2);
        
        protected internal abstract void Close();
        
        public void Run() {
            App.Channels.IRowValues queueLock;
            this.stopped = false;
            // If ValueHelper.vH returns true for FilePath, the writer marks itself stopped and
            // returns without opening or closing anything.
            if (App.Channels.ValueHelper.vH(this.FilePath)) {
                this.stopped = true;
                return;
            }
            try {
                try {
                    this.Open();
                    bool stopSeen = false;
                    // The idle deadline moves 2000 ms ahead after each non-empty batch; an empty
                    // batch after it has passed ends the loop.
                    long idleDeadline = (QueuedLogWriter.CurrentMillis() + 2000);
                    while (true) {
                        // stopSeen is set before the drain, so a Stop that comes in mid-pass still
                        // gets one more full drain before the return below.
                        if (this.stopped) {
                            stopSeen = true;
                        }
                        bool lockTaken = false;
                        App.Channels.IRowValues batch;
                        int count;
                        try {
                            System.Threading.Monitor.Enter(queueLock = this.entries, ref lockTaken);
                            // Copying and clearing under the lock lets producers keep adding while
                            // this batch is written without holding the lock.
                            batch = ((App.Channels.IRowValues)(this.entries.Clone()));
                            this.entries.Clear();
                        }
                        finally {
                            if (lockTaken) {
                                System.Threading.Monitor.Exit(queueLock);
                            }
                        }
                        count = batch.J();
                        if (((QueuedLogWriter.CurrentMillis() > idleDeadline) 
                                    && (count == 0))) {
                            break;
                        }
                        for (int i = 0; (i < count); i = (i + 1)) {
                            LogEntry entry = ((LogEntry)(batch.b(i)));
                            this.Write(entry.B(), entry.p(), (i == (count - 1)));
                        }
                        bool waitLockTaken = false;
                        try {
                            System.Threading.Monitor.Enter(queueLock = this.entries, ref waitLockTaken);
                            // A return here still runs the finally block, so Close is called.
                            if ((this.stopped 
                                        && stopSeen)) {
                                return;
                            }
                            if ((count == 0)) {
                                // Monitor.Wait releases the queue lock for up to 100 ms and takes
                                // it back before returning.
                                QueuedLogWriter.WaitOn(this.entries, 100);
                            }
                            else {
                                idleDeadline = (QueuedLogWriter.CurrentMillis() + 2000);
                            }
                        }
                        finally {
                            if (waitLockTaken) {
                                System.Threading.Monitor.Exit(queueLock);
                            }
                        }
                    }
                }
                catch(System.Exception ex) {
                }
            }
            finally {
                try {
                    this.Close();
                    this.stopped = true;
                }
                catch(System.Exception closeEx) {
                }
            }
        }
        
        public void Stop() {
            this.stopped = true;
        }
        
        private static void WaitOn(object target, int timeout) {
            System.Threading.Monitor.Wait(target, timeout);
        }
        
        /// <summary>
        /// Ticks are 100-nanosecond units, so dividing by 10000 gives milliseconds. Only
        /// differences between two results are used, so the fixed offset does not affect them.
        /// </summary>
        private static long CurrentMillis() {
            long millis = ((System.DateTime.Now.Ticks - 621355968000000000L) 
                        / 10000);
            return millis;
        }
    }
}
