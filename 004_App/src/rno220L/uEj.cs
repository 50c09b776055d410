/*
 * Runs a report query. sj builds the parameter set b from connection settings, the table's extra
 * info and the WHERE clause, then hands it to uSa through ju. CollectFilters walks the criteria
 * tree and records filter values. For each listed report parameter, AddReportParameters prefers
 * those values over same-named connection values. Due-date and report-date bounds are kept in
 * fields and written back as yyyy-MM-dd dates. An AccountType inequality becomes a list of every
 * other account type.
 */
using System;

using EvdeFen.Sql;

namespace rno220L {
	internal class uEj : uuZ, gj {
		private string tableName;
		
		/// <summary>
		/// Column metadata for the queried table, used by CollectFilters and IsFilterColumn.
		/// </summary>
		private VF tableInfo;
		
		/// <summary>
		/// True when a datemacro is given without a startdate or enddate. In that case StartDate
		/// and EndDate are not set here.
		/// </summary>
		private bool dateMacroOnly;
		public void sj(CwN a) {
			this.b = a.As();
			this.k = a;
			hi.AH(this.b, uSK.J, uSK.u);
			this.c = (dR)a.BY("connection");
			uES.IO(this.b, this.c);
			string end = ""; 
			string ecd = ""; 
			string edd = "";
			string edmd = ""; 
			string esd = ""; 
			string ssd = "";
		 
			this.cnf = (EvdeFen.Sql.SqlParser)a.BY("query");
			this.tableName = this.cnf.GetStatement().GetTableName();
			this.cng = BP.M(a, this.tableName, true);
			// Every extra-info entry of the table becomes a parameter, with the "other:" prefix
			// stripped from its name.
			for (int i = 0; i < this.cng.ListExtraInfoNames().Length; i++) {
				this.b.gn(hi.Az(this.cng.ListExtraInfoNames()[i], "other:", ""), this.cng.GetExtraInfo(this.cng.ListExtraInfoNames()[i]));
			}
			this.tableInfo = uuZ.r(this.k, this.tableName);
			EvdeFen.Sql.SqlExpression criteria = this.cnf.GetStatement().GetCriteria();
			// Must run before AddReportParameters, which reads filterValues.
			this.CollectFilters(criteria);
			string[] nameOfExtraInfo = new string[] {
				"Account",
				"AccountType",
				"AccountingMethod",
				"AgingMethod",
				"AgingPeriod",
				"APPaid",
				"ARPaid",
				"BothAmount",
				"Class",
				"Cleared",
				"Columns",
				"CreateDateMacro",
				"Customer",
				"DateMacro",
				"Department",
				"DueDateMacro",
				"Employee",
				"EndCreateDate",
				"EndDate",
				"EndDueDate",
				"EndModDate",
				"GroupBy",
				"Item",
				"Locale",
				"Memo",
				"NumPeriods",
				"Pastdue",
				"PaymentMethod",
				"Printed",
				"ReportDate",
				"ShipVia",
				"SortBy",
				"SortOrder",
				"SourceAccount",
				"SourceAccountType",
				"StartCreateDate",
				"StartDate",
				"StartDueDate",
				"StartModDate",
				"SummarizeColumnsBy",
				"Term",
				"TransactionType",
				"Vendor",
				"JournalCode"
			};
			this.AddReportParameters(a, nameOfExtraInfo);
			// The reporttype connection value wins, and the table's other:reporttype is the
			// fallback.
			this.b.gn("reporttype", (a.Bh("reporttype") == null) ? this.cng.GetExtraInfo("other:reporttype") : a.Bh("reporttype"));
			this.b.gn("PushType", "rows");
			// For example, datemacro=ThisMonth with no startdate or enddate sets dateMacroOnly.
			bool flag = hi.tz(BP.Rw(this.cnf.GetStatement().GetCriteria(), "datemacro")) || !hi.tz(BP.Rw(this.cnf.GetStatement().GetCriteria(), "startdate")) || !hi.tz(BP.Rw(this.cnf.GetStatement().GetCriteria(), "enddate"));
			if (!flag) {
				this.dateMacroOnly = true;
			}
			// Each date present is parsed with Ei.U and rewritten as yyyy-MM-dd.
			flag = !hi.tz(edd);
			if (flag) {
				this.b.gn("EndCreateDate", Ei.U(edd, false, true).lY("yyyy-MM-dd"));
			}
			flag = (!hi.tz(esd) && !this.dateMacroOnly);
			if (flag) {
				this.b.gn("EndDate", Ei.U(esd, false, true).lY("yyyy-MM-dd"));
			}
			// The due-date and report-date values come from CollectFilters. They overwrite the
			// "true" markers that AddReportParameters set under the same names.
			flag = !hi.tz(this.endDueDate);
			if (flag) {
				this.b.gn("EndDueDate", Ei.U(this.endDueDate, false, true).lY("yyyy-MM-dd"));
			}
			flag = !hi.tz(end);
			if (flag) {
				this.b.gn("EndModDate", Ei.U(end, false, true).lY("yyyy-MM-dd"));
			}
			flag = !hi.tz(ecd);
			if (flag) {
				this.b.gn("StartCreateDate", Ei.U(ecd, false, true).lY("yyyy-MM-dd"));
			}
			flag = (!hi.tz(ssd) && !this.dateMacroOnly);
			if (flag) {
				this.b.gn("StartDate", Ei.U(ssd, false, true).lY("yyyy-MM-dd"));
			}
			flag = !hi.tz(this.startDueDate);
			if (flag) {
				this.b.gn("StartDueDate", Ei.U(this.startDueDate, false, true).lY("yyyy-MM-dd"));
			}
			flag = !hi.tz(edmd);
			if (flag) {
				this.b.gn("StartModDate", Ei.U(edmd, false, true).lY("yyyy-MM-dd"));
			}
			flag = !hi.tz(this.reportDate);
			if (flag) {
				this.b.gn("ReportDate", Ei.U(this.reportDate, false, true).lY("yyyy-MM-dd"));
			}
			flag = !hi.tz(a.Bh("Indentation"));
			if (flag) {
				this.b.gn("Indentation", a.Bh("Indentation"));
			}
			// The table's columns setting is passed only when it is non-empty.
			flag = !hi.tz(this.cng.GetExtraInfo("other:columns"));
			if (flag) {
				this.b.gn("columns", this.cng.GetExtraInfo("other:columns"));
			}
			((Cwa)(object)a).ju(new uSa(), this.b);
		}
		
		/// <summary>
		/// A filter value, matched by the lowercased name, replaces the connection value. The name
		/// is set in b even when no value was found.
		/// </summary>
		private void AddReportParameters(CwN a, string[] nameOfExtraInfo) {
			string[] array = nameOfExtraInfo;
			for (int i = 0; i < array.Length; i++) {
				string text = array[i];
				string a2 = a.Bh(text);
				bool flag = this.filterValues.ContainsKey(text.ToLower());
				if (flag) {
					a2 = this.filterValues.w(text.ToLower());
				}
				this.b.gn(text, a2);
			}
		}
		
		/// <summary>
		/// Recurses into both sides of every condition node. For a filter column, = stores the
		/// value, and &lt;&gt; is accepted only for AccountType. &gt; or &gt;= on duedate sets the
		/// start due date. &lt; or &lt;= sets the end due date on duedate or the report date on
		/// reportdate. Any other operator throws unless SupportEnhancedSQL is on, and comparisons
		/// on non-filter columns are ignored.
		/// </summary>
		private void CollectFilters(EvdeFen.Sql.SqlExpression a) {
			bool flag = a is EvdeFen.Sql.SqlCondition;
			if (flag) {
				EvdeFen.Sql.SqlCondition sqlCondition = (EvdeFen.Sql.SqlCondition)a;
				this.CollectFilters(sqlCondition.GetLeft());
				this.CollectFilters(sqlCondition.GetRight());
			} else {
				flag = (a is EvdeFen.Sql.SqlCriteria);
				if (flag) {
					EvdeFen.Sql.SqlCriteria sqlCriteria = (EvdeFen.Sql.SqlCriteria)a;
					EvdeFen.Sql.ComparisonType @operator = sqlCriteria.GetOperator();
					Tq tq = new Tq();
					Tq tq2 = new Tq();
					// BP.y splits the comparison into its column name (tq.M) and its value (tq2).
					BP.y(sqlCriteria, tq, tq2, this.tableInfo, @operator, null);
					bool flag2 = this.IsFilterColumn(tq.M);
					if (flag2) {
						flag = (@operator == EvdeFen.Sql.ComparisonType.EQUAL || (@operator == EvdeFen.Sql.ComparisonType.NOT_EQUAL && hi.MH(tq.M, "AccountType")));
						if (flag) {
							flag = hi.MH(tq.M, "AccountType");
							if (flag) {
								this.filterValues.y(tq.M.ToLower(), this.AccountTypeFilter(tq2.Og(), @operator));
							} else {
								this.filterValues.y(tq.M.ToLower(), tq2.Og());
							}
						} else {
							flag = ((@operator == EvdeFen.Sql.ComparisonType.BIGGER || @operator == EvdeFen.Sql.ComparisonType.BIGGER_EQUAL) && hi.MH(tq.M, "duedate"));
							if (flag) {
								this.filterValues.y("startduedate", "true");
								this.startDueDate = tq2.M;
							} else {
								flag = (@operator == EvdeFen.Sql.ComparisonType.SMALLER_EQUAL || @operator == EvdeFen.Sql.ComparisonType.SMALLER);
								if (flag) {
									flag = hi.MH(tq.M, "duedate");
									if (flag) {
										this.filterValues.y("endduedate", "true");
										this.endDueDate = tq2.M;
									} else {
										flag = hi.MH(tq.M, "reportdate");
										if (flag) {
											this.filterValues.y("reportdate", "true");
											this.reportDate = tq2.M;
										}
									}
								} else {
									flag = !this.c.qq("SupportEnhancedSQL", false);
									if (flag) {
										throw uSP.H("", "The {0} operator is not supported for the column {1} of {2} table.", sqlCriteria.GetOperatorAsString(), tq.M, this.tableName);
									}
								}
							}
						}
					}
				}
			}
		}
		
		/// <summary>
		/// A column counts as a filter unless its other:isNotAFilter extra info reads true, with
		/// false as the default.
		/// </summary>
		private bool IsFilterColumn(string field) {
			bool result = !hi.MP(this.tableInfo.i(field).GetExtraInfo("other:isNotAFilter"), false);
			return result;
		}
		
		/// <summary>
		/// For &lt;&gt;, returns the fixed account-type list with the given value removed. For
		/// example, "Bank" removes the leading "Bank," and "Income" removes ",Income", and the
		/// result then goes through hi.dW. A value absent from the list, or any other operator, is
		/// returned unchanged.
		/// </summary>
		private string AccountTypeFilter(string value, EvdeFen.Sql.ComparisonType filterBy) {
			bool flag = filterBy == EvdeFen.Sql.ComparisonType.NOT_EQUAL;
			string text;
			if (flag) {
				string str = "Bank,OtherCurrentAsset,OtherAsset,FixedAsset,AccountsReceivable,AccountsPayable,CreditCard,OtherCurrentLiability,LongTermLiability,Equity,Income,CostOfGoodsSold,Expense,OtherIncome,OtherExpense,NonPosting";
				flag = str.Contains(value);
				if (flag) {
					flag = str.StartsWith(value);
					if (flag) {
						str = hi.Az(str, value + ",", "");
					} else {
						str = hi.Az(str, "," + value, "");
					}
					str = hi.dW(str);
					text = str;
				} else {
					text = value;
				}
			} else {
				text = value;
			}
		 
			return text;
		}
		public string Ol() {
			string text = null;
			
			return text;
		}
		
		/// <summary>
		/// Keys are lowercased column or parameter names.
		/// </summary>
		private CYK<string, string> filterValues = new CYK<string, string>();
		private string startDueDate = "";
		private string endDueDate = "", reportDate = "";
	}
}
