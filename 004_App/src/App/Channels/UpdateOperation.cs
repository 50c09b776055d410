/*
 * Runs an SQL UPDATE against a remote batch endpoint, either from a WHERE clause or from the rows
 * of a source table named in an UPDATE ... SELECT. On the select path, each source row is
 * translated into parameters and queued in batchRecords, and its id is appended to idList.
 * FlushBatch turns each group of BatchSize ids into a lookup query and a request body, and
 * SendBatch posts that body. On the plain path the id comes from the WHERE criteria, and the
 * cached operation runs once with this object as its context. Result records land in Items through
 * ProcessRecord, and Execute then filters them by line id and reports either per-row columns or
 * counts.
 */
using System;
using CData.Sql;
namespace App.Channels
{
	internal class UpdateOperation : QueryProcessorBase, IExecutable, IBatchContext
	{
		private SafeDictionary<int, bool> lineFlags;
		/// <summary>
		/// Validates the company id, reads the statement's shape and builds the batch URL, then
		/// takes the select or plain path. The line-key filter and the result reporting at the end
		/// apply to both paths.
		/// </summary>
		public void Execute(OperationContext context)
		{
			Initialize(context);
			// Checked first, so a missing company id fails before any table is opened.
			if (ValueHelper.IsNullOrEmpty(Parameters.Get("companyid")))
			{
				throw ErrorMessages.CreateError("500", "The CompanyID must be specified in order to communicate with QuickBooks Online.");
			}
			tableName = base.Parser.GetStatement().GetTableName();
			// A SELECT inside the UPDATE marks the batch path, and sourceTableName is left empty
			// otherwise.
			isSelectUpdate = base.Parser.GetUpdate().GetSelect() !=  null;
			sourceTableName = (isSelectUpdate) ? base.Parser.GetUpdate().GetSelect().GetTableName() : "";
			ErrorSink = Connection.GetTempTables();
			// CustomBaseURL, when given, is the host; otherwise the UseSandbox flag picks the sandbox
			// host. realmId is then appended, so the final URL has the form ".../v3/company/{realmId}/batch".
			batchUrl = !ValueHelper.IsNullOrEmpty(Parameters.Get("CustomBaseURL")) ? Parameters.Get("CustomBaseURL") + "/v3/company/" : (ValueHelper.EqualsIgnoreCase(Parameters.Get("UseSandbox"), "true")) ? "https://sandbox-quickbooks.api.intuit.com/v3/company/" : "https://quickbooks.api.intuit.com/v3/company/";
			batchUrl += Parameters.Get("realmId") + "/batch";
			// requestedEntity is lower-cased later to form the table name in each id lookup query.
			requestedEntity = ValueHelper.RequireValue(Parameters.Get("entityname"), "EntityName is required for this operation.");
			if (isSelectUpdate)
			{
				lineFlags = new SafeDictionary<int, bool>();
				batchCounter = 1;
				operationName = "qbippUpdateObject";
				// Line items need the line ids recorded per parent entity so that returned lines
				// can be matched, while other object types take the row-by-row path below.
				if (ValueHelper.EqualsIgnoreCase(ObjectType, "IPPLineItem"))
				{
					LineKey = "LineId";
					this.IsNested = true;
					string keyColumn = "";
					try
					{
						DataReader reader = ErrorSink.Open(SqlTable.CreateBuilder(sourceTableName).Build());
						string targetTable = base.Parser.GetUpdate().GetTableName();
						ColumnMap map = new ColumnMap(reader, base.Parser.GetUpdate().GetSelect().GetColumns(), base.Parser.GetUpdate().GetColumns(), SqlTable.CreateBuilder(targetTable).Build(), Connection);
						// Looks for the mapped column whose name is EntityName plus "id", ignoring
						// case, so EntityName "Invoice" matches "InvoiceId". The first match wins,
						// and keyColumn stays empty if none matches.
						for (int index = 0; index < map.ColumnIndexes.Length; index++)
						{
							ColumnInfo column = map.ColumnInfos[index];
							if (ValueHelper.EqualsIgnoreCase(column.GetColumnName(), EntityName + "id"))
							{
								keyColumn = map.ColumnNames[index];
								break;
							}
						}
						DataRecord[] rows = ParseRows(Request, reader, keyColumn, map);
						idQuery = "Select * from " + requestedEntity.ToLower() + " Where Id IN (";
						int count = 0;
						foreach (DataRecord row in rows)
						{
							DataRecord batchRecord = context.CreateRecord();
							// Every line id of every row goes into lineIds, which the final filter
							// in Execute checks.
							for (int index = 0; index < row.GetCount(LineKey); index++)
							{
								lineIds.Add(row.GetAt(LineKey, index));
							}
							// Columns are reset for each row, so each translation sees only the
							// current row's columns.
							base.Columns = new SqlCollection<SqlColumn>();
							RegisterRowColumns(row);
							Parameters.Set("id", row.Get(EntityName + "id"));
							Parameters.Set("isBatchOperation", "false");
							// idList keeps a leading comma, for example ",'12','15'", and
							// FlushBatch drops that first character before closing the IN list.
							idList = idList + ",'" + Parameters.Get("id") + "'";
							count++;
							translator = new SqlQueryTranslator(base.Columns, true);
							PrepareRequest();
							string[] lineValues = new string[Parameters.GetCount("LineId")];
							for (int index = 0; index < Parameters.GetCount("Lineid"); index++)
							{
								lineValues[index] = Parameters.GetAt("LineId", index);
							}
							// Stores this entity's line ids under its id, so ProcessRecord can
							// check whether a returned line was one that was asked for.
							lineIdsById.Put(Parameters.Get("id"), lineValues);
							ValueHelper.CopyValues(Parameters, batchRecord, false);
							batchRecords.Add(batchRecord);
							// count holds the ids added since the last flush. With BatchSize 30
							// and 65 rows, batches go out at 30 and 60 with isLast false, which
							// resets the batch state, and the remaining 5 go out below with isLast
							// true.
							if (count == BatchSize)
							{
								this.FlushBatch(context, false);
								count = 0;
							}
						}
						// Sends the remainder, and with zero source rows no flush runs and nothing
						// is sent.
						if (count > 0)
						{
							this.FlushBatch(context, true);
						}
					}
					catch (Exception ex)
					{
						// Errors in the batch loop are written to the console and then rethrown, so
						// the caller learns that the statement did not finish.
						if (!ValueHelper.EqualsIgnoreCase(ValueHelper.GetMessage(ex), "null"))
						{
							Console.Out.WriteLine(ValueHelper.GetMessage(ex));
						}
						throw;
					}
				}
				else
				{
					try
					{
						DataReader reader = ErrorSink.Open(SqlTable.CreateBuilder(sourceTableName).Build());
						DataRecord baseParameters = context.CreateRecord();
						ValueHelper.CopyValues(Parameters, baseParameters, false);
						idQuery = "Select * from " + requestedEntity.ToLower() + " Where Id IN (";
						int count = 0;
						while (reader.Read())
						{
							DataRecord batchRecord = context.CreateRecord();
							Parameters.Remove(null);
							// Restores the parameters saved before the loop before this row's
							// columns are applied.
							ValueHelper.CopyValues(baseParameters, Parameters, false);
							string value = "";
							// Only non-empty values are set. A column named Id, in any case, also
							// appends to idList and counts toward the batch.
							foreach (string columnName in reader.GetColumnNames())
							{
								value = reader.GetString(reader.GetOrdinal(columnName));
								if (!ValueHelper.IsNullOrEmpty(value))
								{
									Parameters.Set(columnName, value);
									if (ValueHelper.EqualsIgnoreCase(columnName, "Id"))
									{
										idList = idList + ",'" + value + "'";
										count++;
									}
								}
							}
							// Checks idList as built since the last flush, so a row without an Id
							// passes if an earlier row in the same batch had one.
							if (ValueHelper.IsNullOrEmpty(idList))
							{
								throw ErrorMessages.CreateError("500", "Id must be specified to execute an update.");
							}
							translator = new SqlQueryTranslator();
							translator.SetTableInfo(TableInfo);
							PrepareRequest();
							ValueHelper.CopyValues(Parameters, batchRecord, false);
							batchRecords.Add(batchRecord);
							if (count == BatchSize)
							{
								this.FlushBatch(context, false);
								count = 0;
							}
						}
						if (count > 0)
						{
							this.FlushBatch(context, true);
						}
					}
					catch (Exception ex)
					{
						if (!ValueHelper.EqualsIgnoreCase(ValueHelper.GetMessage(ex), "null"))
						{
							Console.Out.WriteLine(ValueHelper.GetMessage(ex));
						}
						throw;
					}
				}
			}
			else
			{
				if (ObjectType.Equals("IPPTransaction") || ObjectType.Equals("IPPEntity") || ObjectType.Equals("IPPLineItem"))
				{
					operationName = "qbippUpdateObject";
					// The id comes from the criteria column "id" first, then from the column named
					// by GetKeyColumnName.
					string id = AttributeFormatter.GetCriteriaValue(base.Parser.GetStatement().GetCriteria(), "id");
					if (ValueHelper.IsNullOrEmpty(id))
					{
						string keyColumn = this.GetKeyColumnName();
						if (!ValueHelper.IsNullOrEmpty(keyColumn))
						{
							id = AttributeFormatter.GetCriteriaValue(base.Parser.GetStatement().GetCriteria(), keyColumn);
						}
					}
					string entityId = AttributeFormatter.GetCriteriaValue(base.Parser.GetStatement().GetCriteria(), EntityName + "id");
					string collectionId = AttributeFormatter.GetCriteriaValue(base.Parser.GetStatement().GetCriteria(), CollectionIdName);
					// A line item with both parent and collection ids gets a composite id, so
					// parent 42 and collection 7 give "42|7". Its line key from the criteria is
					// kept for the final filter.
					if (ObjectType.Equals("IPPLineItem") && !ValueHelper.IsNullOrEmpty(collectionId) && !ValueHelper.IsNullOrEmpty(entityId))
					{
						id = entityId + "|" + collectionId;
						lineIds.Add(AttributeFormatter.GetCriteriaValue(base.Parser.GetStatement().GetCriteria(), LineKey));
					}
					Parameters.Set("id", id);
					translator = new SqlQueryTranslator();
					translator.SetTableInfo(TableInfo);
					PrepareRequest();
				}
				// Cleared just before the single run, so only records from this run are filtered
				// and counted.
				Items.Clear();
				Parameters.Set("isNormalUpdate", "true");
				// The handler is looked up in the shared cache by operationName and run with the
				// current parameters.
				context.RunWith(QueryProcessorBase.Cache.Get(operationName), Parameters, this);
			}
			// The key is lower-cased to match record field names. The item at index 0 is never
			// removed. Later items are dropped when their line key is empty or not in lineIds, and
			// index steps back so the next item is not skipped. For example, with lineIds {5}, the
			// items [A, B without a key, C with 5] become [A, C].
			if (!ValueHelper.IsNullOrEmpty(LineKey))
			{
				LineKey = LineKey.ToLower();
				for (int index = 0; index < Items.Count(); index++)
				{
					DataRecord item = Items.Get(index);
					if (!ValueHelper.IsNullOrEmpty(item.Get(LineKey)))
					{
						if (!lineIds.Contains(item.Get(LineKey)))
						{
							if (index > 0)
							{
								Items.RemoveAt(index);
								index--;
							}
						}
					}
					else
					{
						if (index > 0)
						{
							Items.RemoveAt(index);
							index--;
						}
					}
				}
			}
			// A select-update reports columns per batch through SetBatchColumns, while a plain
			// update reports only counts.
			if (isSelectUpdate)
			{
				SetBatchColumns(context, tableName, sourceTableName);
			}
			else
			{
				ProcessCounts(false);
			}
		}
		/// <summary>
		/// Removes the property parameters left over from an earlier row, then translates the
		/// parsed statement into Parameters and adds includecolumns and isUpdate. An empty
		/// operationName throws, but only after the translation.
		/// </summary>
		public void PrepareRequest()
		{
			Parameters.Remove("propertyvalue");
			Parameters.Remove("propertytype");
			Parameters.Remove("property");
			translator.SetSchema(QueryProcessorBase.GetTable(Request, tableName));
			translator.SetCountryCode(Connection.GetConnectionProperty("CountryCode"));
			translator.SetTableInfo(TableInfo);
			translator.ExecuteStatement(base.Parser, Parameters, Request, isSelectUpdate);
			string columns = BuildSelectList(Request, this, "*", tableName);
			Parameters.Set("includecolumns", columns);
			Parameters.Set("isUpdate", "true");
			bool missing = ValueHelper.IsNullOrEmpty(operationName);
			if (missing)
			{
				throw ErrorMessages.CreateError("500", "The ObjectType must be IPPTransaction, IPPEntity, or IPPLineItem");
			}
		}
		public string GetEmptyValue()
		{
			string result = "";
			return result;
		}
		/// <summary>
		/// Decides whether a returned record enters Items, and with which status fields.
		/// </summary>
		public void ProcessRecord(DataRecord record)
		{
			bool matches;
			if (isSelectUpdate)
			{
				if (!ValueHelper.IsNullOrEmpty(LineKey))
				{
					// A line counts as a match only if its Lineid is among the ids recorded for
					// its parent entity in Execute.
					matches = ValueHelper.InArrayIgnoreCase(lineIdsById.Get(record.Get(EntityName + "id")), record.Get("Lineid"));
					// A present and matched line key gives Success "true" and one affected row. An
					// empty line key keeps the record with one affected row but no Success field.
					// A present but unmatched key drops the record.
					if (!(ValueHelper.IsNullOrEmpty(record.Get(LineKey)) || !matches))
					{
						record.Set("Success", "true");
						record.Set("AffectedRows", "1");
						Items.Add(record);
					}
					else
					{
						if (ValueHelper.IsNullOrEmpty(record.Get(LineKey)))
						{
							record.Set("AffectedRows", "1");
							Items.Add(record);
						}
					}
				}
				else
				{
					// Ids listed as inactive in the request's shared values produce a failure
					// record in place of the returned one.
					if (AttributeFormatter.GetSharedValue(AttributeFormatter.GetSharedValues(Request), "inactiveids") !=  null)
					{
						ItemList<string> inactiveIds = (ItemList<string>)AttributeFormatter.GetSharedValue(AttributeFormatter.GetSharedValues(Request), "inactiveids");
						if (ValueHelper.ListContains(inactiveIds, record.Get("id")))
						{
							DataRecord failure = ReportFactory.CreateRecord();
							failure.Set("id", record.Get("id"));
							failure.Set("success", "false");
							failure.Set("ErrorMessage", "Inactive entitiy cannot be updated.");
							Items.Add(failure);
						}
						else
						{
							Items.Add(record);
						}
					}
					else
					{
						Items.Add(record);
					}
				}
			}
			else
			{
				// A plain update keeps every record here, and Execute filters them afterwards.
				Items.Add(record);
			}
		}
		/// <summary>
		/// Posts the body built by FlushBatch through a token request wrapping a new update
		/// command. isBatchOperation is set to true here, while Execute and FlushBatch set it to
		/// false.
		/// </summary>
		private void SendBatch(string url, OperationContext context)
		{
			Parameters.Set("postDataBatch", batchPostData);
			Parameters.Set("batchUrl", url);
			Parameters.Set("isBatchOperation", "true");
			QueryProcessorBase.TokenRequest request = new QueryProcessorBase.TokenRequest(context, new UpdateEntityCommand(), Parameters, this);
			request.Execute();
		}
		/// <summary>
		/// For a transaction or entity, this requires an id from the parameters on the select path
		/// or from the criteria otherwise, and throws if there is none. For a line item, it sets id
		/// from the parent's id, sets lineid only on the plain path, and copies linekey into
		/// updateelement. Any other object type returns the name unchanged.
		/// </summary>
		private string ResolveOperationName(string name)
		{
			if (ObjectType.Equals("IPPTransaction") || ObjectType.Equals("IPPEntity"))
			{
				name = "qbippUpdateObject";
				string id = isSelectUpdate ? Parameters.Get("id") : AttributeFormatter.GetCriteriaValue(base.Parser.GetStatement().GetCriteria(), "id");
				if (ValueHelper.IsNullOrEmpty(id))
				{
					throw ErrorMessages.CreateError("500", "Id must be specified to execute an update.");
				}
			}
			else
			{
				if (ObjectType.Equals("IPPLineItem"))
				{
					name = "qbippUpdateObject";
					string entity = Parameters.Get("entityname");
					Parameters.Set("id", isSelectUpdate ? Parameters.Get(entity + "id") : AttributeFormatter.GetCriteriaValue(base.Parser.GetStatement().GetCriteria(), entity + "id"));
					if (!isSelectUpdate)
					{
						Parameters.Set("lineid", AttributeFormatter.GetCriteriaValue(base.Parser.GetStatement().GetCriteria(), "lineid"));
					}
					Parameters.Set("updateelement", Parameters.Get("linekey"));
				}
			}
			string result = name;
			return result;
		}
		private void FlushBatch(OperationContext context, bool isLast)
		{
			// With the input ",'12','15'" and entity "Invoice", the query becomes "Select * from
			// invoice Where Id IN ('12','15')".
			idList = StringUtil.SubstringRange(idList, 1, idList.Length);
			idQuery = idQuery + idList + ")";
			// For these tables, compared ignoring case, the query adds a clause that matches both
			// active and inactive rows.
			string[] activeTables = new string[] {"Accounts", "Customers", "items", "Employees", "Departments", "Class", "PaymentMethods"};
			bool flag = ValueHelper.InArrayIgnoreCase(activeTables, tableName);
			if (flag)
			{
				idQuery += " AND Active IN (true, false)";
			}
			try
			{
				Parameters.Set("query", idQuery);
				Parameters.Set("isBatchOperation", "false");
				operationName = ResolveOperationName(operationName);
				Parameters.Set("operationName", operationName);
			}
			catch (Exception)
			{
			}
			// An empty body means nothing is sent for this batch.
			batchPostData = new UpdateEntityCommand().ProcessRequest(context, batchRecords, Parameters);
			flag = ValueHelper.IsNullOrEmpty(batchPostData);
			if (!flag)
			{
				SendBatch(batchUrl, context);
			}
			// On the last batch, the query, ids and queued records are left as they are.
			flag = isLast;
			if (!flag)
			{
				idQuery = "Select * from " + requestedEntity.ToLower() + " Where Id IN (";
				idList = "";
				batchRecords.Clear();
			}
		}
		/// <summary>
		/// Stays empty until a path chooses it, and PrepareRequest throws while it is empty.
		/// </summary>
		private string operationName = "";
		private SqlQueryTranslator translator = null;
		private string tableName = "";
		private bool isSelectUpdate = false;
		/// <summary>
		/// Holds the requested line ids from the criteria or the source rows, and only items whose
		/// line key is in this list survive the final filter.
		/// </summary>
		private ItemList<string> lineIds = new ItemList<string>();
		private RequestBuilder batchXml = new RequestBuilder("<IntuitBatchRequest xmlns=\"http://schema.intuit.com/finance/v3\">\n");
		private int batchIndex = 1;
		private bool batchStarted = false;
		private string batchUrl = "";
		private string sourceTableName = "";
		private string batchPostData = "";
		private string idQuery = "";
		/// <summary>
		/// Holds the quoted ids added since the last flush, each preceded by a comma.
		/// </summary>
		private string idList = "";
		private string requestedEntity = "";
		private int batchCounter = 1;
		/// <summary>
		/// Holds the parameter records queued since the last flush, which FlushBatch passes to the
		/// update command to build the request body.
		/// </summary>
		private ItemList<DataRecord> batchRecords = new ItemList<DataRecord>();
		private SafeDictionary<string, string[]> lineIdsById = new SafeDictionary<string, string[]>();
	}
}
