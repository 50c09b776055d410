using System;
using System.Security;
using System.Security.Permissions;

namespace IxraRa.ZenviRio
{
	/// <summary>
	///   This event shows the progress of a connection attempt.	
	/// </summary>
	public class TimetrackingStatusEventArgs : EventArgs
	{
		#region Properties

		/// <summary>
		///   Status of the connection.
		/// </summary>
		public string Message
		{
			get { return _Message; }
		}

		#endregion

		#region Constructors

		#endregion

		// member fields

		internal string Charset = null;

		/// <summary>
		/// Stays null until the component sets it before raising the event. Handlers read it
		/// through Message.
		/// </summary>
		internal string _Message = null;
	}
}
