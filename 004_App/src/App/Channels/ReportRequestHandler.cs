/*
 * Fetches a report from a remote reporting API over HTTP and turns its JSON or XML response into
 * output rows: either the report's data rows or a single row that describes its columns.
 * ReportRequestHandler builds query parameters from context values and sends one GET. The
 * recursive PushRows then flattens nested Row and Summary trees, with row type, group stack and
 * section depth kept in fields shared across every recursion level, while CollectColumns flattens
 * nested column titles. OAuthUrlHandler emits an authorization URL row. PagedReportReader takes
 * response chunks from a capture, feeds the growing text to one of three consumers, counts rows
 * and flags the next page start once. FaultPaths holds fixed lookup paths into fault responses.
 */
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System;
namespace App.Channels
{
	/// <summary>
	/// Handles one report request. Execute wraps the work in a response capture, RetrieveReport
	/// builds and sends the request, and the other methods turn the response into committed rows on
	/// Context. The handler is also its own report sink, so the JSON column reader calls back into
	/// ProcessRow.
	/// </summary>
	internal class ReportRequestHandler : XmlRequestBuilder, IExecutable, IReportSink
	{
		/// <summary>
		/// Read from the Indentation input on the XML path only. When true, first-column values are
		/// prefixed with two spaces for each nesting level beyond the first.
		/// </summary>
		private bool indentation = false;
		/// <summary>
		/// True when reporttype equals CustomerBalancedetail, ignoring case. It enables the
		/// ColumnLabel handling of first-column values in PushRows.
		/// </summary>
		private bool isCustomerBalanceDetail = false;
		/// <summary>
		/// Detached record that gathers column names and types in JSON column mode. RetrieveReport
		/// creates it fresh before AddColumn writes into it.
		/// </summary>
		private DataRecord columnRecord = null;
		public void Execute(OperationContext context)
		{
			// Context must be assigned before anything reads input values, because every later
			// step reads through it.
			Context = context;
			isCustomerBalanceDetail = ValueHelper.EqualsIgnoreCase(Context.GetValue("reporttype"), "CustomerBalancedetail");
			// The capture is completed in the finally block, so it finishes even when retrieval
			// throws.
			XmlRequestBuilder.ResponseCapture capture = new XmlRequestBuilder.ResponseCapture(Context, Context.GetInput());
			try
			{
				RetrieveReport(capture);
			}
			finally
			{
				capture.Complete();
			}
			return;
		}
		private void RetrieveReport(XmlRequestBuilder.ResponseCapture capture)
		{
			Configure(true);
			string response;
			AttributeTable parameters = new AttributeTable();
			string baseUrl;
			string locale;
			string url;
			bool pushRows;
			bool useJson;
			string contentType;
			RowWriter writer;
			ItemList<DataRecord> records;
			AttributeTable columns;
			int valueCount;
			int idIndex;
			DataRecord record;
			InvoiceResponseParser parser;
			ColumnList<ColumnDefinition> definitions;
			int childIndex;
			int index;
			// Each filter input becomes a query parameter only when it is non-empty, and its value
			// is escaped before being stored. An absent input adds no key at all.
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("Account")))
			{
				parameters.Put("account", ValueHelper.EscapeDataString(Context.GetValue("Account")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("AccountType")))
			{
				parameters.Put("account_type", ValueHelper.EscapeDataString(Context.GetValue("AccountType")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("AccountingMethod")))
			{
				parameters.Put("accounting_method", ValueHelper.EscapeDataString(Context.GetValue("AccountingMethod")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("AgingMethod")))
			{
				parameters.Put("aging_method", ValueHelper.EscapeDataString(Context.GetValue("AgingMethod")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("AgingPeriod")))
			{
				parameters.Put("aging_period", ValueHelper.EscapeDataString(Context.GetValue("AgingPeriod")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("APPaid")))
			{
				parameters.Put("appaid", ValueHelper.EscapeDataString(Context.GetValue("APPaid")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("ARPaid")))
			{
				parameters.Put("arpaid", ValueHelper.EscapeDataString(Context.GetValue("ARPaid")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("BothAmount")))
			{
				parameters.Put("bothamount", ValueHelper.EscapeDataString(Context.GetValue("BothAmount")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("Class")))
			{
				parameters.Put("class", ValueHelper.EscapeDataString(Context.GetValue("Class")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("Cleared")))
			{
				parameters.Put("cleared", ValueHelper.EscapeDataString(Context.GetValue("Cleared")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("Columns")))
			{
				parameters.Put("columns", ValueHelper.EscapeDataString(Context.GetValue("Columns")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("CreateDateMacro")))
			{
				parameters.Put("createdate_macro", ValueHelper.EscapeDataString(Context.GetValue("CreateDateMacro")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("Customer")))
			{
				parameters.Put("customer", ValueHelper.EscapeDataString(Context.GetValue("Customer")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("DateMacro")))
			{
				parameters.Put("date_macro", ValueHelper.EscapeDataString(Context.GetValue("DateMacro")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("Department")))
			{
				parameters.Put("department", ValueHelper.EscapeDataString(Context.GetValue("Department")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("DocNum")))
			{
				parameters.Put("docnum", ValueHelper.EscapeDataString(Context.GetValue("DocNum")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("DueDateMacro")))
			{
				parameters.Put("duedate_macro", ValueHelper.EscapeDataString(Context.GetValue("DueDateMacro")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("Employee")))
			{
				parameters.Put("employee", ValueHelper.EscapeDataString(Context.GetValue("Employee")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("EndCreateDate")))
			{
				parameters.Put("end_createdate", ValueHelper.EscapeDataString(Context.GetValue("EndCreateDate")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("EndDate")))
			{
				// End and start dates are parsed and rewritten as yyyy-MM-dd. The other date-style
				// inputs pass through unchanged apart from escaping.
				parameters.Put("end_date", ValueHelper.EscapeDataString(DateFormatter.ParseDate(Context.GetValue("EndDate"), false, true).Format("yyyy-MM-dd")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("EndDueDate")))
			{
				parameters.Put("end_duedate", ValueHelper.EscapeDataString(Context.GetValue("EndDueDate")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("EndModDate")))
			{
				parameters.Put("end_moddate", ValueHelper.EscapeDataString(Context.GetValue("EndModDate")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("GroupBy")))
			{
				parameters.Put("group_by", ValueHelper.EscapeDataString(Context.GetValue("GroupBy")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("Item")))
			{
				parameters.Put("item", ValueHelper.EscapeDataString(Context.GetValue("Item")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("Memo")))
			{
				parameters.Put("memo", ValueHelper.EscapeDataString(Context.GetValue("Memo")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("ModDateMacro")))
			{
				parameters.Put("moddate_macro", ValueHelper.EscapeDataString(Context.GetValue("ModDateMacro")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("NumPeriods")))
			{
				parameters.Put("num_periods", ValueHelper.EscapeDataString(Context.GetValue("NumPeriods")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("PastDue")))
			{
				parameters.Put("past_due", ValueHelper.EscapeDataString(Context.GetValue("PastDue")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("PaymentMethod")))
			{
				parameters.Put("payment_method", ValueHelper.EscapeDataString(Context.GetValue("PaymentMethod")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("Printed")))
			{
				parameters.Put("printed", ValueHelper.EscapeDataString(Context.GetValue("Printed")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("ReportDate")))
			{
				parameters.Put("report_date", ValueHelper.EscapeDataString(Context.GetValue("ReportDate")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("ShipVia")))
			{
				parameters.Put("shipvia", ValueHelper.EscapeDataString(Context.GetValue("ShipVia")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("SortBy")))
			{
				parameters.Put("sort_by", ValueHelper.EscapeDataString(Context.GetValue("SortBy")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("SortOrder")))
			{
				parameters.Put("sort_order", ValueHelper.EscapeDataString(Context.GetValue("SortOrder")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("SourceAccount")))
			{
				parameters.Put("source_account", ValueHelper.EscapeDataString(Context.GetValue("SourceAccount")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("SourceAccountType")))
			{
				parameters.Put("source_account_type", ValueHelper.EscapeDataString(Context.GetValue("SourceAccountType")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("StartCreateDate")))
			{
				parameters.Put("start_createdate", ValueHelper.EscapeDataString(Context.GetValue("StartCreateDate")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("StartDate")))
			{
				parameters.Put("start_date", ValueHelper.EscapeDataString(DateFormatter.ParseDate(Context.GetValue("StartDate"), false, true).Format("yyyy-MM-dd")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("StartDueDate")))
			{
				parameters.Put("start_duedate", ValueHelper.EscapeDataString(Context.GetValue("StartDueDate")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("StartModDate")))
			{
				parameters.Put("start_moddate", ValueHelper.EscapeDataString(Context.GetValue("StartModDate")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("SummarizeColumnsBy")))
			{
				parameters.Put("summarize_column_by", ValueHelper.EscapeDataString(Context.GetValue("SummarizeColumnsBy")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("Term")))
			{
				parameters.Put("term", ValueHelper.EscapeDataString(Context.GetValue("Term")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("TransactionType")))
			{
				parameters.Put("transaction_type", ValueHelper.EscapeDataString(Context.GetValue("TransactionType")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("Vendor")))
			{
				parameters.Put("vendor", ValueHelper.EscapeDataString(Context.GetValue("Vendor")));
			}
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("JournalCode")))
			{
				parameters.Put("journal_code", ValueHelper.EscapeDataString(Context.GetValue("JournalCode")));
			}
			// CustomBaseURL overrides the default host. A true usesandbox value replaces even a
			// custom host, because it is checked afterwards.
			baseUrl = (!ValueHelper.IsNullOrEmpty(Context.GetValue("CustomBaseURL"))) ? Context.GetValue("CustomBaseURL") : "https://quickbooks.api.intuit.com";
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("usesandbox")))
			{
				if (ValueHelper.ToBool(Context.GetValue("usesandbox"), false))
				{
					baseUrl = "https://sandbox-quickbooks.api.intuit.com";
				}
			}
			// Only a French locale changes the request: "fr" becomes "FR" and is appended to the
			// report segment. Any other value, or none, becomes an empty string.
			locale = ValueHelper.Coalesce(Context.GetValue("locale"), "").ToUpper();
			if (!locale.Equals("FR"))
			{
				locale = "";
			}
			// Example: reporttype X with locale fr gives /v3/company/{realmid}/reports/XFR after
			// the host. The realm id and report type are URL-encoded here, while parameter values
			// were escaped above.
			url = baseUrl + "/v3/company/" + ValueHelper.UrlEncode(Context.GetValue("realmid")) + "/reports/" + ValueHelper.UrlEncode(Context.GetValue("reporttype")) + locale;
			// A minorversion input wins when present. Otherwise the default is 8 for the plain
			// report path and 4 for the locale-suffixed one.
			if ("".Equals(locale))
			{
				parameters.Put("minorversion", ValueHelper.Coalesce(Context.GetValue("minorversion"), "8"));
			}
			else
			{
				parameters.Put("minorversion", ValueHelper.Coalesce(Context.GetValue("minorversion"), "4"));
			}
			// Row mode is the default. Only a PushType of columns, in any case, switches to
			// emitting column metadata.
			pushRows = true;
			if (!ValueHelper.IsNullOrEmpty(Context.GetValue("PushType")))
			{
				pushRows = !Context.GetValue("PushType").ToLower().Equals("columns");
			}
			useJson = ValueHelper.ToBool(Context.GetValue("usejson"), false);
			contentType = useJson ? "application/json" : "application/xml";
			// One GET is sent through the inherited request helper with the chosen content type.
			// The whole response body comes back as a string for the parsing below.
			response = ExecuteWithContentType(capture, "GET", url, parameters, Context.GetValue("qbedition"), "", TokenRequired, contentType);
			if (useJson)
			{
				// JSON column mode uses this handler as the sink. Each element read under
				// /json/Columns/Column reaches ProcessRow and then AddColumn. The three synthetic
				// columns are appended last, and the whole record is pushed as one row.
				columnRecord = ReportFactory.CreateRecord();
				columnRecord.SetDetached(true);
				writer = new RowWriter(Context);
				writer.SetPushToContext(true);
				writer.SetIndexArrays(true);
				if (!pushRows)
				{
					writer.SetSink((IReportSink)this);
					writer.Read(response, "/json/Columns/Column");
					AddColumn("RowType", "RowType");
					AddColumn("RowGroup", "RowGroup");
					AddColumn("RowId", "RowId");
					PushRecord((AttributeTable)columnRecord.GetAttributes(), (IRowValues)columnRecord.GetValues());
				}
				else
				{
					// JSON row mode collects the rows instead of pushing them, so their attribute
					// names can be rewritten before output.
					writer.SetCollectOnly(true);
					writer.Start((AttributeTable)null, "/json/Rows/Row", true);
					writer.Receive(response);
					records = writer.GetRecords();
					if (!(records.Count() <= 0))
					{
						// Only the first record's attributes are renamed. Every record is later
						// pushed with this same table paired with its own values.
						columns = (AttributeTable)records.Get(0).GetAttributes();
						// Renames coldata_N_value to columnvalue(N+1) for consecutive N starting
						// at 0, stopping at the first missing index. Example: coldata_0_value and
						// coldata_1_value become columnvalue1 and columnvalue2, leaving valueCount
						// at 2.
						valueCount = 0;
						while (columns.ContainsKey((object)("coldata_" + valueCount + "_value")))
						{
							columns.Put("columnvalue" + (valueCount + 1), columns.Get((object)("coldata_" + valueCount + "_value")));
							columns.Remove("coldata_" + valueCount + "_value");
							valueCount++;
						}
						// Id keys are renamed the same way. Each index up to valueCount is checked
						// on its own, so a missing id does not end the loop.
						for (idIndex = 0; idIndex <= valueCount; idIndex++)
						{
							if (columns.ContainsKey((object)("coldata_" + idIndex + "_id")))
							{
								columns.Put("columnid" + (idIndex + 1), columns.Get((object)("coldata_" + idIndex + "_id")));
								columns.Remove("coldata_" + idIndex + "_id");
							}
						}
						ItemEnumerator<DataRecord> enumerator = records.e();
						try
						{
							while (enumerator.MoveNext())
							{
								record = enumerator.Current;
								// Each pushed row is detached on Context, given the shared
								// attributes and this record's values, then committed.
								PushRecord(columns, (IRowValues)record.GetValues());
							}
						}
						finally
						{
							if (!(enumerator == null))
							{
								((System.IDisposable)enumerator).Dispose();
							}
						}
					}
				}
			}
			else
			{
				// On the XML path, entity 1 holds the column metadata and entity 2 the row tree.
				// Fewer than three entities is treated as a failure below.
				parser = new InvoiceResponseParser(Context);
				parser.Parse("", "Report", response);
				if (!(parser.GetEntities() == null || !(parser.GetEntities().Count() > 2)))
				{
					indentation = ValueHelper.ToBool(Context.GetValue("Indentation"), false);
					if (pushRows)
					{
						PushRows(parser.GetEntities().Get(2), Context);
					}
					else
					{
						definitions = new ColumnList<ColumnDefinition>();
						// Top-level column nodes are flattened depth-first into one definitions
						// list in document order, with nested titles joined.
						for (childIndex = 0; childIndex < parser.GetEntities().Get(1).ChildNodes.Count(); childIndex++)
						{
							CollectColumns(parser.GetEntities().Get(1).ChildNodes.Get(childIndex), definitions, "");
						}
						// The '#' keys get one name/type pair per definition, then RowType and
						// RowGroup, and RowId for every report except BalanceSheetDetail. A single
						// CommitRow then emits them as one row.
						for (index = 0; index < definitions.Count(); index++)
						{
							Context.SetAttribute("columnname#", definitions.Get(index).ColumnName);
							Context.SetAttribute("columntype#", definitions.Get(index).ColumnType);
						}
						Context.SetAttribute("columnname#", "RowType");
						Context.SetAttribute("columntype#", "RowType");
						Context.SetAttribute("columnname#", "RowGroup");
						Context.SetAttribute("columntype#", "RowGroup");
						if (!ValueHelper.EqualsIgnoreCase(Context.GetValue("reporttype"), "BalanceSheetDetail"))
						{
							Context.SetAttribute("columnname#", "RowId");
							Context.SetAttribute("columntype#", "RowId");
						}
						Context.CommitRow();
					}
				}
				else
				{
					throw new OperationNotFoundException("A problem was encountered while retrieving the report. Unable to retrieve column metadata.");
				}
			}
			return;
		}
		/// <summary>
		/// Recursively flattens a report row tree into committed rows on target. Children are
		/// visited in order: ColData sets value and id attributes, Row updates the shared type and
		/// group stack and then recurses, Summary sets inSummary and recurses, and anything else
		/// simply recurses. After its children, a node writes RowType and RowGroup, adjusts the
		/// group stack, and commits only if one of its own ColData children had a value attribute.
		/// </summary>
		private void PushRows(TreeNode node, OperationContext target)
		{
			// Set by the first value attribute on a ColData child, even an empty one. It decides
			// whether this node commits a row.
			bool hasValue = false;
			// One-based position of the ColData child among this node's ColData children. It
			// counts every ColData, even one without a value.
			int columnIndex = 0;
			for (int childIndex = 0; childIndex < node.ChildNodes.Count(); childIndex++)
			{
				TreeNode child = node.ChildNodes.Get(childIndex);
				if (child.Name.Equals("ColData"))
				{
					columnIndex++;
					for (int attributeIndex = 0; attributeIndex < child.Attributes.Count(); attributeIndex++)
					{
						if (child.Attributes.Get(attributeIndex).Name.Equals("value"))
						{
							if (!ValueHelper.IsNullOrEmpty(child.Attributes.Get(attributeIndex).Value))
							{
								RequestBuilder text = new RequestBuilder();
								string prefix = child.Prefix;
								// Indentation applies only to the first column. The prefix is
								// split on Row_, and two spaces are added per part beyond the
								// second. A two-part prefix gets no indent; a four-part prefix
								// gets four spaces.
								if (!(!indentation || !(columnIndex == 1)))
								{
									string[] parts = ValueHelper.Split(prefix, "Row_");
									for (int level = 2; level < parts.Length; level++)
									{
										text.Append("  ");
									}
								}
								text.Append(ValueHelper.EmptyIfNull(child.Attributes.Get(attributeIndex).Value));
								// In customer balance detail mode, the first header column's text
								// is stored in columnLabel. That label is then written as
								// ColumnLabel with every later non-empty first-column value until
								// another header replaces it.
								if (!(!ValueHelper.EqualsIgnoreCase(prefix, "Rows_Row_Header_ColData") || !isCustomerBalanceDetail || !(columnIndex == 1)))
								{
									columnLabel = text.ToString();
								}
								if (!(!isCustomerBalanceDetail || !(columnIndex == 1)))
								{
									target.SetAttribute("ColumnLabel", columnLabel);
									target.SetAttribute("ColumnValue" + columnIndex, text.ToString());
								}
								else
								{
									target.SetAttribute("ColumnValue" + columnIndex, text.ToString());
								}
							}
							if (!hasValue)
							{
								hasValue = true;
							}
						}
						else
						{
							if (child.Attributes.Get(attributeIndex).Name.Equals("id"))
							{
								// By default the id becomes RowId. With hasid true, it is kept per
								// column as ColumnIdN instead.
								if (!ValueHelper.ToBool(Context.GetValue("hasid"), false))
								{
									target.SetAttribute("RowId", child.Attributes.Get(attributeIndex).Value);
								}
								else
								{
									target.SetAttribute("ColumnId" + columnIndex, child.Attributes.Get(attributeIndex).Value);
								}
							}
						}
					}
				}
				else
				{
					if (child.Name.Equals("Row"))
					{
						for (int attributeIndex = 0; attributeIndex < child.Attributes.Count(); attributeIndex++)
						{
							// A type attribute records the row type for this node's
							// post-processing. A group attribute updates the group stack.
							if (!(child.Attributes.Get(attributeIndex) == null || !ValueHelper.EqualsIgnoreCase(child.Attributes.Get(attributeIndex).Name, "type")))
							{
								rowType = child.Attributes.Get(attributeIndex).Value;
							}
							else
							{
								if (!(child.Attributes.Get(attributeIndex) == null || !ValueHelper.EqualsIgnoreCase(child.Attributes.Get(attributeIndex).Name, "group")))
								{
									string group = child.Attributes.Get(attributeIndex).Value;
									// A data row whose group is not already on the stack clears
									// groupsSettled. After this level finishes, its last pushed
									// group is then popped again.
									if (!(!ValueHelper.EqualsIgnoreCase(rowType, "data") || rowGroups.Contains(group)))
									{
										groupsSettled = false;
									}
									// A top-level row (prefix Rows_Row) restarts the stack with
									// its group. A nested row appends its group unless the stack
									// size equals the prefix's underscore parts minus two.
									// Example: Rows_Row_Rows_Row has four parts, so the group is
									// added unless the stack holds exactly two.
									if (ValueHelper.EqualsIgnoreCase(child.Prefix, "Rows_Row"))
									{
										rowGroups = new ItemList<string>();
										rowGroups.Add(group);
									}
									else
									{
										if (!(rowGroups.Count() == ValueHelper.Split(child.Prefix, "_").Length - 2))
										{
											rowGroups.Add(group);
										}
									}
								}
							}
						}
						// Section rows increase sectionDepth. The matching decrement happens when
						// a summary finishes.
						if (ValueHelper.EqualsIgnoreCase(rowType, "section"))
						{
							sectionDepth++;
						}
						PushRows(child, target);
					}
					else
					{
						if (child.Name.Equals("Summary"))
						{
							inSummary = true;
							PushRows(child, target);
						}
						else
						{
							PushRows(child, target);
						}
					}
				}
			}
			// RowType is written before the commit decision and then cleared, so the next node
			// starts with no type.
			target.SetAttribute("RowType", rowType);
			rowType = "";
			RequestBuilder groupText = new RequestBuilder();
			ItemEnumerator<string> enumerator = rowGroups.e();
			try
			{
				while (enumerator.MoveNext())
				{
					string group = enumerator.Current;
					groupText.Append(group).Append("|");
				}
			}
			finally
			{
				if (!(enumerator == null))
				{
					((System.IDisposable)enumerator).Dispose();
				}
			}
			// RowGroup is the text before the first separator, which is the outermost group. With
			// groups A and B, the joined text is A|B| and RowGroup is A.
			if (!ValueHelper.IsNullOrEmpty(groupText.ToString()))
			{
				target.SetAttribute("RowGroup", StringUtil.SubstringRange(groupText, 0, groupText.IndexOf("|")));
			}
			// Closing a summary closes one section. The depth drops by one, and groups are popped
			// from the end until the stack size equals the new depth, but index 0 is never
			// removed. Example: stack [A,B,C] with new depth 1 pops C and B, leaving [A].
			if (inSummary)
			{
				sectionDepth--;
				int groupIndex = rowGroups.Count() - 1;
				while (groupIndex > 0)
				{
					if (rowGroups.Count() == sectionDepth)
					{
						break;
					}
					rowGroups.Remove(rowGroups.Get(groupIndex));
					groupIndex--;
				}
				inSummary = false;
			}
			else
			{
				// Outside a summary, an unsettled data group added by this row is popped so that
				// it does not carry over to the following rows.
				if (!groupsSettled)
				{
					rowGroups.Remove(rowGroups.Get(rowGroups.Count() - 1));
					groupsSettled = true;
				}
			}
			// Both branches commit exactly when this node saw a value attribute.
			if (!(!isCustomerBalanceDetail || !hasValue || !ValueHelper.EqualsIgnoreCase(node.Name, "header")))
			{
				target.CommitRow();
			}
			else
			{
				if (hasValue)
				{
					target.CommitRow();
				}
			}
		}
		/// <summary>
		/// Flattens nested column metadata into leaf definitions. Titles accumulate down the tree,
		/// joined by underscores. A node with a Columns child recurses into each Column with the
		/// accumulated title; a node without one becomes a definition. Example: parent title Total
		/// and child title Amount give Total_Amount, passed through ToColumnName. An untitled leaf
		/// uses its ColType as the name.
		/// </summary>
		private void CollectColumns(TreeNode node, ColumnList<ColumnDefinition> definitions, string title)
		{
			TreeNode columnsNode = null;
			string type = "";
			// A later Columns child replaces an earlier one, and ColTitle nodes with empty values
			// are skipped. Since title is a local string, each sibling starts from its parent's
			// title.
			for (int index = 0; index < node.ChildNodes.Count(); index++)
			{
				TreeNode child = node.ChildNodes.Get(index);
				if (child.Name.Equals("Columns"))
				{
					columnsNode = child;
				}
				else
				{
					if (!(!child.Name.Equals("ColTitle") || ValueHelper.IsNullOrEmpty(child.Value)))
					{
						if (!(title.Length <= 0))
						{
							title += "_";
						}
						title += ValueHelper.EmptyIfNull(child.Value);
					}
					else
					{
						if (child.Name.Equals("ColType"))
						{
							type = ValueHelper.EmptyIfNull(child.Value);
						}
					}
				}
			}
			if (!(columnsNode == null))
			{
				for (int index = 0; index < columnsNode.ChildNodes.Count(); index++)
				{
					if (columnsNode.ChildNodes.Get(index).Name.Equals("Column"))
					{
						CollectColumns(columnsNode.ChildNodes.Get(index), definitions, title);
					}
				}
			}
			else
			{
				ColumnDefinition definition = new ColumnDefinition();
				definition.ColumnType = type;
				if (ValueHelper.IsNullOrEmpty(title))
				{
					definition.ColumnName = type;
				}
				else
				{
					definition.ColumnName = ValueHelper.ToColumnName(title);
				}
				definitions.Add((object)definition);
			}
		}
		public string GetLabel()
		{
			string label = null;
			return label;
		}
		/// <summary>
		/// Called back by the RowWriter in JSON column mode for each column element. It appends
		/// that element's coltitle and coltype.
		/// </summary>
		public void ProcessRow(OperationContext context)
		{
			AddColumn(context.GetCurrentRow().Get("coltitle"), context.GetCurrentRow().Get("coltype"));
		}
		public void ProcessResults(ItemList<DataRecord> records)
		{
		}
		/// <summary>
		/// Appends at the next free index of each array, so names and types stay paired by position
		/// as long as both grow together.
		/// </summary>
		private void AddColumn(string title, string type)
		{
			columnRecord.SetAt("columnname", ValueHelper.ToColumnName(title), columnRecord.GetCount("columnname"));
			columnRecord.SetAt("columntype", type, columnRecord.GetCount("columntype"));
		}
		/// <summary>
		/// Marks Context's current row as detached, replaces its attributes and values, and commits
		/// it as one output row.
		/// </summary>
		private void PushRecord(AttributeTable attributes, IRowValues values)
		{
			Context.GetCurrentRow().SetDetached(true);
			Context.GetCurrentRow().SetAttributes(attributes);
			Context.GetCurrentRow().SetValues(values);
			Context.CommitRow();
		}
		/// <summary>
		/// Last header label seen in customer balance detail mode. It is kept across rows and
		/// across recursive calls.
		/// </summary>
		private string columnLabel = null;
		/// <summary>
		/// Row type of the Row node being processed. It is set from the node's type attribute and
		/// cleared after each node writes RowType.
		/// </summary>
		private string rowType = null;
		/// <summary>
		/// Stack of group names from the outermost row inward, shared across the whole PushRows
		/// recursion.
		/// </summary>
		private ItemList<string> rowGroups = new ItemList<string>();
		/// <summary>
		/// Number of open section rows. It is compared with the stack size when a summary closes.
		/// </summary>
		private int sectionDepth = 0;
		/// <summary>
		/// True while a Summary subtree is processed. The next PushRows call to finish consumes and
		/// resets it.
		/// </summary>
		private bool inSummary = false;
		/// <summary>
		/// False while a data row has added a group that has not yet been popped.
		/// </summary>
		private bool groupsSettled = true;
	}
	internal sealed partial class ColumnDefinition
	{
		/// <summary>
		/// Output column name: either the ToColumnName form of the joined titles, or the column
		/// type when there is no title.
		/// </summary>
		public string ColumnName = "";
		/// <summary>
		/// Raw ColType value, left empty when the metadata has none.
		/// </summary>
		public string ColumnType = "";
	}
	/// <summary>
	/// Emits the authorization URL as one row with a url attribute. It throws before building
	/// anything if the client id or secret is missing or empty.
	/// </summary>
	internal class OAuthUrlHandler : IExecutable
	{
		public string GetLabel()
		{
			string label = null;
			return label;
		}
		public void Execute(OperationContext context)
		{
			bool hasClient = !ValueHelper.IsNullOrEmpty(context.GetValue("client_id")) && !ValueHelper.IsNullOrEmpty(context.GetValue("client_secret"));
			if (!hasClient)
			{
				throw new OperationNotFoundException("An OAuth Client ID and OAuth Client Secret must be specified.");
			}
			else
			{
				QuickBooksOAuthContext authContext = new QuickBooksOAuthContext(context);
				string url = UrlBuilder.BuildAuthorizationUrl(authContext, context, true);
				context.SetAttribute("url", url);
				context.CommitRow();
			}
			return;
		}
	}
	/// <summary>
	/// Consumes a paged query response as it arrives and emits its rows. The constructor creates
	/// exactly one consumer and registers this reader with the capture. ReceiveChunk feeds the
	/// growing buffer to that consumer, the sink callbacks route each row through PushRow, and
	/// Finish ends the consumer. PushRow counts rows and, at most once per reader, records the next
	/// start position on the page provider.
	/// </summary>
	internal class PagedReportReader : IAuthHandler, IChunkListener, IReportSink, IPagedReader
	{
		private OperationContext context = null;
		private LineItemReader lineReader = null;
		private RowWriter rowWriter = null;
		private QueryResponseParser queryParser = null;
		/// <summary>
		/// Exception caught while feeding a chunk. It is kept for GetError instead of leaving
		/// ReceiveChunk.
		/// </summary>
		private LoggingException error = null;
		/// <summary>
		/// Holds every chunk received so far. Consumers are given the whole buffered text each
		/// time, not only the newest chunk.
		/// </summary>
		private ChunkBuffer buffer = new ChunkBuffer();
		/// <summary>
		/// Start position of the following page, computed as startposition plus maxresults read
		/// from the rows.
		/// </summary>
		private int nextStart = 0;
		private int maxResults = 0;
		/// <summary>
		/// Page-size threshold: the next page is announced only when maxresults is at least this
		/// value. The chunksize input overrides it.
		/// </summary>
		private int chunkSize = 500;
		/// <summary>
		/// Rows counted by PushRow. In streaming mode it is seeded from the page input.
		/// </summary>
		private int rowCount = 0;
		/// <summary>
		/// The value -1 means no limit; the limit test in PushRow also requires limit to be at
		/// least 1.
		/// </summary>
		private int limit = -1;
		/// <summary>
		/// With a line key, holds the highest line number seen for the current id, or the last
		/// number generated.
		/// </summary>
		private int currentLine = 0;
		private int totalCount = 0;
		/// <summary>
		/// Id of the last counted record. It lets a record with several line rows be counted once.
		/// </summary>
		private string lastId = "";
		private string lineKey = "";
		/// <summary>
		/// Set once the next start has been given to the page provider. It prevents any further
		/// announcement.
		/// </summary>
		private bool complete = false;
		internal PagedReportReader(OperationContext context, string path, string xmlPath, string xmlRoot, XmlRequestBuilder.ResponseCapture capture, AttributeTable columnTable, AttributeTable typeTable, bool streaming, string format)
		{
			this.context = context;
			// Streaming JSON uses a RowWriter, other streaming formats use a LineItemReader, and
			// non-streaming uses a QueryResponseParser. Both streaming consumers take typeTable as
			// aggregates and send rows back to this reader as their sink.
			if (streaming)
			{
				if (format.Equals("json"))
				{
					rowWriter = new RowWriter(context);
					rowWriter.SetPushToContext(true);
					rowWriter.SetIndexArrays(false);
					rowWriter.SetIncludeNulls(false);
					rowWriter.SetRootName(RowWriter.aei);
					rowWriter.SetAggregates(typeTable);
					rowWriter.SetResponseSource(capture.Parser.GetLogger());
					rowWriter.SetSink((IReportSink)this);
					if (!ValueHelper.IsNullOrEmpty(context.GetValue("pushonaggregate")))
					{
						// pushonaggregate adds an extra push path under path. The line reader also
						// gets the nested GroupLineDetail/Line path below it.
						rowWriter.AddPushPath(path + "/" + context.GetValue("pushonaggregate"));
					}
					rowWriter.Start(columnTable, path, true);
				}
				else
				{
					lineReader = new LineItemReader(context);
					lineReader.SetPushToContext(true);
					lineReader.SetSkipEmptyElements(false);
					lineReader.SetFormat(LineItemReader.alq);
					lineReader.SetAggregates(typeTable);
					lineReader.SetIncludeRowAttributes(false);
					lineReader.SetSink(this);
					lineReader.SetResponseSource(capture.Parser.GetLogger());
					if (!ValueHelper.IsNullOrEmpty(context.GetValue("pushonaggregate")))
					{
						ItemList<string> aggregates = new ItemList<string>();
						aggregates.Add(path + "/" + context.GetValue("pushonaggregate"));
						aggregates.Add(path + "/" + context.GetValue("pushonaggregate") + "/GroupLineDetail/Line");
						lineReader.SetPushPaths(aggregates);
					}
					lineReader.Start(columnTable, path, true);
				}
				// limit is read only while it still holds its initial -1.
				if (!(ValueHelper.IsNullOrEmpty(context.GetValue("limit")) || !(limit == -1)))
				{
					limit = ValueHelper.ParseInt(context.GetValue("limit"));
				}
				if (!ValueHelper.IsNullOrEmpty(context.GetValue("chunksize")))
				{
					chunkSize = ValueHelper.ParseInt(context.GetValue("chunksize"));
				}
				if (!ValueHelper.IsNullOrEmpty(context.GetValue("page")))
				{
					rowCount = ValueHelper.ParseInt(context.GetValue("page"));
				}
				if (!ValueHelper.IsNullOrEmpty(context.GetValue("linekey")))
				{
					// Stored in lower case. PushRow uses it both to read a row's line number and
					// to name a generated one.
					lineKey = context.GetValue("linekey").ToLower();
				}
			}
			else
			{
				queryParser = new QueryResponseParser(context);
				queryParser.StartParsing(xmlPath, xmlRoot);
				if (!ValueHelper.IsNullOrEmpty(context.GetValue("pushonaggregate")))
				{
					queryParser.SetFilterElement(context.GetValue("pushonaggregate"));
				}
				if (!ValueHelper.IsNullOrEmpty(context.GetValue("linekey")))
				{
					queryParser.SetIdElement(context.GetValue("linekey"));
				}
			}
			// The listener is registered last, so chunks reach this reader only after its consumer
			// is fully configured.
			capture.SetListener(this);
			return;
		}
		public LoggingException GetError()
		{
			LoggingException result = error;
			return result;
		}
		/// <summary>
		/// Exactly one consumer is non-null, so Finish ends whichever one the constructor created.
		/// </summary>
		public void Finish()
		{
			if (!(rowWriter == null))
			{
				rowWriter.Finish();
			}
			else
			{
				if (!(lineReader == null))
				{
					lineReader.Finish();
				}
				else
				{
					queryParser.CheckPage();
				}
			}
			return;
		}
		/// <summary>
		/// Returns the buffered length after the most recent chunk, not a count of rows.
		/// </summary>
		public int GetTotalCount()
		{
			int result = totalCount;
			return result;
		}
		public bool IsComplete()
		{
			bool result = complete;
			return result;
		}
		/// <summary>
		/// These parse callbacks are left empty; only ReceiveChunk acts on incoming data.
		/// </summary>
		public void OnStartTag(int position, string name)
		{
		}
		public void OnAttributeValue(string name, int position, string value)
		{
		}
		public void OnComment(int position, string text)
		{
		}
		public void OnEndOfLine(int position)
		{
		}
		public void OnProcessingInstruction(int position, string text)
		{
		}
		public void OnNamespace(int position, string prefix, string uri)
		{
		}
		public void OnEntityRef(string name, string value)
		{
		}
		public void OnSetValue(string value, bool[] handled)
		{
		}
		public void OnBinaryData(byte[] data, string name, string type, string encoding, bool[] handled)
		{
		}
		public void OnError(string message)
		{
		}
		public void OnBeginAttribute(string prefix, string name, string uri, string value, string type, bool specified)
		{
		}
		public void OnEndElement(int position)
		{
		}
		public void OnStartElement(string name, int position, string uri)
		{
		}
		/// <summary>
		/// Only chunks of kind 1 are handled, and other kinds are ignored. Each accepted chunk is
		/// appended, then the entire buffered text is sent again to the active consumer.
		/// </summary>
		public void ReceiveChunk(int kind, long offset, int length, byte[] data)
		{
			if (kind == 1)
			{
				try
				{
					buffer.Append(data);
					totalCount = buffer.Length();
					if (!(rowWriter == null))
					{
						rowWriter.Receive(buffer.GetText());
					}
					else
					{
						if (!(lineReader == null))
						{
							lineReader.Receive(buffer.GetText());
						}
						else
						{
							queryParser.SetXmlInput(buffer.GetText());
						}
					}
				}
				catch (LoggingException ex)
				{
					// The exception is stored, not rethrown, so the caller has to check GetError.
					// A later successful chunk does not clear it.
					error = ex;
				}
			}
			return;
		}
		public void ProcessRow(OperationContext target)
		{
			PushRow(target);
		}
		/// <summary>
		/// Records delivered as a batch are replayed one by one through the context's current row,
		/// so they go through the same counting and paging as streamed rows.
		/// </summary>
		public void ProcessResults(ItemList<DataRecord> records)
		{
			DataRecord record;
			ItemEnumerator<DataRecord> enumerator = records.e();
			try
			{
				while (enumerator.MoveNext())
				{
					record = enumerator.Current;
					context.GetCurrentRow().SetDetached(true);
					context.GetCurrentRow().SetAttributes(record.GetAttributes());
					context.GetCurrentRow().SetValues(record.GetValues());
					PushRow(context);
				}
			}
			finally
			{
				if (!(enumerator == null))
				{
					((System.IDisposable)enumerator).Dispose();
				}
			}
			return;
		}
		/// <summary>
		/// Counts rows, numbers lines, turns "null" text into real nulls, decides the next page at
		/// most once, and commits target's row.
		/// </summary>
		private void PushRow(OperationContext target)
		{
			string id;
			int line;
			int startPosition;
			IRowValues values;
			int index;
			IPageProvider provider;
			// Without a line key, each row counts once. With one, a row counts only when its
			// non-empty id differs from the last counted id, and a new id resets currentLine.
			// Example: ids A, A, B count as 2 rows.
			if (ValueHelper.IsNullOrEmpty(lineKey))
			{
				this.rowCount++;
			}
			else
			{
				id = context.GetCurrentRow().Get("id");
				if (!(ValueHelper.IsNullOrEmpty(id) || lastId.Equals(id)))
				{
					this.rowCount++;
					lastId = id;
					this.currentLine = 0;
				}
				// The line number comes from line_grouplinedetail_line_id, or else the line-key
				// column, and can only raise currentLine; int.Parse throws on non-numeric text.
				// When neither is present, the next number is generated under the line key, e.g.
				// 1, 2, 3 for three unnumbered lines of one id.
				if (!ValueHelper.IsNullOrEmpty(context.GetCurrentRow().Get("line_grouplinedetail_line_id")))
				{
					line = int.Parse(context.GetCurrentRow().Get("line_grouplinedetail_line_id"));
					if (!(line <= this.currentLine))
					{
						this.currentLine = line;
					}
				}
				else
				{
					if (!ValueHelper.IsNullOrEmpty(context.GetCurrentRow().Get(lineKey)))
					{
						line = int.Parse(context.GetCurrentRow().Get(lineKey));
						if (!(line <= this.currentLine))
						{
							this.currentLine = line;
						}
					}
					else
					{
						target.SetAttribute(lineKey, ""+(this.currentLine = this.currentLine + 1));
					}
				}
			}
			// While maxResults is 0, each row re-reads maxresults and startposition. Once a
			// nonzero maxresults appears, nextStart is fixed. Example: startposition 1 and
			// maxresults 500 give 501.
			if (maxResults == 0)
			{
				startPosition = 0;
				if (!ValueHelper.IsNullOrEmpty(target.GetCurrentRow().Get("maxresults")))
				{
					maxResults = ValueHelper.ParseInt(target.GetCurrentRow().Get("maxresults"));
				}
				if (!ValueHelper.IsNullOrEmpty(target.GetCurrentRow().Get("startposition")))
				{
					startPosition = ValueHelper.ParseInt(target.GetCurrentRow().Get("startposition"));
				}
				nextStart = startPosition + maxResults;
			}
			// For detached LineItemReader rows, the literal text null is replaced by a real null
			// at the same index.
			if (!(lineReader == null || !target.GetCurrentRow().IsDetached()))
			{
				values = (IRowValues)target.GetCurrentRow().GetValues();
				for (index = 0; index < values.Count(); index++)
				{
					if (!(values.Get(index) == null || !values.Get(index).Equals((object)"null")))
					{
						values.RemoveAt(index);
						values.Insert(index, (object)null);
					}
				}
			}
			// The next start is published once, only when the page was full (maxResults at least
			// chunkSize) and no positive limit has been reached by rowCount or nextStart. Example:
			// chunkSize 500, maxResults 500 and no limit publish 501 and set complete; maxResults
			// 120 publishes nothing.
			if (!(complete || ((this.rowCount >= limit || nextStart >= limit) && limit >= 1 || maxResults < chunkSize)))
			{
				provider = (IPageProvider)context.Get("PageProvider");
				provider.SetNextStart(ValueHelper.ToInvariantString(nextStart));
				complete = true;
			}
			// The row is committed on every call, whatever the paging outcome.
			target.CommitRow();
		}
	}
	/// <summary>
	/// Fixed lookup paths into error responses: fault detail text, error code attributes, the error
	/// message, and the code values treated as throttling.
	/// </summary>
	internal class FaultPaths
	{
		public static string[] FaultDetailPaths;
		public static string[] ErrorCodePaths;
		public static string[] ErrorMessagePaths;
		public static string[] ThrottleErrorCodes;
		/// <summary>
		/// The class has only static members, and the private constructor prevents instances.
		/// </summary>
		private FaultPaths()
		{
		}
		/// <summary>
		/// Each array is assigned once here. The message path appears in both the detail and the
		/// message lists, and the last detail entry is a JSON-style path with a wildcard.
		/// </summary>
		static FaultPaths()
		{
			string[] paths = new string[3];
			paths[0] = "/IntuitResponse/Fault/Error/Message";
			paths[1] = "/IntuitResponse/Fault/Error/Detail";
			paths[2] = "JSON/Fault/Error/*/Detail";
			FaultDetailPaths = paths;
			paths = new string[2];
			paths[0] = "/IntuitResponse/Fault/Error@code";
			paths[1] = "/IntuitResponse/Fault/Error@element";
			ErrorCodePaths = paths;
			paths = new string[1];
			paths[0] = "/IntuitResponse/Fault/Error/Message";
			ErrorMessagePaths = paths;
			paths = new string[1];
			paths[0] = "ThrottleExceeded";
			ThrottleErrorCodes = paths;
		}
	}
}
