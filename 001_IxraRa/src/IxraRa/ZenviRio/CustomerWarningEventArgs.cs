/*
 * Passes a warning's numeric code and description to handlers through read-only properties backed
 * by internal fields that default to 0 and null.
 */
using System;

namespace IxraRa.ZenviRio
{
	public class CustomerWarningEventArgs : System.EventArgs
	{
		#region Specific to this class

		public int Code {
			get { return _Code; }
		}

		public string Description {
			get { return _Description; }
		}

		#endregion
	
		public CustomerWarningEventArgs() {}

		// ************************   Private   ***********************

		internal String Charset = null;

    	internal Int32 _Code = 0;
		internal String _Description = null;
	}
}
