/*
 * Carries an error code and description for an error event; handlers can read these values but not
 * change them.
 */
using System;

namespace IxraRa.ZenviRio
{
	public class EmployeeErrorEventArgs : System.EventArgs
	{
		internal string Charset = null;
		internal int _ErrorCode = 0;
		public int ErrorCode { get { return _ErrorCode;} }

		internal string _Description = null;
		public string Description { get { return _Description;} }

	}
}
