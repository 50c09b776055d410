/*
 * Value with data type code -99 that counts calls to J() and reports the count through d().
 */
using EvdeFen.Sql;

namespace rno220L {
	internal class CNL : CFC {
		private long count = 0;

		public CNL(object value) :
				base(value, -99, false) {
		}

		public void J() {
			count++;
		}

		public long d() {
			long r = count;
			return r;
		}
	}
}
