/*
 * Passes one status message to handlers; Message returns _Message, which is null until assigned.
 */
using System;

namespace IxraRa.ZenviRio
{
	public class CustomerStatusEventArgs : System.EventArgs
	{
		#region Specific to this class

		public string Message {
			get { return _Message; }
		}

		#endregion
	
		public CustomerStatusEventArgs() {}

		// ************************   Private   ***********************

		internal String Charset = null;

		internal String _Message = null;
	}
}
