/*
 * Copies the defaults, inputs and connection settings into b, clears earlier result rows, and runs
 * the operation named by operationname.
 */
namespace rno220L {
	internal class uEw : uuZ, gj {
		public void sj(CwN a) {
			this.k = a;
			this.b = a.As();
			hi.AH(this.b, uSK.J, uSK.u);
			hi.ge(a.Al(), this.b, false);
			uES.IO(this.b, (dR)a.BY("connection"));
			string operationName = a.Bh("operationname");
			this.F.Clear();
			((Cwa)(object)a).ju(uuZ.l.f(operationName), this.b);
		}
		
		
		public string Ol() {
			string text = "";
			return text;
		}
	}
}
