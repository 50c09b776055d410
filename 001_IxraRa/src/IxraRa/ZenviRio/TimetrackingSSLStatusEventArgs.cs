using System;
using System.Security;
using System.Security.Permissions;

namespace IxraRa.ZenviRio
{
	/// <summary>
	///   Shows the progress of the secure connection.
	/// </summary>
	public class TimetrackingSSLStatusEventArgs : EventArgs
	{
		#region Properties

		/// <summary>
		///   Message describing the status of the secure connection.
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
		/// Stays null until the component sets it. No member shown here reads Charset.
		/// </summary>
		internal string _Message = null;
	}
}
