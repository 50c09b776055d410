/*
 * Forwards log calls to a LogTarget after a level and module check, and defines the exception type
 * used by the logging code. The constructor reads the verbosity limit from the target, and
 * IsEnabled gates every active Log overload against that limit and the optional module list. The
 * message overload builds one string (module text, then the formatted message) and hands it to
 * Target.Write. The byte and exception overloads turn their input into text and route it back
 * through that message overload. Reset releases the target, after which all logging is off.
 */
namespace App.Channels {
    using System;
    using System.Diagnostics;
    using System.Xml.Serialization;
    using System.Windows.Forms;
    
    
    internal class ForwardingLogger : CData.Sql.ILogger {
        
        /// <summary>
        /// Null when the constructor got no logger or after Reset; every forwarding method checks
        /// it first.
        /// </summary>
        protected internal LogTarget Target;
        
        /// <summary>
        /// Module names parsed from the string given to SetModuleFilter; null or empty means no
        /// module restriction.
        /// </summary>
        protected internal string[] ModuleFilter;
        
        /// <summary>
        /// Highest level that is logged; it stays 0 when no logger was supplied.
        /// </summary>
        protected internal int MaxLevel;
        
        /// <summary>
        /// The text "NO_ID" means there is no object id to stamp onto module info.
        /// </summary>
        private readonly string objectId;
        
        public ForwardingLogger(LogTarget logger, string objId) {
            if ((logger != null)) {
                this.Target = logger;
                this.MaxLevel = logger.GetVerbosity();
            }
            this.objectId = objId;
        }
        
        public virtual void Attach(LogSink sink) {
            if ((this.Target != null)) {
                this.Target.AddSink(sink);
            }
        }
        
        public virtual void ApplyFilter(LogFilter filter) {
            if ((this.Target != null)) {
                this.Target.SetFilter(filter);
            }
        }
        
        /// <summary>
        /// The split array is kept here for IsEnabled, while the target gets the raw string; for
        /// example "a;b" gives ModuleFilter {"a","b"}.
        /// </summary>
        public virtual void SetModuleFilter(string path) {
            this.ModuleFilter = App.Channels.ValueHelper.SplitParts(path, true, ';');
            if ((this.Target != null)) {
                this.Target.SetModules(path);
            }
        }
        
        public virtual void SetSourceName(string pathname) {
            if ((this.Target != null)) {
                this.Target.SetSource(pathname);
            }
        }
        
        public virtual void SetTitle(string connStr) {
            if ((this.Target != null)) {
                this.Target.SetTitle(connStr);
            }
        }
        
        /// <summary>
        /// A level passes when it is at most MaxLevel; with MaxLevel 3, level 4 is dropped. A null
        /// module or an empty filter skips the module test, so only a named module missing from the
        /// filter is rejected.
        /// </summary>
        public virtual bool IsEnabled(int level, CData.Sql.ILogModule module) {
            if (((level > this.MaxLevel) 
                        || (this.Target == null))) {
                return false;
            }
            if ((((this.ModuleFilter != null) 
                        && (this.ModuleFilter.Length > 0)) 
                        && (module != null))) {
                if ((App.Channels.ValueHelper.InArrayIgnoreCase(this.ModuleFilter, module.Name()) == false)) {
                    return false;
                }
            }
            return true;
        }
        
        public virtual void Log(int level, CData.Sql.ILogModule module, string msg, params object[] args) {
            bool hasModule;
            bool hasArgs;
            bool hasId;
            System.Text.StringBuilder sb;
            LogModuleInfo info;
            if ((this.IsEnabled(level, module) == false)) {
                return;
            }
            try {
                hasModule = (module != null);
                hasArgs = (((args != null) 
                            && (args.Length > 0)));
                // If objectId is "NO_ID", the module keeps whatever object id it already has.
                hasId = (this.objectId.Equals("NO_ID") == false);
                sb = new System.Text.StringBuilder();
                if (hasModule) {
                    // Only a LogModuleInfo with no object id of its own gets this logger's id,
                    // through the module returned by WithObjectId; other module types are built as
                    // given.
                    if ((module is LogModuleInfo)) {
                        info = ((LogModuleInfo)(module));
                        if (((info.GetObjectId() == null) 
                                    && hasId)) {
                            module = info.WithObjectId(this.objectId);
                        }
                    }
                    // The module's text goes into the builder before the message, so each line
                    // starts with the module part.
                    module.Build(sb);
                }
                // Without arguments msg is appended as is, so braces or other format characters in
                // plain messages are left alone.
                if (hasArgs) {
                    sb.Append(App.Channels.ValueHelper.FormatMessage(msg, true, args));
                }
                else {
                    sb.Append(msg);
                }
                this.Target.Write(level, sb.ToString());
            }
            catch(System.Exception ex) {
            }
        }
        
        /// <summary>
        /// Writes count bytes starting at offset as hex pairs separated by spaces, with a line
        /// break after every 16 bytes. Each chunk holds at most 4096 bytes and is sent as its own
        /// message. For example, 5000 bytes give a 4096-byte chunk of 256 lines, then a 904-byte
        /// chunk.
        /// </summary>
        public virtual void Log(int level, CData.Sql.ILogModule module, byte[] bt, int offset, int count) {
            System.Text.StringBuilder sb;
            bool first;
            int pos;
            int col;
            byte value;
            LogModuleInfo info;
            if ((this.IsEnabled(level, module) == false)) {
                return;
            }
            try {
                sb = new System.Text.StringBuilder();
                sb.Append("\r\n");
                first = true;
                pos = offset;
                // count is a length from offset, so the end position is offset + count.
                while ((pos < (offset + count))) {
                    for (col = 1; ((pos < (offset + count)) 
                                && (col <= 4096)); col = (col + 1)) {
                        value = bt[pos];
                        // The high nibble comes first, so the byte 0x3C is written as "3C ".
                        sb.Append(ForwardingLogger.HexDigits[((value >> 4) 
                                        & 15)]);
                        sb.Append(ForwardingLogger.HexDigits[(value 
                                        & 15)]);
                        sb.Append(" ");
                        if (((col % 16) 
                                    == 0)) {
                            sb.Append("\r\n");
                        }
                        pos = (pos + 1);
                    }
                    // No format arguments are passed, so the hex text goes through unchanged as
                    // msg.
                    this.Log(level, module, sb.ToString());
                    // The builder is cleared and restarted with a line break so the next chunk
                    // also starts on a new line.
                    sb.Length = 0;
                    sb.Append("\r\n");
                    // After the first chunk, " (Continued)" is added to the module title once;
                    // later chunks keep that title.
                    if ((first 
                                && (module != null))) {
                        info = ((LogModuleInfo)(module));
                        info.SetTitle(info.GetTitle() + " (Continued)");
                    }
                    first = false;
                }
            }
            catch(System.Exception ex) {
            }
        }
        
        /// <summary>
        /// Level 0 skips this early check, but the nested Log call still runs IsEnabled. A null
        /// exception logs nothing.
        /// </summary>
        public virtual void Log(int level, CData.Sql.ILogModule module, System.Exception ex) {
            string exceptionname;
            if (((level != 0) 
                        && (this.IsEnabled(level, module) == false))) {
                return;
            }
            if ((ex == null)) {
                return;
            }
            try {
                exceptionname = ex.GetType().FullName;
                // Layout: the ValueHelper.GetMessage text, the exception's full type name, then the stack
                // traces.
                this.Log(level, module, (App.Channels.ValueHelper.GetMessage(ex) + ("\r\n" 
                                + (exceptionname + ("\r\n" + this.GetExceptionText(ex))))));
            }
            catch(System.Exception ex1) {
            }
        }
        
        /// <summary>
        /// After this, Target is null and MaxLevel is 0, so IsEnabled returns false for every call
        /// until a new logger is built.
        /// </summary>
        public virtual void Reset() {
            if ((this.Target != null)) {
                LogTarget.Release(this.Target.GetId());
                this.Target = null;
            }
            this.ModuleFilter = null;
            this.MaxLevel = 0;
        }
        
        /// <summary>
        /// Each stack trace is inserted at the front, so the innermost exception's trace comes
        /// first. For an outer A wrapping B, the result is B's trace, a line break, then A's trace.
        /// </summary>
        protected internal string GetExceptionText(System.Exception ex) {
            App.Channels.RequestBuilder sb = new App.Channels.RequestBuilder();
            while ((ex != null)) {
                sb.Insert(0, ((sb.Length() == 0) 
                                ? ex.StackTrace : (ex.StackTrace + "\r\n")));
                ex = ex.InnerException;
            }
            return sb.ToString();
        }
        
        [System.ObsoleteAttribute()]
        public virtual void Log(int level, string module, string msg) {
        }
        
        [System.ObsoleteAttribute()]
        public virtual void Log(int level, string module, string msg, string method, string errorClass) {
        }
        
        [System.ObsoleteAttribute()]
        public virtual void Log(int level, string module, byte[] bt) {
        }
        
        [System.ObsoleteAttribute()]
        public virtual void Log(int level, string module, byte[] bt, string method, string errorClass) {
        }
        
        [System.ObsoleteAttribute()]
        public virtual void Log(int level, string module, byte[] bt, int offset, int count) {
        }
        
        [System.ObsoleteAttribute()]
        public virtual void Log(int level, string module, byte[] bt, int offset, int count, string method, string errorClass) {
        }
        
        [System.ObsoleteAttribute()]
        public virtual void Log(int level, string module, string msg, string[] paramNames, string id, string newId) {
        }
        
        [System.ObsoleteAttribute()]
        public virtual void Log(int level, string module, string msg, string[] paramNames) {
        }
        
        [System.ObsoleteAttribute()]
        public virtual void LogException(int level, string module, System.Exception ex) {
        }
        
        protected internal static char[] HexDigits = new char[] {
                '0',
                '1',
                '2',
                '3',
                '4',
                '5',
                '6',
                '7',
                '8',
                '9',
                'A',
                'B',
                'C',
                'D',
                'E',
                'F'};
    }
    
    /// <summary>
    /// Holds a code and a details string next to the standard exception message.
    /// </summary>
    [System.Serializable()]
    internal class LoggingException : System.Exception {
        
        private string code;
        
        private string details;
        
        public LoggingException(string code, string message) : 
                base(message) {
            this.code = code;
            // Details default to the code, " -- ", then the message: code "E1" and message "bad"
            // give "E1 -- bad"; a null code gives " -- bad".
            this.details = (((code == null) 
                        ? "" : code) + (" -- " + message));
        }
        
        public LoggingException(string code, string message, System.Exception inner) : 
                base(message, inner) {
            this.code = code;
            this.details = (((code == null) 
                        ? "" : code) + (" -- " + message));
        }
        
        /// <summary>
        /// This overload stores the given details exactly as passed, without adding the code.
        /// </summary>
        public LoggingException(string code, string message, string details) : 
                base(message) {
            this.code = code;
            this.details = details;
        }
        
        public string GetMessage() {
            return this.Message;
        }
        
        public string GetDetails() {
            return this.details;
        }
        
        public void SetDetails(string details) {
            this.details = details;
        }
        
        public string GetCode() {
            return this.code;
        }
        
        [System.Security.Permissions.SecurityPermissionAttribute(System.Security.Permissions.SecurityAction.Demand, SerializationFormatter = true)]
        public override void GetObjectData(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) {
            if ((info == null)) {
                throw new System.ArgumentNullException("info");
            }
            // Details and code are stored under the keys "GetDetails" and "GetCode" before the
            // base exception data.
            info.AddValue("GetDetails", this.GetDetails());
            info.AddValue("GetCode", this.GetCode());
            base.GetObjectData(info, context);
        }
    }
}
