/*
 * Translates a parsed SQL SELECT into the remote service's own query text (SELECT, WHERE, ORDERBY,
 * STARTPOSITION, MAXRESULTS), stores it with paging values in the shared settings b, and runs the
 * qbippGetObject operation. The row handler sY then reshapes each returned row before emitting it.
 * uEB.sj fills the column mappings, aggregate columns and flags that sY reads, so sj must run
 * before rows arrive. Paging comes from OFFSET/LIMIT, a PageSize property or a stored next-page
 * token, and a nextpageoverride value in the result reruns the operation. uEm sends a fixed
 * CompanyInfo query through the same operation.
 */
using System;
using net.rootnode;
using rno32;
using rnoA2v;
using rnoCDE;
using rnoCE4;
using EvdeFen.Sql;
using rnoD30;
using rnoD47B;
using rnoDF8;
using rnoE7F;
using rnoECD;
using rnoF7E;


namespace rno220L {
/*<summary>
/// IPPCommandExecutor implements support for the processing of all IPP commands. It provides the bridge between the 
/// gateway processing logic and the API interaction classes.
/// </summary>
*/
internal class uEB:uuZ,gj,LK
{

/*<summary>
/// Executes a command for a IPP object.
/// </summary>
/// <param name="command">The command that was sent to the server.</param>
*/
public void sj(CwN command)
{
P(command);
// The page provider is kept in a field so SetPaging can later push the page and page size into it.
pageProvider = (YFF)command.BY("PageProvider");
EvdeFen.Sql.SqlParser parser = (EvdeFen.Sql.SqlParser)command.BY("query");

bool check;
// An empty companyid setting is rejected with a 500 error before any query work, and only SELECT
// statements pass the next check.
check = !(hi.tz(base.b.Al("companyid")));
if(!check) {
throw uSP.H("500","The CompanyID must be specified in order to communicate with QuickBooks Online.",new object[0]);}
check = (parser.GetStatementType() == EvdeFen.Sql.StatementType.SELECT);
if(!check) {
throw uSP.H("500","Attempted to execute an unsupported query: {0}",new object[] {parser.GetOriginal()});}
tableName = parser.GetSelect().GetTableName();
// Recurring-transaction tables are flagged so that sY later emits only rows whose entity matches
// the table's transaction type.
check = !((hi.MH(tableName,"RecurringInvoiceTransactions") || hi.MH(tableName,"RecurringBillTransactions") || hi.MH(tableName,"RecurringJournalEntryTransactions") || hi.MH(tableName,"RecurringJournalEntryTransactionsLineItems") || hi.MH(tableName,"RecurringInvoiceTransactionsLineItems") || hi.MH(tableName,"RecurringEstimateTransactions") || hi.MH(tableName,"RecurringEstimateTransactionsLineItems") || hi.MH(tableName,"RecurringSalesReceiptTransactions") || hi.MH(tableName,"RecurringSalesReceiptTransactionsLineItems") || hi.MH(tableName,"RecurringCreditMemoTransactions") || hi.MH(tableName,"RecurringCreditMemoTransactionsLineItems") || hi.MH(tableName,"RecurringDepositTransactions") || hi.MH(tableName,"RecurringDepositTransactionsLineItems") || hi.MH(tableName,"RecurringPurchaseTransactions") || hi.MH(tableName,"RecurringPurchaseTransactionsLineItems") || hi.MH(tableName,"RecurringRefundReceiptTransactions") || hi.MH(tableName,"RecurringRefundReceiptTransactionsLineItems") || hi.MH(tableName,"RecurringVendorCreditTransactions") || hi.MH(tableName,"RecurringVendorCreditTransactionsLineItems") || hi.MH(tableName,"RecurringTransferTransactions")));
if(!check) {
this.isRecurringTable = true;}
uER queryBuilder = new uER();
queryBuilder.y(cng);
queryBuilder.v(uuZ.r(command,tableName));
queryBuilder.x(base.c.GetConnectionProperty("CountryCode"));
queryBuilder.b(parser.GetSelect());
check = (parser == null || parser.GetStatement() == null);
if(!check) {
// countColumns is passed along with every row that sY emits.
countColumns = BP.N("count",parser.GetStatement());}
string selectColumns = queryBuilder.o();
string operation = "";
// Column metadata feeds the mappings sY applies. An internalname maps to the column name. An
// "attr" column maps its lowercased name, minus the last five characters and plus "@name", to its
// lowercased name: for example, "VendorRef_Name" gives the key "vendorref@name".
EvdeFen.Sql.ColumnInfo[] columns = BP.e(k,tableName);
foreach(EvdeFen.Sql.ColumnInfo column in columns) {
check = hi.tz(column.GetExtraInfo("other:internalname"));
if(!check) {
this.columnMappings.y(column.GetExtraInfo("other:internalname"),column.GetColumnName());
}
string dataType = column.GetExtraInfo("other:datasourcedatatype");
check = hi.tz(dataType);
if(!check) {
check = !(dataType.Equals("attr"));
if(!check) {
this.columnMappings.y(column.GetColumnName().ToLower().Substring(0,column.GetColumnName().Length -5) + "@name",column.GetColumnName().ToLower());
}
else
{
check = !(dataType.Equals("aggregate"));
if(!check) {
// Aggregate columns are keyed by lowercased name, and AggregateColumn keeps the part after the
// first underscore as the XML wrapper name.
BP.T(column,base.b,"other:aggregatexpath","aggregatexpath#","aggregatename#");
this.aggregateColumns.y(column.GetColumnName().ToLower(),new AggregateColumn(column.GetColumnName()));
}
}
}
}
// When linekey is set, "id" maps to the entity name plus "id" (entityname Invoice gives
// "invoiceid"), and the lowercased linekey maps to base.R.
check = hi.tz(base.b.Al("linekey"));
if(!check) {
this.columnMappings.y("id",base.b.Al("entityname").ToLower() + "id");
this.columnMappings.y((base.b.Al("linekey")).ToLower(),base.R);
}
// Only IPPTransaction, IPPEntity and IPPLineItem enter this block. It is the only place where
// operation is set, so any other object type reaches the 500 error further down.
check = !(base.q.Equals("IPPTransaction")) && !(base.q.Equals("IPPEntity")) && !(base.q.Equals("IPPLineItem"));
if(!check) {
check = hi.tz(base.c.GetConnectionProperty("hidelinetotals"));
if(!check) {
// hidelinetotals falls back to false when it can't be parsed; when it is true, sY drops
// SubTotalLineDetail lines.
this.hideLineTotals = hi.ML(base.c.GetConnectionProperty("hidelinetotals"),false);
check = !(base.q.Equals("IPPLineItem"));
if(!check) {
this.isLineItemQuery = true;
}
}
// The table's includecolumns setting wins over the command's. The placeholder
// "[_query.SelectColumns]" becomes the query's column list, or "[table].*" for SELECT *, before x
// expands it.
string includeColumns = base.b.Al("includecolumns") == null?command.Aq().Al("includecolumns"):base.b.Al("includecolumns");
check = !(hi.MH(includeColumns,"[_query.SelectColumns]"));
if(!check) {
check = !(hi.MH(selectColumns,"*"));
if(!check) {
includeColumns = "[" + tableName + "].*";
}
else
{
includeColumns = selectColumns;
}
includeColumns = x(command,this,includeColumns,tableName);
}
else
{
includeColumns = x(command,this,includeColumns,tableName);
}
base.b.gn("includecolumns",includeColumns);
// For SELECT *, transactions and entities ask for "*" and line items for "*,Line.*". An explicit
// column list is replaced by the include list with underscores turned into dots, so "Line_Amount"
// becomes "Line.Amount".
check = !(selectColumns.Equals("*")) || (!(base.q.Equals("IPPTransaction")) && !(base.q.Equals("IPPEntity")));
if(!check) {
selectColumns = "*";
}
else
{
check = !(selectColumns.Equals("*")) || (hi.tz(base.b.Al("childtables")) && !(base.q.Equals("IPPLineItem")));
if(!check) {
selectColumns = "*,Line.*";
}
else
{
selectColumns = includeColumns.Replace("_",".");
}
}
base.b.gn("selectcolumns",selectColumns);
operation = "qbippGetObject";
check = !(queryBuilder.S().ContainsKey("id"));
if(!check) {
string id = queryBuilder.S().w("id");
check = !(base.q.Equals("IPPTransaction"));
if(!check) {
base.b.gn("transactionid",id);
}
else
{
check = !(base.q.Equals("IPPEntity"));
if(!check) {
base.b.gn("objectid",id);}}
}
else
{
check = !(queryBuilder.S().ContainsKey((G + "Id").ToLower()));
if(!check) {
string parentId = queryBuilder.S().w((G + "Id").ToLower());
check = !(base.b.Al("parenttype").Equals("IPPEntity"));
if(!check) {
base.b.gn("objectid",parentId);
}
else
{
check = !(base.b.Al("parenttype").Equals("IPPTransaction"));
if(!check) {
base.b.gn("transactionid",parentId);}}
check = !(base.q.Equals("IPPLineItem"));
if(!check) {
string lineId = BP.Rw(parser.GetStatement().GetCriteria(),base.R);
check = hi.tz(lineId);
if(!check) {
base.b.gn("Id",parentId + "|" + lineId);
}
else
{
base.b.gn("Id",parentId);}}
}
}
}
check = !(hi.tz(operation));
if(!check) {
throw uSP.H("500","The ObjectType must be IPPTransaction, IPPEntity, or IPPLineItem",new object[0]);
}
// Linked-transaction tables never get the pushonaggregate column appended below.
check = !(hi.MH(tableName,"billlinkedtransactions")) && !(hi.MH(tableName,"purchaseorderlinkedtransactions"));
if(!check) {
this.isLinkedTransactions = true;}
int limit = 0;
check = !(queryBuilder.x()) || !(parser.GetSelect().GetLimit() > 0);
if(!check) {
limit = parser.GetSelect().GetLimit();}
string whereClause = queryBuilder.d();
// For these tables, a query without an Active criterion replaces the builder's WHERE text with
// "Active IN (true, false)", so inactive records come back too.
string[] activeTables = new[] {"Accounts","Customers","items","Employees","Departments","Class","PaymentMethods"};
check = !(hi.MV(activeTables,tableName)) || !(hi.tz(BP.Rw(parser.GetStatement().GetCriteria(),"Active")));
if(!check) {
whereClause = "Active IN (true, false)";}
string queryColumns = queryBuilder.o();
// An empty column list or AlwaysSelectAll selects every column. Otherwise, pushonaggregate appends
// the select name of the first table column that starts with that aggregate name and an
// underscore, unless that name is already in the list.
check = !(hi.tz(queryColumns)) && !(base.c.qq("AlwaysSelectAll",false));
if(!check) {
queryColumns = "*";
}
else
{
check = hi.tz(base.b.Al("pushonaggregate"));
if(!check) {
string aggregateName = base.b.Al("pushonaggregate");
EvdeFen.Sql.ColumnInfo[] tableColumns = BP.i(base.c,tableName);
foreach(EvdeFen.Sql.ColumnInfo tableColumn in tableColumns) {
check = !(tableColumn.GetColumnName().StartsWith(aggregateName + "_"));
if(!check) {
string selectName = tableColumn.GetExtraInfo("other:selectname");
check = queryColumns.IndexOf("," + selectName + ",") != -1 || queryColumns.IndexOf("," + selectName + ".") != -1 || queryColumns.IndexOf(selectName) == 0 || queryColumns.IndexOf("," + selectName) == queryColumns.Length -1 || this.isLinkedTransactions;
if(!check) {
queryColumns += "," + selectName;
}
break;
}
}
}
}
string orderBy = queryBuilder.w();
int page = 1;
int pageSize = uuZ.Q;
// COUNT(*) queries skip paging and keep page 1 with the default page size.
check = hi.MH(queryBuilder.o(),"COUNT(*)");
if(!check) {
int requestedLimit = limit;
check = parser.GetSelect().GetOffset() <= 0;
if(!check) {
// The service's start position counts from 1, so it is the SQL OFFSET plus one; any value
// below 1 falls back to 1.
page = parser.GetSelect().GetOffset() + 1;
check = page >= 1;
if(!check) {
page = 1;
}
}
check = limit <= 0;
if(!check) {
// A positive LIMIT is widened by the starting position so the total still covers the requested
// rows after skipping. For example, LIMIT 10 with OFFSET 5 gives a limit of 16.
limit = limit + page;
} else {
limit = 0;
}
// A rows@next token from an earlier page overrides the OFFSET-derived start, and SetPaging then
// hands paging to the page provider.
this.nextPageToken = k.Bh("rows@next");
check = hi.tz(this.nextPageToken);
if(!check) {
page = YFX.o(this.nextPageToken,new int[1]);}
// A PageSize property counts only when it is above 0 and below uuZ.Q. A smaller positive LIMIT
// then caps the page size: LIMIT 10 against a page size of 50 gives 10.
check = hi.tz(base.c.GetConnectionProperty("PageSize"));
if(!check) {
int configuredPageSize = hi.to(base.c.GetConnectionProperty("PageSize"));
check = !((configuredPageSize > 0) && (configuredPageSize < uuZ.Q));
if(!check) {
pageSize = configuredPageSize;
}
}
check = !((pageSize > requestedLimit) && (requestedLimit > 0));
if(!check) {
pageSize = requestedLimit;}
SetPaging(page,pageSize);}
// Unless queryBuilder.H() is true, exchangerates queries get an AsOfDate filter from the asofdate
// setting, joined with AND and with single quotes escaped by a backslash. A missing setting gives
// AsOfDate = ''.
check = !(hi.MH(tableName,"exchangerates")) || (queryBuilder.H());
if(!check) {
check = whereClause.Length == 0;
if(!check) {
whereClause = whereClause + " AND ";}
whereClause = whereClause + " AsOfDate = '" + (base.b.Al("asofdate") ?? "").Replace("'","\\'") + "'";
}
string query;
query = BuildQuery(queryColumns,whereClause,orderBy,page,pageSize);
base.b.gn("query",query);
base.b.gn("limit",String.Concat(limit));
base.b.gn("chunksize",String.Concat(pageSize));
base.b.gn("page",String.Concat(page));
// After SetPaging has found a next-page token, executeRequest is false and no request is sent from
// here.
check = !(this.executeRequest);
if(!check) {
((Cwa)(object)command).lu(uuZ.l.f(operation),base.b,this,command.As());
}
// Handle pagination
while(base.F.C() == 1 && !(hi.tz(base.F.G(0).Al("nextpageoverride"))))
{
// The loop runs while base.F holds exactly one entry that has a nextpageoverride value. A value
// that doesn't parse to a non-zero integer ends it. base.F is cleared before each rerun so the new
// result can be checked the same way.
page = hi.MG(base.F.G(0).Al("nextpageoverride"),0);
check = !(page == 0);
if(!check) {
break;
}
SetPaging(page,pageSize);
query = BuildQuery(queryColumns,whereClause,orderBy,page,pageSize);
base.b.gn("query",query);
base.b.gn("page",String.Concat(page));
base.F.Clear();
((Cwa)(object)command).WE(uuZ.l.f(operation),base.b,this);
}
check = hi.tz(cne);
if(!check) {
cne = cne.ToLower();
}
this.i(true);
}
/// <summary>
/// Empty where or orderBy parts are left out, but STARTPOSITION and MAXRESULTS are always added.
/// For example, columns "*", G "Invoice", page 1 and size 50 give "SELECT * FROM Invoice
/// STARTPOSITION 1 MAXRESULTS 50".
/// </summary>
private string BuildQuery(string columns,string where,string orderBy,int startPosition,int maxResults) {
string sql = "SELECT " + columns + " FROM " + G;
string result;
Boolean check;
check = hi.tz(where);
if(!check) {
sql += " WHERE " + where;}
check = hi.tz(orderBy);
if(!check) {
sql += " ORDERBY " + orderBy;}
sql += " STARTPOSITION " + startPosition.ToString();
sql += " MAXRESULTS " + maxResults.ToString();
result = sql;
return result;
}

/*<summary>
/// Returns a string containing any addition data that is needed to process the query.
/// </summary>
/// <returns>The additional data needed to process the query.</returns>
*/
public string Ol()
{
string s = "";
return s;
}

/*<summary>
/// Handle the processing of a row returned from the server.
/// </summary>
/// <param name="context">The current context.</param>
*/
public void sY(CRg context)
{
// Each row goes through four steps: sj's mappings are applied to its column index table, aggregate
// cells are rewritten as XML, group lines are expanded, and the row is emitted through y unless it
// is filtered out.
CBu columnIndexes = (CBu)(object)context.AB();
CdZ keys;

// Handle query column mapping
Boolean check;
check = this.columnMappings.G() <= 0;
if(!check) {
keys = this.columnMappings.k();
while(keys.Az())
{
string mappedKey = (string)keys.AK();
check = !(columnIndexes.ContainsKey(mappedKey));
if(!check) {
columnIndexes.b(this.columnMappings.w(mappedKey),columnIndexes.o(mappedKey));
this.columnMappings.y(mappedKey);
}
}
}
check = this.aggregateColumns.G() <= 0;
if(!check) {
CdT values;
values = (CdT)(object)context.AA();
keys = this.aggregateColumns.k();
while(keys.Az())
{
string aggregateKey = (string)keys.AK();
AggregateColumn aggregate = this.aggregateColumns.w(aggregateKey);
// An aggregate's index is looked up once and cached, with -1 meaning not found yet. A cell is
// processed only when that index lies inside the row's values.
check = !(aggregate.Index == -1 && columnIndexes.ContainsKey(aggregateKey));
if(!check) {
aggregate.Index = (int)columnIndexes.o(aggregateKey);
}
check = !(aggregate.Index != -1 && values.G() > aggregate.Index);
if(!check) {
object cellValue = values.C(aggregate.Index);
string xml = null;
// A string cell keeps only the text between its first '>' and its last '<', wrapped as Name/Row
// elements with CRLF breaks. For example, "<Line><Amount>5</Amount></Line>" named Line becomes
// "<Line>\r\n<Row><Amount>5</Amount></Row>\r\n</Line>".
check = !(cellValue is string) || hi.tz((string)cellValue);
if(!check) {
xml = (string)cellValue;
xml = "<" + aggregate.Name + ">" + "\r\n" + "<Row>" + CBK.N(xml,xml.IndexOf(">") + 1,xml.LastIndexOf("<")) + "</Row>" + "\r\n" + "</" + aggregate.Name + ">";
}
else
{
check = !(cellValue is CdT);
if(!check) {
CdT items = (CdT)cellValue;
// For a list cell, each non-empty item gets the same extraction and its own Row element in
// rowBuffer. The buffer is reset after each cell so its rows don't leak into the next aggregate.
for(int index=0;index<items.G();index++)
{
string item = (string)items.C(index);
check = hi.tz(item);
if(!check) {
this.rowBuffer.AR("<Row>" + CBK.N(item,item.IndexOf(">") + 1,item.LastIndexOf("<")) + "</Row>" + "\r\n");
}
// When cnh and cni are both set, custom field items holding both Name and StringValue become row
// values. The offsets 6 and 13 are the lengths of "<Name>" and "<StringValue>", so
// "<Name>Color</Name>" gives the field "Color".
check = !(this.cnh && this.cni && hi.AW(item,"<Customfield>",true));
if(!check) {
check = !(hi.An(item,"<Name>",true) && hi.An(item,"<StringValue>",true));
if(!check) {
string fieldName = CBK.N(item,item.IndexOf("<Name>") + 6,item.IndexOf("</Name>"));
string fieldValue = CBK.N(item,item.IndexOf("<StringValue>") + 13,item.IndexOf("</StringValue>"));
context.gn(fieldName,fieldValue);
}
}
}
check = !(this.rowBuffer.r() > 0);
if(!check) {
xml = "<" + aggregate.Name + ">" + "\r\n" + this.rowBuffer.ToString() + "</" + aggregate.Name + ">";
}
this.rowBuffer.G(0);
}
}
check = xml == null;
if(!check) {
// The rewritten XML replaces the original cell at the same index; a cell left with null XML is not
// touched.
values.f(xml,aggregate.Index);}
}
}
}
CRg groupRow = null;
Boolean isGroupLine;
// Group handling applies only to line item queries whose row has a line_grouplinedetail_line_id
// value.
isGroupLine = this.isLineItemQuery && !(hi.tz(context.Al("line_grouplinedetail_line_id")));
check = !(isGroupLine);
if(!check) {
string[] groupColumns = new[] {"line_grouplinedetail_groupitemref","line_grouplinedetail_groupitemref_name","line_grouplinedetail_quantity"};
// A GroupLineDetail header saves its group item ref, name and quantity and is copied into a
// separate group row. Member lines receive the values saved from the most recent header.
Boolean isGroupHeader = hi.MH(context.Al("line_detailtype"),"GroupLineDetail");
check = !(isGroupHeader);
if(!check) {
this.groupLineValues = new CYK<string,string>();
foreach(string groupColumn in groupColumns) {
this.groupLineValues.y(groupColumn,context.Al(groupColumn));
}
groupRow = CreateGroupRow(context,columnIndexes);
}
else
{
foreach(string groupColumn in groupColumns) {
context.gn(groupColumn,this.groupLineValues.w(groupColumn));
}
}
// Nested group attributes are renamed to plain line names, with "@" turned into "_":
// "line_grouplinedetail_line_amount" becomes "line_amount".
foreach(string attributeName in context.AE()) {
check = !(attributeName.Contains("line_grouplinedetail_line_"));
if(!check) {
string attributeValue = context.Al(attributeName);
string newName = hi.Az(attributeName,"line_grouplinedetail_","");
newName = hi.Az(newName,"@","_");
context.gn(newName,attributeValue);
}
}
check = groupRow == null;
if(!check) {
// The group row takes the index table as it is after renaming, while its values stay the copy
// taken before renaming.
groupRow.Ag(context.AB());}
}
// The line_detailtype index is looked up once and cached for the subtotal check.
check = !(this.isLineItemQuery) || !(detailTypeIndex == -1);
if(!check) {
check = !(columnIndexes.ContainsKey("line_detailtype"));
if(!check) {
detailTypeIndex = (int)columnIndexes.o("line_detailtype");
}
}
// true:subtotal lines are hidden, i.e. these lines are not written to the RSD
check = this.isLineItemQuery && (this.hideLineTotals && "SubTotalLineDetail".Equals(context.Al(detailTypeIndex)));
if(!check) {
check = groupRow == null;
if(!check) {
y(true,groupRow,countColumns);
}
// A group row is emitted before the line that produced it. Recurring tables emit a row only when
// hi.tV of it matches the table's entity prefix, for example "Invoice_" for
// RecurringInvoiceTransactions and its LineItems table.
check = this.isRecurringTable;
if(!check) {
y(true,context,countColumns);
} else {
bool matchesRecurringType;
matchesRecurringType = ((hi.MH(tableName,"RecurringInvoiceTransactions") || hi.MH(tableName,"RecurringInvoiceTransactionsLineItems")) && hi.An(hi.tV(context),"Invoice_",true))
|| (hi.MH(tableName,"RecurringBillTransactions") && hi.An(hi.tV(context),"Bill_",true))
|| ((hi.MH(tableName,"RecurringCreditMemoTransactions") || hi.MH(tableName,"RecurringCreditMemoTransactionsLineItems")) && hi.An(hi.tV(context),"CreditMemo_",true))
|| ((hi.MH(tableName,"RecurringSalesReceiptTransactions") || hi.MH(tableName,"RecurringSalesReceiptTransactionsLineItems")) && hi.An(hi.tV(context),"SalesReceipt_",true))
|| ((hi.MH(tableName,"RecurringDepositTransactions") || hi.MH(tableName,"RecurringDepositTransactionsLineItems")) && hi.An(hi.tV(context),"Deposit_",true))
|| ((hi.MH(tableName,"RecurringPurchaseTransactions") || hi.MH(tableName,"RecurringPurchaseTransactionsLineItems")) && hi.An(hi.tV(context),"Purchase_",true))
|| ((hi.MH(tableName,"RecurringRefundReceiptTransactions") || hi.MH(tableName,"RecurringRefundReceiptTransactionsLineItems")) && hi.An(hi.tV(context),"RefundReceipt_",true))
|| ((hi.MH(tableName,"RecurringVendorCreditTransactions") || hi.MH(tableName,"RecurringVendorCreditTransactionsLineItems")) && hi.An(hi.tV(context),"VendorCredit_",true))
|| (hi.MH(tableName,"RecurringTransferTransactions") && hi.An(hi.tV(context),"Transfer_",true))
|| ((hi.MH(tableName,"RecurringJournalEntryTransactions") || hi.MH(tableName,"RecurringJournalEntryTransactionsLineItems")) && hi.An(hi.tV(context),"JournalEntry_",true))
|| ((hi.MH(tableName,"RecurringEstimateTransactions") || hi.MH(tableName,"RecurringEstimateTransactionsLineItems")) && hi.An(hi.tV(context),"Estimate_",true));
check = !(matchesRecurringType);
if(!check) {
y(true,context,countColumns);
}
}
}
}
/// <summary>
/// Makes a row flagged through Aj(true) that shares the index table and holds a deep copy of the
/// values, so later renaming in the source row doesn't change it.
/// </summary>
private CRg CreateGroupRow(CRg source,CBu columnIndexes)
{
CRg row = k.As();
row.Aj(true);
row.Ag(columnIndexes);
row.AI(CopyList((CdT)(object)source.AA(),new CdT()));
return row;
}
/// <summary>
/// Acts only when a next-page token exists: it passes the page size and page to the provider and
/// clears executeRequest so that sj skips its own request.
/// </summary>
private void SetPaging(int page,int pageSize)
{
Boolean check;
check = !(hi.tz(this.nextPageToken));
if(!check) {
((YFX)(object)pageProvider).M(pageSize);
((YFX)(object)pageProvider).S(page);
pageProvider.lT("foo");
this.executeRequest = false;
}
}
/// <summary>
/// Nested CdT lists are copied recursively into new lists; all other items are added as the same
/// references.
/// </summary>
private CdT CopyList(CdT source,CdT target)
{
foreach(object item in source) {
Boolean check;
check = item is CdT;
if(!check) {
target.Add(item);
}
else
{
target.Add(CopyList((CdT)item,new CdT()));
}
}
return target;
}
/// <summary>
/// Group ref, name and quantity saved from the latest GroupLineDetail header and read by the member
/// lines that follow.
/// </summary>
private CYK<string,string> groupLineValues;
private YFF pageProvider;
/// <summary>
/// Token read from rows@next; when it isn't empty, paging is handed to pageProvider.
/// </summary>
private string nextPageToken;
private YaZ<string> countColumns = new YaZ<string>();
// caches internal names
private CYK<string,string> columnMappings = new CYK<string,string>();
// caches aggregate columns
private CYK<string,AggregateColumn> aggregateColumns = new CYK<string,AggregateColumn>();
// caches row values
private CBB rowBuffer = new CBB();
private Boolean hideLineTotals = false;
private Boolean isLineItemQuery = false;
private Boolean isLinkedTransactions = false;
/// <summary>
/// Cached index of line_detailtype, -1 until it is first found.
/// </summary>
private int detailTypeIndex = -1;
private string tableName = null;
private Boolean isRecurringTable = false;
/// <summary>
/// Cleared by SetPaging; sj sends its request only while this is still true.
/// </summary>
private Boolean executeRequest = true;}

/// <summary>
/// Holds an aggregate column's cached row index and its XML element name, taken after the first
/// underscore ("Invoice_Line" gives "Line") or the whole name when there is no underscore.
/// </summary>
internal sealed class AggregateColumn { 
internal int Index = -1;
internal string Name = "";
public AggregateColumn(string columnName) {
Boolean check;
check = !(columnName.IndexOf('_') == -1);
if(!check) {
Name = columnName;
}
else
{
Name = CBK.b(columnName,columnName.IndexOf('_') + 1);
}
}
}

/// <summary>
/// Loads the connection settings into b, requires a non-empty companyid, blanks callbackurl and
/// authmode, and runs a fixed SELECT * FROM CompanyInfo through qbippGetObject.
/// </summary>
internal class uEm:uuZ,gj
{
public void sj(CwN command)
{
b = command.As();
hi.AH(b,uSK.J,uSK.u);
dR connection = (dR)command.BY("connection");
uES.IO(b,connection);

Boolean check;
check = !(hi.tz(b.Al("companyid")));
if(!check) {
throw uSP.H("500","The CompanyID must be specified in order to communicate with QuickBooks Online.",new object[0]);}
b.gn("callbackurl","");
b.gn("authmode","");
b.gn("entityname","CompanyInfo");
b.gn("query","SELECT * FROM CompanyInfo");
string operation = "qbippGetObject";
((Cwa)(object)command).ju(uuZ.l.f(operation),b);
}
public string Ol()
{
string result = "";return result;
}
}
}
