/*
 * Counting value that also holds a running CFF, starting at decimal zero.
 */
using EvdeFen.Sql;

namespace rno220L {
	internal sealed class CNX : CNL {
		private CFF runningValue;

		public CNX(object value) :
				base(value) {
			runningValue = new CFC(0m);
		}

		public CFF r() {
			CFF r = runningValue;
			return r;
		}

		public void N(CFF value) {
			this.runningValue = value;
		}
	}
}
