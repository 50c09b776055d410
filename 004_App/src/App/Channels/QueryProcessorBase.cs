/*
 * Shared state and helpers for the query handlers. Initialize must run first: it binds the
 * request, copies its input into Parameters, reads connection settings and, for non-EXEC queries
 * on a named table, loads table metadata, entity name, object type and line key. BuildSelectList
 * and BuildTableSelectList turn schema columns into comma-separated field lists, ParseRows folds
 * reader rows into one record per group key with numbered line fields, and RegisterRowColumns
 * copies such a record back into Parameters. ProcessCounts, RunCountRequest and SetBatchColumns
 * emit Items through Request, and TokenRequest runs an operation with the connection's OAuth
 * access token.
 */
using System;
using System.Data;
namespace App.Channels {
internal class QueryProcessorBase {
	/// <summary>
	/// Highest numeric item suffix seen by RegisterRowColumns; starts at 1.
	/// </summary>
	protected internal int MaxItemIndex=1;

	/// <summary>
	/// These three statics are shared by every instance in the process.
	/// </summary>
	protected internal static AttributeTable SyncLock=new AttributeTable();
	protected internal static int MaxPageSize=1000;
	protected internal static OperationFactory Cache=new OperationFactory();
	protected internal CData.Sql.SqlParser Parser=null;

	/// <summary>
	/// Records that ProcessCounts and the pseudo-column fills walk through.
	/// </summary>
	protected internal ColumnList<DataRecord> Items=new ColumnList<DataRecord>();
	protected internal IConnection Connection=null;
	protected internal OperationContext Request=null;
	protected internal DataRecord Parameters=null;
	protected internal bool IncludeCustomFields=false;
	protected internal bool SupportsCustomFields=false;
	protected internal string EntityName="";
	protected internal string ObjectType="";
	protected internal string CollectionIdName="";
	protected internal string LineKey="";
	protected internal CData.Sql.TableInfo TableInfo=null;
	protected internal CData.Sql.ColumnInfo[] KeyColumns=null;
	protected internal CData.Sql.SqlCollection<CData.Sql.SqlColumn> Columns=null;
	internal ErrorHandler2 ErrorSink=null;
	protected internal bool IsNested=false;
	/// <summary>
	/// Set by Initialize and held at no more than 30 there.
	/// </summary>
	protected internal int BatchSize=0;
	protected internal void Initialize(OperationContext outputRow) {
		Request=outputRow;
		Parameters=outputRow.CreateRecord();
		ValueHelper.CopyValues(outputRow.GetInput(), Parameters, false);
		ValueHelper.SetErrorPaths(Parameters, FaultPaths.FaultDetailPaths, FaultPaths.ErrorCodePaths, FaultPaths.ErrorMessagePaths, FaultPaths.ThrottleErrorCodes, "CONTAINS");
		Connection=(IConnection)outputRow.Get("connection");
		OAuthSettingsBuilder.ApplyConnectionSettings(Parameters, Connection);
		BatchSize=ValueHelper.ToInt(Connection.GetConnectionProperty("batchsize"), 0);
		// Only 0 and values above 30 become 30, e.g. 50 gives 30 and 10 stays 10.
		if (BatchSize == 0 || BatchSize > 30) {
			BatchSize=30;
		}
		
		IncludeCustomFields=Connection.GetBoolProperty("IncludeCustomFields", false);
		Parser=(CData.Sql.SqlParser)outputRow.Get("query");
		// Table metadata is loaded only for non-EXEC statements with a table name; otherwise
		// EntityName and the other table fields keep their defaults.
		if (Parser != null && Parser.GetStatementType() != CData.Sql.StatementType.EXEC) {
			string t=Parser.GetStatement().GetTableName();
			if (!ValueHelper.IsNullOrEmpty(t)) {
				TableInfo=AttributeFormatter.GetTableInfo(outputRow, t,true);
				KeyColumns=AttributeFormatter.GetTableColumns(outputRow,t);
				// Each extra-info name is copied with its other: prefix removed, e.g.
				// other:entityname becomes entityname.
				for (int i=0; i < TableInfo.ListExtraInfoNames().Length; i++) {
					Parameters.Set(ValueHelper.Replace(TableInfo.ListExtraInfoNames()[i], "other:", ""), TableInfo.GetExtraInfo(TableInfo.ListExtraInfoNames()[i]));
				}
				
				// The table's entityname wins; the query's EntityName criterion is the fallback,
				// and an empty result throws.
				EntityName=(ValueHelper.IsNullOrEmpty(TableInfo.GetExtraInfo("other:entityname")) ? AttributeFormatter.GetCriteriaValue(Parser.GetStatement().GetCriteria(), "EntityName") : TableInfo.GetExtraInfo("other:entityname"));
				SupportsCustomFields=ValueHelper.ToBool(Parameters.Get("supportscustomfield"), false);
				if (ValueHelper.IsNullOrEmpty(EntityName)) {
					throw ErrorMessages.CreateError("500",  "The EntityName must be specified.");
				}
				
				ObjectType=TableInfo.GetExtraInfo("other:objecttype");
				LineKey=TableInfo.GetExtraInfo("other:linekey");
				// CollectionIdName defaults to LineId and is passed on as collectionidname.
				CollectionIdName=(!ValueHelper.IsNullOrEmpty(TableInfo.GetExtraInfo("other:collectionidname")) ? TableInfo.GetExtraInfo("other:collectionidname") : "LineId");
				Parameters.Set("collectionidname", CollectionIdName);
				// The ObjectType check is case-sensitive.
				if (ValueHelper.IsNullOrEmpty(LineKey) && ObjectType.Equals("LineItem")) {
					throw ErrorMessages.CreateError("500",  "LineKey must be specified if the ObjectType is LineItem.");
				}
				
			}
			
		}
		
	}

	/// <summary>
	/// Builds a comma-separated field list from the table's schema columns in schema order, keeping
	/// those named in selectedFields, ignoring case, or all of them when * is given, then swaps
	/// aggregate columns for child-table field lists.
	/// </summary>
	protected internal string BuildSelectList(OperationContext doq, IBatchContext inputRow, string selectedFields, string tableName) {
		RequestBuilder line=new RequestBuilder();
//////////////////////////////////////////////////////
//// 1. compose query (select list)
//////////////////////////////////////////////////////
		string[] fields=ValueHelper.Split(selectedFields, ",");
		// Lowercased so the lookups below ignore case.
		ColumnList<string> arrayFields=new ColumnList<string>();
		for (int j=0; j < fields.Length; j++) {
			arrayFields.Add(fields[j].ToLower());
		}
		
//// 1.1 header
		CData.Sql.ColumnInfo[] columnInfoList=GetColumns2(doq, tableName);
		foreach (CData.Sql.ColumnInfo info in columnInfoList) {
			string cell="";
			if (arrayFields.Contains(info.GetColumnName().ToLower()) || arrayFields.Contains("*")) {
				cell=info.GetColumnName();
				string dataSourceDataType=info.GetExtraInfo("other:datasourcedatatype");
				// attr columns become dotted paths at the last underscore, e.g. Address_City
				// becomes Address.City.
				if (dataSourceDataType.Equals("attr")) {
					string prefix=StringUtil.SubstringRange(cell, 0, cell.LastIndexOf("_"));
					string body=StringUtil.SubstringRange(cell, cell.LastIndexOf("_") + 1, cell.Length);
					cell=prefix + "." + body;
				} else if (info.GetColumnName().Equals(CollectionIdName) && !arrayFields.Contains(LineKey.ToLower())) {
					arrayFields.Add(LineKey.ToLower());
				} else if (info.GetColumnName().Equals(EntityName + "Id") && arrayFields.Contains("id")) {
					cell="Id";
				}
				
			}
			
			if (!cell.Equals("")) {
				if (line.Length() == 0) {
					line.Append(cell);
				} else {
					line.Append("," + cell);
				}
				
			}
			
		}
		
		
		
//// 1.2 supoort relational fields
		if (!ValueHelper.IsNullOrEmpty(TableInfo.GetExtraInfo("other:aggregatecolumns"))) {
			string[] offset=ValueHelper.Split(TableInfo.GetExtraInfo("other:aggregatecolumns"), ",");
			string[] supportChildTable=ValueHelper.Split(TableInfo.GetExtraInfo("other:childtables"), ",");
			for (int counter=0; counter < offset.Length; counter++) {
				// A match needs a leading comma, so an aggregate column at the start of the list
				// is not replaced.
				int index=line.ToString().IndexOf("," + offset[counter]);
				if (index > -1) {
					string childTable="";
					// Child tables pair with aggregate columns by position in their comma lists.
					childTable=BuildTableSelectList(doq, inputRow, supportChildTable[counter]);
					// The text starting just after the comma is removed and the child field list
					// is inserted there.
					line.Remove(index + 1, index + 1 + offset[counter].Length);
					line.Insert(index + 1, childTable);
				}
				
			}
			
		}
		
		
//// 2. return sql statement
		string sql=line.ToString();
		return sql;
	}

	/// <summary>
	/// Lists the child table's columns whose lineItemProperty extra info is true, comma-separated,
	/// in schema order.
	/// </summary>
	protected internal string BuildTableSelectList(OperationContext doq, IBatchContext inputRow, string lineItemName) {
		RequestBuilder line=new RequestBuilder();
//////////////////////////////////////////////////////
//// 1. compose query (select list)
//////////////////////////////////////////////////////
		CData.Sql.ColumnInfo[] columnInfoList=GetColumns2(doq, lineItemName);
		foreach (CData.Sql.ColumnInfo info in columnInfoList) {
//// 1.1 header
			string cell="";
			if (ValueHelper.ToBool(info.GetExtraInfo("lineItemProperty"), false)) {
				cell=info.GetColumnName();
			}
			
			if (!cell.Equals("")) {
				if (line.Length() == 0) {
					line.Append(cell);
				} else {
					line.Append("," + cell);
				}
				
			}
			
		}
		
		
		return line.ToString();
	}

	protected internal static CData.Sql.ColumnInfo[] GetColumns2(OperationContext queryRow, string objectName) {
		CData.Sql.ColumnInfo[] returnVar;
		returnVar=AttributeFormatter.GetTableColumns(queryRow, objectName);
		return returnVar;
	}

	protected internal static TableSchema GetTable(OperationContext outputRow, string objectName) {
		TableSchema returnVar;
		returnVar=AttributeFormatter.GetTableSchema(outputRow, objectName);
		return returnVar;
	}

	/// <summary>
	/// Date-only form yyyy-MM-dd; FormatDateTime below uses the formatter's empty-pattern form
	/// instead.
	/// </summary>
	protected internal static string FormatDate(string value) {
		string returnVar;
		returnVar=DateFormatter.Parse(value, false).Format("yyyy-MM-dd");
		return returnVar;
	}

	protected internal static string FormatDateTime(string value) {
		string returnVar;
		returnVar=DateFormatter.Parse(value, false).Format("");
		return returnVar;
	}

	/// <summary>
	/// Reads the statement's count extra-info values once, then emits one row per Items entry.
	/// </summary>
	public void ProcessCounts(bool batch) {
		CData.Sql.SqlParser queryParser=(CData.Sql.SqlParser)Request.Get("query");
		ItemList<string> crit=new ItemList<string>();
		if (queryParser != null && queryParser.GetStatement() != null) {
			crit=AttributeFormatter.GetExtraInfoValues("count", queryParser.GetStatement());
		}
		
		for (int i=0; i < Items.Count(); i++) {
			RunCountRequest(batch, Items.Get(i), crit);
		}
		
	}

	/// <summary>
	/// Fills the current row, detached, with the item's values and attributes plus its count and
	/// commits it, then, if an error sink exists, fills the ErrorStatusElement pseudo column across
	/// Items.
	/// </summary>
	public void RunCountRequest(bool batch, DataRecord reqNode, ItemList<string> crit) {
		Request.GetCurrentRow().SetDetached(true);
		Request.GetCurrentRow().SetValues(reqNode.GetValues());
		Request.GetCurrentRow().SetAttributes(reqNode.GetAttributes());
		AttributeFormatter.SetCountValues(crit, reqNode.Get("count"), Request.GetCurrentRow());
		Request.CommitRow();
		if (ErrorSink != null) {
			ItemList<CData.Sql.ColumnInfo> pseudoColumns=new ItemList<CData.Sql.ColumnInfo>();
			pseudoColumns.Add(new CData.Sql.ColumnInfo("ErrorStatusElement", "ErrorStatusElement"));
			AttributeFormatter.FillPseudoColumns(pseudoColumns.Y(), ErrorSink, Items);
		}
		
	}

	/// <summary>
	/// Clears any shared inactiveids value, then fills BatchNumber, ErrorStatusElement and every
	/// key column of the table as pseudo columns for Items.
	/// </summary>
	internal void SetBatchColumns(OperationContext outputRow, string tableName, string key) {
		if (AttributeFormatter.GetSharedValue(AttributeFormatter.GetSharedValues(Request), "inactiveids") != null) {
			AttributeFormatter.SetSharedValue(AttributeFormatter.GetSharedValues(Request), "inactiveids", (object)null);
		}
		
		TableSchema outputTableDefine=AttributeFormatter.GetTableSchema(outputRow, tableName);
		ItemList<CData.Sql.ColumnInfo> pseudoColumns=new ItemList<CData.Sql.ColumnInfo>();
		pseudoColumns.Add(new CData.Sql.ColumnInfo("BatchNumber", "BatchNumber"));
		pseudoColumns.Add(new CData.Sql.ColumnInfo("ErrorStatusElement", "ErrorStatusElement"));
		for (int i=0; i < outputTableDefine.GetColumnCount(); i++) {
			CData.Sql.ColumnInfo column=outputTableDefine.GetColumnAt(i);
			if (column.GetIsKey()) {
				pseudoColumns.Add(column);
			}
			
		}
		
		AttributeFormatter.FillPseudoColumns(pseudoColumns.Y(), ErrorSink, Items);
	}

//////////////////////////////////////////////////////////////////////
/// IPP specific data handling
/// created header rows in the same loop as line rows
/////////////////////////////////////////////////////////////////////
	protected internal DataRecord[] ParseRows(OperationContext doq, DataReader output, string resourceJSONPath, ColumnMap objectNameInfo) {
		int itemCount=0;
		SafeDictionary<string, DataRecord> groupByRowHash=new SafeDictionary<string, DataRecord>();
		string prevTokenId="";
		DataRecord outputRow=doq.CreateRecord();
		while(output.Read()) {
			string value=output.GetString(output.GetOrdinal(resourceJSONPath));
			if (ValueHelper.IsNullOrEmpty(prevTokenId)) {
				prevTokenId=value;
			}
			
			if (ValueHelper.EqualsIgnoreCase(value, prevTokenId)) {
				itemCount++;
			} else {
				// The stored count is the next free index, which is where a revisited group
				// resumes.
				outputRow.Set("itemindexcount", ValueHelper.ToInvariantString(itemCount + 1));
				groupByRowHash.Put(prevTokenId, outputRow);
				outputRow=doq.CreateRecord();
				itemCount=1;
				prevTokenId=value;
				if (groupByRowHash.ContainsKey(value)) {
					ValueHelper.CopyValues(groupByRowHash.Get(value), outputRow, false);
					itemCount=ValueHelper.ToInt(outputRow.Get("itemindexcount"), 1);
				}
				
			}
			
			string[] selectedFields=output.GetColumnNames();
			for (int j=0; j < selectedFields.Length; j++) {
				string fieldName=selectedFields[j];
				int colNum=output.GetOrdinal(fieldName);
				// ColumnInfos is indexed by reader ordinal, so the ColumnMap must list its columns
				// in reader order.
				CData.Sql.ColumnInfo info=objectNameInfo.ColumnInfos[output.GetOrdinal(fieldName)];
				if (ValueHelper.ToBool(info.GetExtraInfo("other:lineItemProperty"), false)) {
					outputRow.Set(info.GetColumnName() + "#" + ValueHelper.ToInvariantString(itemCount), output.GetString(colNum));
				} else {
					outputRow.Set(info.GetColumnName(), output.GetString(colNum));
				}
				
			}
			
		}
		// The last group is stored after the loop; with no rows at all, one empty record is stored
		// under the empty key.
		groupByRowHash.Put(prevTokenId, outputRow);
		DataRecord[] returnCollection=new DataRecord[groupByRowHash.Count()];
		int po=0;
		// Output order follows the dictionary's key enumeration, and the helper itemindexcount
		// field is removed from each record.
		KeyEnumerator keys=groupByRowHash.Keys();
		while (keys.MoveNext()) {
			string key=(string)keys.GetCurrent();
			returnCollection[po]=groupByRowHash.Get(key);
			returnCollection[po].Remove("itemindexcount");
			po++;
		}
		
		return returnCollection;
	}

	/// <summary>
	/// Copies the non-empty values of a record into Parameters under lowercase names and tracks the
	/// highest numeric suffix in MaxItemIndex. A field with several values is expanded to name#1,
	/// name#2 and so on, and nested mode also registers each such name as a column. Outside nested
	/// mode the last # becomes _, e.g. Amount#2 is stored as amount_2 and raises MaxItemIndex to at
	/// least 2.
	/// </summary>
	protected internal void RegisterRowColumns(DataRecord outputRow) {
		string[] names=outputRow.GetNames();
		for (int i=0; i < names.Length; i++) {
			string name=names[i];
			for (int j=0; j < outputRow.GetCount(name); j++) {
				string n;
				if (outputRow.GetCount(name) > 1) {
					n=name + "#" + ValueHelper.ToInvariantString(j + 1);
				} else {
					n=name;
				}
				
				if (IsNested) {
					Columns.Add((CData.Sql.SqlColumn)new CData.Sql.SqlGeneralColumn(n, n));
				}
				
				string value=outputRow.Get(n);
				if (!ValueHelper.IsNullOrEmpty(value)) {
					n=n.ToLower();
					try{
						string[] indexes;
						if (IsNested) {
							indexes=ValueHelper.Split(n, "#");
						} else {
							int index=n.LastIndexOf("#");
							if (index != -1) {
								n=StringUtil.SubstringRange(n, 0, index) + "_" + StringUtil.SubstringFrom(n, index + 1);
							}
							
							indexes=ValueHelper.Split(n, "_");
						}
						
						MaxItemIndex=Math.Max(MaxItemIndex, int.Parse(indexes[indexes.Length - 1]));
					}catch(Exception e){}
					Parameters.Set(n, value);
				}
				
			}
			
		}
		
		
	}

//////////////////////////////////////////////////////////////////////
	protected internal string GetKeyColumnName() {
		string returnVar=null;
		if (KeyColumns != null) {
			foreach (CData.Sql.ColumnInfo info in KeyColumns) {
				if (info.GetIsKey()) {
					returnVar=info.GetColumnName();
					break;
				}
				
			}
			
		}
		
		return returnVar;
	}

	/// <summary>
	/// Wraps an operation so that it runs with the connection's OAuth access token.
	/// </summary>
	public sealed class TokenRequest : IAuthorizedRequest {
		private readonly OperationContext context;
		private readonly IExecutable operation;
		private readonly DataRecord parameters;
		private readonly IBatchContext batchContext;
		private readonly CData.Sql.IDataConnection connection;

		public TokenRequest(OperationContext context, IExecutable operation, DataRecord parameters, IBatchContext batchContext) {
			this.context=context;
			this.operation=operation;
			this.parameters=parameters;
			this.batchContext=batchContext;
			this.connection=(CData.Sql.IDataConnection)context.Get("connection");
		}

		/// <summary>
		/// Runs a TokenFetcher for this request; if the fetcher reports rate-limit errors the last
		/// one is thrown, and any exception leaving here is rethrown as a LoggingException with
		/// code 500.
		/// </summary>
		public void Execute() {
			try{
				TokenFetcher fetcher=new TokenFetcher(connection, this);
				fetcher.Run();
				ItemList<RateLimitException> errors=fetcher.GetErrors();
				if (errors.Count() > 0) {
					throw errors.Get(errors.Count() - 1);
				}
				
			}catch(Exception e){
				throw new LoggingException("500", ValueHelper.GetMessage(e));
			}
		}

		/// <summary>
		/// Puts the current oauthaccesstoken into parameters as token, then runs the wrapped
		/// operation with them.
		/// </summary>
		public void PrepareRequest() {
			parameters.Set("token", connection.GetConnectionProperty("oauthaccesstoken"));
			context.RunWith(operation, parameters, batchContext);
		}

		/// <summary>
		/// Always returns null.
		/// </summary>
		public ItemList<DataRecord> TakeResults() {
			ItemList<DataRecord> returnVar=null;
			return returnVar;
		}
	}
}
}
