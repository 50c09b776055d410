/*
 * Deletes records either singly or in batches. Without a select inside the DELETE,
 * ResolveOperation picks the operation and id, the operation runs with isDelete set, and the
 * result is written straight to a. With a select, every row it returns becomes one delete item.
 * Transaction and entity items are added to an XML batch request, which SendBatch posts every K
 * items and once more for the remainder. Line-item deletes instead run as one update per row. sY
 * numbers each returned row and skips the numbers of items whose body failed to build.
 */
using EvdeFen.Sql;

namespace rno220L {
	internal class uEN : uuZ, gj, LK {
		/// <summary>
		/// Item numbers whose body was an error text, so sY can skip them. The map is created for
		/// each batch run and dropped when the run ends.
		/// </summary>
		private CYK<int, bool> failedItems;

		public void sj(CwN a) {
			P(a);
			
			string d = "";
			// The sandbox host is used only when UseSandbox matches "true". realmId and /batch are
			// then appended to it.
			string e = ((!hi.MH(this.b.Al("UseSandbox"), "true")) ? "https://quickbooks.api.intuit.com/v3/company/" : "https://sandbox-quickbooks.api.intuit.com/v3/company/") + this.b.Al("realmId") + "/batch";
			
			bool flag = hi.tz(this.b.Al("companyid"));
			if (flag) {
				throw uSP.H("500", "The CompanyID must be specified in order to communicate with QuickBooks Online.", new object[0]);
			}
			EvdeFen.Sql.SqlParser sqlParser = (EvdeFen.Sql.SqlParser)a.BY("query");
			
			string a2 = sqlParser.GetStatement().GetTableName();
			// A select inside the DELETE turns on batch mode, and text then names that select's
			// table.
			this.isBatch = !(sqlParser.GetDelete().GetSelect() == null);
			string text = (this.isBatch ? sqlParser.GetDelete().GetSelect().GetTableName() : "");
			flag = hi.tz(this.cne);
			if (!flag) {
				// keyColumn is cne with every underscore removed.
				this.keyColumn = hi.Az(this.cne, "_", "");
			}
			bool flag2 = !this.isBatch;
			if (!flag2) {
				this.O = this.c.WD();
				this.failedItems = new CYK<int, bool>();
				
				try {
					// num counts the items in the current batch, and b keeps the latest item body
					// for the final flush.
					OY sqlTable = this.O.H(new EvdeFen.Sql.SqlTable(text));
					string b = "";
					int num = 1;
					CRg cRg = a.As();
					// cRg snapshots the starting parameters. Each row clears b and restores them,
					// so values from the previous row do not carry over.
					hi.ge(this.b, cRg, false);
					while (sqlTable.sp()) {
						this.b.As(null);
						hi.ge(cRg, this.b, false);
						string a3 = "";
						string[] array = sqlTable.sE();
						int i = 0;
						while (i < array.Length) {
							string b2 = array[i];
							a3 = sqlTable.WT(sqlTable.WY(b2));
							flag = hi.tz(a3);
							// Only non-empty column values overwrite parameters.
							if (!flag) {
								this.b.gn(b2, a3);
							}
							i++;
						}
						d = this.ResolveOperation(d);
						flag2 = !hi.MH(d, "qbippUpdateObject");
						if (flag2) {
							string str = this.b.Al("synctoken");
							// Without a synctoken the body comes from uSY.r. With one, a minimal
							// XML body holding the entity name, Id and SyncToken is built here.
							flag = hi.tz(str);
							if (flag) {
								b = new uSY().r(a, this.b);
							} else {
								b = string.Concat(new string[] {
									"<",
									this.b.Al("entityname"),
									" xmlns=\"http://schema.intuit.com/finance/v3\">\r\n  <Id>",
									hi.dC(this.b.Al("id")),
									"</Id>\r\n  <SyncToken>",
									hi.dC(this.b.Al("synctoken")),
									"</SyncToken>\r\n</",
									this.b.Al("entityname"),
									">\r\n"
								});
							}
							// An error text is split on dots. For example,
							// "ErrorBatchDelete[400].Msg.Desc" gives status "400", message "Msg"
							// and description "Desc". The item is then reported as a failed row
							// instead of being batched.
							flag = b.Contains("ErrorBatchDelete");
							if (flag) {
								string[] array2 = hi.PP(b, ".");
								CRg cRg2 = a.As();
								this.hasFailures = true;
								flag = array2.Length >= 3;
								if (flag) {
									flag = (array2[0].Contains("[") || array2[0].Contains("]"));
									if (flag) {
										cRg2.gn("ErrorStatusCode", hi.PP(hi.PP(array2[0], "[")[1], "]")[0]);
									} else {
										cRg2.gn("ErrorStatusCode", null);
									}
									cRg2.gn("ErrorMessage", array2[1]);
									cRg2.gn("ErrorDescription", array2[2]);
								} else {
									cRg2.gn("ErrorStatusCode", null);
									cRg2.gn("ErrorMessage", b);
									cRg2.gn("ErrorDescription", null);
								}
								cRg2.gn("Success", "false");
								cRg2.gn("AffectedRows", "0");
								cRg2.gn("BatchNumber", hi.ta(this.itemNumber));
								this.failedItems.y(this.itemNumber, true);
								this.F.Add(cRg2);
							} else {
								// When this item fills the batch, it is appended, the envelope is
								// closed and sent, and a new request is started.
								flag = (num == this.K);
								if (flag) {
									this.AppendBatch(b, num, false);
									this.AppendBatch(b, num, true);
									this.SendBatch(e, a);
									num = 1;
									this.batchRequest = null;
									this.batchRequest = new CBB("<IntuitBatchRequest xmlns=\"http://schema.intuit.com/finance/v3\">\n");
								} else {
									this.AppendBatch(b, num, false);
									num++;
								}
							}
						} else {
							this.b.gn("isDelete", "true");
							this.isLineItemDelete = true;
							a.WE(uuZ.l.f(d), this.b, this);
							CRg cRg3 = a.As();
							cRg3.gn(this.b.Al("entityname") + "id", this.b.Al("id"));
							cRg3.gn(this.keyColumn, this.b.Al(this.keyColumn));
							// Line-item deletes report their own row and take the next
							// batchNumber, because sY ignores rows once isLineItemDelete is set.
							int number = this.batchNumber++;
							cRg3.gn("BatchNumber", hi.ta(number));
							cRg3.gn("Success", "true");
							cRg3.gn("ErrorStatusCode", null);
							cRg3.gn("ErrorMessage", null);
							cRg3.gn("ErrorDescription", null);
							cRg3.gn("AffectedRows", "1");
							this.F.Add(cRg3);
						}
						// itemNumber advances for every source row, failed or not, so failure rows
						// and sY numbering line up.
						this.itemNumber++;
					}
					// Flushes a partly filled batch. With the closing flag set, AppendBatch
					// ignores the body argument.
					flag = (num > 1);
					if (flag) {
						this.AppendBatch(b, num, true);
						this.SendBatch(e, a);
					}
					flag = this.hasFailures;
					if (flag) {
						// Failure rows are added as they occur, while success rows arrive with
						// each batch response, so all rows are reordered by BatchNumber.
						this.F.Sort(new uEa());
					}
					flag = (this.failedItems != null);
					if (flag) {
						this.failedItems = null;
					}
					this.S(a, a2, text);
				} catch (System.Exception ex) {
					System.Console.Out.WriteLine(hi.bH(ex));
					throw;
				}
			} else {
				d = this.ResolveOperation(d);
				flag = hi.tz(d);
				if (flag) {
					throw uSP.H("500", "The ObjectType must be IPPTransaction, IPPEntity, or IPPLineItem", new object[0]);
				}
				this.F.Clear();
				// The Id comes from the WHERE criteria when it is present there.
				string text3 = BP.Rw(sqlParser.GetStatement().GetCriteria(), "Id");
				flag = !hi.tz(text3);
				if (flag) {
					this.b.gn("Id", text3);
				}
				this.b.gn("isDelete", "true");
				a.WE(uuZ.l.f(d), this.b, this);
				// The single result row is built on a: one affected row plus the id columns that
				// fit the chosen operation.
				a.jm("@affectedrows", "1");
				flag = hi.MH(d, "qbippUpdateObject");
				if (flag) {
					a.jm(this.b.Al("entityname") + "id", this.b.Al("id"));
					a.jm(this.keyColumn, this.b.Al(this.keyColumn));
				} else {
					a.jm("id", this.b.Al("id"));
				}
				a.AO();
			}
		}
		
		/// <summary>
		/// Returns the operation name and prepares b. Transactions and entities map to
		/// qbippDeleteObject and must have an id, taken from the row in batch mode and from the
		/// criteria otherwise. Line items map to qbippUpdateObject: id comes from the
		/// &lt;entityname&gt;id column, lineid from the criteria outside batch mode, and
		/// deleteelement from linekey. Any other type returns the argument unchanged.
		/// </summary>
		private string ResolveOperation(string a) {
			bool flag = this.q.Equals("IPPTransaction") || this.q.Equals("IPPEntity");
			string text;
			if (flag) {
				a = "qbippDeleteObject";
				text = (this.isBatch ? this.b.Al("id") : BP.Rw(this.cnf.GetStatement().GetCriteria(), "id"));
				flag = hi.tz(text);
				if (flag) {
					throw uSP.H("500", "Id must be specified to execute a delete.", new object[0]);
				}
			} else {
				flag = this.q.Equals("IPPLineItem");
				if (flag) {
					a = "qbippUpdateObject";
					string text2 = this.b.Al("entityname");
					this.b.gn("id", this.isBatch ? this.b.Al(text2 + "id") : BP.Rw(this.cnf.GetStatement().GetCriteria(), text2 + "id"));
					flag = !this.isBatch;
					if (flag) {
						this.b.gn("lineid", BP.Rw(this.cnf.GetStatement().GetCriteria(), "lineid"));
					}
					this.b.gn("deleteelement", this.b.Al("linekey"));
				}
			}
			text = a;
			return text;
		}
		
		/// <summary>
		/// When flag is false, adds a delete item whose bId is "bid" plus i. When flag is true,
		/// only closes the envelope.
		/// </summary>
		private void AppendBatch(string a, int i, bool flag) {
			bool flag2 = !flag;
			if (flag2) {
				this.batchRequest.AR("<BatchItemRequest bId=\"bid").AR(hi.ta(i)).AR("\" operation=\"delete\">\n").AR(a).AR("</BatchItemRequest>\n");
			}
			flag2 = flag;
			if (flag2) {
				this.batchRequest.AR("</IntuitBatchRequest>");
			}
		}
		
		/// <summary>
		/// Hands the finished body and endpoint to uSY through b, and response rows then arrive in
		/// sY. batchRequest becomes null, so a new request must be created before the next append.
		/// </summary>
		private void SendBatch(string a, CwN dq) {
			this.b.gn("postDataBatch", this.batchRequest.ToString());
			this.b.gn("batchUrl", a);
			this.b.gn("isBatchOperation", "true");
			this.batchRequest = null;
			dq.WE(new uSY(), this.b, this);
		}
		
		public string Ol() {
			string text = "";
			return text;
		}
		
		public void sY(CRg a) {
			// Example: if item 2 failed, the responses are numbered 1, 3 and 4.
			bool flag = this.isBatch && !this.isLineItemDelete;
			if (flag) {
				while (this.failedItems.ContainsKey(this.batchNumber) && this.failedItems.w(this.batchNumber)) {
					this.batchNumber++;
				}
				CRg cRg = a;
				int num = this.batchNumber;
				this.batchNumber = num + 1;
				string text = hi.ta(num);
				cRg.gn("BatchNumber", text);
				a.gn("AffectedRows", "1");
				this.F.Add(a);
			}
		}
		
		/// <summary>
		/// batchNumber is the next number given to a reported row, and itemNumber is the current
		/// source row. Both start at 1 so they match.
		/// </summary>
		private bool isBatch = false;
		private CBB batchRequest = new CBB("<IntuitBatchRequest xmlns=\"http://schema.intuit.com/finance/v3\">\n");
		
		private int batchNumber = 1;
		private int itemNumber = 1;
		
		private bool hasFailures = false;
		
		private bool isLineItemDelete = false;
		
		private string keyColumn = "";
	}
}
