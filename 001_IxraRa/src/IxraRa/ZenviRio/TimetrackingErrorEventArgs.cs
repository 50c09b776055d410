using System;
using System.Security;
using System.Security.Permissions;

namespace IxraRa.ZenviRio
{
	/// <summary>
	///   Information about errors during data processing.
	/// </summary>
	public class TimetrackingErrorEventArgs : EventArgs
	{
		#region Properties

		/// <summary>
		///   Error code.
		/// </summary>
		public int ErrorCode
		{
			get { return _ErrorCode; }
		}

		/// <summary>
		///   Error description.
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
		/// These fields are internal so the component can fill them before raising the event.
		/// Handlers can only read them.
		/// </summary>
		internal int   _ErrorCode = 0;
		internal string _Description = null;
	}
}
