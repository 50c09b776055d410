/*
 * Orders result rows in ascending order of their integer BatchNumber. If an EL exception is
 * caught, it is printed and the pair compares as equal.
 */
using System;

namespace rno220L {
	internal sealed class uEa : System.Collections.IComparer {
		public int Compare(object a, object b) {
			try {
				int num = int.Parse(((CRg)a).Al("BatchNumber"));
				int num2 = int.Parse(((CRg)b).Al("BatchNumber"));
				bool flag = num2 < num;
				int result;
				if (flag) {
					result = 1;
					return result;
				}
				flag = num2 > num;
				if (flag) {
					result = -1;
					return result;
				}
				result = 0;
				return result;
			}
			catch (EL ex) {
				System.Console.Out.WriteLine(hi.bH(ex));
			}
			return 0;
		}
	}
}
