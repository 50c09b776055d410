using System;
using QuickBooksInterop;

namespace IxraRa.ZenviRio {
	// The WarningEventArgs class provides information in case of warning.
	public class SalesreceiptWarningEventArgs : System.EventArgs {
		/// <summary>
		/// Code of the warning; zero unless set.
		/// </summary>
		public int Code {
			get { return _Code; }
		}

		public string Description {
			get { return _Description; }
		}

		internal string Charset = null;

		internal int _Code = 0;
		internal string _Description = null;
	}
}
