using System;
namespace IxraRa.ZenviRio
{
	/// <summary>Arguments for the SSLStatus event.</summary>
	public class SalesorderSSLStatusEventArgs : EventArgs
	{
		/// <summary>The message returned by the server.</summary>
		public string Message { get {return _Message;} }

		/// <exclude/>
		internal string Charset = null;
		/// <summary>
		/// Message stays null unless it is set internally before the SSLStatus event is raised.
		/// </summary>
		internal string _Message = null;
	}
}
