/*
 * Inserts a record. sj rejects a missing companyid, and BuildInsertObject fills the request from
 * the parsed statement and table metadata and returns the operation name. The operation then runs
 * with isInsert set. Each row the operation reports comes back through sY, which marks one
 * affected row and stores it in F.
 */
using System;

using EvdeFen.Sql;

namespace rno220L {
	internal class uEK : uuZ, gj, LK {
		public void sj(CwN a) {
			P(a);
			bool flag = hi.tz(this.b.Al("companyid"));
			if (flag) {
				throw uSP.H("500", "The CompanyID must be specified in order to communicate with QuickBooks Online.", new object[0]);
			}
			string tableName = this.cnf.GetStatement().GetTableName();
			string operationName = this.BuildInsertObject(a, this.cnf, tableName);
			this.O = this.c.WD();
			flag = hi.tz(operationName);
			if (flag) {
				throw uSP.H("500", "The ObjectType must be IPPTransaction, IPPEntity, or IPPLineItem", new object[0]);
			}
			this.b.gn("isInsert", "true");
			this.F.Clear();
			a.WE(uuZ.l.f(operationName), this.b, this);
			this.i(false);
		}
		
		private string BuildInsertObject(CwN a, EvdeFen.Sql.SqlParser cnf, string tableName) {
			uER uER = new uER();
			uER.y(this.cng);
			uER.v(uuZ.r(a, tableName));
			uER.x(this.c.GetConnectionProperty("CountryCode"));
			string result = "qbippAddJsonObject";
			// Only entity objects pass the connection handle from WD to the builder.
			bool flag = this.q.Equals("IPPEntity");
			if (flag) {
				uER.Z(this.c.WD());
			}
			uER.b(cnf, this.b, a, false);
			return result;
		}
		
		public string Ol() {
			string text = "";
			return text;
		}
		
		public void sY(CRg a) {
			a.gn("@affectedrows", "1");
			this.F.Add(a);
		}
	}
}
