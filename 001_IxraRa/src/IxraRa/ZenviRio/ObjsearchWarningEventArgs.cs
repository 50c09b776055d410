/*
 * Carries a warning code and its description, with a Charset slot.
 */
namespace IxraRa.ZenviRio {
	using System;
	using QuickBooksInterop;


	public class ObjsearchWarningEventArgs
	 : EventArgs
	{
		internal string Charset = null;

		internal int _Code = 0;
		public int Code {
			get { return _Code; }
		}

		internal string _Description = null;
		public string Description {
			get { return _Description; }
		}
	}
}
