using System.Collections.Generic;
using System.Runtime.InteropServices;
using System;
namespace App.Channels
{
	/// <summary>
	/// Runs one report request: fetches the report from the accounting service and pushes either
	/// flattened data rows or column metadata into the operation context.
	/// </summary>
	internal class ReportRequestHandler : XmlRequestBuilder, IExecutable, IReportSink
	{
		private bool indentation = false;
		private bool isCustomerBalanceDetail = false;
		private DataRecord columnRecord = null;
		public void Execute(OperationContext context)
		{
			Context = context;
			isCustomerBalanceDetail = ValueHelper.EqualsIgnoreCase(Context.xf("reporttype"), "CustomerBalancedetail");
			XmlRequestBuilder.ResponseCapture capture = new XmlRequestBuilder.ResponseCapture(Context, Context.Rj());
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
			bool flag = ValueHelper.IsNullOrEmpty(Context.xf("Account"));
			if (!flag)
			{
				parameters.M("account", ValueHelper.vB(Context.xf("Account")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("AccountType"));
			if (!flag)
			{
				parameters.M("account_type", ValueHelper.vB(Context.xf("AccountType")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("AccountingMethod"));
			if (!flag)
			{
				parameters.M("accounting_method", ValueHelper.vB(Context.xf("AccountingMethod")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("AgingMethod"));
			if (!flag)
			{
				parameters.M("aging_method", ValueHelper.vB(Context.xf("AgingMethod")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("AgingPeriod"));
			if (!flag)
			{
				parameters.M("aging_period", ValueHelper.vB(Context.xf("AgingPeriod")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("APPaid"));
			if (!flag)
			{
				parameters.M("appaid", ValueHelper.vB(Context.xf("APPaid")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("ARPaid"));
			if (!flag)
			{
				parameters.M("arpaid", ValueHelper.vB(Context.xf("ARPaid")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("BothAmount"));
			if (!flag)
			{
				parameters.M("bothamount", ValueHelper.vB(Context.xf("BothAmount")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("Class"));
			if (!flag)
			{
				parameters.M("class", ValueHelper.vB(Context.xf("Class")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("Cleared"));
			if (!flag)
			{
				parameters.M("cleared", ValueHelper.vB(Context.xf("Cleared")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("Columns"));
			if (!flag)
			{
				parameters.M("columns", ValueHelper.vB(Context.xf("Columns")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("CreateDateMacro"));
			if (!flag)
			{
				parameters.M("createdate_macro", ValueHelper.vB(Context.xf("CreateDateMacro")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("Customer"));
			if (!flag)
			{
				parameters.M("customer", ValueHelper.vB(Context.xf("Customer")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("DateMacro"));
			if (!flag)
			{
				parameters.M("date_macro", ValueHelper.vB(Context.xf("DateMacro")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("Department"));
			if (!flag)
			{
				parameters.M("department", ValueHelper.vB(Context.xf("Department")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("DocNum"));
			if (!flag)
			{
				parameters.M("docnum", ValueHelper.vB(Context.xf("DocNum")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("DueDateMacro"));
			if (!flag)
			{
				parameters.M("duedate_macro", ValueHelper.vB(Context.xf("DueDateMacro")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("Employee"));
			if (!flag)
			{
				parameters.M("employee", ValueHelper.vB(Context.xf("Employee")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("EndCreateDate"));
			if (!flag)
			{
				parameters.M("end_createdate", ValueHelper.vB(Context.xf("EndCreateDate")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("EndDate"));
			if (!flag)
			{
				// Start and end dates are normalised to yyyy-MM-dd. The other date-like inputs are
				// passed through unchanged.
				parameters.M("end_date", ValueHelper.vB(DateFormatter.F(Context.xf("EndDate"), false, true).An("yyyy-MM-dd")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("EndDueDate"));
			if (!flag)
			{
				parameters.M("end_duedate", ValueHelper.vB(Context.xf("EndDueDate")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("EndModDate"));
			if (!flag)
			{
				parameters.M("end_moddate", ValueHelper.vB(Context.xf("EndModDate")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("GroupBy"));
			if (!flag)
			{
				parameters.M("group_by", ValueHelper.vB(Context.xf("GroupBy")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("Item"));
			if (!flag)
			{
				parameters.M("item", ValueHelper.vB(Context.xf("Item")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("Memo"));
			if (!flag)
			{
				parameters.M("memo", ValueHelper.vB(Context.xf("Memo")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("ModDateMacro"));
			if (!flag)
			{
				parameters.M("moddate_macro", ValueHelper.vB(Context.xf("ModDateMacro")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("NumPeriods"));
			if (!flag)
			{
				parameters.M("num_periods", ValueHelper.vB(Context.xf("NumPeriods")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("PastDue"));
			if (!flag)
			{
				parameters.M("past_due", ValueHelper.vB(Context.xf("PastDue")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("PaymentMethod"));
			if (!flag)
			{
				parameters.M("payment_method", ValueHelper.vB(Context.xf("PaymentMethod")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("Printed"));
			if (!flag)
			{
				parameters.M("printed", ValueHelper.vB(Context.xf("Printed")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("ReportDate"));
			if (!flag)
			{
				parameters.M("report_date", ValueHelper.vB(Context.xf("ReportDate")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("ShipVia"));
			if (!flag)
			{
				parameters.M("shipvia", ValueHelper.vB(Context.xf("ShipVia")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("SortBy"));
			if (!flag)
			{
				parameters.M("sort_by", ValueHelper.vB(Context.xf("SortBy")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("SortOrder"));
			if (!flag)
			{
				parameters.M("sort_order", ValueHelper.vB(Context.xf("SortOrder")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("SourceAccount"));
			if (!flag)
			{
				parameters.M("source_account", ValueHelper.vB(Context.xf("SourceAccount")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("SourceAccountType"));
			if (!flag)
			{
				parameters.M("source_account_type", ValueHelper.vB(Context.xf("SourceAccountType")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("StartCreateDate"));
			if (!flag)
			{
				parameters.M("start_createdate", ValueHelper.vB(Context.xf("StartCreateDate")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("StartDate"));
			if (!flag)
			{
				parameters.M("start_date", ValueHelper.vB(DateFormatter.F(Context.xf("StartDate"), false, true).An("yyyy-MM-dd")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("StartDueDate"));
			if (!flag)
			{
				parameters.M("start_duedate", ValueHelper.vB(Context.xf("StartDueDate")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("StartModDate"));
			if (!flag)
			{
				parameters.M("start_moddate", ValueHelper.vB(Context.xf("StartModDate")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("SummarizeColumnsBy"));
			if (!flag)
			{
				parameters.M("summarize_column_by", ValueHelper.vB(Context.xf("SummarizeColumnsBy")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("Term"));
			if (!flag)
			{
				parameters.M("term", ValueHelper.vB(Context.xf("Term")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("TransactionType"));
			if (!flag)
			{
				parameters.M("transaction_type", ValueHelper.vB(Context.xf("TransactionType")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("Vendor"));
			if (!flag)
			{
				parameters.M("vendor", ValueHelper.vB(Context.xf("Vendor")));
			}
			flag = ValueHelper.IsNullOrEmpty(Context.xf("JournalCode"));
			if (!flag)
			{
				parameters.M("journal_code", ValueHelper.vB(Context.xf("JournalCode")));
			}
			// A non-empty "usesandbox" that parses as true overrides even a custom base URL.
			baseUrl = (!ValueHelper.IsNullOrEmpty(Context.xf("CustomBaseURL"))) ? Context.xf("CustomBaseURL") : "https://quickbooks.api.intuit.com";
			flag = ValueHelper.IsNullOrEmpty(Context.xf("usesandbox"));
			if (!flag)
			{
				flag = !ValueHelper.ToBool(Context.xf("usesandbox"), false);
				if (!flag)
				{
					baseUrl = "https://sandbox-quickbooks.api.intuit.com";
				}
			}
			locale = ValueHelper.Coalesce(Context.xf("locale"), "").ToUpper();
			flag = locale.Equals("FR");
			if (!flag)
			{
				locale = "";
			}
			// A FR locale is appended directly to the report name, so the FR report endpoint is
			// requested. Any other locale is dropped.
			url = baseUrl + "/v3/company/" + ValueHelper.vi(Context.xf("realmid")) + "/reports/" + ValueHelper.vi(Context.xf("reporttype")) + locale;
			// The default minorversion depends on the endpoint: 8 for the standard reports and 4
			// for FR. A caller-supplied "minorversion" overrides either default.
			flag = !"".Equals(locale);
			if (!flag)
			{
				parameters.M("minorversion", ValueHelper.Coalesce(Context.xf("minorversion"), "8"));
			}
			else
			{
				parameters.M("minorversion", ValueHelper.Coalesce(Context.xf("minorversion"), "4"));
			}
			// Rows are pushed by default. Only a PushType of "columns", in any case, switches the
			// output to column metadata.
			pushRows = true;
			flag = ValueHelper.IsNullOrEmpty(Context.xf("PushType"));
			if (!flag)
			{
				pushRows = !Context.xf("PushType").ToLower().Equals("columns");
			}
			useJson = ValueHelper.ToBool(Context.xf("usejson"), false);
			contentType = useJson ? "application/json" : "application/xml";
			response = ExecuteWithContentType(capture, "GET", url, parameters, Context.xf("qbedition"), "", TokenRequired, contentType);
			flag = !useJson;
			if (!flag)
			{
				columnRecord = ReportFactory.w();
				columnRecord.RL(true);
				writer = new RowWriter(Context);
				writer.k(true);
				writer.kg(true);
				flag = pushRows;
				if (!flag)
				{
					writer.Y((IReportSink)this);
					writer.e(response, "/json/Columns/Column");
					// The JSON metadata output adds the same synthetic row columns the row output
					// writes, so that both stay aligned.
					AddColumn("RowType", "RowType");
					AddColumn("RowGroup", "RowGroup");
					AddColumn("RowId", "RowId");
					PushRecord((AttributeTable)columnRecord.RO(), (IRowValues)columnRecord.Rq());
				}
				else
				{
					writer.kv(true);
					writer.g((AttributeTable)null, "/json/Rows/Row", true);
					writer.g(response);
					records = writer.s();
					flag = records.Wd() <= 0;
					if (!flag)
					{
						// Only the first record's attribute table is renamed. Every record is then
						// pushed with that same table, so all rows share the first row's column
						// names.
						columns = (AttributeTable)records.Kn(0).RO();
						valueCount = 0;
						// Renames the zero-based coldata_N_value keys to the one-based
						// columnvalueN+1 keys, stopping at the first gap. For example,
						// coldata_0_value and coldata_1_value become columnvalue1 and
						// columnvalue2.
						while (columns.ContainsKey((object)("coldata_" + valueCount + "_value")))
						{
							columns.M("columnvalue" + (valueCount + 1), columns.c((object)("coldata_" + valueCount + "_value")));
							columns.Remove("coldata_" + valueCount + "_value");
							valueCount++;
						}
						// Id keys are scanned up to valueCount inclusive, one slot beyond the last
						// value, so a trailing id with no matching value is renamed too.
						for (idIndex = 0; idIndex <= valueCount; idIndex++)
						{
							flag = !columns.ContainsKey((object)("coldata_" + idIndex + "_id"));
							if (!flag)
							{
								columns.M("columnid" + (idIndex + 1), columns.c((object)("coldata_" + idIndex + "_id")));
								columns.Remove("coldata_" + idIndex + "_id");
							}
						}
						ItemEnumerator<DataRecord> enumerator = records.e();
						try
						{
							while (enumerator.MoveNext())
							{
								record = enumerator.Current;
								PushRecord(columns, (IRowValues)record.Rq());
							}
						}
						finally
						{
							flag = enumerator == null;
							if (!flag)
							{
								((System.IDisposable)enumerator).Dispose();
							}
						}
					}
				}
			}
			else
			{
				parser = new InvoiceResponseParser(Context);
				parser.Parse("", "Report", response);
				// The XML branch expects at least three top-level entities. Index 1 holds the
				// column definitions and index 2 holds the rows; with fewer, the report is treated
				// as missing.
				flag = parser.GetEntities() == null || !(parser.GetEntities().Q() > 2);
				if (!flag)
				{
					indentation = ValueHelper.ToBool(Context.xf("Indentation"), false);
					flag = !pushRows;
					if (!flag)
					{
						PushRows(parser.GetEntities().w(2), Context);
					}
					else
					{
						definitions = new ColumnList<ColumnDefinition>();
						for (childIndex = 0; childIndex < parser.GetEntities().w(1).ChildNodes.Q(); childIndex++)
						{
							CollectColumns(parser.GetEntities().w(1).ChildNodes.w(childIndex), definitions, "");
						}
						for (index = 0; index < definitions.Q(); index++)
						{
							Context.Kp("columnname#", definitions.M(index).ColumnName);
							Context.Kp("columntype#", definitions.M(index).ColumnType);
						}
						Context.Kp("columnname#", "RowType");
						Context.Kp("columntype#", "RowType");
						Context.Kp("columnname#", "RowGroup");
						Context.Kp("columntype#", "RowGroup");
						// BalanceSheetDetail gets no RowId column in the metadata.
						flag = ValueHelper.EqualsIgnoreCase(Context.xf("reporttype"), "BalanceSheetDetail");
						if (!flag)
						{
							Context.Kp("columnname#", "RowId");
							Context.Kp("columntype#", "RowId");
						}
						Context.Rx();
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
		/// Walks the XML report tree depth-first and emits one output row per node that carries at
		/// least one non-empty ColData value. The fields rowType, rowGroups, sectionDepth,
		/// inSummary and groupsSettled persist across recursive calls, so the order of the
		/// recursion matters.
		/// </summary>
		private void PushRows(TreeNode node, OperationContext target)
		{
			bool hasValue = false;
			int columnIndex = 0;
			bool flag;
			for (int childIndex = 0; childIndex < node.ChildNodes.Q(); childIndex++)
			{
				TreeNode child = node.ChildNodes.w(childIndex);
				flag = !child.Name.Equals("ColData");
				if (!flag)
				{
					columnIndex++;
					for (int attributeIndex = 0; attributeIndex < child.Attributes.Q(); attributeIndex++)
					{
						flag = !child.Attributes.w(attributeIndex).Name.Equals("value");
						if (!flag)
						{
							flag = ValueHelper.IsNullOrEmpty(child.Attributes.w(attributeIndex).Value);
							if (!flag)
							{
								RequestBuilder text = new RequestBuilder();
								string prefix = child.Prefix;
								// Indentation applies only to the first column: two spaces are
								// added for each "Row_" level beyond the first, so a prefix that
								// splits into 4 parts gets 4 spaces.
								flag = !indentation || !(columnIndex == 1);
								if (!flag)
								{
									string[] parts = ValueHelper.Split(prefix, "Row_");
									for (int level = 2; level < parts.Length; level++)
									{
										text.RB("  ");
									}
								}
								text.RB(ValueHelper.vl(child.Attributes.w(attributeIndex).Value));
								// For CustomerBalanceDetail, the first-column text of a header row
								// is remembered and repeated as ColumnLabel on the rows that
								// follow, including the header row itself.
								flag = !ValueHelper.EqualsIgnoreCase(prefix, "Rows_Row_Header_ColData") || !isCustomerBalanceDetail || !(columnIndex == 1);
								if (!flag)
								{
									columnLabel = text.ToString();
								}
								flag = !isCustomerBalanceDetail || !(columnIndex == 1);
								if (!flag)
								{
									target.Kp("ColumnLabel", columnLabel);
									target.Kp("ColumnValue" + columnIndex, text.ToString());
								}
								else
								{
									target.Kp("ColumnValue" + columnIndex, text.ToString());
								}
							}
							flag = hasValue;
							if (!flag)
							{
								hasValue = true;
							}
						}
						else
						{
							flag = !child.Attributes.w(attributeIndex).Name.Equals("id");
							if (!flag)
							{
								// Unless "hasid" is set, every id attribute is written to the same
								// RowId field, so a later column's id overwrites an earlier one's.
								// With "hasid" set, each id goes to its own ColumnId field.
								flag = ValueHelper.ToBool(Context.xf("hasid"), false);
								if (!flag)
								{
									target.Kp("RowId", child.Attributes.M(attributeIndex).Value);
								}
								else
								{
									target.Kp("ColumnId" + columnIndex, child.Attributes.M(attributeIndex).Value);
								}
							}
						}
					}
				}
				else
				{
					flag = !child.Name.Equals("Row");
					if (!flag)
					{
						for (int attributeIndex = 0; attributeIndex < child.Attributes.Q(); attributeIndex++)
						{
							flag = child.Attributes.M(attributeIndex) == null || !ValueHelper.EqualsIgnoreCase(child.Attributes.M(attributeIndex).Name, "type");
							if (!flag)
							{
								rowType = child.Attributes.M(attributeIndex).Value;
							}
							else
							{
								flag = child.Attributes.M(attributeIndex) == null || !ValueHelper.EqualsIgnoreCase(child.Attributes.M(attributeIndex).Name, "group");
								if (!flag)
								{
									string group = child.Attributes.M(attributeIndex).Value;
									flag = !ValueHelper.EqualsIgnoreCase(rowType, "data") || rowGroups.Contains(group);
									if (!flag)
									{
										groupsSettled = false;
									}
									// A top-level row (prefix exactly "Rows_Row") restarts the
									// group path. A nested row appends its group only when the
									// path is not already as deep as its prefix implies; for
									// example, "Rows_Row_Rows_Row" splits into 4 parts, so at 2
									// groups nothing is appended.
									flag = !ValueHelper.EqualsIgnoreCase(child.Prefix, "Rows_Row");
									if (!flag)
									{
										rowGroups = new ItemList<string>();
										rowGroups.Add(group);
									}
									else
									{
										flag = rowGroups.Wd() == ValueHelper.Split(child.Prefix, "_").Length - 2;
										if (!flag)
										{
											rowGroups.Add(group);
										}
									}
								}
							}
						}
						flag = !ValueHelper.EqualsIgnoreCase(rowType, "section");
						if (!flag)
						{
							sectionDepth++;
						}
						PushRows(child, target);
					}
					else
					{
						flag = !child.Name.Equals("Summary");
						if (!flag)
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
			// RowType is written and then cleared even when no row is emitted, so a node without
			// values does not pass its type on to its siblings.
			target.Kp("RowType", rowType);
			rowType = "";
			RequestBuilder groupText = new RequestBuilder();
			ItemEnumerator<string> enumerator = rowGroups.e();
			try
			{
				while (enumerator.MoveNext())
				{
					string group = enumerator.Current;
					groupText.RB(group).RB("|");
				}
			}
			finally
			{
				flag = enumerator == null;
				if (!flag)
				{
					((System.IDisposable)enumerator).Dispose();
				}
			}
			// Joins the groups as "a|b|" and writes the text up to the first "|", so RowGroup
			// holds only the outermost group.
			flag = ValueHelper.IsNullOrEmpty(groupText.ToString());
			if (!flag)
			{
				target.Kp("RowGroup", StringUtil.c(groupText, 0, groupText.i("|")));
			}
			// When a Summary closes a section, the depth drops by one and inner groups are popped
			// until the path length equals the new depth. Index 0, the top-level group, is never
			// removed here.
			flag = !inSummary;
			if (!flag)
			{
				sectionDepth--;
				int groupIndex = rowGroups.Wd() - 1;
				while (groupIndex > 0)
				{
					flag = !(rowGroups.Wd() == sectionDepth);
					if (!flag)
					{
						break;
					}
					rowGroups.Remove(rowGroups.Kn(groupIndex));
					groupIndex--;
				}
				inSummary = false;
			}
			else
			{
				flag = groupsSettled;
				if (!flag)
				{
					rowGroups.Remove(rowGroups.Kn(rowGroups.Wd() - 1));
					groupsSettled = true;
				}
			}
			// Both branches emit only when a value was seen. The header test for
			// CustomerBalanceDetail does not change that outcome.
			flag = !isCustomerBalanceDetail || !hasValue || !ValueHelper.EqualsIgnoreCase(node.Name, "header");
			if (!flag)
			{
				target.Rx();
			}
			else
			{
				flag = !hasValue;
				if (!flag)
				{
					target.Rx();
				}
			}
		}
		/// <summary>
		/// Recursively flattens nested Column definitions, joining non-empty ColTitle values from
		/// outer to inner with "_". Only leaf columns, those with no Columns child, produce a
		/// definition; a leaf with no title is named after its ColType.
		/// </summary>
		private void CollectColumns(TreeNode node, ColumnList<ColumnDefinition> definitions, string title)
		{
			TreeNode columnsNode = null;
			string type = "";
			bool flag;
			for (int index = 0; index < node.ChildNodes.Q(); index++)
			{
				TreeNode child = node.ChildNodes.w(index);
				flag = !child.Name.Equals("Columns");
				if (!flag)
				{
					columnsNode = child;
				}
				else
				{
					flag = !child.Name.Equals("ColTitle") || ValueHelper.IsNullOrEmpty(child.Value);
					if (!flag)
					{
						flag = title.Length <= 0;
						if (!flag)
						{
							title += "_";
						}
						title += ValueHelper.vl(child.Value);
					}
					else
					{
						flag = !child.Name.Equals("ColType");
						if (!flag)
						{
							type = ValueHelper.vl(child.Value);
						}
					}
				}
			}
			flag = columnsNode == null;
			if (!flag)
			{
				for (int index = 0; index < columnsNode.ChildNodes.Q(); index++)
				{
					flag = !columnsNode.ChildNodes.w(index).Name.Equals("Column");
					if (!flag)
					{
						CollectColumns(columnsNode.ChildNodes.w(index), definitions, title);
					}
				}
			}
			else
			{
				ColumnDefinition definition = new ColumnDefinition();
				definition.ColumnType = type;
				flag = !ValueHelper.IsNullOrEmpty(title);
				if (!flag)
				{
					definition.ColumnName = type;
				}
				else
				{
					definition.ColumnName = ValueHelper.vO(title);
				}
				definitions.Add((object)definition);
			}
		}
		public string GetLabel()
		{
			string label = null;
			return label;
		}
		public void ProcessRow(OperationContext context)
		{
			AddColumn(context.Rm().Ry("coltitle"), context.Rm().Ry("coltype"));
		}
		public void ProcessResults(ItemList<DataRecord> records)
		{
		}
		private void AddColumn(string title, string type)
		{
			columnRecord.UA("columnname", ValueHelper.vO(title), columnRecord.RK("columnname"));
			columnRecord.UA("columntype", type, columnRecord.RK("columntype"));
		}
		private void PushRecord(AttributeTable attributes, IRowValues values)
		{
			Context.Rm().RL(true);
			Context.Rm().Rd(attributes);
			Context.Rm().Rx(values);
			Context.Rx();
		}
		private string columnLabel = null;
		private string rowType = null;
		private ItemList<string> rowGroups = new ItemList<string>();
		private int sectionDepth = 0;
		private bool inSummary = false;
		private bool groupsSettled = true;
	}
	internal sealed partial class ColumnDefinition
	{
		public string ColumnName = "";
		public string ColumnType = "";
	}
	internal class OAuthUrlHandler : IExecutable
	{
		public string GetLabel()
		{
			string label = null;
			return label;
		}
		public void Execute(OperationContext context)
		{
			// Both the client id and the client secret must be non-empty before the sign-in
			// address is built.
			bool hasClient = !ValueHelper.IsNullOrEmpty(context.xf("client_id")) && !ValueHelper.IsNullOrEmpty(context.xf("client_secret"));
			if (!hasClient)
			{
				throw new OperationNotFoundException("An OAuth Client ID and OAuth Client Secret must be specified.");
			}
			else
			{
				QuickBooksOAuthContext authContext = new QuickBooksOAuthContext(context);
				string url = UrlBuilder.h(authContext, context, true);
				context.Kp("url", url);
				context.Rx();
			}
			return;
		}
	}
	/// <summary>
	/// Streams paged query results chunk by chunk through one of three parsers: JSON rows, XML line
	/// items, or the plain query parser when streaming is off. It requests the next page when the
	/// current one ends.
	/// </summary>
	internal class PagedReportReader : IAuthHandler, IChunkListener, IReportSink, IPagedReader
	{
		private OperationContext context = null;
		private LineItemReader lineReader = null;
		private RowWriter rowWriter = null;
		private QueryResponseParser queryParser = null;
		private LoggingException error = null;
		private ChunkBuffer buffer = new ChunkBuffer();
		private int nextStart = 0;
		private int maxResults = 0;
		private int chunkSize = 500;
		private int rowCount = 0;
		private int limit = -1;
		private int currentLine = 0;
		private int totalCount = 0;
		private string lastId = "";
		private string lineKey = "";
		private bool complete = false;
		internal PagedReportReader(OperationContext context, string path, string xmlPath, string xmlRoot, XmlRequestBuilder.ResponseCapture capture, AttributeTable columnTable, AttributeTable typeTable, bool streaming, string format)
		{
			this.context = context;
			bool flag = !streaming;
			if (!flag)
			{
				flag = !format.Equals("json");
				if (!flag)
				{
					rowWriter = new RowWriter(context);
					rowWriter.k(true);
					rowWriter.kg(false);
					rowWriter.kk(false);
					rowWriter.X(RowWriter.aei);
					rowWriter.e(typeTable);
					rowWriter.v(capture.Parser.N());
					rowWriter.Y((IReportSink)this);
					flag = ValueHelper.IsNullOrEmpty(context.xf("pushonaggregate"));
					if (!flag)
					{
						rowWriter.l(path + "/" + context.xf("pushonaggregate"));
					}
					rowWriter.g(columnTable, path, true);
				}
				else
				{
					lineReader = new LineItemReader(context);
					lineReader.k(true);
					lineReader.M(false);
					lineReader.J(LineItemReader.alq);
					lineReader.l(typeTable);
					lineReader.Y(false);
					lineReader.w(this);
					lineReader.v(capture.Parser.N());
					flag = ValueHelper.IsNullOrEmpty(context.xf("pushonaggregate"));
					if (!flag)
					{
						ItemList<string> aggregates = new ItemList<string>();
						aggregates.Add(path + "/" + context.xf("pushonaggregate"));
						// Both the aggregate element and its nested GroupLineDetail lines are
						// pushed, so grouped lines come through as rows of their own.
						aggregates.Add(path + "/" + context.xf("pushonaggregate") + "/GroupLineDetail/Line");
						lineReader.D(aggregates);
					}
					lineReader.SG(columnTable, path, true);
				}
				// limit stays -1, meaning no limit, unless "limit" is supplied.
				flag = ValueHelper.IsNullOrEmpty(context.xf("limit")) || !(limit == -1);
				if (!flag)
				{
					limit = ValueHelper.ParseInt(context.xf("limit"));
				}
				flag = ValueHelper.IsNullOrEmpty(context.xf("chunksize"));
				if (!flag)
				{
					chunkSize = ValueHelper.ParseInt(context.xf("chunksize"));
				}
				flag = ValueHelper.IsNullOrEmpty(context.xf("page"));
				if (!flag)
				{
					rowCount = ValueHelper.ParseInt(context.xf("page"));
				}
				flag = ValueHelper.IsNullOrEmpty(context.xf("linekey"));
				if (!flag)
				{
					lineKey = context.xf("linekey").ToLower();
				}
			}
			else
			{
				queryParser = new QueryResponseParser(context);
				queryParser.StartParsing(xmlPath, xmlRoot);
				flag = ValueHelper.IsNullOrEmpty(context.xf("pushonaggregate"));
				if (!flag)
				{
					queryParser.SetFilterElement(context.xf("pushonaggregate"));
				}
				flag = ValueHelper.IsNullOrEmpty(context.xf("linekey"));
				if (!flag)
				{
					queryParser.SetIdElement(context.xf("linekey"));
				}
			}
			capture.SetListener(this);
			return;
		}
		public LoggingException GetError()
		{
			LoggingException result = error;
			return result;
		}
		public void Finish()
		{
			bool flag = rowWriter == null;
			if (!flag)
			{
				rowWriter.F();
			}
			else
			{
				flag = lineReader == null;
				if (!flag)
				{
					lineReader.F();
				}
				else
				{
					queryParser.CheckPage();
				}
			}
			return;
		}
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
		/// Only chunks of kind 1 carry body data. Parse errors are stored for GetError instead of
		/// being thrown out of the listener.
		/// </summary>
		public void ReceiveChunk(int kind, long offset, int length, byte[] data)
		{
			bool flag = !(kind == 1);
			if (!flag)
			{
				try
				{
					buffer.h(data);
					totalCount = buffer.X();
					flag = rowWriter == null;
					if (!flag)
					{
						rowWriter.g(buffer.P());
					}
					else
					{
						flag = lineReader == null;
						if (!flag)
						{
							lineReader.g(buffer.P());
						}
						else
						{
							queryParser.SetXmlInput(buffer.P());
						}
					}
				}
				catch (LoggingException ex)
				{
					error = ex;
				}
			}
			return;
		}
		public void ProcessRow(OperationContext target)
		{
			PushRow(target);
		}
		public void ProcessResults(ItemList<DataRecord> records)
		{
			DataRecord record;
			ItemEnumerator<DataRecord> enumerator = records.e();
			bool flag;
			try
			{
				while (enumerator.MoveNext())
				{
					record = enumerator.Current;
					context.Rm().RL(true);
					context.Rm().Rd(record.RO());
					context.Rm().Rx(record.Rq());
					PushRow(context);
				}
			}
			finally
			{
				flag = enumerator == null;
				if (!flag)
				{
					((System.IDisposable)enumerator).Dispose();
				}
			}
			return;
		}
		/// <summary>
		/// With a linekey, rowCount counts distinct consecutive ids rather than rows, and
		/// currentLine restarts at 0 for each new id. A row that has no line number receives the
		/// next number in sequence, and a row that has one moves currentLine forward only.
		/// </summary>
		private void PushRow(OperationContext target)
		{
			string id;
			int line;
			int startPosition;
			IRowValues values;
			int index;
			IPageProvider provider;
			bool flag = !ValueHelper.IsNullOrEmpty(lineKey);
			if (!flag)
			{
				this.rowCount++;
			}
			else
			{
				id = context.Rm().Ry("id");
				flag = ValueHelper.IsNullOrEmpty(id) || lastId.Equals(id);
				if (!flag)
				{
					this.rowCount++;
					lastId = id;
					this.currentLine = 0;
				}
				flag = ValueHelper.IsNullOrEmpty(context.Rm().Ry("line_grouplinedetail_line_id"));
				if (!flag)
				{
					line = int.Parse(context.Rm().Ry("line_grouplinedetail_line_id"));
					flag = line <= this.currentLine;
					if (!flag)
					{
						this.currentLine = line;
					}
				}
				else
				{
					flag = ValueHelper.IsNullOrEmpty(context.Rm().Ry(lineKey));
					if (!flag)
					{
						line = int.Parse(context.Rm().Ry(lineKey));
						flag = line <= this.currentLine;
						if (!flag)
						{
							this.currentLine = line;
						}
					}
					else
					{
						target.Kp(lineKey, ""+(this.currentLine = this.currentLine + 1));
					}
				}
			}
			// maxResults and startposition are read once, from the first row. For example,
			// startposition 1 with maxresults 500 gives nextStart 501.
			flag = !(maxResults == 0);
			if (!flag)
			{
				startPosition = 0;
				flag = ValueHelper.IsNullOrEmpty(target.Rm().Ry("maxresults"));
				if (!flag)
				{
					maxResults = ValueHelper.ParseInt(target.Rm().Ry("maxresults"));
				}
				flag = ValueHelper.IsNullOrEmpty(target.Rm().Ry("startposition"));
				if (!flag)
				{
					startPosition = ValueHelper.ParseInt(target.Rm().Ry("startposition"));
				}
				nextStart = startPosition + maxResults;
			}
			// For the XML line reader, literal "null" strings are turned into real nulls.
			flag = lineReader == null || !target.Rm().Rf();
			if (!flag)
			{
				values = (IRowValues)target.Rm().Rq();
				for (index = 0; index < values.J(); index++)
				{
					flag = values.b(index) == null || !values.b(index).Equals((object)"null");
					if (!flag)
					{
						values.Y(index);
						values.b(index, (object)null);
					}
				}
			}
			// Requests at most one more page, and only when no limit has been reached and the page
			// came back full (maxResults >= chunkSize). With the default chunkSize of 500, a page
			// of 499 rows ends the paging.
			flag = complete || ((this.rowCount >= limit || nextStart >= limit) && limit >= 1 || maxResults < chunkSize);
			if (!flag)
			{
				provider = (IPageProvider)context.xz("PageProvider");
				provider.AK(ValueHelper.vg(nextStart));
				complete = true;
			}
			target.Rx();
		}
	}
	/// <summary>
	/// Paths in the service response where fault details, error codes and messages are read, plus
	/// the error codes that count as throttling.
	/// </summary>
	internal class FaultPaths
	{
		public static string[] FaultDetailPaths;
		public static string[] ErrorCodePaths;
		public static string[] ErrorMessagePaths;
		public static string[] ThrottleErrorCodes;
		private FaultPaths()
		{
		}
		static FaultPaths()
		{
			string[] paths = new string[3];
			paths[0] = "/IntuitResponse/Fault/Error/Message";
			paths[1] = "/IntuitResponse/Fault/Error/Detail";
			// JSON faults use a wildcard step because the error element sits in an array.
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
