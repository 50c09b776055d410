/*
 * Opens a path for writing, appending or truncating, stores the stream in the inherited field s,
 * and reports any open failure as an IOException.
 */
using System;
using System.IO;

namespace QuickBooksInterop
{
    internal sealed class SafeFileWriter : ProxyStream
    {
        internal SafeFileWriter(QwcFile file, bool append) : this(file.F(), append)
        {
        }

        internal SafeFileWriter(string path) : this(path, false)
        {
        }

        /// <summary>
        /// Defaults to FileShare.None, so no other handle can share the file while this one is
        /// open.
        /// </summary>
        internal SafeFileWriter(string path, bool append) : this(path, append, FileShare.None)
        {
        }

        internal SafeFileWriter(string path, bool append, FileShare share)
        {
            try
            {
                s = QwcFile.V(path, append ? FileMode.Append : FileMode.Create, FileAccess.Write, share);
            }
            catch (Exception ex)
            {
                // The original exception is kept as the inner exception, so callers need only
                // catch IOException.
                throw new IOException(ex.Message, ex);
            }
        }
    }
}
