/*
 * Plans and runs SELECT queries against QuickBooks Online entities. QboQueryEvaluator decides, per
 * query, which ORDER BY, COUNT, LIMIT and WHERE parts go to the server. EvaluateQuery caches the
 * statement, table info and entity schema so the later Can checks can read them.
 * QboQueryExecutor.Execute turns the translated query into request parameters and a server query
 * string from BuildQuery, sets up paging and fetches. ProcessRecord then renames columns, rebuilds
 * aggregate XML columns, fills group-line fields and filters each row before counting it.
 * QboCompanyInfoQuery issues one fixed CompanyInfo query, while ColumnAlias and QboDefaultKeys
 * hold per-column and default settings.
 */
using System;
using CData.Sql;
namespace App.Channels {
#region types
/// <summary>
/// EvaluateQuery must run first: it stores the statement, table name, schema and table info that
/// CanOrder, CanCountColumn, IsUnderRowLimit and CanPushCriteria read. If loading throws, whichever
/// field was not loaded keeps its earlier value.
/// </summary>
internal class QboQueryEvaluator : QueryEvaluatorBase {
private SqlQueryStatement statement;
private string tableName;
private TableSchema entitySchema;
private TableInfo tableInfo;
protected internal override IQueryEvaluationResult EvaluateQuery(SqlQueryStatement q) {
statement = q;
tableName = q.GetTableName();
// A LoggingException here is swallowed so evaluation goes on; on a fresh evaluator CanPushCriteria
// then sees a null schema and pushes no criteria.
try {
entitySchema = AttributeFormatter.GetEntityType(Schema, tableName);
tableInfo = AttributeFormatter.GetTableInfo(Schema, null, null, tableName, true, false);
}
catch(LoggingException) {
}
IQueryEvaluationResult ci = base.EvaluateQuery(q);
return ci;
}
/// <summary>
/// Ignores the single spec and test-builds the ORDER BY clause for the whole stored statement; if
/// building throws for any reason, no ordering is pushed to the server.
/// </summary>
protected internal override bool CanOrder(SqlOrderSpec i) {
bool ir = true;
SqlQueryTranslator translator;
try {
translator = new SqlQueryTranslator();
translator.SetTableInfo(tableInfo);
translator.SetSchema(entitySchema);
translator.BuildOrderByClause(statement);
}
catch(Exception) {
ir = false;
}
return ir;
}
protected internal override bool CanCountColumn(SqlColumn i) {
bool o1;
// Only a COUNT formula column is judged here; every other column goes to the base class.
// Server-side counting needs the table's CountSupportedServerside extra info, which counts as true
// when absent.
if((i is SqlFormulaColumn) && ValueHelper.EqualsIgnoreCase(i.GetColumnName(), "Count")) {
bool d1;
d1 = false;
try {
d1 = ValueHelper.ParseBool(tableInfo.GetExtraInfo("CountSupportedServerside"), true);
// COUNT(*) is accepted as is. COUNT of a column passes only when the schema has at most one column
// and that column is a key: the first non-key column, or any second column, returns false. If a
// LoggingException is thrown after d1 was set, d1 keeps that value.
if(d1 && !(((SqlFormulaColumn)i).GetParameters().Get(0) is SqlWildcardColumn)) {
int q1;
q1 = 0;
foreach(ColumnInfo FH in entitySchema.GetColumns()) {
if(!FH.GetIsKey() || q1 > 0) {
return false;
}
q1++;
}
}
}
catch(LoggingException) { }
o1 = d1;
} else o1 = base.CanCountColumn(i);
return o1;
}
/// <summary>
/// The server may cap rows only when the table name does not end with report and the limit
/// evaluates below 1000. Example: LIMIT 500 on Invoices gives true, LIMIT 1000 gives false, and a
/// limit whose evaluation throws gives false.
/// </summary>
protected internal override bool IsUnderRowLimit(SqlExpression i) {
try {
if(!ValueHelper.EndsWith(tableName, "report", true) && i.Evaluate().GetValueAsInt(0) < 1000) {
return true;
}
}
catch(Exception) {
return false;
}
return false;
}
/// <summary>
/// A comparison stays local when its column lists supported operators in other:supportedoperators
/// and the operator is not among them; AddLocalOperation records it under Where so it is applied
/// after fetching. Without a loaded schema nothing is pushed. Other expressions, unparsed
/// comparisons and columns without an operator list go to the base class.
/// </summary>
protected internal override bool CanPushCriteria(SqlExpression i) {
if(i is SqlCriteria) {
SqlCriteria ir = (SqlCriteria)i;
ComparisonType o = ir.GetOperator();
Bound FC = new Bound();
Bound nG = new Bound();
try {
if(entitySchema == null) {
return false;
}
if(AttributeFormatter.TryParseComparison(ir, FC, nG, entitySchema, o, null)) {
if(!ValueHelper.IsNullOrEmpty(FC.Property.GetExtraInfo("other:supportedoperators")) && !AttributeFormatter.SupportsOperator(FC.Property.GetExtraInfo("other:supportedoperators"), o)) {
AddLocalOperation(i, OperationRank.Where);
return false;
}
}
}
catch(LoggingException) { }
}
return base.CanPushCriteria(i);
}
}
/// <summary>
/// Defaults: at most 480 results per request, and Id registered as the required sort column for the
/// table named by EntityTable, replacing any entry already there.
/// </summary>
internal class QboDefaultKeys : QboSettingsBase
{
public override void ApplyDefaults() {
MaxResults = 480;
SafeDictionary<String, String[]> T = SortOrderRequired;
String Q = EntityTable;
String[] s = new String[1] { "Id"};
T.Put(Q, s);
}
}
/// <summary>
/// Execute fills columnRenames, aggregateColumns, countColumns and the flags before passing this
/// object to the batch fetch; ProcessRecord reads that state for each row. lineDetailTypeIndex and
/// each ColumnAlias index start at -1 and are resolved from the first row that carries them.
/// </summary>
internal class QboQueryExecutor : QueryProcessorBase, IExecutable, IBatchContext {
private SafeDictionary<string, string> groupLineDetail;
private IPageProvider pageProvider;
private string nextPageToken;
private ItemList<string> countColumns = new ItemList<string>();
private SafeDictionary<string, string> columnRenames = new SafeDictionary<string, string>();
private SafeDictionary<string, ColumnAlias> aggregateColumns = new SafeDictionary<string, ColumnAlias>();
private RequestBuilder linkXmlStringsInternal = new RequestBuilder();
private bool hideLinetotals = false;
private bool addedTotalsColumns = false;
private bool aggregatedLineItems = false;
private int lineDetailTypeIndex = -1;
private string tableName = null;
private bool isRecurring = false;
private bool doFetch = true;
/// <summary>
/// Throws error 500 when no company id is set, when the statement is not a SELECT, or when
/// ObjectType is not one of the three IPP kinds. The column maps and flags are all set before the
/// fetch near the end.
/// </summary>
public void Execute(OperationContext statement) {
Initialize(statement);
pageProvider = (IPageProvider)statement.Get("PageProvider");
SqlParser sQuery = (SqlParser)statement.Get("query");
SqlQueryTranslator Query;
String selectColumns, ObjectTypeName;
ColumnInfo[] columns;
String dataSourceDataType;
String includeColumns, objectId, parentId, lineId;
int Limit;
string[] tablesThatReferenceListsWithoutPuttingCommasInIds;
String whereClause, querySelect, aggregatePrefix, selectName;
String orderBy;
int page, chunkSize, requestedLimit, PageSizeProperty;
String requestQuery;
if(ValueHelper.IsNullOrEmpty(Parameters.Get("companyid"))) {
throw ErrorMessages.CreateError("500", "The CompanyID must be specified in order to communicate with QuickBooks Online.", new object[0]);
}
if(sQuery.GetStatementType() != StatementType.SELECT) {
throw ErrorMessages.CreateError("500", "Attempted to execute an unsupported query: {0}", new object[] { sQuery.GetOriginal() });
}
tableName = sQuery.GetSelect().GetTableName();
// isRecurring makes ProcessRecord keep only rows whose record key contains this table's own type
// prefix, such as Invoice_.
if(
ValueHelper.EqualsIgnoreCase(tableName, "RecurringInvoiceTransactions"
) || ValueHelper.EqualsIgnoreCase(tableName, "RecurringBillTransactions"
) || ValueHelper.EqualsIgnoreCase(tableName, "RecurringJournalEntryTransactions"
) || ValueHelper.EqualsIgnoreCase(tableName, "RecurringJournalEntryTransactionsLineItems"
) || ValueHelper.EqualsIgnoreCase(tableName, "RecurringInvoiceTransactionsLineItems"
) || ValueHelper.EqualsIgnoreCase(tableName, "RecurringEstimateTransactions"
) || ValueHelper.EqualsIgnoreCase(tableName, "RecurringEstimateTransactionsLineItems"
) || ValueHelper.EqualsIgnoreCase(tableName, "RecurringSalesReceiptTransactions"
) || ValueHelper.EqualsIgnoreCase(tableName, "RecurringSalesReceiptTransactionsLineItems"
) || ValueHelper.EqualsIgnoreCase(tableName, "RecurringCreditMemoTransactions"
) || ValueHelper.EqualsIgnoreCase(tableName, "RecurringCreditMemoTransactionsLineItems"
) || ValueHelper.EqualsIgnoreCase(tableName, "RecurringDepositTransactions"
) || ValueHelper.EqualsIgnoreCase(tableName, "RecurringDepositTransactionsLineItems"
) || ValueHelper.EqualsIgnoreCase(tableName, "RecurringPurchaseTransactions"
) || ValueHelper.EqualsIgnoreCase(tableName, "RecurringPurchaseTransactionsLineItems"
) || ValueHelper.EqualsIgnoreCase(tableName, "RecurringRefundReceiptTransactions"
) || ValueHelper.EqualsIgnoreCase(tableName, "RecurringRefundReceiptTransactionsLineItems"
) || ValueHelper.EqualsIgnoreCase(tableName, "RecurringVendorCreditTransactions"
) || ValueHelper.EqualsIgnoreCase(tableName, "RecurringVendorCreditTransactionsLineItems"
) || ValueHelper.EqualsIgnoreCase(tableName, "RecurringTransferTransactions"
)) isRecurring = true;
Query = new SqlQueryTranslator();
Query.SetTableInfo(TableInfo);
Query.SetSchema(QueryProcessorBase.GetTable(statement, tableName));
Query.SetCountryCode(Connection.GetConnectionProperty("CountryCode"));
Query.Translate(sQuery.GetSelect());
if(sQuery != null && sQuery.GetStatement() != null) {
// Column names listed under the statement's count extra info; they are passed with every row to
// RunCountRequest.
countColumns = AttributeFormatter.GetExtraInfoValues("count", sQuery.GetStatement());
}
selectColumns = Query.GetSelectClause();
ObjectTypeName = "";
columns = AttributeFormatter.GetTableColumns(Request, tableName);
// Builds the rename map used in ProcessRecord, keyed by incoming attribute name and giving the
// schema column name.
for (int ys1 = 0; ys1 < columns.Length; ys1++) {
ColumnInfo DiO = columns[ys1];
if(!ValueHelper.IsNullOrEmpty(DiO.GetExtraInfo("other:internalname"))) {
columnRenames.Put(DiO.GetExtraInfo("other:internalname"), DiO.GetColumnName());
}
dataSourceDataType = DiO.GetExtraInfo("other:datasourcedatatype");
if(!ValueHelper.IsNullOrEmpty(dataSourceDataType)) {
// An attr column maps its lowercased name minus the last five characters, plus @name, to its
// lowercased name. Example: ItemRef_Name gives key itemref@name with value itemref_name. The name
// must be at least five characters long for Substring.
if(dataSourceDataType.Equals("attr")) {
columnRenames.Put(
DiO.GetColumnName().ToLower().Substring(0, DiO.GetColumnName().Length-5) + "@name",
DiO.GetColumnName().ToLower()
);
}
else if(dataSourceDataType.Equals("aggregate")) {
AttributeFormatter.SetAggregatePath(DiO, Parameters, "other:aggregatexpath", "aggregatexpath#", "aggregatename#");
aggregateColumns.Put(DiO.GetColumnName().ToLower(), new ColumnAlias(DiO.GetColumnName()));
}
}
}
// With a line key, the incoming id is renamed to the entity name plus id, lowercased, and the line
// key to CollectionIdName. Example: entityname Invoice renames id to invoiceid.
if(!ValueHelper.IsNullOrEmpty(Parameters.Get("linekey"))) {
columnRenames.Put("id", Parameters.Get("entityname").ToLower() + "id");
columnRenames.Put(Parameters.Get("linekey").ToLower(), CollectionIdName);
}
includeColumns = null;
if(
ObjectType.Equals("IPPTransaction"
) || ObjectType.Equals("IPPEntity"
) || ObjectType.Equals("IPPLineItem"
)) {
// Only IPPLineItem tables get the group-line and subtotal handling, and only when the
// hidelinetotals property is set at all; its parsed value then decides whether subtotal rows are
// dropped.
if(!ValueHelper.IsNullOrEmpty(Connection.GetConnectionProperty("hidelinetotals"))) {
hideLinetotals = ValueHelper.ParseBool(Connection.GetConnectionProperty("hidelinetotals"), false);
if(ObjectType.Equals("IPPLineItem"
)) {
addedTotalsColumns = true;
}
}
// The includecolumns parameter wins over the statement property. The placeholder
// [_query.SelectColumns] becomes the translated select list, or [table].* for SELECT *.
includeColumns = Parameters.Get("includecolumns") == null ? statement.GetProperties().Get("includecolumns") : Parameters.Get("includecolumns");
if(ValueHelper.EqualsIgnoreCase(includeColumns, "[_query.SelectColumns]")) {
if(ValueHelper.EqualsIgnoreCase(selectColumns, "*")) {
includeColumns = "[" + tableName + "].*";
} else {
includeColumns = selectColumns;
}
}
includeColumns = BuildSelectList(statement, this, includeColumns, tableName);
Parameters.Set("includecolumns", includeColumns);
// Server-side select list: * for whole transactions or entities, *,Line.* when child tables exist
// or the table is a line-item table, otherwise the include list with underscores turned into dots,
// e.g. Line_Amount becomes Line.Amount.
if(selectColumns.Equals("*"
) && (ObjectType.Equals("IPPTransaction"
) || ObjectType.Equals("IPPEntity"
))) {
selectColumns = "*";
} else if(selectColumns.Equals("*"
) && (!ValueHelper.IsNullOrEmpty(Parameters.Get("childtables")) || ObjectType.Equals("IPPLineItem"
))) {
selectColumns = "*,Line.*";
} else {
selectColumns = includeColumns.Replace("_", ".");
}
Parameters.Set("selectcolumns", selectColumns);
// Setting the object name here is what passes the check below; any other ObjectType leaves it
// empty and raises the 500 error.
ObjectTypeName = "qbippGetObject";
if(Query.GetFilterValues().ContainsKey("id")) {
objectId = Query.GetFilterValues().Get("id");
if(ObjectType.Equals("IPPTransaction"
)) {
Parameters.Set("transactionid", objectId);
} else if(ObjectType.Equals("IPPEntity"
)) {
Parameters.Set("objectid", objectId);
}
}
else if(Query.GetFilterValues().ContainsKey((EntityName + "Id").ToLower())) {
parentId = Query.GetFilterValues().Get((EntityName + "Id").ToLower());
if(Parameters.Get("parenttype").Equals("IPPEntity"
)) {
Parameters.Set("objectid", parentId);
} else if(Parameters.Get("parenttype").Equals("IPPTransaction"
)) {
Parameters.Set("transactionid", parentId);
}
if(ObjectType.Equals("IPPLineItem"
)) {
lineId = AttributeFormatter.GetCriteriaValue(sQuery.GetStatement().GetCriteria(), CollectionIdName);
if(!ValueHelper.IsNullOrEmpty(lineId)) {
Parameters.Set("Id", parentId + "|" + lineId);
} else {
Parameters.Set("Id", parentId);
}
}
}
}
if(ValueHelper.IsNullOrEmpty(ObjectTypeName)) {
throw ErrorMessages.CreateError("500", "The ObjectType must be IPPTransaction, IPPEntity, or IPPLineItem", new object[0]);
}
// These two tables stop the pushonaggregate column from being appended to the select list below.
if(ValueHelper.EqualsIgnoreCase(tableName, "billlinkedtransactions"
) || ValueHelper.EqualsIgnoreCase(tableName, "purchaseorderlinkedtransactions"
)) {
aggregatedLineItems = true;
}
Limit = 0;
// The row limit is kept only when the translator applied no filter; with filters, Limit stays 0.
if(Query.IsNoFilterApplied() && sQuery.GetSelect().GetLimit() > 0) {
Limit = sQuery.GetSelect().GetLimit();
}
whereClause = Query.GetWhereClause();
// In archive mode, listed tables queried without an Active criterion get the whole WHERE clause
// set to Active IN (true, false), so inactive rows are returned too, in place of any translated
// conditions.
if(Connection.GetBoolProperty("ArchiveMode", false)) {
tablesThatReferenceListsWithoutPuttingCommasInIds = new String[7] { "Accounts", "Customers", "items", "Employees", "Departments", "Class", "PaymentMethods"};
if(ValueHelper.InArray(tablesThatReferenceListsWithoutPuttingCommasInIds, tableName) && ValueHelper.IsNullOrEmpty(AttributeFormatter.GetCriteriaValue(sQuery.GetStatement().GetCriteria(), "Active"))) {
whereClause = "Active IN (true, false)";
}
}
querySelect = Query.GetSelectClause();
// pushonaggregate names a column prefix; the first entity column starting with prefix_ supplies
// its selectname, which is appended unless already in the list. The loop stops at that first match
// even when nothing is appended.
if(ValueHelper.IsNullOrEmpty(querySelect) || Connection.GetBoolProperty("AlwaysSelectAll", false)) {
querySelect = "*";
} else if(!ValueHelper.IsNullOrEmpty(Parameters.Get("pushonaggregate"))) {
aggregatePrefix = Parameters.Get("pushonaggregate");
foreach(ColumnInfo vyu in AttributeFormatter.GetEntityColumns(Connection, tableName)) {
if(vyu.GetColumnName().StartsWith(aggregatePrefix + "_")) {
selectName = vyu.GetExtraInfo("other:selectname");
// The four tests find selectName as a middle item or path, as the first item, or as the last item
// of the comma-separated list.
if(querySelect.IndexOf("," + selectName + ",") == -1 && querySelect.IndexOf("," + selectName + ".") == -1 && querySelect.IndexOf(selectName) != 0 && !querySelect.EndsWith("," + selectName)
&& !aggregatedLineItems) {
querySelect += "," + selectName;
}
break;
}
}
}
orderBy = Query.GetOrderByClause();
page = 1;
chunkSize = QueryProcessorBase.MaxPageSize;
// COUNT(*) queries and tables whose other:supportsQuery is false skip paging setup and keep page 1
// with MaxPageSize chunks.
if(!ValueHelper.EqualsIgnoreCase(Query.GetSelectClause(), "COUNT(*)") && ValueHelper.ParseBool(TableInfo.GetExtraInfo("other:supportsQuery"), true)) {
requestedLimit = Limit;
if(sQuery.GetSelect().GetOffset() > 0) {
// The start position counts from 1, so it is the SQL offset plus one, and anything below 1 becomes 1.
page = sQuery.GetSelect().GetOffset() + 1;
if(page < 1) {
page = 1;
}
}
if(Limit > 0) {
// The row limit is widened by the start position. Example: LIMIT 10 OFFSET 5 gives Limit 16 and
// page 6.
Limit = Limit + page;
}
else {
Limit = 0;
}
// A next-page token from a previous response overrides the computed start position.
nextPageToken = Request.GetValue("rows@next");
if(!ValueHelper.IsNullOrEmpty(nextPageToken)) {
page = IPageControl.ParsePageToken(nextPageToken, new int[1]);
}
// PageSize applies only when above 0 and below MaxPageSize; the chunk is then capped by the
// original LIMIT. Example: PageSize 100, if below MaxPageSize, with LIMIT 10 gives chunks of 10.
if(!ValueHelper.IsNullOrEmpty(Connection.GetConnectionProperty("PageSize"))) {
PageSizeProperty = ValueHelper.ParseInt(Connection.GetConnectionProperty("PageSize"));
if(PageSizeProperty > 0 && PageSizeProperty < QueryProcessorBase.MaxPageSize) {
chunkSize = PageSizeProperty;
}
}
if(chunkSize > requestedLimit && requestedLimit > 0) {
chunkSize = requestedLimit;
}
// CompanyInfo and Preferences are not handed to the page provider, so doFetch stays true and they
// are fetched directly.
tablesThatReferenceListsWithoutPuttingCommasInIds = new String[2] { "CompanyInfo", "Preferences"};
if(!ValueHelper.InArray(tablesThatReferenceListsWithoutPuttingCommasInIds, tableName, true)) {
SetInitialPageParameters(page, chunkSize);
}
}
// An exchangerates query without an AsOfDate condition gets one from the asofdate parameter, or an
// empty string, with single quotes escaped as \'.
if(ValueHelper.EqualsIgnoreCase(tableName, "exchangerates"
) && !Query.IsAsOfDateApplied()) {
if(whereClause.Length != 0) {
whereClause += " AND ";
}
whereClause += " AsOfDate = '" + (Parameters.Get("asofdate") ?? "").Replace("'", "\\'") + "'";
}
requestQuery = BuildQuery(querySelect, whereClause, orderBy, page, chunkSize);
Parameters.Set("query", requestQuery);
Parameters.Set("limit", Limit + "");
Parameters.Set("chunksize", chunkSize + "");
Parameters.Set("page", page + "");
Parameters.Set("tablename", tableName);
// Fetches directly only when SetInitialPageParameters did not hand paging to the page provider.
if(doFetch) {
((BatchSink)statement).Execute(QueryProcessorBase.Cache.Get(ObjectTypeName), Parameters, this, statement.GetParameters());
}
// When the only returned item carries nextpageoverride, the query is rebuilt for that start
// position and fetched again, replacing the items; 0 or an unparsable value ends the loop.
while(Items.Count() == 1 && !ValueHelper.IsNullOrEmpty(Items.Get(0).Get("nextpageoverride"))) {
page = ValueHelper.ToInt(Items.Get(0).Get("nextpageoverride"), 0);
if(page == 0) break;
SetInitialPageParameters(page, chunkSize);
requestQuery = BuildQuery(querySelect, whereClause, orderBy, page, chunkSize);
Parameters.Set("query", requestQuery);
Parameters.Set("page", page + "");
Items.Clear();
((BatchSink)statement).ExecuteNext(QueryProcessorBase.Cache.Get(ObjectTypeName), Parameters, this);
}
if(!ValueHelper.IsNullOrEmpty(LineKey)) {
LineKey = LineKey.ToLower();
}
ProcessCounts(true);
}
/// <summary>
/// Example: select Id,Name, where Active = true, orderBy Id, start 1, max 100 and EntityName
/// Customer give SELECT Id,Name FROM Customer WHERE Active = true ORDERBY Id STARTPOSITION 1
/// MAXRESULTS 100.
/// </summary>
private string BuildQuery(String select, String where, String orderBy, int startPosition, int maxResults)
{
String Result;
Result = "SELECT " + select + " FROM " + EntityName;
if(!ValueHelper.IsNullOrEmpty(where)) {
Result += " WHERE " + where;
}
if(!ValueHelper.IsNullOrEmpty(orderBy)) {
Result += " ORDERBY " + orderBy;
}
Result += " STARTPOSITION " + startPosition;
Result += " MAXRESULTS " + maxResults;
return Result;
}
public string GetEmptyText()
{
String ObjectType = "";
return ObjectType;
}
/// <summary>
/// Handles one returned row in this order: renames, aggregate XML rebuilding, group-line field
/// filling, then the filters that decide whether RunCountRequest gets the row and its group copy.
/// </summary>
public void ProcessRecord(DataRecord eF)
{
AttributeTable Xrw = (AttributeTable)eF.GetAttributes();
KeyEnumerator RLV;
String HGY;
IRowValues xV0;
ColumnAlias mry;
Object scp;
String r0;
IRowValues nwc;
String cV9, Pq, Oh;
DataRecord DK;
String Ij0, oJK;
// Each rename found in the row's attributes is added under the new name and removed from the map,
// so later rows do not apply it again.
if(columnRenames.Count() > 0) {
RLV = columnRenames.Keys();
while(RLV.MoveNext()) {
HGY = (String)RLV.Current();
if(Xrw.ContainsKey(HGY)) {
Xrw.Put(columnRenames.Get(HGY), Xrw.Get(HGY));
columnRenames.Remove(HGY);
}
}
}
if(aggregateColumns.Count() > 0) {
xV0 = (IRowValues)eF.GetValues();
RLV = aggregateColumns.Keys();
while(RLV.MoveNext()) {
HGY = (String)RLV.Current();
mry = aggregateColumns.Get(HGY);
// The value index comes from the attribute table the first time a row has the column, and the
// alias keeps it for later rows.
if(mry.columnIndex == -1 && Xrw.ContainsKey(HGY)) {
mry.columnIndex = (int)Xrw.Get(HGY);
}
if(mry.columnIndex != -1 && xV0.Count() > mry.columnIndex) {
scp = xV0.Get(mry.columnIndex);
r0 = null;
// A single XML string keeps the text between its first > and last <, wrapped as one Row inside an
// element named selectName.
if(scp is String && !ValueHelper.IsNullOrEmpty((String)scp)) {
r0 = (String)scp;
r0 = "<" + mry.selectName + ">\r\n<Row>" + StringUtil.SubstringRange(r0, r0.IndexOf(">") + 1, r0.LastIndexOf("<")) + "</Row>\r\n</" + mry.selectName + ">";
}
else if(scp is IRowValues) {
nwc = (IRowValues)scp;
for(int PAd = 0; PAd < nwc.Count(); PAd++) {
cV9 = (String)nwc.Get(PAd);
if(!ValueHelper.IsNullOrEmpty(cV9)) {
linkXmlStringsInternal.Append("<Row>" + StringUtil.SubstringRange(cV9, cV9.IndexOf(">") + 1, cV9.LastIndexOf("<")) + "</Row>\r\n");
}
// Custom-field elements with a Name and a StringValue also set a row column; 6 and 13 skip the
// opening tags, so a field named Region with value West sets column Region to West.
if(IncludeCustomFields && SupportsCustomFields && ValueHelper.StartsWith(cV9, "<Customfield>", true)) {
if(ValueHelper.Contains(cV9, "<Name>", true) && ValueHelper.Contains(cV9, "<StringValue>", true)) {
Pq = StringUtil.SubstringRange(cV9, cV9.IndexOf("<Name>") + 6, cV9.IndexOf("</Name>"));
Oh = StringUtil.SubstringRange(cV9, cV9.IndexOf("<StringValue>") + 13, cV9.IndexOf("</StringValue>"));
eF.Set(Pq, Oh);
}
}
}
if(linkXmlStringsInternal.Length() > 0) {
r0 = "<" + mry.selectName + ">\r\n" + linkXmlStringsInternal.ToString() + "</" + mry.selectName + ">";
}
linkXmlStringsInternal.SetLength(0);
}
// Without XML content r0 stays null and the original value is kept.
if(r0 != null) {
xV0.Set(r0, mry.columnIndex);
}
}
}
}
DK = null;
// A GroupLineDetail row stores its group ref, name and quantity and gets a detached copy; rows of
// other detail types receive those stored values, so they rely on a group row having come first.
if(addedTotalsColumns && !ValueHelper.IsNullOrEmpty(eF.Get("line_grouplinedetail_line_id"))) {
String[] BSj = new String[3] { "line_grouplinedetail_groupitemref"
, "line_grouplinedetail_groupitemref_name", "line_grouplinedetail_quantity"};
if(ValueHelper.EqualsIgnoreCase(eF.Get("line_detailtype"), "GroupLineDetail"
)) {
this.groupLineDetail = new SafeDictionary<String, String>();
foreach(String So in BSj){
this.groupLineDetail.Put(So, eF.Get(So));
}
DK = GetDataFromXmlString(eF, Xrw);
} else {
foreach(String vS in BSj){
eF.Set(vS, this.groupLineDetail.Get(vS));
}
}
// Nested group line fields are also exposed as plain line fields. Example:
// line_grouplinedetail_line_amount is copied to line_amount, with any @ turned into _.
foreach(String HG1 in eF.GetColumnNames()){
if(HG1.Contains("line_grouplinedetail_line_"
)) {
Ij0 = eF.Get(HG1);
oJK = ValueHelper.Replace(HG1, "line_grouplinedetail_", "");
oJK = ValueHelper.Replace(oJK, "@", "_");
eF.Set(oJK, Ij0);
}
}
// The copy takes the row's attributes after these additions.
if(DK != null) {
DK.SetAttributes(eF.GetAttributes());
}
}
// The detail-type index is looked up once, from the first row that has it.
if(addedTotalsColumns && lineDetailTypeIndex == -1) {
if(Xrw.ContainsKey("line_detailtype")) {
lineDetailTypeIndex = (int)Xrw.Get("line_detailtype");
}
}
// Subtotal rows are dropped when line totals are hidden. The group copy is counted before its row.
// Recurring tables pass a row only when its record key contains the table's type prefix; in
// RecurringInvoiceTransactions a row keyed with Bill_ is skipped.
if(!(addedTotalsColumns && hideLinetotals && "SubTotalLineDetail".Equals(eF.Get(lineDetailTypeIndex)))) {
if(DK != null) {
RunCountRequest(true, DK, countColumns);
}
if(!isRecurring) {
RunCountRequest(true, eF, countColumns);
} else {
bool B2f = (ValueHelper.EqualsIgnoreCase(tableName, "RecurringInvoiceTransactions"
) || ValueHelper.EqualsIgnoreCase(tableName, "RecurringInvoiceTransactionsLineItems"
)) && ValueHelper.Contains(ValueHelper.GetRecordKey(eF), "Invoice_", true)
|| ValueHelper.EqualsIgnoreCase(tableName, "RecurringBillTransactions"
) && ValueHelper.Contains(ValueHelper.GetRecordKey(eF), "Bill_", true)
|| (ValueHelper.EqualsIgnoreCase(tableName, "RecurringCreditMemoTransactions"
) || ValueHelper.EqualsIgnoreCase(tableName, "RecurringCreditMemoTransactionsLineItems"
)) && ValueHelper.Contains(ValueHelper.GetRecordKey(eF), "CreditMemo_", true)
|| (ValueHelper.EqualsIgnoreCase(tableName, "RecurringSalesReceiptTransactions"
) || ValueHelper.EqualsIgnoreCase(tableName, "RecurringSalesReceiptTransactionsLineItems"
)) && ValueHelper.Contains(ValueHelper.GetRecordKey(eF), "SalesReceipt_", true)
|| (ValueHelper.EqualsIgnoreCase(tableName, "RecurringDepositTransactions"
) || ValueHelper.EqualsIgnoreCase(tableName, "RecurringDepositTransactionsLineItems"
)) && ValueHelper.Contains(ValueHelper.GetRecordKey(eF), "Deposit_", true)
|| (ValueHelper.EqualsIgnoreCase(tableName, "RecurringPurchaseTransactions"
) || ValueHelper.EqualsIgnoreCase(tableName, "RecurringPurchaseTransactionsLineItems"
)) && ValueHelper.Contains(ValueHelper.GetRecordKey(eF), "Purchase_", true)
|| (ValueHelper.EqualsIgnoreCase(tableName, "RecurringRefundReceiptTransactions"
) || ValueHelper.EqualsIgnoreCase(tableName, "RecurringRefundReceiptTransactionsLineItems"
)) && ValueHelper.Contains(ValueHelper.GetRecordKey(eF), "RefundReceipt_", true)
|| (ValueHelper.EqualsIgnoreCase(tableName, "RecurringVendorCreditTransactions"
) || ValueHelper.EqualsIgnoreCase(tableName, "RecurringVendorCreditTransactionsLineItems"
)) && ValueHelper.Contains(ValueHelper.GetRecordKey(eF), "VendorCredit_", true)
|| ValueHelper.EqualsIgnoreCase(tableName, "RecurringTransferTransactions"
) && ValueHelper.Contains(ValueHelper.GetRecordKey(eF), "Transfer_", true)
|| (ValueHelper.EqualsIgnoreCase(tableName, "RecurringJournalEntryTransactions"
) || ValueHelper.EqualsIgnoreCase(tableName, "RecurringJournalEntryTransactionsLineItems"
)) && ValueHelper.Contains(ValueHelper.GetRecordKey(eF), "JournalEntry_", true)
|| (ValueHelper.EqualsIgnoreCase(tableName, "RecurringEstimateTransactions"
) || ValueHelper.EqualsIgnoreCase(tableName, "RecurringEstimateTransactionsLineItems"
)) && ValueHelper.Contains(ValueHelper.GetRecordKey(eF), "Estimate_", true);
if(B2f) {
RunCountRequest(true, eF, countColumns);
}
}
}
}
/// <summary>
/// Builds a detached record with the row's attribute metadata and a deep copy of its values, so
/// changes to the row's nested lists do not reach the copy.
/// </summary>
private DataRecord GetDataFromXmlString(DataRecord record, AttributeTable recordMetadata) {
DataRecord Ppm = Request.CreateRecord();
Ppm.SetDetached(true);
Ppm.SetAttributes(recordMetadata);
Ppm.SetValues(ConvertTotalsArrayCollectionToTableRowStructure((IRowValues)record.GetValues(), new IRowValues()));
return Ppm;
}
/// <summary>
/// Called from Execute for the first page and again for each nextpageoverride; the provider's limit
/// is the parsed LIMIT, not the widened Limit.
/// </summary>
private void SetInitialPageParameters(int page, int _pageSize) {
if(ValueHelper.IsNullOrEmpty(nextPageToken)) {
((IPageControl)pageProvider).SetPageSize(_pageSize);
((IPageControl)pageProvider).SetStartPage(page);
((IPageControl)pageProvider).SetLimit(Parser.GetSelect().GetLimit());
// SetInitialPageParameters only hands paging to the page provider when no next-page token was
// read, and clears doFetch so the direct fetch at the end of Execute is skipped; the provider
// then drives the requests.
pageProvider.SetOrder("foo");
doFetch = false;
}
return;
}
/// <summary>
/// Recursive copy: every nested IRowValues is rebuilt into a new list, and other elements are added
/// as they are. The enumerator is disposed even if copying throws.
/// </summary>
private IRowValues ConvertTotalsArrayCollectionToTableRowStructure(IRowValues a, IRowValues b)
{
Object ami;
System.Collections.IEnumerator OT;
OT = a.GetEnumerator();
try{while(OT.MoveNext()) {
ami = OT.Current;
if(ami is IRowValues) {
b.Add(ConvertTotalsArrayCollectionToTableRowStructure((IRowValues)ami, new IRowValues()));
} else {
b.Add(ami);
}
}
}
finally{
System.IDisposable JM = OT as System.IDisposable;
if(JM != null) {
JM.Dispose();
}
}
return b;
}
}
/// <summary>
/// Gives an aggregate column the element name used when its XML is rebuilt: the text after the
/// first underscore. Example: Line_LinkedTxn gives LinkedTxn, and Amount stays Amount. columnIndex
/// stays -1 until a row supplies it.
/// </summary>
internal sealed class ColumnAlias {
internal int columnIndex = -1;
internal string selectName = "";
public ColumnAlias(string columnName) {
if(columnName.IndexOf('_') == -1) {
selectName = columnName;
} else {
selectName = StringUtil.SubstringFrom(columnName, columnName.IndexOf('_') + 1);
}
}
}
/// <summary>
/// Runs one fixed SELECT * FROM CompanyInfo without paging. Connection settings are copied into
/// Parameters before the company id check, and the callback URL and auth mode are cleared before
/// ExecuteDirect.
/// </summary>
internal class QboCompanyInfoQuery : QueryProcessorBase, IExecutable {
public void Execute(OperationContext statement) {
Parameters = statement.GetParameters();
ValueHelper.SetFaultPaths(Parameters, FaultPaths.FaultDetailPaths, FaultPaths.ErrorCodePaths);
IConnection connection = (IConnection)statement.Get("connection");
OAuthSettingsBuilder.ApplyConnectionSettings(Parameters, connection);
String ObjectType;
if(ValueHelper.IsNullOrEmpty(Parameters.Get("companyid"))) {
throw ErrorMessages.CreateError("500", "The CompanyID must be specified in order to communicate with QuickBooks Online.", new object[0]);
}
Parameters.Set("callbackurl", "");
Parameters.Set("authmode", "");
Parameters.Set("entityname", "CompanyInfo");
Parameters.Set("query", "SELECT * FROM CompanyInfo");
ObjectType = "qbippGetObject";
((BatchSink)statement).ExecuteDirect(QueryProcessorBase.Cache.Get(ObjectType), Parameters);
}
public String GetEmptyText()
{
String ObjectType = "";
return ObjectType;
}
}
#endregion
}
