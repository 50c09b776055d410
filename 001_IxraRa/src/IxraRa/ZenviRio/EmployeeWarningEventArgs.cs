/*
 * Carries a warning code and description to event handlers, which can read both but change
 * neither.
 */
using System;

namespace IxraRa.ZenviRio
{
	public class EmployeeWarningEventArgs : System.EventArgs
	{
		internal string Charset = null;
		internal int _Code = 0;
		public int Code { get { return _Code;} }

		internal string _Description = null;
		public string Description { get { return _Description;} }

	}
}
