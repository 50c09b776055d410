/*
 * Carries the error code and description given to FireError, together with the engine charset.
 */
namespace IxraRa.ZenviRio {
	using System;
	using QuickBooksInterop;


	public class LineitemgroupsErrorEventArgs
	 : EventArgs
	{
		internal string Charset = null;

		internal int _ErrorCode = 0;
		public int ErrorCode {
			get { return _ErrorCode; }
		}

		internal string _Description = null;
		public string Description {
			get { return _Description; }
		}
	}
}
