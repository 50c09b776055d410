using System;
using QuickBooksInterop;

namespace IxraRa.ZenviRio {
	// The ErrorEventArgs class provides error information in case of exception.
	public class SalesreceiptErrorEventArgs : System.EventArgs {
		/// <summary>
		/// Code of the error being reported; zero unless set.
		/// </summary>
		public int ErrorCode {
			get { return _ErrorCode; }
		}

		public string Description {
			get { return _Description; }
		}

		internal string Charset = null;

		internal int _ErrorCode = 0;
		internal string _Description = null;
	}
}
