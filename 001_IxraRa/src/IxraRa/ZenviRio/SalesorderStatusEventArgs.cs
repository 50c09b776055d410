using System;
namespace IxraRa.ZenviRio
{
	/// <summary>Arguments for the Status event.</summary>
	public class SalesorderStatusEventArgs: EventArgs
	{
		/// <summary>The message text.</summary>
		public string Message { get {return _Message;} }

		/// <exclude/>
		internal string Charset = null;
		/// <summary>
		/// Message stays null unless it is set before the Status event is raised.
		/// </summary>
		internal string _Message = null;
	}
}
