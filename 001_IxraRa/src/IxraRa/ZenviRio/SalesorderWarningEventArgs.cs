using System;
namespace IxraRa.ZenviRio
{
	/// <summary>Arguments for the Warning event.</summary>
	public class SalesorderWarningEventArgs: EventArgs
	{
		/// <summary>A warning code.</summary>
		public int Code { get {return _Code;} }

		/// <summary>The warning message.</summary>
		public string Description { get {return _Description;} }

		/// <exclude/>
		internal string Charset = null;
		/// <summary>
		/// Code starts at zero and Description at null until they are set internally before the
		/// Warning event.
		/// </summary>
		internal int _Code = 0;
		internal string _Description = null;
	}
}
