using System;
using QuickBooksInterop;

namespace IxraRa.ZenviRio {
	// The StatusEventArgs class provides a status message.
	public class SalesreceiptStatusEventArgs : System.EventArgs {
		/// <summary>
		/// Text of the current status message.
		/// </summary>
		public string Message {
			get { return _Message; }
		}

		internal string Charset = null;

		internal string _Message = null;
	}
}
