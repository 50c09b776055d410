/*
 * Passes a read-only SSL status message to event handlers.
 */
using System;

namespace IxraRa.ZenviRio
{
	public class EmployeeSSLStatusEventArgs : System.EventArgs
	{
		internal string Charset = null;
		internal string _Message = null;
		public string Message { get { return _Message;} }

	}
}
