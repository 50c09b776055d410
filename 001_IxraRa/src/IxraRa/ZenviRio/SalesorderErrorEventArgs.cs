using System;
namespace IxraRa.ZenviRio
{
	/// <summary>Arguments for the Error event.</summary>
	public class SalesorderErrorEventArgs: EventArgs
	{
		/// <summary>An error code.</summary>
		public int ErrorCode { get {return _ErrorCode;} }

		/// <summary>A description of the error.</summary>
		public string Description { get {return _Description;} }

		/// <exclude/>
		internal string Charset = null;
		/// <summary>
		/// These start as zero and null and stay so unless set internally before the Error event is
		/// raised.
		/// </summary>
		internal int _ErrorCode = 0;
		internal string _Description = null;
	}
}
