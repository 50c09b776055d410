/*
 * One report column built by uSa: b holds its output name, j its type.
 */
using rno220L;

namespace rno220L {
	internal sealed class uSq
	{
		public string b = "";
		
		public string j = "";
	}
}
