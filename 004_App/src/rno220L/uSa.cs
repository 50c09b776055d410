/*
 * Runs a QuickBooks Online report request and turns the returned report into output rows or column
 * metadata on the connection. sj stores the connection and flags the CustomerBalanceDetail report.
 * RunReport then maps connection settings to report query parameters, builds the report URL, sends
 * the GET and parses the response with uSL. Depending on PushType, either PushRows walks the row
 * tree recursively and emits rows, or AddColumns walks the column tree so that column names and
 * types are emitted. The fields rowType, rowGroups, sectionDepth, inSummary, keepGroup and
 * headerLabel carry state across recursive PushRows calls, so one instance serves one report
 * traversal at a time.
 */
using System;
using System.Collections.Generic;
using rno220L;

namespace rno220L {
	internal class uSa : uEX, gj
	{
		/// <summary>
		/// Holds the latest first-column value from a CustomerBalanceDetail header row; it is
		/// repeated as ColumnLabel on the rows that follow.
		/// </summary>
		private string headerLabel = null;
		
		/// <summary>
		/// Holds the type attribute of the most recent Row; it is reset to empty after each
		/// PushRows level writes it.
		/// </summary>
		private string rowType = null;
		
		/// <summary>
		/// Stack of group names from the outermost section inward, joined with | to form RowGroup.
		/// </summary>
		private YaZ<string> rowGroups = new YaZ<string>();
		
		private bool indent = false;
		
		
		/// <summary>
		/// Set in sj when reporttype matches CustomerBalancedetail through hi.MH; it turns on
		/// header label tracking.
		/// </summary>
		private bool customerBalanceDetail;
		
		/// <summary>
		/// Counts section rows entered and not yet closed by a Summary; it is used to trim
		/// rowGroups when a summary ends.
		/// </summary>
		private int sectionDepth = 0;
		
		private bool inSummary = false;
		
		/// <summary>
		/// Cleared when a data row carries a group that is not yet in rowGroups, so that group is
		/// removed again once the row is emitted.
		/// </summary>
		private bool keepGroup = true;
		
		/// <summary>
		/// request.J() runs in the finally block whether the report succeeds or throws.
		/// </summary>
		public void sj(CwN connection)
		{
			this.q = connection;
			this.customerBalanceDetail = hi.MH(this.q.Bh("reporttype"), "CustomerBalancedetail");
			uEX.nO request = new uEX.nO(this.q.Al());
			try
			{
				this.RunReport(request);
			}
			finally
			{
				request.J();
			}
		}
		
		private void RunReport(uEX.nO request)
		{
			this.x(true);
			string response;
			// Each filter is added only when hi.tz does not hold for its connection setting. The
			// connection's PascalCase keys map to the API's snake_case query names, and every
			// value passes through hi.dd.
			CBu query = new CBu();
			if (!hi.tz(this.q.Bh("Account")))
			{
				query.b("account", hi.dd(this.q.Bh("Account")));
			}
			if (!hi.tz(this.q.Bh("AccountType")))
			{
				query.b("account_type", hi.dd(this.q.Bh("AccountType")));
			}
			if (!hi.tz(this.q.Bh("AccountingMethod")))
			{
				query.b("accounting_method", hi.dd(this.q.Bh("AccountingMethod")));
			}
			if (!hi.tz(this.q.Bh("AgingMethod")))
			{
				query.b("aging_method", hi.dd(this.q.Bh("AgingMethod")));
			}
			if (!hi.tz(this.q.Bh("AgingPeriod")))
			{
				query.b("aging_period", hi.dd(this.q.Bh("AgingPeriod")));
			}
			if (!hi.tz(this.q.Bh("APPaid")))
			{
				query.b("appaid", hi.dd(this.q.Bh("APPaid")));
			}
			if (!hi.tz(this.q.Bh("ARPaid")))
			{
				query.b("arpaid", hi.dd(this.q.Bh("ARPaid")));
			}
			if (!hi.tz(this.q.Bh("BothAmount")))
			{
				query.b("bothamount", hi.dd(this.q.Bh("BothAmount")));
			}
			if (!hi.tz(this.q.Bh("Class")))
			{
				query.b("class", hi.dd(this.q.Bh("Class")));
			}
			if (!hi.tz(this.q.Bh("Cleared")))
			{
				query.b("cleared", hi.dd(this.q.Bh("Cleared")));
			}
			if (!hi.tz(this.q.Bh("Columns")))
			{
				query.b("columns", hi.dd(this.q.Bh("Columns")));
			}
			if (!hi.tz(this.q.Bh("CreateDateMacro")))
			{
				query.b("createdate_macro", hi.dd(this.q.Bh("CreateDateMacro")));
			}
			if (!hi.tz(this.q.Bh("Customer")))
			{
				query.b("customer", hi.dd(this.q.Bh("Customer")));
			}
			if (!hi.tz(this.q.Bh("DateMacro")))
			{
				query.b("date_macro", hi.dd(this.q.Bh("DateMacro")));
			}
			if (!hi.tz(this.q.Bh("Department")))
			{
				query.b("department", hi.dd(this.q.Bh("Department")));
			}
			if (!hi.tz(this.q.Bh("DocNum")))
			{
				query.b("docnum", hi.dd(this.q.Bh("DocNum")));
			}
			if (!hi.tz(this.q.Bh("DueDateMacro")))
			{
				query.b("duedate_macro", hi.dd(this.q.Bh("DueDateMacro")));
			}
			if (!hi.tz(this.q.Bh("Employee")))
			{
				query.b("employee", hi.dd(this.q.Bh("Employee")));
			}
			if (!hi.tz(this.q.Bh("EndCreateDate")))
			{
				query.b("end_createdate", hi.dd(this.q.Bh("EndCreateDate")));
			}
			if (!hi.tz(this.q.Bh("EndDate")))
			{
				// EndDate and StartDate are the only settings reparsed through Ei.U and rewritten
				// as yyyy-MM-dd; the other date settings are sent as given.
				query.b("end_date", hi.dd(Ei.U(this.q.Bh("EndDate"), false, true).lY("yyyy-MM-dd")));
			}
			if (!hi.tz(this.q.Bh("EndDueDate")))
			{
				query.b("end_duedate", hi.dd(this.q.Bh("EndDueDate")));
			}
			if (!hi.tz(this.q.Bh("EndModDate")))
			{
				query.b("end_moddate", hi.dd(this.q.Bh("EndModDate")));
			}
			if (!hi.tz(this.q.Bh("GroupBy")))
			{
				query.b("group_by", hi.dd(this.q.Bh("GroupBy")));
			}
			if (!hi.tz(this.q.Bh("Item")))
			{
				query.b("item", hi.dd(this.q.Bh("Item")));
			}
			if (!hi.tz(this.q.Bh("Memo")))
			{
				query.b("memo", hi.dd(this.q.Bh("Memo")));
			}
			if (!hi.tz(this.q.Bh("ModDateMacro")))
			{
				query.b("moddate_macro", hi.dd(this.q.Bh("ModDateMacro")));
			}
			if (!hi.tz(this.q.Bh("NumPeriods")))
			{
				query.b("num_periods", hi.dd(this.q.Bh("NumPeriods")));
			}
			if (!hi.tz(this.q.Bh("PastDue")))
			{
				query.b("past_due", hi.dd(this.q.Bh("PastDue")));
			}
			if (!hi.tz(this.q.Bh("PaymentMethod")))
			{
				query.b("payment_method", hi.dd(this.q.Bh("PaymentMethod")));
			}
			if (!hi.tz(this.q.Bh("Printed")))
			{
				query.b("printed", hi.dd(this.q.Bh("Printed")));
			}
			if (!hi.tz(this.q.Bh("ReportDate")))
			{
				query.b("report_date", hi.dd(this.q.Bh("ReportDate")));
			}
			if (!hi.tz(this.q.Bh("ShipVia")))
			{
				query.b("shipvia", hi.dd(this.q.Bh("ShipVia")));
			}
			if (!hi.tz(this.q.Bh("SortBy")))
			{
				query.b("sort_by", hi.dd(this.q.Bh("SortBy")));
			}
			if (!hi.tz(this.q.Bh("SortOrder")))
			{
				query.b("sort_order", hi.dd(this.q.Bh("SortOrder")));
			}
			if (!hi.tz(this.q.Bh("SourceAccount")))
			{
				query.b("source_account", hi.dd(this.q.Bh("SourceAccount")));
			}
			if (!hi.tz(this.q.Bh("SourceAccountType")))
			{
				query.b("source_account_type", hi.dd(this.q.Bh("SourceAccountType")));
			}
			if (!hi.tz(this.q.Bh("StartCreateDate")))
			{
				query.b("start_createdate", hi.dd(this.q.Bh("StartCreateDate")));
			}
			if (!hi.tz(this.q.Bh("StartDate")))
			{
				query.b("start_date", hi.dd(Ei.U(this.q.Bh("StartDate"), false, true).lY("yyyy-MM-dd")));
			}
			if (!hi.tz(this.q.Bh("StartDueDate")))
			{
				query.b("start_duedate", hi.dd(this.q.Bh("StartDueDate")));
			}
			if (!hi.tz(this.q.Bh("StartModDate")))
			{
				query.b("start_moddate", hi.dd(this.q.Bh("StartModDate")));
			}
			if (!hi.tz(this.q.Bh("SummarizeColumnsBy")))
			{
				// The setting SummarizeColumnsBy maps to the singular query name
				// summarize_column_by.
				query.b("summarize_column_by", hi.dd(this.q.Bh("SummarizeColumnsBy")));
			}
			if (!hi.tz(this.q.Bh("Term")))
			{
				query.b("term", hi.dd(this.q.Bh("Term")));
			}
			if (!hi.tz(this.q.Bh("TransactionType")))
			{
				query.b("transaction_type", hi.dd(this.q.Bh("TransactionType")));
			}
			if (!hi.tz(this.q.Bh("Vendor")))
			{
				query.b("vendor", hi.dd(this.q.Bh("Vendor")));
			}
			if (!hi.tz(this.q.Bh("JournalCode")))
			{
				query.b("journal_code", hi.dd(this.q.Bh("JournalCode")));
			}
			// A true usesandbox setting switches to the sandbox host even when CustomBaseURL is
			// set.
			string baseUrl = (!hi.tz(this.q.Bh("CustomBaseURL"))) ? this.q.Bh("CustomBaseURL") : "https://quickbooks.api.intuit.com";
			if (!hi.tz(this.q.Bh("usesandbox")) && hi.ML(this.q.Bh("usesandbox"), false))
			{
				baseUrl = "https://sandbox-quickbooks.api.intuit.com";
			}
			// Only the FR locale is kept, in upper case, and appended straight to the report type:
			// reporttype ProfitAndLoss with locale fr gives .../reports/ProfitAndLossFR. Any other
			// locale gives no suffix.
			string localeSuffix = hi.Mj(this.q.Bh("locale"), "").ToUpper();
			if (!localeSuffix.Equals("FR"))
			{
				localeSuffix = "";
			}
			string url = string.Concat(new string[]
			{
				baseUrl,
				"/v3/company/",
				hi.dW(this.q.Bh("realmid")),
				"/reports/",
				hi.dW(this.q.Bh("reporttype")),
				localeSuffix
			});
			// The second argument for minorversion depends on the path: 8 for the plain report
			// path and 4 for the FR variant.
			if ("".Equals(localeSuffix))
			{
				query.b("minorversion", hi.Mj(this.q.Bh("minorversion"), "8"));
			}
			else
			{
				query.b("minorversion", hi.Mj(this.q.Bh("minorversion"), "4"));
			}
			response = this.E(request, "GET", url, query, this.q.Bh("qbedition"), "", this.coa);
			uSL parser = new uSL(this.q);
			// The parsed tree must have more than two top-level children: child 1 holds column
			// metadata and child 2 the rows. Otherwise hh is thrown.
			parser.J("", "Report", response);
			bool pushRows = true;
			if (!hi.tz(this.q.Bh("PushType")))
			{
				// Rows are pushed unless PushType equals columns in any letter case.
				pushRows = !this.q.Bh("PushType").ToLower().Equals("columns");
			}
			if (parser.G() != null && parser.G().C() > 2)
			{
				// indent is set before the branch but only PushRows reads it.
				this.indent = hi.ML(this.q.Bh("Indentation"), false);
				if (pushRows)
				{
					this.PushRows(parser.G().G(2), this.q);
					return;
				}
				// Column mode emits metadata instead of data: one columnname#/columntype# pair per
				// leaf column, then the fixed RowType, RowGroup and RowId columns that PushRows
				// fills, and a single AO call.
				CdL<uSq> columns = new CdL<uSq>();
				for (int i = 0; i < parser.G().G(1).H.C(); i++)
				{
					this.AddColumns(parser.G().G(1).H.G(i), columns, "");
				}
				for (int i = 0; i < columns.C(); i++)
				{
					this.q.jm("columnname#", columns.N(i).b);
					this.q.jm("columntype#", columns.N(i).j);
				}
				this.q.jm("columnname#", "RowType");
				this.q.jm("columntype#", "RowType");
				this.q.jm("columnname#", "RowGroup");
				this.q.jm("columntype#", "RowGroup");
				this.q.jm("columnname#", "RowId");
				this.q.jm("columntype#", "RowId");
				this.q.AO();
				return;
			}
			else
			{
				throw new hh("A problem was encountered while retrieving the report. Unable to retrieve column metadata.");
			}
		}
		
		/// <summary>
		/// Walks one node of the row tree depth-first. ColData children supply this level's values,
		/// Row children update type and group state before recursing, and Summary children set
		/// inSummary before recursing. Other children are recursed into directly. After the
		/// children, RowType and RowGroup are written, and a row is emitted only if this level saw
		/// at least one value attribute.
		/// </summary>
		private void PushRows(uSS node, CwN connection)
		{
			bool pushed = false;
			// column counts value attributes in order, empty ones included, so ColumnValue numbers
			// stay aligned with report positions. For cells that are empty, empty and filled, the
			// filled one becomes ColumnValue3.
			int column = 1;
			for (int i = 0; i < node.H.C(); i++)
			{
				uSS child = node.H.G(i);
				if (child.U.Equals("ColData"))
				{
					for (int j = 0; j < child.N.C(); j++)
					{
						if (child.N.G(j).U.Equals("value"))
						{
							if (!hi.tz(child.N.G(j).g))
							{
								CBB value = new CBB();
								string path = child.d;
								// With Indentation on, the first column gets two spaces for each
								// element of hi.PP(path, "Row_") past the second, so deeper rows
								// are indented further.
								if (this.indent && column == 1)
								{
									string[] parts = hi.PP(path, "Row_");
									for (int k = 2; k < parts.Length; k++)
									{
										value.AR("  ");
									}
								}
								value.AR(hi.du(child.N.G(j).g));
								// In CustomerBalanceDetail, a first-column value from a header row
								// is remembered. Every first column is then written as ColumnLabel
								// with the latest label, next to its own ColumnValue1.
								if (hi.MH(path, "Rows_Row_Header_ColData") && this.customerBalanceDetail && column == 1)
								{
									this.headerLabel = value.ToString();
								}
								if (this.customerBalanceDetail && column == 1)
								{
									connection.jm("ColumnLabel", this.headerLabel);
									connection.jm("ColumnValue" + column, value.ToString());
								}
								else
								{
									connection.jm("ColumnValue" + column, value.ToString());
								}
							}
							column++;
							if (!pushed)
							{
								pushed = true;
							}
						}
						else
						{
							if (child.N.G(j).U.Equals("id"))
							{
								connection.jm("RowId", child.N.N(j).g);
							}
						}
					}
				}
				else
				{
					if (child.U.Equals("Row"))
					{
						for (int j = 0; j < child.N.C(); j++)
						{
							if (child.N.N(j) != null && hi.MH(child.N.N(j).U, "type"))
							{
								this.rowType = child.N.N(j).g;
							}
							else
							{
								if (child.N.N(j) != null && hi.MH(child.N.N(j).U, "group"))
								{
									string groupName = child.N.N(j).g;
									// This test runs before the stack changes and uses the rowType
									// already read, so it depends on the type attribute coming
									// before group. A data row that brings a new group is then
									// marked for removal after its row is emitted.
									if (hi.MH(this.rowType, "data") && !this.rowGroups.Contains(groupName))
									{
										this.keepGroup = false;
									}
									// A path that matches Rows_Row starts a new stack holding only
									// this group. Deeper rows push their group unless the stack
									// size already equals hi.PP(child.d, "_").Length - 2.
									if (hi.MH(child.d, "Rows_Row"))
									{
										this.rowGroups = new YaZ<string>();
										this.rowGroups.Add(groupName);
									}
									else
									{
										if (this.rowGroups.gm() != hi.PP(child.d, "_").Length - 2)
										{
											this.rowGroups.Add(groupName);
										}
									}
								}
							}
						}
						// Each section row raises sectionDepth, and the Summary that closes it
						// lowers it again.
						if (hi.MH(this.rowType, "section"))
						{
							this.sectionDepth++;
						}
						this.PushRows(child, connection);
					}
					else
					{
						if (child.U.Equals("Summary"))
						{
							this.inSummary = true;
							this.PushRows(child, connection);
						}
						else
						{
							this.PushRows(child, connection);
						}
					}
				}
			}
			// This runs after all children, so an inner row's RowType is written before its
			// parent's; because rowType is then reset, a level that saw no Row child reports an
			// empty type.
			connection.jm("RowType", this.rowType);
			this.rowType = "";
			CBB groupPath = new CBB();
			foreach (string entry in this.rowGroups)
			{
				groupPath.AR(entry).AR("|");
			}
			// Groups are joined with |, so Income and Sales give Income|Sales| before CBK.S cuts
			// the string at the position groupPath.P returns.
			if (!hi.tz(groupPath.ToString()))
			{
				connection.jm("RowGroup", CBK.S(groupPath, 0, groupPath.P("|")));
			}
			// Closing a summary lowers sectionDepth and pops groups from the end until the stack
			// size equals the new depth. The loop never removes index 0, so the outermost group
			// stays until the next Rows_Row reset.
			if (this.inSummary)
			{
				this.sectionDepth--;
				for (int l = this.rowGroups.gm() - 1; l > 0; l--)
				{
					if (this.rowGroups.gm() == this.sectionDepth)
					{
						break;
					}
					this.rowGroups.Remove(this.rowGroups.jh(l));
				}
				this.inSummary = false;
			}
			else
			{
				// Outside a summary, a group added by a data row is dropped so that it does not
				// carry over into the next sibling.
				if (!this.keepGroup)
				{
					this.rowGroups.Remove(this.rowGroups.jh(this.rowGroups.gm() - 1));
					this.keepGroup = true;
				}
			}
			if (this.customerBalanceDetail && pushed && hi.MH(node.U, "header"))
			{
				connection.AO();
				return;
			}
			// Levels with no value attribute, such as pure container nodes, emit nothing.
			if (pushed)
			{
				connection.AO();
			}
		}
		
		/// <summary>
		/// Builds leaf columns from the column metadata tree. ColTitle values (after hi.du) are
		/// joined with _ onto the prefix inherited from the parent, and ColType sets the type. A
		/// nested Columns node sends each Column child back through this method; a node without one
		/// becomes a leaf. A parent titled Jan with a child titled Amount gives the prefix
		/// Jan_Amount before hi.ds, and a leaf with no titles is named after its type. Because
		/// prefix is a local string, a child's additions never reach its siblings.
		/// </summary>
		private void AddColumns(uSS node, CdL<uSq> columns, string prefix)
		{
			uSS columnsNode = null;
			string type = "";
			for (int i = 0; i < node.H.C(); i++)
			{
				uSS child = node.H.G(i);
				if (child.U.Equals("Columns"))
				{
					columnsNode = child;
				}
				else
				{
					if (child.U.Equals("ColTitle") && !hi.tz(child.g))
					{
						if (prefix.Length > 0)
						{
							prefix += "_";
						}
						prefix += hi.du(child.g);
					}
					else
					{
						if (child.U.Equals("ColType"))
						{
							type = hi.du(child.g);
						}
					}
				}
			}
			if (columnsNode != null)
			{
				for (int i = 0; i < columnsNode.H.C(); i++)
				{
					if (columnsNode.H.G(i).U.Equals("Column"))
					{
						this.AddColumns(columnsNode.H.G(i), columns, prefix);
					}
				}
			}
			else
			{
				uSq column = new uSq();
				column.j = type;
				if (hi.tz(prefix))
				{
					column.b = type;
				}
				else
				{
					column.b = hi.ds(prefix);
				}
				columns.Add(column);
			}
		}
		
		public string Ol()
		{
			string result = null;
			return result;
		}
	}
}
