using System;
using QuickBooksInterop;

namespace IxraRa.ZenviRio {
	// The SSLStatusEventArgs class provides information about the SSL connection status.
	public class SalesreceiptSSLStatusEventArgs : System.EventArgs {
		/// <summary>
		/// Text of the current secure connection status.
		/// </summary>
		public string Message {
			get { return _Message; }
		}

		internal string Charset = null;

		internal string _Message = null;
	}
}
