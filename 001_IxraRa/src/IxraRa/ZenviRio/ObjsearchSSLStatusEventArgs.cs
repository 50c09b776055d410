/*
 * Carries one SSL status message along with a Charset slot.
 */
namespace IxraRa.ZenviRio {
	using System;
	using QuickBooksInterop;


	public class ObjsearchSSLStatusEventArgs
	 : EventArgs
	{
		internal string Charset = null;

		internal string _Message = null;
		public string Message {
			get { return _Message; }
		}
	}
}
