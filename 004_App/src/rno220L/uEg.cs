/*
 * Carries out an UPDATE against the remote company service. sj is the entry point. After checking
 * companyid and reading the statement, it takes one of two paths. For UPDATE with a SELECT source
 * it reads the source rows, builds one batch item per row, and when pending reaches K it flushes
 * through FlushBatch, which posts with PostBatch and then calls S. For a plain update it sets id
 * from the criteria and makes one WE call, passing this instance, whose sY appends result rows to
 * F. The fields idList, query, batchRequests, lineIds and lineIdsById carry state between these
 * steps, so one instance serves a single statement.
 */
using System;

namespace rno220L {
	internal class uEg : uuZ, gj, LK {
		public void sj(CwN conn) {
			P(conn);
			string companyid = b.Al("companyid");
			// The company id is checked before anything reads the statement, so a missing value
			// fails with code 500.
			if (hi.tz(companyid)) {
				throw uSP.H("500", "The CompanyID must be specified in order to communicate with QuickBooks Online.", new object[0]);
			}
			this.tableName = cnf.GetStatement().GetTableName();
			// A SELECT on the UPDATE switches on batch mode; otherwise selectTableName stays
			// empty.
			this.isSelectUpdate = !(cnf.GetUpdate().GetSelect() == null);
			this.selectTableName = this.isSelectUpdate ? cnf.GetUpdate().GetSelect().GetTableName() : "";
			this.O = base.c.WD();
			// The base endpoint depends on UseSandbox; realmId and a batch suffix are then
			// appended to it.
			this.batchUrl = (hi.MH(b.Al("UseSandbox"), "true") ? "https://sandbox-quickbooks.api.intuit.com/v3/company/" : "https://quickbooks.api.intuit.com/v3/company/") + b.Al("realmId") + "/batch";
			this.entityName = hi.LX(b.Al("entityname"), "EntityName is required for this operation.");
			if (this.isSelectUpdate) {
				this.operationName = "qbippUpdateObject";
				// Setting cne to LineId switches on the line-id filtering in sj further down and
				// in sY.
				if (hi.MH(base.q, "IPPLineItem")) {
					this.cne = "LineId";
					this.cnk = true;
					EvdeFen.Sql.ColumnInfo columnInfo;
					string parentId = "";
					try {
						OY selectResults = this.O.H(new EvdeFen.Sql.SqlTable(this.selectTableName));
						uui columnMap = new uui(selectResults, cnf.GetUpdate().GetSelect().GetColumns(), cnf.GetUpdate().GetColumns(), new EvdeFen.Sql.SqlTable(cnf.GetUpdate().GetTableName()), base.c);
						int index = 0;
						// Finds the first mapped column named G plus "id" and takes its value as
						// parentId; if no column matches, parentId stays "".
						while (index < columnMap.O.Length) {
							columnInfo = columnMap.J[index];
							if (hi.MH(columnInfo.GetColumnName(), base.G + "id")) {
								parentId = columnMap.b[index];
								break;
							}
							index++;
						}
						CRg[] records = this.i(base.k, selectResults, parentId, columnMap);
						// Each id is added as a comma and then the quoted value, so ids 5 and 7
						// give ,'5','7'; FlushBatch closes the list.
						this.query = "Select * from " + this.entityName.ToLower() + " Where Id IN (";
						int pending = 0;
						int i = 0;
						while (i < records.Length) {
							CRg record = records[i];
							CRg batchItem = conn.As();
							// Every line id of the record is kept so that the result filter can
							// later keep only these lines.
							for (index = 0; index < record.Aq(this.cne); index++) {
								this.lineIds.Add(record.gF(this.cne, index));
							}
							this.cnj = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn>();
							this.y(record);
							b.gn("id", record.Al(base.G + "id"));
							b.gn("isBatchOperation", "false");
							// QuoteValue escapes single quotes with a backslash, so O'Brien
							// becomes O\'Brien.
							this.idList = this.idList + ",'" + QuoteValue(b.Al("id")) + "'";
							pending++;
							this.objectBuilder = new uER(this.cnj, true);
							this.Q();
							string[] lineIdValues = new string[b.Aq("LineId")];
							for (index = 0; index < b.Aq("Lineid"); index++) {
								lineIdValues[index] = b.gF("LineId", index);
							}
							// Links this record id to its line ids; sY checks result rows against
							// this map.
							this.lineIdsById.y(b.Al("id"), lineIdValues);
							hi.ge(b, batchItem, false);
							this.batchRequests.Add(batchItem);
							// Flushes in windows of K items. If K were 30, 65 records would flush
							// 30, then 30, then the remaining 5 after the loop with last set to
							// true.
							if (pending == this.K) {
								this.FlushBatch(conn, false);
								pending = 0;
							}
							i++;
						}
						if (pending > 0) {
							this.FlushBatch(conn, true);
						}
					} catch (System.Exception ex) {
						// Errors are written to the console and then rethrown, so a failed batch
						// update does not go on to the row filtering and result steps below.
						if (!hi.MH(hi.bH(ex), "null")) {
							System.Console.Out.WriteLine(hi.bH(ex));
						}
						throw;
					}
				} else {
					try {
						OY selectResults = this.O.H(new EvdeFen.Sql.SqlTable(this.selectTableName));
						CRg source = conn.As();
						hi.ge(b, source, false);
						this.query = "Select * from " + this.entityName.ToLower() + " Where Id IN (";
						int pending = 0;
						while (selectResults.sp()) {
							CRg batchItem = conn.As();
							b.As(null);
							hi.ge(source, b, false);
							string value = "";
							string[] columns = selectResults.sE();
							for (int i = 0; i < columns.Length; i++) {
								string column = columns[i];
								value = selectResults.WT(selectResults.WY(column));
								// Empty values are skipped, and only the Id column adds to idList
								// and pending, so a row without an Id still adds a batch item but
								// is not counted.
								if (!hi.tz(value)) {
									b.gn(column, value);
									if (hi.MH(column, "Id")) {
										this.idList = this.idList + ",'" + QuoteValue(value) + "'";
										pending++;
									}
								}
							}
							// Fails only when no row so far has supplied an Id, because idList is
							// not cleared row by row.
							if (hi.tz(this.idList)) {
								throw uSP.H("500", "Id must be specified to execute an update.", new object[0]);
							}
							this.objectBuilder = new uER();
							this.objectBuilder.y(cng);
							this.Q();
							hi.ge(b, batchItem, false);
							this.batchRequests.Add(batchItem);
							if (pending == this.K) {
								this.FlushBatch(conn, false);
								pending = 0;
							}
						}
						if (pending > 0) {
							this.FlushBatch(conn, true);
						}
					} catch (System.Exception ex) {
						if (!hi.MH(hi.bH(ex), "null")) {
							System.Console.Out.WriteLine(hi.bH(ex));
						}
						throw;
					}
				}
			} else {
				// Only these three object types set operationName and build an object; other types
				// go to WE with operationName left as it was.
				if (base.q.Equals("IPPTransaction") || base.q.Equals("IPPEntity") || base.q.Equals("IPPLineItem")) {
					this.operationName = "qbippUpdateObject";
					string recordId = BP.Rw(cnf.GetStatement().GetCriteria(), "id");
					string parentId = BP.Rw(cnf.GetStatement().GetCriteria(), base.G + "id");
					string lineKey = BP.Rw(cnf.GetStatement().GetCriteria(), base.R);
					if (base.q.Equals("IPPLineItem") && !hi.tz(lineKey) &&
						!hi.tz(parentId)) {
						recordId = parentId + "|" + lineKey;
						this.lineIds.Add(BP.Rw(cnf.GetStatement().GetCriteria(), this.cne));
					}
					b.gn("id", recordId);
					this.objectBuilder = new uER();
					this.objectBuilder.y(cng);
					this.Q();
				}
				// F is cleared so that it holds only the rows returned by this single call.
				base.F.Clear();
				b.gn("isNormalUpdate", "true");
				((Cwa)conn).WE(uuZ.l.f(this.operationName), b, this);
			}
			// Removes rows whose line id is empty or was never requested; row 0 is always kept.
			// After a removal j steps back so the shifted row is still checked; rows a(1), b(9),
			// c(2) with lineIds {1,2} drop b and then check c at index 1.
			if (!hi.tz(this.cne)) {
				this.cne = this.cne.ToLower();
				for (int j = 0; j < base.F.C(); j++) {
					CRg row = base.F.G(j);
					if (!hi.tz(row.Al(this.cne))) {
						if (!this.lineIds.Contains(row.Al(this.cne))) {
							if (j > 0) {
								base.F.e(j);
								j--;
							}
						}
					} else if (j > 0) {
						base.F.e(j);
						j--;
					}
				}
			}
			if (this.isSelectUpdate) {
				this.S(conn, this.tableName, this.selectTableName);
			} else {
				this.i(false);
			}
		}
		/// <summary>
		/// Clears the property keys, configures objectBuilder and sets includecolumns and isUpdate.
		/// It throws if operationName is empty, so every caller sets operationName before calling
		/// it.
		/// </summary>
		public void Q() {
			b.As("propertyvalue");
			b.As("propertytype");
			b.As("property");
			this.objectBuilder.v(uuZ.r(base.k, this.tableName));
			this.objectBuilder.x(base.c.GetConnectionProperty("CountryCode"));
			this.objectBuilder.y(cng);
			this.objectBuilder.b(cnf, b, base.k, this.isSelectUpdate);
			string includeColumns = this.x(base.k, this, "*", this.tableName);
			b.gn("includecolumns", includeColumns);
			b.gn("isUpdate", "true");
			if (hi.tz(this.operationName)) {
				throw uSP.H("500", "The ObjectType must be IPPTransaction, IPPEntity, or IPPLineItem", new object[0]);
			}
		}
		public string Ol() {
			return "";
		}
		/// <summary>
		/// In line-item batch mode, a row with an empty line id is dropped. A row whose line id was
		/// recorded for its parent id also gets Success set to true, and any other row with a line
		/// id gets only AffectedRows. In every other mode the row is added unchanged.
		/// </summary>
		public void sY(CRg rtrsLib) {
			if (this.isSelectUpdate && !hi.tz(this.cne)) {
				bool isKnownLine = hi.MV(this.lineIdsById.w(rtrsLib.Al(base.G + "id")), rtrsLib.Al("Lineid"));
				if (!hi.tz(rtrsLib.Al(this.cne)) && isKnownLine) {
					rtrsLib.gn("Success", "true");
					rtrsLib.gn("AffectedRows", "1");
					base.F.Add((object)rtrsLib);
				} else if (!hi.tz(rtrsLib.Al(this.cne))) {
					rtrsLib.gn("AffectedRows", "1");
					base.F.Add((object)rtrsLib);
				}
			} else {
				base.F.Add((object)rtrsLib);
			}
		}
		private void PostBatch(string location, CwN conn) {
			b.gn("postDataBatch", this.batchPostData);
			b.gn("batchUrl", location);
			b.gn("isBatchOperation", "true");
			conn.WE(new uSg(), b, this);
		}
		/// <summary>
		/// For a transaction or entity, the result is the update operation, and a missing id
		/// throws. For a line item, the id comes from the parent entity's id column and
		/// updateelement from linekey. Any other type returns opType unchanged.
		/// </summary>
		private string ResolveOperation(string opType) {
			if (base.q.Equals("IPPTransaction") || base.q.Equals("IPPEntity")) {
				opType = "qbippUpdateObject";
				string id = this.isSelectUpdate ? b.Al("id") : BP.Rw(cnf.GetStatement().GetCriteria(), "id");
				if (hi.tz(id)) {
					throw uSP.H("500", "Id must be specified to execute an update.", new object[0]);
				}
			} else if (base.q.Equals("IPPLineItem")) {
				opType = "qbippUpdateObject";
				string parentEntity = b.Al("entityname");
				b.gn("id", this.isSelectUpdate ? b.Al(parentEntity + "id") : BP.Rw(cnf.GetStatement().GetCriteria(), parentEntity + "id"));
				if (!this.isSelectUpdate) {
					b.gn("lineid", BP.Rw(cnf.GetStatement().GetCriteria(), "lineid"));
				}
				b.gn("updateelement", b.Al("linekey"));
			}
			return opType;
		}
		private void FlushBatch(CwN conn, bool last) {
			// Starts at offset 1, just past the leading comma that each append adds to idList.
			this.idList = CBK.N(this.idList, 1, this.idList.Length);
			this.query = this.query + this.idList + ")";
			// For these tables the query also matches inactive rows.
			string[] activeTables = new string[] { "Accounts", "Customers", "items", "Employees", "Departments", "Class", "PaymentMethods" };
			if (hi.MV(activeTables, this.tableName)) {
				this.query += " AND Active IN (true, false)";
			}
			// An exception while these keys are set is caught here, so building and posting the
			// batch still goes ahead.
			try {
				b.gn("query", this.query);
				b.gn("isBatchOperation", "false");
				this.operationName = this.ResolveOperation(this.operationName);
				b.gn("operationName", this.operationName);
			} catch (System.Exception) {
			}
			this.batchPostData = new uSg().t(conn, this.batchRequests, b);
			// Posting and result handling happen only when t produced post data for this window.
			if (!hi.tz(this.batchPostData)) {
				this.PostBatch(this.batchUrl, conn);
				this.S(conn, this.tableName, this.selectTableName);
			}
			// Resets the query, idList and batchRequests for the next window; after the final
			// flush they are left as they are.
			if (!last) {
				this.query = "Select * from " + this.entityName.ToLower() + " Where Id IN (";
				this.idList = "";
				this.batchRequests.Clear();
			}
		}
		private static string QuoteValue(string value) {
			return value == null ? value : value.Replace("'", "\\'");
		}
		private string operationName = "";
		private uER objectBuilder = null;
		private string tableName = "";
		private bool isSelectUpdate = false;
		/// <summary>
		/// The line ids requested in this statement, used to filter rows in F.
		/// </summary>
		private YaZ<string> lineIds = new YaZ<string>();
		private string batchUrl = "";
		private string selectTableName = "";
		private string batchPostData = "";
		private string query = "";
		private string idList = "";
		public uEg() {
		}

		private string entityName = "";
		private YaZ<CRg> batchRequests = new YaZ<CRg>();
		/// <summary>
		/// Maps each record id to the line ids that were sent for it.
		/// </summary>
		private CYK<string, string[]> lineIdsById = new CYK<string, string[]>();
	}
}
