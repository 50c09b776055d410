using System;
using System.Security;
using System.Security.Permissions;

namespace IxraRa.ZenviRio
{
	/// <summary>
	///   Information about warnings reported by the component.
	/// </summary>
	public class TimetrackingWarningEventArgs : EventArgs
	{
		#region Properties

		/// <summary>
		///   Code number of the warning.
		/// </summary>
		public int Code
		{
			get { return _Code; }
		}

		/// <summary>
		///   A comment or warning message from the component about the current operation.
		/// </summary>
		public string Description
		{
			get { return _Description; }
		}

		#endregion

		#region Constructors

		#endregion

		// member fields
		
		internal string Charset = null;

		/// <summary>
		/// Code stays 0 and Description stays null until the component fills them. Both are
		/// read-only to handlers.
		/// </summary>
		internal int   _Code = 0;
		internal string _Description = null;
	}
}
