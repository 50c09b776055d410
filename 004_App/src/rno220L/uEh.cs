/*
 * Builds a schema script for one report from a set of named inputs. It then either stores the
 * script as a .rsd file under the connection's Location folder or returns it through the context.
 * sj reads every input, normalizes the dates and stores the non-empty values in this.b. It passes
 * this.b to jz and uses the first element of the returned array as the column list; this happens
 * before any text is built. Two passes over that list must produce the same names: one emits attr
 * elements, the other emits api:set lines for the GET operation. Between them, the report type
 * selects which input elements appear, each with the caller's value as its default.
 */
using System;

namespace rno220L
{
	/// <summary>
	/// uEh derives from uuZ and implements gj. During a call its state is this.b, this.c, base.k
	/// and the customerJoin flag. mapColumnName sets that flag during the first column pass, and sj
	/// reads it once that pass is over.
	/// </summary>
	internal class uEh : uuZ, gj
	{
		/// <summary>
		/// sj does everything in one fixed order: setup, reading inputs, converting dates, storing
		/// inputs, fetching columns, building text and writing output. Columns are fetched before
		/// any text is built because both column passes read columns2[0]; a failure there throws
		/// before anything is written. The values reported back with jm are result, columns, and
		/// either schemafile or filedata, except on the stream path, which sets neither of the last
		/// two.
		/// </summary>
		public void sj(CwN context)
		{
			// this.b and base.k are assigned first because hi.AH and uES.IO below take this.b, and
			// the file branch later reads OperationName through base.k. base.k holds the same
			// context object that was passed in.
			this.b = context.As();
			base.k = context;
			// hi.AH, the t calls on this.c and uES.IO all run before any input is read, so they
			// see this.b before any gn call below adds report inputs to it.
			hi.AH(this.b, uSK.J, uSK.u);
			// The item under connection is cast to dR, so a non-null item of another type throws
			// InvalidCastException here, before any input is looked at. this.c later supplies the
			// Location property and receives the t calls.
			this.c = (dR)context.BY("connection");
			this.c.t(VO.W, "CreateReport");
			uES.IO(this.b, this.c);

			// Get the input values.
			string reportName = context.Bh("ReportName");
			string reportDescription = context.Bh("ReportDescription");
			// ReportType gets no default. It supplies the fallback report name, decides which
			// input elements are emitted, and is stored under the lower-case key reporttype even
			// when empty.
			string reportType = context.Bh("ReportType");
			// The stream item is optional and a null is kept. It only matters when WriteToFile is
			// off; there it decides between writing to the stream and returning the text under
			// filedata.
			CjK fileStream = (CjK) context.BY("stream:FileStream");

			// Set the default values if not specified.
			if (hi.tz(reportName)) reportName = reportType;
			// Example: with ReportType ProfitAndLoss and neither ReportName nor ReportDescription
			// given, the name becomes ProfitAndLoss, so the file is ProfitAndLoss.rsd. The
			// description becomes the fixed text ending in ProfitAndLoss. The info element later
			// appends a period after the description.
			if (hi.tz(reportDescription)) reportDescription = "The QuickBooks report " + reportType;

			// Specify the output file and data.
			bool writeToFile = hi.ML(context.Bh("WriteToFile"), true);
			// Location is read on both branches but is required and checked only when a file is
			// written. On the other branch it is overwritten with an empty string, so the closing
			// message carries no path.
			string location = hi.Mj(this.c.GetConnectionProperty("Location"), "");
			// All path checks sit inside this branch, so a request that does not write a file
			// never needs a valid Location or a safe ReportName.
			if (writeToFile) {
				if (hi.tz(location)) {

					// The error names the connection property rather than an input, because
					// Location comes from the connection and without it there is no folder to
					// write into.
					throw uSP.H("Connection", "The connection property '{0}' must be specified.", new object[] { "Location"});
				}
				// OperationName is passed to this.c only when a file will be written; the stream
				// and filedata branches skip this call.
				this.c.t(VO.d, base.k.Bh("OperationName"));
				// schemaFolder keeps the bare folder because the next line overwrites location
				// with the combined path, and the containment check needs both values.
				string schemaFolder = location;
				location = hi.H(location, reportName + ".rsd");
				// This check rejects a ReportName that climbs out of the folder. Example: with
				// Location C:\s and ReportName ..\x, the combined path resolves to C:\x.rsd. That
				// does not start with C:\s\, so sj throws before anything is written.
				if (!isInsideFolder(schemaFolder, location)) {
					throw uSP.H("ReportName", "The report name '{0}' must name a file inside the folder set by '{1}'.", new object[] { reportName, "Location" });
				}
			}

			// Get behavior-changing input values
			string account = hi.tz(context.Bh("Account")) ? "" : context.Bh("Account");
			// Each input from here down follows one rule. When hi.tz holds for the value read
			// under its name, the local is the empty string; otherwise the value is read again and
			// kept. Later steps test each local with hi.tz again before storing it or using it as
			// a default.
			string accountType = hi.tz(context.Bh("AccountType")) ? "" : context.Bh("AccountType");
			string accountingMethod = hi.tz(context.Bh("AccountingMethod")) ? "" : context.Bh("AccountingMethod");
			string agingMethod = hi.tz(context.Bh("AgingMethod")) ? "" : context.Bh("AgingMethod");
			string agingPeriod = hi.tz(context.Bh("AgingPeriod")) ? "" : context.Bh("AgingPeriod");
			string aPPaid = hi.tz(context.Bh("APPaid")) ? "" : context.Bh("APPaid");
			string aRPaid = hi.tz(context.Bh("ARPaid")) ? "" : context.Bh("ARPaid");
			string bothAmount = hi.tz(context.Bh("BothAmount")) ? "" : context.Bh("BothAmount");
			string classFilter = hi.tz(context.Bh("Class")) ? "" : context.Bh("Class");
			string cleared = hi.tz(context.Bh("Cleared")) ? "" : context.Bh("Cleared");
			string columns = hi.tz(context.Bh("Columns")) ? "" : context.Bh("Columns");
			string createDateMacro = hi.tz(context.Bh("CreateDateMacro")) ? "" : context.Bh("CreateDateMacro");
			string customer = hi.tz(context.Bh("Customer")) ? "" : context.Bh("Customer");
			string dateMacro = hi.tz(context.Bh("DateMacro")) ? "" : context.Bh("DateMacro");
			string department = hi.tz(context.Bh("Department")) ? "" : context.Bh("Department");
			string docNum = hi.tz(context.Bh("DocNum")) ? "" : context.Bh("DocNum");
			string dueDateMacro = hi.tz(context.Bh("DueDateMacro")) ? "" : context.Bh("DueDateMacro");
			string employee = hi.tz(context.Bh("Employee")) ? "" : context.Bh("Employee");
			string endCreateDate = hi.tz(context.Bh("EndCreateDate")) ? "" : context.Bh("EndCreateDate");
			string endDate = hi.tz(context.Bh("EndDate")) ? "" : context.Bh("EndDate");
			string endDueDate = hi.tz(context.Bh("EndDueDate")) ? "" : context.Bh("EndDueDate");
			string endModDate = hi.tz(context.Bh("EndModDate")) ? "" : context.Bh("EndModDate");
			// Locale is the only input that is upper-cased, so fr and Fr both become FR. That form
			// is stored under Locale and shown as the Locale default.
			string locale = hi.tz(context.Bh("Locale")) ? "" : context.Bh("Locale").ToUpper();
			string groupBy = hi.tz(context.Bh("GroupBy")) ? "" : context.Bh("GroupBy");
			string item = hi.tz(context.Bh("Item")) ? "" : context.Bh("Item");
			string memo = hi.tz(context.Bh("Memo")) ? "" : context.Bh("Memo");
			string modDateMacro = hi.tz(context.Bh("ModDateMacro")) ? "" : context.Bh("ModDateMacro");
			string numPeriods = hi.tz(context.Bh("NumPeriods")) ? "" : context.Bh("NumPeriods");
			string pastDue = hi.tz(context.Bh("PastDue")) ? "" : context.Bh("PastDue");
			string paymentMethod = hi.tz(context.Bh("PaymentMethod")) ? "" : context.Bh("PaymentMethod");
			string printed = hi.tz(context.Bh("Printed")) ? "" : context.Bh("Printed");
			string reportDate = hi.tz(context.Bh("ReportDate")) ? "" : context.Bh("ReportDate");
			string shipVia = hi.tz(context.Bh("ShipVia")) ? "" : context.Bh("ShipVia");
			string sortBy = hi.tz(context.Bh("SortBy")) ? "" : context.Bh("SortBy");
			string sortOrder = hi.tz(context.Bh("SortOrder")) ? "" : context.Bh("SortOrder");
			string sourceAccount = hi.tz(context.Bh("SourceAccount")) ? "" : context.Bh("SourceAccount");
			string sourceAccountType = hi.tz(context.Bh("SourceAccountType")) ? "" : context.Bh("SourceAccountType");
			string startCreateDate = hi.tz(context.Bh("StartCreateDate")) ? "" : context.Bh("StartCreateDate");
			string startDate = hi.tz(context.Bh("StartDate")) ? "" : context.Bh("StartDate");
			string startDueDate = hi.tz(context.Bh("StartDueDate")) ? "" : context.Bh("StartDueDate");
			string startModDate = hi.tz(context.Bh("StartModDate")) ? "" : context.Bh("StartModDate");
			string summarizeColumnsBy = hi.tz(context.Bh("SummarizeColumnsBy")) ? "" : context.Bh("SummarizeColumnsBy");
			string term = hi.tz(context.Bh("Term")) ? "" : context.Bh("Term");
			string transactionType = hi.tz(context.Bh("TransactionType")) ? "" : context.Bh("TransactionType");
			string vendor = hi.tz(context.Bh("Vendor")) ? "" : context.Bh("Vendor");
			string journalCode = hi.tz(context.Bh("JournalCode")) ? "" : context.Bh("JournalCode");
			// The Indentation local is used only as the default of the Indentation input. Unlike
			// the other inputs it is never stored into this.b.
			string Indentation = hi.tz(context.Bh("Indentation")) ? "" : context.Bh("Indentation");

			// All the date fields are automatically converted to ISO8601 format
			if (!hi.tz(endCreateDate)) endCreateDate = Ei.U(endCreateDate, false, true).lY("yyyy-MM-dd");
			// Each date input that has a value goes through Ei.U with false and true, then is
			// written back with the pattern yyyy-MM-dd. A value Ei.U rejects therefore fails here,
			// before the column fetch. EndDate and StartDate are the only dates that also get a
			// value when empty, and only if DateMacro is set.
			if (!hi.tz(endDate)) {
				endDate = Ei.U(endDate, false, true).lY("yyyy-MM-dd");
			} else if (!hi.tz(dateMacro)) {
				// With DateMacro set and no EndDate, endDate takes Ei.y() in yyyy-MM-dd form. That
				// value is then stored under EndDate and appears as the EndDate default wherever
				// that input is emitted, next to the DateMacro default.
				endDate = Ei.y().lY("yyyy-MM-dd");
			}
			if (!hi.tz(endDueDate)) endDueDate = Ei.U(endDueDate, false, true).lY("yyyy-MM-dd");
			if (!hi.tz(endModDate)) endModDate = Ei.U(endModDate, false, true).lY("yyyy-MM-dd");
			if (!hi.tz(startCreateDate)) startCreateDate = Ei.U(startCreateDate, false, true).lY("yyyy-MM-dd");
			if (!hi.tz(startDate)) {
				startDate = Ei.U(startDate, false, true).lY("yyyy-MM-dd");
			} else if (!hi.tz(dateMacro)) {
				// The matching StartDate fallback runs the fixed text 01-01-1970 through the same
				// Ei.U call, so a request with only DateMacro carries both StartDate and EndDate
				// into this.b. When neither DateMacro nor StartDate is given, startDate stays
				// empty and is neither stored nor shown.
				startDate = Ei.U("01-01-1970", false, true).lY("yyyy-MM-dd");
			}
			if (!hi.tz(startDueDate)) startDueDate = Ei.U(startDueDate, false, true).lY("yyyy-MM-dd");
			if (!hi.tz(startModDate)) startModDate = Ei.U(startModDate, false, true).lY("yyyy-MM-dd");
			// ReportDate and the due, create and modification date pairs have no fallback; they
			// are converted only when given.
			if (!hi.tz(reportDate)) reportDate = Ei.U(reportDate, false, true).lY("yyyy-MM-dd");

			// Set extra input values into the input object to be passed to execute report
			if (!hi.tz(account)) this.b.gn("Account", account);
			// Only inputs that have a value reach this.b, each under the name it was read from; no
			// gn call is made for an empty one. Date inputs arrive already in yyyy-MM-dd form, and
			// Locale arrives upper-cased.
			if (!hi.tz(accountType)) this.b.gn("AccountType", accountType);
			if (!hi.tz(accountingMethod)) this.b.gn("AccountingMethod", accountingMethod);
			if (!hi.tz(agingMethod)) this.b.gn("AgingMethod", agingMethod);
			if (!hi.tz(agingPeriod)) this.b.gn("AgingPeriod", agingPeriod);
			if (!hi.tz(aPPaid)) this.b.gn("APPaid", aPPaid);
			if (!hi.tz(aRPaid)) this.b.gn("ARPaid", aRPaid);
			if (!hi.tz(bothAmount)) this.b.gn("BothAmount", bothAmount);
			if (!hi.tz(classFilter)) this.b.gn("Class", classFilter);
			if (!hi.tz(cleared)) this.b.gn("Cleared", cleared);
			// Columns is the only value changed on its way in: it goes through hi.Az with a space
			// and an empty string. The GET script later sets _input.Columns from the unchanged
			// local, not from this stored value.
			if (!hi.tz(columns)) this.b.gn("Columns", hi.Az(columns, " ", ""));
			if (!hi.tz(createDateMacro)) this.b.gn("CreateDateMacro", createDateMacro);
			if (!hi.tz(customer)) this.b.gn("Customer", customer);
			if (!hi.tz(dateMacro)) this.b.gn("DateMacro", dateMacro);
			if (!hi.tz(department)) this.b.gn("Department", department);
			if (!hi.tz(docNum)) this.b.gn("DocNum", docNum);
			if (!hi.tz(dueDateMacro)) this.b.gn("DueDateMacro", dueDateMacro);
			if (!hi.tz(employee)) this.b.gn("Employee", employee);
			if (!hi.tz(endCreateDate)) this.b.gn("EndCreateDate", endCreateDate);
			if (!hi.tz(endDate)) this.b.gn("EndDate", endDate);
			if (!hi.tz(endDueDate)) this.b.gn("EndDueDate", endDueDate);
			if (!hi.tz(endModDate)) this.b.gn("EndModDate", endModDate);
			if (!hi.tz(locale)) this.b.gn("Locale", locale);
			if (!hi.tz(groupBy)) this.b.gn("GroupBy", groupBy);
			if (!hi.tz(item)) this.b.gn("Item", item);
			if (!hi.tz(memo)) this.b.gn("Memo", memo);
			if (!hi.tz(modDateMacro)) this.b.gn("ModDateMacro", modDateMacro);
			if (!hi.tz(numPeriods)) this.b.gn("NumPeriods", numPeriods);
			if (!hi.tz(pastDue)) this.b.gn("PastDue", pastDue);
			if (!hi.tz(paymentMethod)) this.b.gn("PaymentMethod", paymentMethod);
			if (!hi.tz(printed)) this.b.gn("Printed", printed);
			if (!hi.tz(reportDate)) this.b.gn("ReportDate", reportDate);
			if (!hi.tz(shipVia)) this.b.gn("ShipVia", shipVia);
			if (!hi.tz(sortBy)) this.b.gn("SortBy", sortBy);
			if (!hi.tz(sortOrder)) this.b.gn("SortOrder", sortOrder);
			if (!hi.tz(sourceAccount)) this.b.gn("SourceAccount", sourceAccount);
			if (!hi.tz(sourceAccountType)) this.b.gn("SourceAccountType", sourceAccountType);
			if (!hi.tz(startCreateDate)) this.b.gn("StartCreateDate", startCreateDate);
			if (!hi.tz(startDate)) this.b.gn("StartDate", startDate);
			if (!hi.tz(startDueDate)) this.b.gn("StartDueDate", startDueDate);
			if (!hi.tz(startModDate)) this.b.gn("StartModDate", startModDate);
			if (!hi.tz(summarizeColumnsBy)) this.b.gn("SummarizeColumnsBy", summarizeColumnsBy);
			if (!hi.tz(term)) this.b.gn("Term", term);
			if (!hi.tz(transactionType)) this.b.gn("TransactionType", transactionType);
			if (!hi.tz(vendor)) this.b.gn("Vendor", vendor);
			if (!hi.tz(journalCode)) this.b.gn("JournalCode", journalCode);
			// ReportType is stored under the lower-case key reporttype with no emptiness check,
			// unlike the optional inputs above. PushType is then fixed to columns.
			this.b.gn("reporttype", reportType);
			
			// Set the push type to columns
			this.b.gn("PushType", "columns");

			// Execute the operation and get the column schema
			CRg[] columns2 = ((Cwa)context).jz(new uSa(), this.b);
			// A null or empty array stops the operation with code 500 before any schema text
			// exists, so no file or output value is produced.
			if (columns2 == null || columns2.Length == 0) {
				throw uSP.H("500", "A problem was encountered while creating the report schema. Unable to retrieve column metadata.", new object[0]);
			}

			// Construct the REST element schema
			CBB stringBuilder = new CBB();
			// The builder keeps the whole script in memory and nothing is written until the final
			// branch, so a throw during building leaves no partial file. The outer api:script
			// opened here is closed by the last append.
			stringBuilder.AR("<api:script xmlns:api=\"http://apiscript.com/ns?v1\">\r\n\r\n");
			// The name and description both go through escapeValue with bracket escaping on. The
			// description is followed by a literal period, then the fixed version 20 and
			// CountSupportedServerside False attributes.
			stringBuilder.AR("  <api:info title=\"").AR(escapeValue(@reportName, true)).AR("\" description=\"").AR(escapeValue(@reportDescription, true)).AR(".\" other:version=\"").AR("20").AR("\" other:CountSupportedServerside=\"False\">\r\n");

			// Handle duplicate column names
			string indent = "    ";
			// collisions holds the lower-cased names already emitted, so uniqueness ignores case.
			// Example: columns Amount then amount come out as Amount and amount2.
			CdL<string> collisions = new CdL<string>();
			// Each column name goes through mapColumnName first, then uniqueVarName. The second
			// loop below repeats exactly this order with its own set, so the Nth attr element and
			// the Nth set line carry the same name. Changing the order in only one loop would pair
			// attributes with the wrong values.
			for (int i = 0; i < columns2[0].Aq("columnname"); i++) {
				// mapColumnName also sets customerJoin. The extra Customer input further down
				// depends on that flag, so this loop must finish before that check.
				string columnName = mapColumnName(columns2[0].gF("columnname", i));
				string columnTypeString = columns2[0].gF("columntype", i);
				columnName = uniqueVarName(collisions, columnName);
				collisions.Add(columnName.ToLower());

				// Map column types to schema types
				String schemaType = "string";
				// The type rules run in order and later ones win. Money gives decimal; a name
				// ending in _of_Sales or _Gross_Margin_ goes back to string; RowId gives integer.
				// Any other type string stays string. Example: a Money column Pct_of_Sales ends as
				// string, but a second such column renamed Pct_of_Sales2 no longer ends with
				// _of_Sales and stays decimal.
				if (columnTypeString.Equals("Money")) schemaType = "decimal";
				// These columns stay strings.
				if (columnName.EndsWith("_of_Sales") || columnName.EndsWith("_Gross_Margin_")) schemaType = "string";
				if (columnTypeString.Equals("RowId")) schemaType = "integer";

				// Get the precision and scale from the type name.
				int columnType = Yua.a(schemaType);
				// The code from Yua.a goes to Yua.i together with this.c, two nulls and false. The
				// first three entries of the returned array are passed to BP.y along with the
				// code, so that array must hold at least three entries.
				int[] precisionAndScaleFor = Yua.i(this.c, columnType, (string) null, (string) null, false);
				// Every attribute is marked readonly with other:isNotAFilter set to true. Its desc
				// repeats the column name and the raw type string from the metadata. The name is
				// escaped the same way in both places.
				stringBuilder.AR(indent).AR("<attr name=\"").AR(escapeValue(@columnName, true)).AR("\" xs:type=\"").AR(schemaType).AR("\"").AR(BP.y(columnType, precisionAndScaleFor[0], precisionAndScaleFor[1], precisionAndScaleFor[2])).AR("\" readonly=\"true\" desc=\"A column for ").AR(escapeValue(@columnName, true)).AR(" containing ").AR(columnTypeString).AR(" data.\"  ").AR("other:isNotAFilter").AR("=\"true\" />\r\n");
			}
			stringBuilder.AR("\r\n");


			// Construct the input schema for the report
			if (reportType.Equals("AgedPayables") || 
					reportType.Equals("AgedReceivables") ||
					reportType.Equals("BalanceSheet") || 
					reportType.Equals("CashFlow") || 
					reportType.Equals("ClassSales") || 
					reportType.Equals("CustomerBalance") ||
					reportType.Equals("CustomerIncome") || 
					reportType.Equals("CustomerSales") || 
					reportType.Equals("DepartmentSales") || 
					reportType.Equals("ItemSales") || 
					reportType.Equals("InventoryValuationSummary") || 
					reportType.Equals("ProfitAndLoss") || 
					reportType.Equals("TrialBalance") || 
					reportType.Equals("VendorBalance") || 
					reportType.Equals("VendorExpenses")) {
				// Inputs are chosen by exact, case-sensitive string comparisons on reportType.
				// This first group covers fifteen summary types, and each nested test adds inputs
				// for a subset. Example: ProfitAndLoss gets DateMacro, StartDate, EndDate,
				// AccountingMethod, Customer, Department, Vendor, Class, Item and
				// SummarizeColumnsBy here, and later Indentation.
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"DateMacro\"                  desc=\"A predefined date range. Use this if you want the report to cover a standard report date range. Otherwise, use the StartDate and EndDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", dateMacro));
				if (reportType.Equals("BalanceSheet") || 
						reportType.Equals("CashFlow") || 
						reportType.Equals("ClassSales") || 
						reportType.Equals("CustomerIncome") ||
						reportType.Equals("CustomerSales") || 
						reportType.Equals("DepartmentSales") || 
						reportType.Equals("ItemSales") || 
						reportType.Equals("ProfitAndLoss") || 
						reportType.Equals("TrialBalance") || 
						reportType.Equals("VendorExpenses")) {
					// Each of the fifteen types gets exactly one date choice: the ten types listed
					// here get StartDate and EndDate. AgedPayables, AgedReceivables,
					// CustomerBalance, InventoryValuationSummary and VendorBalance get ReportDate
					// in the next test instead.
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"StartDate\"                  desc=\"The startdate of the report. StartDate must be less than EndDate.\" {0}/>\r\n", startDate));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"EndDate\"                    desc=\"The enddate of the report. EndDate must be greater than StartDate.\" {0}/>\r\n", endDate));
				}
				if (reportType.Equals("AgedPayables") || 
						reportType.Equals("AgedReceivables") || 
						reportType.Equals("CustomerBalance") || 
						reportType.Equals("InventoryValuationSummary") || 
						reportType.Equals("VendorBalance")) {
					// The ReportDate default is the converted ReportDate input. It has no
					// DateMacro fallback, so it is empty unless the caller gave one.
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"ReportDate\"                 desc=\"Start date to use for the report.\" {0}/>\r\n", reportDate));
				}
				if (reportType.Equals("BalanceSheet") || 
						reportType.Equals("ClassSales") || 
						reportType.Equals("CustomerBalance") || 
						reportType.Equals("CustomerIncome") ||
						reportType.Equals("CustomerSales") || 
						reportType.Equals("DepartmentSales") || 
						reportType.Equals("ItemSales") || 
						reportType.Equals("ProfitAndLoss") || 
						reportType.Equals("TrialBalance") || 
						reportType.Equals("VendorBalance")) {
					// AccountingMethod is offered to ten of the fifteen types. AgedPayables,
					// AgedReceivables, CashFlow, InventoryValuationSummary and VendorExpenses do
					// not get it here.
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"AccountingMethod\"           desc=\"The accounting method used in the report.\" values=\"Cash,Accrual\" {0}/>\r\n", accountingMethod));
				}
				if (reportType.Equals("AgedPayables") || 
						reportType.Equals("AgedReceivables") ||  
						reportType.Equals("BalanceSheet") || 
						reportType.Equals("CashFlow") || 
						reportType.Equals("ClassSales") || 
						reportType.Equals("CustomerIncome") || 
						reportType.Equals("DepartmentSales") || 
						reportType.Equals("ItemSales") || 
						reportType.Equals("ProfitAndLoss") || 
						reportType.Equals("VendorExpenses")) {
					// Customer and Department always come as a pair. CustomerBalance,
					// CustomerSales, InventoryValuationSummary, TrialBalance and VendorBalance get
					// neither from this test.
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"Customer\"                   desc=\"Filters report contents to include information for specified customers. This is a comma separated list (spaces omitted after/before separating comma) of one or more Customer IDs.\" {0}/>\r\n", customer));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"Department\"                 desc=\"Filters report contents to include information for specified departments if so configured in the company file. This is a comma separated list (spaces omitted after/before separating comma) of one or more Department IDs.\" {0}/>\r\n", department));
				}
				if (reportType.Equals("AgedPayables") || 
						reportType.Equals("BalanceSheet") || 
						reportType.Equals("CashFlow") || 
						reportType.Equals("CustomerBalance") || 
						reportType.Equals("CustomerIncome") || 
						reportType.Equals("ProfitAndLoss") || 
						reportType.Equals("VendorBalance") || 
						reportType.Equals("VendorExpenses")) {
					// Vendor is offered to eight of the fifteen types; ClassSales, DepartmentSales
					// and ItemSales are among those left out.
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"Vendor\"                     desc=\"Filters report contents to include information for specified vendors. This is a comma separated list (spaces omitted after/before separating comma) of one or more Vendor IDs.\" {0}/>\r\n", vendor));
				}
				if (reportType.Equals("BalanceSheet") || 
						reportType.Equals("CashFlow") || 
						reportType.Equals("ClassSales") || 
						reportType.Equals("CustomerIncome") || 
						reportType.Equals("DepartmentSales") || 
						reportType.Equals("ItemSales") || 
						reportType.Equals("ProfitAndLoss") || 
						reportType.Equals("VendorExpenses")) {
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"Class\"                      desc=\"Filters report contents to include information for specified classes if so configured in the company file. This is a comma separated list (spaces omitted after/before separating comma) of one or more Class IDs.\" {0}/>\r\n", classFilter));
				}
				if (reportType.Equals("AgedPayables") || 
						reportType.Equals("BalanceSheet") || 
						reportType.Equals("CashFlow") || 
						reportType.Equals("ClassSales") || 
						reportType.Equals("CustomerBalance") || 
						reportType.Equals("CustomerIncome") || 
						reportType.Equals("DepartmentSales") || 
						reportType.Equals("ItemSales") || 
						reportType.Equals("InventoryValuationSummary") || 
						reportType.Equals("ProfitAndLoss")) {
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"Item\"                       desc=\"Filters report contents to include information for specified items. This is a comma separated list (spaces omitted after/before separating comma) of one or more Item IDs.\" {0}/>\r\n", item));
				}
				if (reportType.Equals("CustomerIncome")) {
					// Within this group, Term is offered only to CustomerIncome.
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"Term\"                       desc=\"Filters report contents to include information for specified term or terms supplied. This is a comma separated list (spaces omitted after/before separating comma) of one or more Term IDs.\" {0}/>\r\n", term));
				}
				if (reportType.Equals("CustomerIncome") || 
						reportType.Equals("CustomerBalance") || 
						reportType.Equals("CustomerSales") || 
						reportType.Equals("VendorExpenses") || 
						reportType.Equals("InventoryValuationSummary") || 
						reportType.Equals("ProfitAndLoss") || 
						reportType.Equals("ClassSales") || 
						reportType.Equals("DepartmentSales") || 
						reportType.Equals("ItemSales") || 
						reportType.Equals("CashFlow") || 
						reportType.Equals("TrialBalance") || 
						reportType.Equals("VendorBalance") || 
						reportType.Equals("AgedPayables")) {
					// SummarizeColumnsBy goes to thirteen of the fifteen types; AgedReceivables
					// and BalanceSheet do not get it. When given, its value is also fixed into the
					// GET script further down.
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"SummarizeColumnsBy\"         desc=\"The criteria by which to group the report results.\" values=\"Total,Month,Week,Days,Quarter,Year,Customers,Vendors,Classes,Departments,Employees,ProductsAndServices\" {0}/>\r\n", summarizeColumnsBy));
				}
				if (reportType.Equals("ItemSales")) {
					// ItemSales is the only summary type that gets the due-date pair.
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"StartDueDate\"               desc=\"The startdate of which receivables are due. StartDueDate must be less than EndDueDate.\" {0}/>\r\n", startDueDate));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"EndDueDate\"                 desc=\"The enddate in which receivables are due. EndDueDate must be greater than StartDueDate.\" {0}/>\r\n", endDueDate));
				}
				if (reportType.Equals("AgedPayables") || reportType.Equals("AgedReceivables")) {
					// AgingMethod and NumPeriods come as a pair and go only to the two aged
					// summary types.
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"AgingMethod\"                desc=\"The date upon which aging is determined.\" values=\"Report_Date,Current\" {0}/>\r\n", agingMethod));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"NumPeriods\"                 desc=\"The number of periods to be shown in the report.\" {0}/>\r\n", numPeriods));
				}
				if (reportType.Equals("CustomerBalance")) {
					// ARPaid goes only to CustomerBalance here, and APPaid only to VendorBalance
					// in the next test.
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"ARPaid\"                     desc=\"The accounts receivable paid status.\" values=\"All,Paid,Unpaid\" {0}/>\r\n", aRPaid));
				}
				if (reportType.Equals("VendorBalance")) {
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"APPaid\"                     desc=\"The status of the balance.\" values=\"Paid,Unpaid,All\"  {0}/>\r\n", aPPaid));
				}
			} else if (reportType.Equals("AgedPayableDetail") ||
					reportType.Equals("AgedReceivableDetail") ||
					reportType.Equals("VendorBalanceDetail") ||
					reportType.Equals("CustomerBalanceDetail")) {
				// The four detail types share StartDueDate, EndDueDate and ReportDate, then each
				// adds its own inputs in the chain below. None of them gets a StartDate or EndDate
				// input.
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"StartDueDate\"               desc=\"The startdate of which receivables are due. StartDueDate must be less than EndDueDate.\" {0}/>\r\n", startDueDate));
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"EndDueDate\"                 desc=\"The enddate in which receivables are due. EndDueDate must be greater than StartDueDate.\" {0}/>\r\n", endDueDate));
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"ReportDate\"                 desc=\"Start date to use for the report.\" {0}/>\r\n", reportDate));
				if (reportType.Equals("VendorBalanceDetail")) {
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"AccountingMethod\"           desc=\"The accounting method used in the report.\" values=\"Cash,Accrual\" {0}/>\r\n", accountingMethod));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"APPaid\"                     desc=\"The status of the balance.\" values=\"Paid,Unpaid,All\"  {0}/>\r\n", aPPaid));
					// VendorBalanceDetail offers DateMacro without a StartDate or EndDate input.
					// If DateMacro is given, the fallback dates computed earlier are still stored
					// in this.b even though they are not shown as inputs.
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"DateMacro\"                  desc=\"A predefined date range. Use this if you want the report to cover a standard report date range. Otherwise, use the StartDate and EndDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", dateMacro));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"Department\"                 desc=\"Filters report contents to include information for specified departments if so configured in the company file. This is a comma separated list (spaces omitted after/before separating comma) of one or more Department IDs.\" {0}/>\r\n", department));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"DueDateMacro\"               desc=\"A predefined date range. Use this if you want the report to cover a standard report date range. Otherwise, use the StartDate and EndDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", dueDateMacro));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"SortBy\"                     desc=\"The column type used in sorting report rows. Specify one of the Columns from the Columns input.\" {0}/>\r\n", sortBy));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"SortOrder\"                  desc=\"The sort ordering.\" values=\"ascend,descend\" {0}/>\r\n", sortOrder));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"Term\"                       desc=\"Filters report contents to include information for specified term or terms supplied. This is a comma separated list (spaces omitted after/before separating comma) of one or more Term IDs.\" {0}/>\r\n", term));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"Vendor\"                     desc=\"Filters report contents to include information for specified vendors. This is a comma separated list (spaces omitted after/before separating comma) of one or more Vendor IDs.\" {0}/>\r\n", vendor));
				} else if (reportType.Equals("CustomerBalanceDetail")) {
					// CustomerBalanceDetail takes the receivable-side inputs, AgingMethod, ARPaid
					// and Customer, plus ShipVia and sorting. It gets no AccountingMethod.
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"AgingMethod\"                desc=\"The date upon which aging is determined.\" values=\"Report_Date,Current\" {0}/>\r\n", agingMethod));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"ARPaid\"                     desc=\"The accounts receivable paid status.\" values=\"All,Paid,Unpaid\" {0}/>\r\n", aRPaid));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"Customer\"                   desc=\"Filters report contents to include information for specified customers. This is a comma separated list (spaces omitted after/before separating comma) of one or more Customer IDs.\" {0}/>\r\n", customer));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"Department\"                 desc=\"Filters report contents to include information for specified departments if so configured in the company file. This is a comma separated list (spaces omitted after/before separating comma) of one or more Department IDs.\" {0}/>\r\n", department));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"ShipVia\"                    desc=\"Filter by the shipping method as specified in Invoice's ShipMethodRef. This is the name of the shipping method.\" {0}/>\r\n", shipVia));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"SortBy\"                     desc=\"The column type used in sorting report rows. Specify one of the Columns from the Columns input.\" {0}/>\r\n", sortBy));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"SortOrder\"                  desc=\"The sort ordering.\" values=\"ascend,descend\" {0}/>\r\n", sortOrder));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"Term\"                       desc=\"Filters report contents to include information for specified term or terms supplied. This is a comma separated list (spaces omitted after/before separating comma) of one or more Term IDs.\" {0}/>\r\n", term));
				} else if (reportType.Equals("AgedReceivableDetail")) {
					// Both aged detail types take AgingPeriod, NumPeriods, PastDue, ShipVia and
					// Term. Only the receivable side adds AgingMethod and Customer; only the
					// payable side adds AccountingMethod and Vendor.
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"AgingPeriod\"                desc=\"The number of days in the aging period.\" {0}/>\r\n", agingPeriod));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"AgingMethod\"                desc=\"The date upon which aging is determined.\" values=\"Report_Date,Current\" {0}/>\r\n", agingMethod));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"Customer\"                   desc=\"Filters report contents to include information for specified customers. This is a comma separated list (spaces omitted after/before separating comma) of one or more Customer IDs.\" {0}/>\r\n", customer));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"NumPeriods\"                 desc=\"The number of periods to be shown in the report.\" {0}/>\r\n", numPeriods));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"PastDue\"                    desc=\"Filters report contents based on minimum days past due.\" {0}/>\r\n", pastDue));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"ShipVia\"                    desc=\"Filter by the shipping method as specified in Invoice's ShipMethodRef. This is the name of the shipping method.\" {0}/>\r\n", shipVia));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"Term\"                       desc=\"Filters report contents to include information for specified term or terms supplied. This is a comma separated list (spaces omitted after/before separating comma) of one or more Term IDs.\" {0}/>\r\n", term));
				} else if (reportType.Equals("AgedPayableDetail")) {
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"AccountingMethod\"           desc=\"The accounting method used in the report.\" values=\"Cash,Accrual\" {0}/>\r\n", accountingMethod));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"AgingPeriod\"                desc=\"The number of days in the aging period.\" {0}/>\r\n", agingPeriod));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"NumPeriods\"                 desc=\"The number of periods to be shown in the report.\" {0}/>\r\n", numPeriods));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"PastDue\"                    desc=\"Filters report contents based on minimum days past due.\" {0}/>\r\n", pastDue));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"ShipVia\"                    desc=\"Filter by the shipping method as specified in Invoice's ShipMethodRef. This is the name of the shipping method.\" {0}/>\r\n", shipVia));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"Term\"                       desc=\"Filters report contents to include information for specified term or terms supplied. This is a comma separated list (spaces omitted after/before separating comma) of one or more Term IDs.\" {0}/>\r\n", term));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"Vendor\"                     desc=\"Filters report contents to include information for specified vendors. This is a comma separated list (spaces omitted after/before separating comma) of one or more Vendor IDs.\" {0}/>\r\n", vendor));
				}	
			} else if (reportType.Equals("ProfitAndLossDetail") ||
					reportType.Equals("GeneralLedger") ||
					reportType.Equals("TransactionList")) {
				// These three transaction-level types share the date range, DateMacro,
				// AccountingMethod, SourceAccountType, sorting, and the Customer, Vendor, Class
				// and Department filters. Each then adds its own inputs below.
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"StartDate\"                  desc=\"The startdate of the report. StartDate must be less than EndDate.\" {0}/>\r\n", startDate));
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"EndDate\"                    desc=\"The enddate of the report. EndDate must be greater than StartDate.\" {0}/>\r\n", endDate));
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"DateMacro\"                  desc=\"A predefined date range. Use this if you want the report to cover a standard report date range. Otherwise, use the StartDate and EndDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", dateMacro));
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"AccountingMethod\"           desc=\"The accounting method used in the report.\" values=\"Cash,Accrual\" {0}/>\r\n", accountingMethod));
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"SourceAccountType\"          desc=\"Account type from which transactions are included in the report. This is a comma separated list (spaces omitted after/before separating comma) and may include: Bank,AccountsReceivable,OtherCurrentAsset,FixedAsset,OtherAsset,AccountsPayable,CreditCard,OtherCurrentLiability,LongTermLiability,Equity,Income,CostOfGoodsSold,Expense,OtherIncome,OtherExpense,NonPosting.\" {0}/>\r\n", sourceAccountType));
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"SortBy\"                     desc=\"The column type used in sorting report rows. Specify one of the Columns from the Columns input.\" {0}/>\r\n", sortBy));
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"SortOrder\"                  desc=\"The sort ordering.\" values=\"ascend,descend\" {0}/>\r\n", sortOrder));
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"Customer\"                   desc=\"Filters report contents to include information for specified customers. This is a comma separated list (spaces omitted after/before separating comma) of one or more Customer IDs.\" {0}/>\r\n", customer));
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"Vendor\"                     desc=\"Filters report contents to include information for specified vendors. This is a comma separated list (spaces omitted after/before separating comma) of one or more Vendor IDs.\" {0}/>\r\n", vendor));
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"Class\"                      desc=\"Filters report contents to include information for specified classes if so configured in the company file. This is a comma separated list (spaces omitted after/before separating comma) of one or more Class IDs.\" {0}/>\r\n", classFilter));
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"Department\"                 desc=\"Filters report contents to include information for specified departments if so configured in the company file. This is a comma separated list (spaces omitted after/before separating comma) of one or more Department IDs.\" {0}/>\r\n", department));
				if (reportType.Equals("ProfitAndLossDetail")) {
					// Account and AccountType go to ProfitAndLossDetail and GeneralLedger.
					// Employee and PaymentMethod go only to ProfitAndLossDetail.
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"Account\"                    desc=\"Filters report contents to include information for specified accounts. This is a comma separated list (spaces omitted after/before separating comma) of one or more Item IDs.\" {0}/>\r\n", account));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"AccountType\"                desc=\"Account type from which transactions are included in the report. This is a comma separated list (spaces omitted after/before separating comma) including: Bank, AccountsReceivable, OtherCurrentAsset, FixedAsset, OtherAsset, AccountsPayable, CreditCard, OtherCurrentLiability, LongTermLiability, Equity, Income, CostOfGoodsSold, Expense, OtherIncome, OtherExpense, NonPosting.\" {0}/>\r\n", accountType));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"Employee\"                   desc=\"Filters report contents to include information for specified employees. This is a comma separated list (spaces omitted after/before separating comma) of one or more Item IDs.\" {0}/>\r\n", employee));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"PaymentMethod\"              desc=\"Filter report contents based on payment method. This is a comma separated list (spaces omitted after/before separating comma) including: Cash, Check, Dinners Club, AmericanExpress, Discover, MasterCard, Visa.\" {0}/>\r\n", paymentMethod));
				} else if (reportType.Equals("GeneralLedger")) {
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"Account\"                    desc=\"Filters report contents to include information for specified accounts. This is a comma separated list (spaces omitted after/before separating comma) of one or more Item IDs.\" {0}/>\r\n", account));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"AccountType\"                desc=\"Account type from which transactions are included in the report. This is a comma separated list (spaces omitted after/before separating comma) including: Bank, AccountsReceivable, OtherCurrentAsset, FixedAsset, OtherAsset, AccountsPayable, CreditCard, OtherCurrentLiability, LongTermLiability, Equity, Income, CostOfGoodsSold, Expense, OtherIncome, OtherExpense, NonPosting.\" {0}/>\r\n", accountType));
					// SourceAccount is offered only to GeneralLedger, in addition to the shared
					// SourceAccountType.
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"SourceAccount\"              desc=\"Filters report contents to include information for specified accounts. This is a comma separated list (spaces omitted after/before separating comma) of one or more Account IDs.\" {0}/>\r\n", sourceAccount));
				} else if (reportType.Equals("TransactionList")) {
					// TransactionList takes the longest list, covering the create, due and
					// modification date pairs with their macros. Each default comes from the
					// converted local of the same name.
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"APPaid\"                     desc=\"The status of the balance.\" values=\"Paid,Unpaid,All\"  {0}/>\r\n", aPPaid));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"ARPaid\"                     desc=\"The accounts receivable paid status.\" values=\"All,Paid,Unpaid\" {0}/>\r\n", aRPaid));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"BothAmount\"                 desc=\"Filters report contents to include information for specified transaction amount.\" {0}/>\r\n", bothAmount));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"Cleared\"                    desc=\"Filters report contents to include information for specified check status.\" values=\"Cleared,Uncleared,Reconciled,Deposited\" {0}/>\r\n", cleared));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"CreateDateMacro\"            desc=\"A predefined account create date range. Use this if you want the report to cover a standard date range when accounts were created. Otherwise, use the StartCreateDate and EndCreateDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", createDateMacro));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"DocNum\"                     desc=\"Filters report contents to include information for specified transaction number, as found in the docnum parameter of the transaction object\" {0}/>\r\n", docNum));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"DueDateMacro\"               desc=\"A predefined date range. Use this if you want the report to cover a standard report date range. Otherwise, use the StartDate and EndDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", dueDateMacro));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"GroupBy\"                    desc=\"The field in the transaction by which to group results.\" values=\"Name, Account, Transaction Type, Customer, Vendor, Employee, Location, Payment Method, Day, Week, Month, Quarter, Year, None\" {0}/>\r\n", groupBy));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"Item\"                       desc=\"Filters report contents to include information for specified items. This is a comma separated list (spaces omitted after/before separating comma) of one or more Item IDs.\" {0}/>\r\n", item));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"Memo\"                       desc=\"Filters report contents to include information for specified memo. One or more comma separated memo IDs\" {0}/>\r\n", memo));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"ModDateMacro\"               desc=\"A predefined report account modification date range. Use if you want the report to cover a standard report date range when accounts were modified; otherwise, use the StartModDate and EndModDate to cover an explicit report date range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", modDateMacro));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"PaymentMethod\"              desc=\"Filter report contents based on payment method. This is a comma separated list (spaces omitted after/before separating comma) including: Cash, Check, Dinners Club, AmericanExpress, Discover, MasterCard, Visa.\" {0}/>\r\n", paymentMethod));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"Printed\"                    desc=\"Filters report contents based on whether checks are printed or not.\" values=\"All,Printed,To_be_printed\" {0}/>\r\n", printed));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"StartCreateDate\"            desc=\"The startcreatedate of account creation to include in the report. StartCreateDate must be less than EndCreateDate.\" {0}/>\r\n", startCreateDate));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"EndCreateDate\"              desc=\"The endcreatedate account creation to include in the report. EndCreateDate must be greater than StartCreateDate.\" {0}/>\r\n", endCreateDate));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"StartDueDate\"               desc=\"The startdate of which receivables are due. StartDueDate must be less than EndDueDate.\" {0}/>\r\n", startDueDate));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"EndDueDate\"                 desc=\"The enddate in which receivables are due. EndDueDate must be greater than StartDueDate.\" {0}/>\r\n", endDueDate));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"StartModDate\"               desc=\"The startdate of which accounts were modified. StartModDate must be less than EndModDate.\" {0}/>\r\n", startModDate));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"EndModDate\"                 desc=\"The enddate of which accounts were modified. EndModDate must be greater than StartModDate.\" {0}/>\r\n", endModDate));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"Term\"                       desc=\"Filters report contents to include information for specified term or terms supplied. This is a comma separated list (spaces omitted after/before separating comma) of one or more Term IDs.\" {0}/>\r\n", term));
					stringBuilder.AR(inputWithDefault(indent + "<input name=\"TransactionType\"            desc=\"Filters report based on transaction type.\" values=\"CreditCardCharge,Check,Invoice,ReceivePayment,JournalEntry,Bill,CreditCardCredit,VendorCredit,Credit,BillPaymentCheck,BillPaymentCreditCard,Charge,Transfer,Deposit,Statement,BillableCharge,TimeActivity,CashPurchase,SalesReceipt,CreditMemo,CreditRefund,Estimate,InventoryQuantityAdjustment,PurchaseOrder,GlobalTaxPayment,GlobalTaxAdjustment,Service Tax Refund,Service Tax Gross Adjustment,Service Tax Reversal,Service Tax Defer,Service Tax Partial Utilisation\" {0}/>\r\n", transactionType));
				}	
			} else if (reportType.Equals("JournalReport")) {
				// JournalReport lists DateMacro before the explicit range and adds JournalCode.
				// With DateMacro given and no dates, the StartDate and EndDate defaults hold the
				// fallback values computed earlier.
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"DateMacro\"                  desc=\"A predefined date range. Use this if you want the report to cover a standard report date range. Otherwise, use the StartDate and EndDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", dateMacro));
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"JournalCode\"                desc=\"One or more comma separated journal codes. For example AN, BQ1, VT, and so on. Default is to include data for all journal codes.\" {0}/>\r\n", journalCode));
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"SortBy\"                     desc=\"The column type used in sorting report rows. Specify one of the Columns from the Columns input.\" {0}/>\r\n", sortBy));
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"SortOrder\"                  desc=\"The sort ordering.\" values=\"ascend,descend\" {0}/>\r\n", sortOrder));
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"StartDate\"                  desc=\"The startdate of the report. StartDate must be less than EndDate.\" {0}/>\r\n", startDate));
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"EndDate\"                    desc=\"The enddate of the report. EndDate must be greater than StartDate.\" {0}/>\r\n", endDate));
			}
			// This test is a separate if, not part of the chain above. Because the comparisons are
			// exact, TransactionListWithSplits never matches TransactionList and gets its inputs
			// only here. A report type that matches none of the lists gets no inputs from this
			// part at all.
			if (reportType.Equals("TransactionListWithSplits")) {
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"DateMacro\"                  desc=\"A predefined date range. Use this if you want the report to cover a standard report date range. Otherwise, use the StartDate and EndDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", dateMacro));
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"StartDate\"                  desc=\"The startdate of the report. StartDate must be less than EndDate.\" {0}/>\r\n", startDate));
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"EndDate\"                    desc=\"The enddate of the report. EndDate must be greater than StartDate.\" {0}/>\r\n", endDate));
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"SourceAccountType\"          desc=\"Account type from which transactions are included in the report. This is a comma separated list (spaces omitted after/before separating comma) and may include: Bank,AccountsReceivable,OtherCurrentAsset,FixedAsset,OtherAsset,AccountsPayable,CreditCard,OtherCurrentLiability,LongTermLiability,Equity,Income,CostOfGoodsSold,Expense,OtherIncome,OtherExpense,NonPosting.\" {0}/>\r\n", sourceAccountType));
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"SortBy\"                     desc=\"The column type used in sorting report rows. Specify one of the Columns from the Columns input.\" {0}/>\r\n", sortBy));
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"SortOrder\"                  desc=\"The sort ordering.\" values=\"ascend,descend\" {0}/>\r\n", sortOrder));
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"DocNum\"                     desc=\"Filters report contents to include information for specified transaction number, as found in the docnum parameter of the transaction object\" {0}/>\r\n", docNum));
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"PaymentMethod\"              desc=\"Filter report contents based on payment method. This is a comma separated list (spaces omitted after/before separating comma) including: Cash, Check, Dinners Club, AmericanExpress, Discover, MasterCard, Visa.\" {0}/>\r\n", paymentMethod));
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"TransactionType\"            desc=\"Filters report based on transaction type.\" values=\"CreditCardCharge,Check,Invoice,ReceivePayment,JournalEntry,Bill,CreditCardCredit,VendorCredit,Credit,BillPaymentCheck,BillPaymentCreditCard,Charge,Transfer,Deposit,Statement,BillableCharge,TimeActivity,CashPurchase,SalesReceipt,CreditMemo,CreditRefund,Estimate,InventoryQuantityAdjustment,PurchaseOrder,GlobalTaxPayment,GlobalTaxAdjustment,Service Tax Refund,Service Tax Gross Adjustment,Service Tax Reversal,Service Tax Defer,Service Tax Partial Utilisation\" {0}/>\r\n", transactionType));
			}
			if (reportType.Equals("GeneralLedger") || 
					reportType.Equals("TrialBalance") || 
					reportType.Equals("JournalReport")) {
				// Locale is offered only to GeneralLedger, TrialBalance and JournalReport, and its
				// default is the upper-cased value.
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"Locale\"                     desc=\"Specify the Locale of the QBOnline Company you are running this report for. This is generally needed when calling GeneralLedger and TrailBalance reports for a French company. In that case, specify the locale as FR.\" {0}/>\r\n", locale));
			}
			if (reportType.Equals("BalanceSheet") || 
					reportType.Equals("ClassSales") || 
					reportType.Equals("CashFlow") || 
					reportType.Equals("TransactionList") || 
					reportType.Equals("VendorBalanceDetail") || 
					reportType.Equals("JournalReport") || 
					reportType.Equals("GeneralLedger") || 
					reportType.Equals("AgedReceivableDetail") || 
					reportType.Equals("AgedReceivables") || 
					reportType.Equals("CustomerBalance") || 
					reportType.Equals("CustomerBalanceDetail") || 
					reportType.Equals("CustomerIncome") || 
					reportType.Equals("CustomerSales") || 
					reportType.Equals("ProfitAndLossDetail") || 
					reportType.Equals("ProfitAndLoss") || 
					reportType.Equals("AgedPayableDetail")) {
				// Indentation is offered to the sixteen types in this list, summary and detail
				// alike. Its default is the raw input value.
				stringBuilder.AR(inputWithDefault(indent + "<input name=\"Indentation\"                desc=\"Add spaces at the start of values to visually identify totals and group values.\" {0}/>\r\n", Indentation));
			}
			// Add the Customer input when the Customer column was renamed.
			if (this.customerJoin) stringBuilder.AR(inputWithDefault(indent + "<input name=\"Customer\"                   desc=\"Filters report contents to include information for specified customers. This is a comma separated list (spaces omitted after/before separating comma) of one or more Customer IDs.\" {0}/>\r\n", customer));
			// A blank line and the closing info tag end the declarations; everything after this
			// describes the operation.
			stringBuilder.AR("\r\n");
			stringBuilder.AR("  </api:info>\r\n");

			// Construct the REST queries to use with the schema
			stringBuilder.AR("\r\n");
			stringBuilder.AR("  <!-- Table specific information -->\r\n");
			// reporttype is fixed into the script, escaped like the other names, so the generated
			// script carries the report type it was built from.
			stringBuilder.AR("  <api:set attr=\"reporttype\" value=\"").AR(escapeValue(@reportType, true)).AR("\"/>\r\n");

			// Populate the operations
			stringBuilder.AR("\r\n");
			stringBuilder.AR("<!-- Operation definitions -->\r\n");
			// The GET script is nested inside the outer script. The two closing tags at the end
			// close them in reverse order.
			stringBuilder.AR("<api:script method=\"GET\">\r\n");

			// Pass the Columns and SummarizeColumnsBy inputs on.
			stringBuilder.AR("\r\n");
			// Columns and SummarizeColumnsBy are fixed into the script only when they were given
			// at build time. The raw Columns local is used here, not the value passed through
			// hi.Az for this.b.
			if (!hi.tz(columns)) stringBuilder.AR("  <api:set attr=\"_input.Columns\" value=\"").AR(escapeValue(@columns, true)).AR("\"/>\r\n");
			if (!hi.tz(summarizeColumnsBy)) stringBuilder.AR("  <api:set attr=\"_input.SummarizeColumnsBy\" value=\"").AR(escapeValue(@summarizeColumnsBy, true)).AR("\"/>\r\n");

			stringBuilder.AR("  <api:call op=\"quickbooksonlineadoOnlineExecuteReport\">\r\n");
			// Set each column of the schema from the report values.
			CdL<string> setCollisions = new CdL<string>();
			// This loop rebuilds the names with a fresh set so they match the attr names above one
			// for one. It calls mapColumnName again, which sets customerJoin again; that has no
			// further effect because the Customer input has already been written.
			for (int i = 0; i < columns2[0].Aq("columnname"); i++) {
				string columnName = uniqueVarName(setCollisions, mapColumnName(columns2[0].gF("columnname", i)));
				setCollisions.Add(columnName.ToLower());
				// There are three cases. Names for which hi.MH holds against rowgroup or rowtype
				// read their own attribute with def(); rowid reads its own attribute with
				// allownull(); every other column reads ColumnValue numbered from one by position.
				// Example: the third column, i = 2, reads ColumnValue3, even if it was renamed or
				// given a suffix.
				if (hi.MH(columnName, "rowgroup") || hi.MH(columnName, "rowtype")) {
					stringBuilder.AR("    <api:set attr=\"").AR(escapeValue(@columnName, true)).AR("\" value=\"[").AR(escapeValue(@columnName, true)).AR(" | def()]\" />\r\n");
				} else if (hi.MH(columnName, "rowid")) {
					stringBuilder.AR("    <api:set attr=\"").AR(escapeValue(@columnName, true)).AR("\" value=\"[").AR(escapeValue(@columnName, true)).AR(" | allownull()]\" />\r\n");
				} else {
					stringBuilder.AR("    <api:set attr=\"").AR(escapeValue(@columnName, true)).AR("\" value=\"[ColumnValue").AR((i + 1)).AR(" | def()]\" />\r\n");
				}
			}
			// The push comes after every set line, so it follows the assignment of all columns.
			stringBuilder.AR("    <api:push />\r\n");
			stringBuilder.AR("  </api:call>\r\n");
			stringBuilder.AR("</api:script>\r\n");
			stringBuilder.AR("\r\n");
			// The final closing tag has no trailing line break, unlike the lines before it.
			stringBuilder.AR("</api:script>");

			// Write the schema to file or assign it to the output result.
			if (writeToFile) {
				// On the file branch the text goes to Xa.P with the checked location and the
				// arguments 2 and false, and that path is reported under schemafile. A stream, if
				// one was supplied, is not used.
				Xa.P(context, stringBuilder.ToString(), location, 2, false);
				context.jm("schemafile", location);
			} else {
				// Clearing location means the final message names no path when no file is written.
				location = "";
				if (fileStream != null) {
					try {
						// IOException from the stream write is wrapped in hh, so it leaves sj as
						// that type. Other exceptions pass through unchanged.
						fileStream.BI(hi.bI(stringBuilder.ToString()));
					} catch (System.IO.IOException e) {
						throw new hh(e);
					}
				} else {
					// Without a stream, the text is passed through hi.dq and returned under
					// filedata.
					context.jm("filedata", hi.dq(stringBuilder.ToString()));
				}
			}
			context.jm("result", "success");
			// columns holds the loop bound from Aq("columnname") as a string, not the column
			// names; for five columns it is 5.
			context.jm("columns", columns2[0].Aq("columnname").ToString());
			// The message title is built from reportName plus .rsd even when nothing was written
			// to a file.
			context.jT("Schema: " + reportName + ".rsd", "The schema " + location + " was created.");
		}

		// Rename the Customer column so it doesn't collide with the Customer input.
		private string mapColumnName(string columnName) {
			// Only a name for which hi.MH holds against Customer is replaced, by CustomerName; any
			// other name is returned unchanged. The new name still goes through uniqueVarName, so
			// a report that also has a CustomerName column gives CustomerName and CustomerName2 in
			// the order they arrive. The flag is never cleared in this class.
			string newColumnName;
			if (hi.MH(columnName, "Customer")) {
				this.customerJoin = true;
				newColumnName = "CustomerName";
			} else {
				newColumnName = columnName;
			}
			return newColumnName;
		}

		// Ensure the column name is unique.
		private string uniqueVarName(CdL<string> cdL, string columnName) {
			// Lookups use the lower-cased name, while the result keeps the caller's casing. The
			// first candidate has no suffix and later ones get 2, 3 and so on, never 1. Example:
			// with amount and amount2 already in the set, Amount becomes Amount3. The caller must
			// add the lower-cased result to the set, as both loops in sj do.
			string varName = columnName.ToLower();
			String suffix = "";
			int i = 1;
			while (cdL.Contains(varName + suffix)) {
				i++;
				suffix = "" + i;
			}
			string newVarName = columnName + suffix;
			return newVarName;
		}

		public string Ol()
		{
			string text = "";
			return text;
		}

		/// <summary>
		/// Both paths are made absolute, and the folder gets a trailing separator before the prefix
		/// test, so a sibling folder with the same prefix fails. Example: folder C:\s and path
		/// C:\s2\r.rsd give C:\s\ and C:\s2\r.rsd, which do not match. The comparison ignores case.
		/// </summary>
		private static bool isInsideFolder(string folder, string path) {
			string basePath = System.IO.Path.GetFullPath(folder);
			if (!basePath.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString())) basePath += System.IO.Path.DirectorySeparatorChar;
			string fullPath = System.IO.Path.GetFullPath(path);
			return fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase);
		}

		/// <summary>
		/// Each template holds a single {0} where the default goes, and string.Format processes the
		/// whole template, so any other brace in a template would have to be doubled. With a value,
		/// {0} becomes the default attribute with hi.dC of the value inside its quotes. Without
		/// one, {0} becomes empty and the space before the closing /&gt; stays.
		/// </summary>
		private string inputWithDefault(string input, string val) {
			string text;
			if (!hi.tz(val)) {
				input = string.Format(input, "default=\"" + hi.dC(val) + "\"");
			} else {
				input = string.Format(input, "");
			}
			text = input;
			return text;
		}

		/// <summary>
		/// When hi.tz holds, the text comes back as given. Otherwise it goes through hi.dC twice;
		/// then, when flag is set, backslashes are doubled before brackets get a backslash. In the
		/// reverse order, the backslashes added before brackets would be doubled too. Example: a
		/// hi.dC result of a[b]\c becomes a\[b\]\\c. Every call in sj passes true.
		/// </summary>
		private string escapeValue(string text, bool flag) {
			string empty;
			if (hi.tz(text)) {
				empty = text;
				return empty;
			}
			text = hi.dC(hi.dC(text));
			if (flag) {
				text = text.Replace("\\", "\\\\").Replace("[", "\\[").Replace("]", "\\]");
			}
			empty = text;
			return empty;
		}

		// Set when a column named Customer was renamed.
		private bool customerJoin = false;
	}
}
