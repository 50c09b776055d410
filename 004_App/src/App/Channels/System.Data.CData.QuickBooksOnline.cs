/*
 * Deletes, inserts, reports and direct operation calls against QuickBooks Online, each turned from
 * a parsed SQL statement or the request input into a named operation run by the context.
 * BatchRequestCommand handles deletes. One with a subquery reads its rows from a temp table, packs
 * entity deletes into batch XML posted in chunks, and numbers success and error result rows so
 * they sort back into row order. ReportCommand maps WHERE filters onto report parameters, and
 * InsertCommand translates the statement before running the add operation. The Execute methods
 * fill the inherited Parameters record, and the IBatchContext commands receive service result rows
 * through ProcessRecord.
 */
using System;
using System.Collections;
using CData.Sql;

namespace App.Channels
{
	/// <summary>
	/// Runs a delete either once from the WHERE criteria or row by row from a subquery's rows.
	/// Results are returned as Items for the subquery case, or as one committed row otherwise.
	/// </summary>
	internal class BatchRequestCommand : QueryProcessorBase, IExecutable, IBatchContext
	{
		private bool isSubqueryDelete = false;

		/// <summary>
		/// Accumulates BatchItemRequest elements for the current chunk. SendBatch nulls it, so a
		/// fresh builder must be made before more items are written.
		/// </summary>
		private RequestBuilder batchXml = new RequestBuilder("<IntuitBatchRequest xmlns=\"http://schema.intuit.com/finance/v3\">\n");

		/// <summary>
		/// Next BatchNumber to hand out to a success row; ProcessRecord and the line-item branch
		/// both advance it.
		/// </summary>
		private int nextBatchNumber = 1;

		/// <summary>
		/// Position of the subquery row being processed, starting at 1 and advanced once per row,
		/// so an error row's BatchNumber equals its row position.
		/// </summary>
		private int currentBatchNumber = 1;

		private bool hasErrors = false;

		/// <summary>
		/// Once set, stays true for the rest of the command and makes ProcessRecord ignore service
		/// rows.
		/// </summary>
		private bool isLineItemDelete = false;

		private string lineKeyColumn = "";

		/// <summary>
		/// Batch numbers that already have an error row; ProcessRecord skips these so service
		/// results do not reuse a number taken by a failed row.
		/// </summary>
		private SafeDictionary<int, bool> failedBatches;

		/// <summary>
		/// Filled by ResolveDeleteOperation only when no id criterion is given, and read afterwards
		/// by Execute as a second place to look for the id.
		/// </summary>
		private string keyColumnName;

		public void Execute(OperationContext context)
		{
			Initialize(context);
			if (ValueHelper.IsNullOrEmpty(Parameters.Get("companyid")))
			{
				throw ErrorMessages.CreateError("500", "The CompanyID must be specified in order to communicate with QuickBooks Online.", new object[0]);
			}
			string text = "";
			// Custom base URL wins over the sandbox flag; the realm id and "/batch" are appended
			// to whichever base is chosen.
			string text2 = (!ValueHelper.IsNullOrEmpty(Parameters.Get("CustomBaseURL")) ? Parameters.Get("CustomBaseURL") + "/v3/company/" : ValueHelper.EqualsIgnoreCase(Parameters.Get("UseSandbox"), "true") ? "https://sandbox-quickbooks.api.intuit.com/v3/company/" : "https://quickbooks.api.intuit.com/v3/company/") + Parameters.Get("realmId") + "/batch";
			CData.Sql.SqlParser parser = (CData.Sql.SqlParser)context.Get("query");
			string tableName = parser.GetStatement().GetTableName();
			// A DELETE with a SELECT is treated as a subquery delete whose rows come from the
			// selected table.
			isSubqueryDelete = parser.GetDelete().GetSelect() != null;
			string text3 = (isSubqueryDelete ? parser.GetDelete().GetSelect().GetTableName() : "");
			if (!ValueHelper.IsNullOrEmpty(LineKey))
			{
				lineKeyColumn = ValueHelper.Replace(LineKey, "_", "");
			}
			if (isSubqueryDelete)
			{
				ErrorSink = Connection.GetTempTables();
				failedBatches = new SafeDictionary<int, bool>();
				try
				{
					DataReader reader = ErrorSink.Open(CData.Sql.SqlTable.CreateBuilder(text3).Build());
					string text4 = "";
					int num = 1;
					// Snapshot of the starting parameters, so each row starts from the same values
					// and no column from an earlier row leaks into the next one.
					DataRecord baseParameters = context.CreateRecord();
					ValueHelper.CopyValues(Parameters, baseParameters, false);
					while (reader.Read())
					{
						Parameters.Remove(null);
						ValueHelper.CopyValues(baseParameters, Parameters, false);
						string text5 = "";
						string[] array = reader.GetColumnNames();
						// Only non-empty column values are copied, so an empty cell leaves the
						// base parameter value in place.
						foreach (string text6 in array)
						{
							text5 = reader.GetString(reader.GetOrdinal(text6));
							if (!ValueHelper.IsNullOrEmpty(text5))
							{
								Parameters.Set(text6, text5);
							}
						}
						text = ResolveDeleteOperation(text);
						// Line items are removed by an update of the parent entity, run once per
						// row rather than batched, and recorded as a success row straight away.
						if (ValueHelper.EqualsIgnoreCase(text, "qbippUpdateObject"))
						{
							Parameters.Set("isDelete", "true");
							isLineItemDelete = true;
							context.RunWith(Cache.Get(text), Parameters, this);
							DataRecord dpf3 = context.CreateRecord();
							dpf3.Set(Parameters.Get("entityname") + "id", Parameters.Get("id"));
							dpf3.Set(lineKeyColumn, Parameters.Get(lineKeyColumn));
							dpf3.Set("BatchNumber", ValueHelper.ToInvariantString(nextBatchNumber++));
							dpf3.Set("Success", "true");
							dpf3.Set("ErrorStatusCode", null);
							dpf3.Set("ErrorMessage", null);
							dpf3.Set("ErrorDescription", null);
							dpf3.Set("AffectedRows", "1");
							Items.Add(dpf3);
						}
						else
						{
							string text7 = Parameters.Get("synctoken");
							// With a sync token the delete body is built here; without one
							// DeleteOne supplies the XML or an error text.
							if (!ValueHelper.IsNullOrEmpty(text7))
							{
								text4 = "<" + Parameters.Get("entityname") + " xmlns=\"http://schema.intuit.com/finance/v3\">\r\n  <Id>" + ValueHelper.EscapeXml(Parameters.Get("id")) + "</Id>\r\n  <SyncToken>" + ValueHelper.EscapeXml(Parameters.Get("synctoken")) + "</SyncToken>\r\n</" + Parameters.Get("entityname") + ">\r\n";
							}
							else
							{
								text4 = new DeleteOperation().DeleteOne(context, Parameters);
							}
							// The error text is split on dots, and a bracketed code in the first
							// part becomes the status code. For "Err[404].Not found.Gone", "404"
							// is the code, "Not found" the message and "Gone" the description.
							// With fewer than three parts the whole text becomes the message.
							if (text4.Contains("ErrorBatchDelete"))
							{
								string[] array2 = ValueHelper.Split(text4, ".");
								DataRecord dpf4 = context.CreateRecord();
								hasErrors = true;
								if (array2.Length >= 3)
								{
									if (array2[0].Contains("[") || array2[0].Contains("]"))
									{
										dpf4.Set("ErrorStatusCode", ValueHelper.Split(ValueHelper.Split(array2[0], "[")[1], "]")[0]);
									}
									else
									{
										dpf4.Set("ErrorStatusCode", null);
									}
									dpf4.Set("ErrorMessage", array2[1]);
									dpf4.Set("ErrorDescription", array2[2]);
								}
								else
								{
									dpf4.Set("ErrorStatusCode", null);
									dpf4.Set("ErrorMessage", text4);
									dpf4.Set("ErrorDescription", null);
								}
								dpf4.Set("Success", "false");
								dpf4.Set("AffectedRows", "0");
								dpf4.Set("BatchNumber", ValueHelper.ToInvariantString(currentBatchNumber));
								// Marks this number as taken so ProcessRecord skips it when
								// numbering the service's results.
								failedBatches.Put(currentBatchNumber, true);
								Items.Add(dpf4);
							}
							else if (num == BatchSize)
							{
								// A full chunk is sent at once: the item is written, the root is
								// closed, the XML is posted and the counter restarts at 1. With
								// BatchSize 3, rows 1 and 2 are buffered and row 3 triggers the
								// post.
								WriteBatchItem(text4, num, false);
								WriteBatchItem(text4, num, true);
								SendBatch(text2, context);
								num = 1;
								batchXml = null;
								batchXml = new RequestBuilder("<IntuitBatchRequest xmlns=\"http://schema.intuit.com/finance/v3\">\n");
							}
							else
							{
								WriteBatchItem(text4, num, false);
								num++;
							}
						}
						currentBatchNumber++;
					}
					// A counter above 1 means items were buffered since the last post; they are
					// closed and sent here. After an exact multiple of BatchSize the counter is 1
					// and nothing more is sent.
					if (num > 1)
					{
						WriteBatchItem(text4, num, true);
						SendBatch(text2, context);
					}
					if (hasErrors)
					{
						// Error rows were added as they occurred and success rows as results came
						// back, so sorting by BatchNumber restores row order.
						Items.Sort(new BatchNumberComparer());
					}
					if (failedBatches != null)
					{
						failedBatches = null;
					}
					SetBatchColumns(context, tableName, text3);
				}
				catch (Exception ex)
				{
					// An exception is written to the console and then thrown again, so the
					// caller learns that the batch delete did not finish.
					Console.Out.WriteLine(ValueHelper.GetMessage(ex));
					throw;
				}
			}
			else
			{
				// Must run before the Id lookup below, because it may fill keyColumnName.
				text = ResolveDeleteOperation(text);
				if (ValueHelper.IsNullOrEmpty(text))
				{
					throw ErrorMessages.CreateError("500", "The ObjectType must be IPPTransaction, IPPEntity, or IPPLineItem", new object[0]);
				}
				Items.Clear();
				// The id comes from an Id criterion first, then from the table's key column.
				string text8 = AttributeFormatter.GetCriteriaValue(parser.GetStatement().GetCriteria(), "Id");
				if (ValueHelper.IsNullOrEmpty(text8) && !ValueHelper.IsNullOrEmpty(keyColumnName))
				{
					text8 = AttributeFormatter.GetCriteriaValue(parser.GetStatement().GetCriteria(), keyColumnName);
				}
				if (!ValueHelper.IsNullOrEmpty(text8))
				{
					Parameters.Set("Id", text8);
				}
				Parameters.Set("isDelete", "true");
				context.RunWith(Cache.Get(text), Parameters, this);
				// A single delete always reports one affected row.
				context.SetAttribute("@affectedrows", "1");
				if (ValueHelper.EqualsIgnoreCase(text, "qbippUpdateObject"))
				{
					context.SetAttribute(Parameters.Get("entityname") + "id", Parameters.Get("id"));
					context.SetAttribute(lineKeyColumn, Parameters.Get(lineKeyColumn));
				}
				else
				{
					context.SetAttribute("id", Parameters.Get("id"));
				}
				context.CommitRow();
			}
		}

		/// <summary>
		/// Chooses the operation from ObjectType: a delete for transactions and entities, and an
		/// update that removes one element for line items. Any other type returns the passed name
		/// unchanged. It also puts the id values into Parameters.
		/// </summary>
		private string ResolveDeleteOperation(string operationName)
		{
			if (ObjectType.Equals("IPPTransaction") || ObjectType.Equals("IPPEntity"))
			{
				operationName = "qbippDeleteObject";
				string text = AttributeFormatter.GetCriteriaValue(Parser.GetStatement().GetCriteria(), "id");
				if (isSubqueryDelete)
				{
					// In a subquery delete the id comes from the current row's values, not the
					// WHERE clause.
					text = Parameters.Get("id");
				}
				else if (ValueHelper.IsNullOrEmpty(text))
				{
					keyColumnName = GetKeyColumnName();
					if (!ValueHelper.IsNullOrEmpty(keyColumnName))
					{
						text = AttributeFormatter.GetCriteriaValue(Parser.GetStatement().GetCriteria(), keyColumnName);
					}
				}
				// In a subquery delete this is checked for each row, so a row without an id stops
				// the loop; the catch above writes the exception out and throws it again.
				if (ValueHelper.IsNullOrEmpty(text))
				{
					// In a subquery delete this runs for each row, so a row with no id stops the
					// loop. The catch in Execute writes the exception out and throws it again.
					throw ErrorMessages.CreateError("500", "Id must be specified to execute a delete.", new object[0]);
				}
			}
			else if (ObjectType.Equals("IPPLineItem"))
			{
				operationName = "qbippUpdateObject";
				string text2 = Parameters.Get("entityname");
				// The parent id is read from the column or criterion named after the entity plus
				// "id", such as "invoiceid" for entity "invoice".
				Parameters.Set("id", isSubqueryDelete ? Parameters.Get(text2 + "id") : AttributeFormatter.GetCriteriaValue(Parser.GetStatement().GetCriteria(), text2 + "id"));
				if (!isSubqueryDelete)
				{
					Parameters.Set("lineid", AttributeFormatter.GetCriteriaValue(Parser.GetStatement().GetCriteria(), "lineid"));
				}
				// Names the element the update removes, taken from the linekey parameter.
				Parameters.Set("deleteelement", Parameters.Get("linekey"));
			}
			return operationName;
		}

		/// <summary>
		/// With closeBatch false it appends one item wrapped in a BatchItemRequest with bId "bid"
		/// plus its number; with true it appends only the closing root tag.
		/// </summary>
		private void WriteBatchItem(string itemXml, int itemNumber, bool closeBatch)
		{
			if (!closeBatch)
			{
				batchXml.Append("<BatchItemRequest bId=\"bid").Append(ValueHelper.ToInvariantString(itemNumber)).Append("\" operation=\"delete\">\n")
					.Append(itemXml)
					.Append("</BatchItemRequest>\n");
			}
			if (closeBatch)
			{
				batchXml.Append("</IntuitBatchRequest>");
			}
		}

		/// <summary>
		/// Passes the finished XML and URL through Parameters and runs the token request; result
		/// rows come back through ProcessRecord.
		/// </summary>
		private void SendBatch(string batchUrl, OperationContext context)
		{
			Parameters.Set("postDataBatch", batchXml.ToString());
			Parameters.Set("batchUrl", batchUrl);
			Parameters.Set("isBatchOperation", "true");
			batchXml = null;
			new TokenRequest(context, new DeleteOperation(), Parameters, this).Execute();
		}

		public string GetFormatName()
		{
			string result = "";
			return result;
		}

		/// <summary>
		/// Numbers each service result row with the next BatchNumber not taken by an error row. If
		/// row 2 of 3 failed, the two results get numbers 1 and 3.
		/// </summary>
		public void ProcessRecord(DataRecord row)
		{
			if (isSubqueryDelete && !isLineItemDelete)
			{
				while (failedBatches.ContainsKey(nextBatchNumber) && failedBatches.Get(nextBatchNumber))
				{
					nextBatchNumber++;
				}
				row.Set("BatchNumber", ValueHelper.ToInvariantString(nextBatchNumber++));
				row.Set("AffectedRows", "1");
				Items.Add(row);
			}
		}
	}

	/// <summary>
	/// Orders DataRecords ascending by their integer BatchNumber.
	/// </summary>
	internal sealed class BatchNumberComparer : IComparer
	{
		public int Compare(object left, object right)
		{
			try
			{
				int num = int.Parse(((DataRecord)left).Get("BatchNumber"));
				int num2 = int.Parse(((DataRecord)right).Get("BatchNumber"));
				if (num2 < num)
				{
					return 1;
				}
				if (num2 > num)
				{
					return -1;
				}
				return 0;
			}
			catch (LoggingException value)
			{
				// A LoggingException during comparison is written out and the pair is treated as
				// equal.
				Console.Out.WriteLine(ValueHelper.GetMessage(value));
			}
			return 0;
		}
	}

	/// <summary>
	/// Runs a named token operation from the request input, after connection OAuth settings are
	/// applied.
	/// </summary>
	internal class ScopedRequestCommand : QueryProcessorBase, IExecutable
	{
		public void Execute(OperationContext context)
		{
			Request = context;
			string text = context.GetValue("operationname");
			Parameters = context.CreateRecord();
			ValueHelper.SetFaultPaths(Parameters, FaultPaths.FaultDetailPaths, FaultPaths.ErrorCodePaths);
			ValueHelper.CopyValues(context.GetInput(), Parameters, false);
			OAuthSettingsBuilder.ApplyConnectionSettings(Parameters, (IConnection)context.Get("connection"));
			if (ValueHelper.IsNullOrEmpty(Parameters.Get("scope")))
			{
				// Defaults the OAuth scope to the accounting scope when none was given.
				Parameters.Set("scope", "com.intuit.quickbooks.accounting");
			}
			Items.Clear();
			MarkClientSecretSensitive();
			context.RunInline(Cache.Get(text), Parameters);
		}

		/// <summary>
		/// Appends client_secret to the sensitive URL parameter list, so "code" becomes
		/// "code,client_secret" and an empty list becomes "client_secret". It also turns on
		/// sensitive post-data encoding.
		/// </summary>
		private void MarkClientSecretSensitive()
		{
			string text = ValueHelper.Coalesce(Parameters.Get("sensitiveurlparams"), "");
			if (text.Length > 0)
			{
				text += ",";
			}
			text += "client_secret";
			Parameters.Set("encodingsensitivepostdata", "true");
			Parameters.Set("sensitiveurlparams", text);
		}

		public string GetFormatName()
		{
			string result = "";
			return result;
		}
	}

	/// <summary>
	/// Maps a SELECT on a report table into report request parameters and runs the report handler
	/// inline.
	/// </summary>
	internal class ReportCommand : QueryProcessorBase, IExecutable
	{
		private string tableName;

		private TableSchema schema;

		/// <summary>
		/// Due-date and report-date bounds taken from range filters; Execute formats them as
		/// yyyy-MM-dd.
		/// </summary>
		private string startDueDate = "";

		private string endDueDate = "";

		private string reportDate = "";

		private bool useDateMacro;

		/// <summary>
		/// Filter values keyed by lowercased column name. They override context values of the same
		/// report parameter.
		/// </summary>
		private SafeDictionary<string, string> filterValues = new SafeDictionary<string, string>();

		public void Execute(OperationContext context)
		{
			Parameters = context.CreateRecord();
			Request = context;
			ValueHelper.SetFaultPaths(Parameters, FaultPaths.FaultDetailPaths, FaultPaths.ErrorCodePaths);
			Connection = (IConnection)context.Get("connection");
			OAuthSettingsBuilder.ApplyConnectionSettings(Parameters, Connection);
			string text = "";
			string text2 = "";
			string text3 = "";
			string text4 = "";
			string text5 = "";
			string text6 = "";
			Parser = (CData.Sql.SqlParser)context.Get("query");
			tableName = Parser.GetStatement().GetTableName();
			TableInfo = AttributeFormatter.GetTableInfo(context, tableName, true);
			// Copies each table extra-info entry into Parameters with the "other:" prefix removed,
			// so "other:reporttype" becomes "reporttype".
			for (int i = 0; i < TableInfo.ListExtraInfoNames().Length; i++)
			{
				Parameters.Set(ValueHelper.Replace(TableInfo.ListExtraInfoNames()[i], "other:", ""), TableInfo.GetExtraInfo(TableInfo.ListExtraInfoNames()[i]));
			}
			schema = GetTable(Request, tableName);
			SqlExpression criteria = Parser.GetStatement().GetCriteria();
			// Filters must be collected before ApplyReportParameters, which reads filterValues.
			CollectFilters(criteria);
			ApplyReportParameters(context, new string[44]
			{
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
			});
			// A reporttype in the request wins over the table's own.
			Parameters.Set("reporttype", (context.GetValue("reporttype") == null) ? TableInfo.GetExtraInfo("other:reporttype") : context.GetValue("reporttype"));
			Parameters.Set("PushType", "rows");
			// A datemacro criterion with no startdate or enddate criterion sets useDateMacro,
			// which blocks the explicit StartDate and EndDate settings.
			if (!ValueHelper.IsNullOrEmpty(AttributeFormatter.GetCriteriaValue(Parser.GetStatement().GetCriteria(), "datemacro")) && ValueHelper.IsNullOrEmpty(AttributeFormatter.GetCriteriaValue(Parser.GetStatement().GetCriteria(), "startdate")) && ValueHelper.IsNullOrEmpty(AttributeFormatter.GetCriteriaValue(Parser.GetStatement().GetCriteria(), "enddate")))
			{
				useDateMacro = true;
			}
			if (!ValueHelper.IsNullOrEmpty(text2))
			{
				Parameters.Set("EndCreateDate", DateFormatter.ParseDate(text2, false, true).Format("yyyy-MM-dd"));
			}
			if (!ValueHelper.IsNullOrEmpty(text3) && !useDateMacro)
			{
				Parameters.Set("EndDate", DateFormatter.ParseDate(text3, false, true).Format("yyyy-MM-dd"));
			}
			if (!ValueHelper.IsNullOrEmpty(endDueDate))
			{
				Parameters.Set("EndDueDate", DateFormatter.ParseDate(endDueDate, false, true).Format("yyyy-MM-dd"));
			}
			if (!ValueHelper.IsNullOrEmpty(text6))
			{
				Parameters.Set("EndModDate", DateFormatter.ParseDate(text6, false, true).Format("yyyy-MM-dd"));
			}
			if (!ValueHelper.IsNullOrEmpty(text))
			{
				Parameters.Set("StartCreateDate", DateFormatter.ParseDate(text, false, true).Format("yyyy-MM-dd"));
			}
			if (!ValueHelper.IsNullOrEmpty(text4) && !useDateMacro)
			{
				Parameters.Set("StartDate", DateFormatter.ParseDate(text4, false, true).Format("yyyy-MM-dd"));
			}
			if (!ValueHelper.IsNullOrEmpty(startDueDate))
			{
				// Overwrites the "true" marker that ApplyReportParameters set from filterValues
				// with the actual formatted date. The same holds for EndDueDate and ReportDate.
				Parameters.Set("StartDueDate", DateFormatter.ParseDate(startDueDate, false, true).Format("yyyy-MM-dd"));
			}
			if (!ValueHelper.IsNullOrEmpty(text5))
			{
				Parameters.Set("StartModDate", DateFormatter.ParseDate(text5, false, true).Format("yyyy-MM-dd"));
			}
			if (!ValueHelper.IsNullOrEmpty(reportDate))
			{
				Parameters.Set("ReportDate", DateFormatter.ParseDate(reportDate, false, true).Format("yyyy-MM-dd"));
			}
			if (!ValueHelper.IsNullOrEmpty(context.GetValue("Indentation")))
			{
				Parameters.Set("Indentation", context.GetValue("Indentation"));
			}
			if (!ValueHelper.IsNullOrEmpty(TableInfo.GetExtraInfo("other:columns")))
			{
				Parameters.Set("columns", TableInfo.GetExtraInfo("other:columns"));
			}
			if (ValueHelper.ToBool(Request.GetValue("usejson"), false))
			{
				Parameters.Set("useJson", "true");
			}
			if (ValueHelper.ToBool(Request.GetValue("hasid"), false))
			{
				Parameters.Set("hasid", "true");
			}
			// A start date without an end date gets today as its end date.
			if (!ValueHelper.IsNullOrEmpty(Parameters.Get("startdate")) && ValueHelper.IsNullOrEmpty(Parameters.Get("enddate")))
			{
				Parameters.Set("enddate", DateFormatter.Now().Format("yyyy-MM-dd"));
			}
			context.RunInline(new ReportRequestHandler(), Parameters);
		}

		/// <summary>
		/// Sets every listed report parameter from the context, replacing the value with a filter
		/// value whenever the lowercased name has one. A name found in neither place is set to
		/// whatever the context returns.
		/// </summary>
		private void ApplyReportParameters(OperationContext context, string[] parameterNames)
		{
			string[] array = parameterNames;
			foreach (string text in array)
			{
				string text2 = context.GetValue(text);
				if (filterValues.ContainsKey(text.ToLower()))
				{
					text2 = filterValues.Get(text.ToLower());
				}
				Parameters.Set(text, text2);
			}
		}

		/// <summary>
		/// Walks the WHERE tree and visits both sides of every condition whatever the logical
		/// operator. Each comparison on a filter column is stored as a report parameter value or
		/// date bound.
		/// </summary>
		private void CollectFilters(SqlExpression expression)
		{
			if (expression is SqlCondition)
			{
				SqlCondition sqlCondition = (SqlCondition)expression;
				CollectFilters(sqlCondition.GetLeft());
				CollectFilters(sqlCondition.GetRight());
				return;
			}
			if (expression is SqlCriteria)
			{
				SqlCriteria sqlCriteria = (SqlCriteria)expression;
				ComparisonType @operator = sqlCriteria.GetOperator();
				Bound column = new Bound();
				Bound value = new Bound();
				AttributeFormatter.TryParseComparison(sqlCriteria, column, value, schema, @operator, null);
				if (!IsFilterColumn(column.Value))
				{
					return;
				}
				// Equality is accepted on any filter column, and inequality only on AccountType,
				// which is turned into a list of the other types.
				if (@operator == ComparisonType.EQUAL || (@operator == ComparisonType.NOT_EQUAL && ValueHelper.EqualsIgnoreCase(column.Value, "AccountType")))
				{
					if (ValueHelper.EqualsIgnoreCase(column.Value, "AccountType"))
					{
						filterValues.Put(column.Value.ToLower(), GetAccountTypeFilter(value.Value, @operator));
					}
					else
					{
						filterValues.Put(column.Value.ToLower(), value.Value);
					}
				}
				else if ((@operator == ComparisonType.BIGGER || @operator == ComparisonType.BIGGER_EQUAL) && ValueHelper.EqualsIgnoreCase(column.Value, "duedate"))
				{
					filterValues.Put("startduedate", "true");
					startDueDate = value.Value;
				}
				else if (@operator == ComparisonType.SMALLER_EQUAL || @operator == ComparisonType.SMALLER)
				{
					// Upper bounds are kept only for duedate and reportdate; an upper bound on any
					// other column is ignored without an error.
					if (ValueHelper.EqualsIgnoreCase(column.Value, "duedate"))
					{
						filterValues.Put("endduedate", "true");
						endDueDate = value.Value;
					}
					else if (ValueHelper.EqualsIgnoreCase(column.Value, "reportdate"))
					{
						filterValues.Put("reportdate", "true");
						reportDate = value.Value;
					}
				}
				else if (!Connection.GetBoolProperty("SupportEnhancedSQL", false))
				{
					// Any other operator/column pair is rejected unless SupportEnhancedSQL is on,
					// in which case it is skipped.
					throw ErrorMessages.CreateError("", "The {0} operator is not supported for the column {1} of {2} table.", new object[3]
					{
						sqlCriteria.GetOperatorAsString(),
						column.Value,
						tableName
					});
				}
			}
		}

		private bool IsFilterColumn(string columnName)
		{
			// A column counts as a filter unless its schema marks it isNotAFilter.
			bool result = !ValueHelper.ToBool(schema.GetColumn(columnName).GetExtraInfo("other:isNotAFilter"), false);
			return result;
		}

		/// <summary>
		/// Inequality returns the full type list without the given type, URL-encoded. "Bank" drops
		/// "Bank," from the front and "Equity" drops ",Equity". A value not in the list, or an
		/// equality comparison, returns the value unchanged.
		/// </summary>
		private string GetAccountTypeFilter(string accountType, ComparisonType comparison)
		{
			if (comparison == ComparisonType.NOT_EQUAL)
			{
				string text = "Bank,OtherCurrentAsset,OtherAsset,FixedAsset,AccountsReceivable,AccountsPayable,CreditCard,OtherCurrentLiability,LongTermLiability,Equity,Income,CostOfGoodsSold,Expense,OtherIncome,OtherExpense,NonPosting";
				if (!text.Contains(accountType))
				{
					return accountType;
				}
				text = ((!text.StartsWith(accountType)) ? ValueHelper.Replace(text, "," + accountType, "") : ValueHelper.Replace(text, accountType + ",", ""));
				text = ValueHelper.UrlEncode(text);
				return text;
			}
			return accountType;
		}

		public string GetFormatName()
		{
			string result = null;
			return result;
		}
	}

	/// <summary>
	/// Runs the operation named in the request input with the input values and connection OAuth
	/// settings.
	/// </summary>
	internal class PassThroughCommand : QueryProcessorBase, IExecutable
	{
		public void Execute(OperationContext context)
		{
			Request = context;
			Parameters = context.CreateRecord();
			ValueHelper.SetFaultPaths(Parameters, FaultPaths.FaultDetailPaths, FaultPaths.ErrorCodePaths);
			ValueHelper.CopyValues(context.GetInput(), Parameters, false);
			OAuthSettingsBuilder.ApplyConnectionSettings(Parameters, (IConnection)context.Get("connection"));
			string text = context.GetValue("operationname");
			Items.Clear();
			context.RunInline(Cache.Get(text), Parameters);
		}

		public string GetFormatName()
		{
			string result = "";
			return result;
		}
	}

	/// <summary>
	/// Translates an INSERT into Parameters and runs the add operation, collecting each returned
	/// row as one affected row.
	/// </summary>
	internal class InsertCommand : QueryProcessorBase, IExecutable, IBatchContext
	{
		public void Execute(OperationContext context)
		{
			Initialize(context);
			if (!ValueHelper.IsNullOrEmpty(Parameters.Get("companyid")))
			{
				string tableName = Parser.GetStatement().GetTableName();
				string operationName = BuildInsertOperation(context, Parser, tableName);
				ErrorSink = Connection.GetTempTables();
				if (ValueHelper.IsNullOrEmpty(operationName))
				{
					throw ErrorMessages.CreateError("500", "The ObjectType must be IPPTransaction, IPPEntity, or IPPLineItem", new object[0]);
				}
				Parameters.Set("isInsert", "true");
				Items.Clear();
				context.RunWith(Cache.Get(operationName), Parameters, this);
				ProcessCounts(false);
				return;
			}
			throw ErrorMessages.CreateError("500", "The CompanyID must be specified in order to communicate with QuickBooks Online.", new object[0]);
		}

		/// <summary>
		/// The translator fills Parameters from the statement using the table info, schema and
		/// country code, plus temp tables for entities. The operation name returned is always the
		/// JSON add operation.
		/// </summary>
		private string BuildInsertOperation(OperationContext context, CData.Sql.SqlParser parser, string tableName)
		{
			SqlQueryTranslator translator = new SqlQueryTranslator();
			translator.SetTableInfo(TableInfo);
			translator.SetSchema(GetTable(context, tableName));
			translator.SetCountryCode(Connection.GetConnectionProperty("CountryCode"));
			string text = "qbippAddJsonObject";
			if (ObjectType.Equals("IPPEntity"))
			{
				translator.SetContext(Connection.GetTempTables());
			}
			translator.ExecuteStatement(parser, Parameters, context, false);
			return text;
		}

		public string GetFormatName()
		{
			string result = "";
			return result;
		}

		public void ProcessRecord(DataRecord row)
		{
			// Each row the service returns counts as one inserted row for ProcessCounts.
			row.Set("@affectedrows", "1");
			Items.Add(row);
		}
	}
}
