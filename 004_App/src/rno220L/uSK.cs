/*
 * Declares static string tables: fault message and detail paths (one JSON), fault code and element
 * attribute paths, one message path, and a throttling value; there are no instances.
 */
using rno220L;

namespace rno220L {
	internal class uSK
	{
		public static string[] J = new string[]
		{
			"/IntuitResponse/Fault/Error/Message",
			"/IntuitResponse/Fault/Error/Detail",
			"JSON/Fault/Error/*/Detail"
		};
		
		public static string[] u = new string[]
		{
			"/IntuitResponse/Fault/Error@code",
			"/IntuitResponse/Fault/Error@element"
		};
		
		public static string[] L = new string[]
		{
			"/IntuitResponse/Fault/Error/Message"
		};
		
		public static string[] Y = new string[]
		{
			"ThrottleExceeded"
		};
		
		private uSK()
		{
		}
	}
}
