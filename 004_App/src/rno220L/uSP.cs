/*
 * Provides a shared singleton M. H builds an EL through hE.v with that singleton, and T passes
 * text through the messages table when the category equals hE.w.
 */
using System;
using rno220L;

namespace rno220L {
	internal class uSP : Yw
	{
		private CYK<string, string> messages = null;
		
		public static uSP M = new uSP();
		
		protected internal uSP()
		{
			this.messages = new CYK<string, string>();
		}
		
		public static EL H(string code, string message, params object[] args)
		{
			return hE.v(uSP.M, code, message, args);
		}
		
		/// <summary>
		/// The input text comes back unchanged for any other category, and also when hi.tz holds
		/// for the lookup result.
		/// </summary>
		public string T(string category, string text)
		{
			string result = text;
			if (category.Equals(hE.w))
			{
				string translated = this.messages.w(text);
				if (!hi.tz(translated))
				{
					result = translated;
				}
			}
			return result;
		}
	}
}
