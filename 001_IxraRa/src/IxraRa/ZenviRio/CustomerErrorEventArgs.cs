/*
 * Passes an error code and description to handlers through read-only properties backed by internal
 * fields that default to 0 and null.
 */
using System;

namespace IxraRa.ZenviRio
{
	public class CustomerErrorEventArgs : System.EventArgs
	{
		#region Specific to this class

		public int ErrorCode {
			get { return _ErrorCode; }
		}

		public string Description {
			get { return _Description; }
		}

		#endregion
	
		public CustomerErrorEventArgs() {}

		// ************************   Private   ***********************

		internal String Charset = null;

    internal Int32 _ErrorCode = 0;
		internal String _Description = null;
	}
}
