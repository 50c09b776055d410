/*
 * Fills b from the inputs and connection for the operation named by operationname, giving scope a
 * default when it is empty. It adds client_secret to sensitiveurlparams and enables post-data
 * encoding. The operation runs only when CustomBaseURL is empty.
 */
namespace rno220L {
	internal class uEq : uuZ, gj {
		public void sj(CwN a) {
			base.k = a;
			string operationName = a.Bh("operationname");
			this.b = a.As();
			hi.AH(this.b, uSK.J, uSK.u);
			hi.ge(a.Al(), this.b, false);
			uES.IO(this.b, (dR)a.BY("connection"));
			bool flag = hi.tz(this.b.Al("scope"));
			if (flag) {
				this.b.gn("scope", "com.intuit.quickbooks.accounting");
			}
			this.F.Clear();
			this.AddSensitiveParameters();
			flag = hi.tz(this.b.Al("CustomBaseURL"));
			if (flag) {
				((Cwa)(object)a).ju(uuZ.l.f(operationName), this.b);
			}
		}
		
		private void AddSensitiveParameters() {
			// For example, "code" becomes "code,client_secret", and an empty list becomes just
			// "client_secret".
			string text = hi.Mj(this.b.Al("sensitiveurlparams"), "");
			bool flag = text.Length > 0;
			if (flag) {
				text += ",";
			}
			text += "client_secret";
			this.b.gn("encodingsensitivepostdata", "true");
			this.b.gn("sensitiveurlparams", text);
		}
		
		public string Ol() {
			string text = "";
			return text;
		}
	}
}
