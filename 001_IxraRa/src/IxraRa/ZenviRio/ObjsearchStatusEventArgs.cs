/*
 * Carries one status message along with a Charset slot.
 */
namespace IxraRa.ZenviRio {
	using System;
	using QuickBooksInterop;


	public class ObjsearchStatusEventArgs
	 : EventArgs
	{
		internal string Charset = null;

		internal string _Message = null;
		public string Message {
			get { return _Message; }
		}
	}
}
