/*
 * Builds a report schema script for one report type and delivers it as a .rsd file under the
 * connection's Location folder, as UTF-8 bytes on a supplied stream, or as base64 text in the
 * filedata attribute. Execute normalizes the caller's inputs from the operation context, copies
 * the non-empty ones into a parameter record, and runs ReportRequestHandler through the context to
 * fetch column metadata. It walks that metadata twice: first to write typed read-only attr
 * elements, then to write the api:set mappings of the GET operation. Each pass starts
 * GetUniqueName with a fresh name list, so both passes produce the same column names. Between the
 * passes it writes input elements chosen by report type, and FormatInput turns each supplied value
 * into that input's default. MapColumnName sets the hasCustomerColumn field during the first pass,
 * and that field decides whether a trailing Customer input is written.
 */
using System;
using System.IO;

namespace App.Channels {
  /// <summary>
  /// Parameters, Request and Connection are assigned here but not declared in this class, so they
  /// come from QueryProcessorBase. Execute sets all three before any other work uses them.
  /// </summary>
  class ReportSchemaBuilder : QueryProcessorBase, IExecutable {
    /// <summary>
    /// Runs in a fixed order: permission and Location checks, input normalization, the metadata
    /// fetch, schema assembly, then output. The Location checks throw before the metadata request
    /// is made, so a rejected file path never causes a report call.
    /// </summary>
    public void Execute(OperationContext context) {
      // The record must exist before the fault paths and connection settings are written into it
      // on the next lines. The same record later carries the report inputs into the metadata
      // request.
      Parameters = context.CreateRecord();
      Request = context;
      ValueHelper.SetFaultPaths(Parameters, FaultPaths.FaultDetailPaths, FaultPaths.ErrorCodePaths);
      // The cast assumes the context entry named connection holds an IConnection. Any other type
      // makes the cast throw InvalidCastException before any permission is demanded.
      Connection = (IConnection)context.Get("connection");
      // Execute permission is demanded under the fixed name CreateReport. File access is demanded
      // separately further down, and only when the schema goes to disk.
      Connection.DemandPermission(ConnectionSetting.Execute, "CreateReport");
      // Connection-level settings go into the same parameter record, so the metadata request made
      // later carries them alongside the report inputs.
      OAuthSettingsBuilder.ApplyConnectionSettings(Parameters, Connection);
      string reportName = context.GetValue("ReportName");
      string reportDescription = context.GetValue("ReportDescription");

      // get all of our parameter strings and validate them
      string reportType = context.GetValue("ReportType");
      // The stream is read here but used only when WriteToFile is false. If it is null in that
      // case, the schema is returned as base64 in the filedata attribute instead.
      StreamTarget fileStream = (StreamTarget)context.Get("stream:FileStream");
      // An empty ReportName falls back to the report type. For example, ReportType ProfitAndLoss
      // with no name gives the name ProfitAndLoss, and when writing to disk the file
      // ProfitAndLoss.rsd.
      if (ValueHelper.IsNullOrEmpty(reportName)) {
        reportName = reportType;
      }
      // An empty description becomes a fixed phrase followed by the report type. The header line
      // later adds a period after it.
      if (ValueHelper.IsNullOrEmpty(reportDescription)) {
        reportDescription = "The QuickBooks report " + reportType;
      }
      // WriteToFile defaults to true when missing. Callers must pass false explicitly to get the
      // schema back through a stream or an attribute.
      bool writeToFile = ValueHelper.ToBool(context.GetValue("WriteToFile"), true);
      // Coalesce turns a missing Location into an empty string. The check below rejects that only
      // when writing to file, because stream and attribute output never use Location.
      string location = ValueHelper.Coalesce(Connection.GetConnectionProperty("Location"), "");
      if (writeToFile) {
        if ((ValueHelper.IsNullOrEmpty(location))) {
          throw ErrorMessages.CreateError("Connection", "The connection property '{0}' must be specified.", new object[] { "Location" });
        }
        // File access is demanded under the caller's OperationName value rather than under
        // CreateReport.
        Connection.DemandPermission(ConnectionSetting.FileAccess, Request.GetValue("OperationName"));
        // The bare folder is kept before location is replaced by the full file path, because
        // IsInsideFolder needs both.
        string folder = location;
        location = ValueHelper.CombinePath(location, reportName + ".rsd");
        // Rejects report names that make the combined path resolve outside the Location folder.
        // For example, Location C:\reports with ReportName ..\x resolves to C:\x.rsd, which does
        // not start with C:\reports\, so the call throws.
        if (!IsInsideFolder(folder, location)) {
          throw ErrorMessages.CreateError("Connection", "The report name '{0}' must name a file inside the folder given by the connection property '{1}'.", new object[] { reportName, "Location" });
        }
      }
      // Each optional input below follows one rule: a missing or empty value becomes an empty
      // string. The later IsNullOrEmpty tests on that value decide both whether it is sent as a
      // request parameter and whether it becomes an input default in the schema.
      string account = (ValueHelper.IsNullOrEmpty(context.GetValue("Account")) ? "" : context.GetValue("Account"));
      string accountType = (ValueHelper.IsNullOrEmpty(context.GetValue("AccountType")) ? "" : context.GetValue("AccountType"));
      string accountingMethod = (ValueHelper.IsNullOrEmpty(context.GetValue("AccountingMethod")) ? "" : context.GetValue("AccountingMethod"));
      string agingMethod = (ValueHelper.IsNullOrEmpty(context.GetValue("AgingMethod")) ? "" : context.GetValue("AgingMethod"));
      string agingPeriod = (ValueHelper.IsNullOrEmpty(context.GetValue("AgingPeriod")) ? "" : context.GetValue("AgingPeriod"));
      string apPaid = (ValueHelper.IsNullOrEmpty(context.GetValue("APPaid")) ? "" : context.GetValue("APPaid"));
      string arPaid = (ValueHelper.IsNullOrEmpty(context.GetValue("ARPaid")) ? "" : context.GetValue("ARPaid"));
      string bothAmount = (ValueHelper.IsNullOrEmpty(context.GetValue("BothAmount")) ? "" : context.GetValue("BothAmount"));
      string classFilter = (ValueHelper.IsNullOrEmpty(context.GetValue("Class")) ? "" : context.GetValue("Class"));
      string cleared = (ValueHelper.IsNullOrEmpty(context.GetValue("Cleared")) ? "" : context.GetValue("Cleared"));
      // Spaces are stripped from Columns, so 'Date, Amount' becomes 'Date,Amount'. That stripped
      // form is used in the request parameters and in the _input.Columns value written into the
      // GET script.
      string columns = (ValueHelper.IsNullOrEmpty(context.GetValue("Columns")) ? "" : ValueHelper.Replace(context.GetValue("Columns"), " ", ""));
      string createDateMacro = (ValueHelper.IsNullOrEmpty(context.GetValue("CreateDateMacro")) ? "" : context.GetValue("CreateDateMacro"));
      string customer = (ValueHelper.IsNullOrEmpty(context.GetValue("Customer")) ? "" : context.GetValue("Customer"));
      string dateMacro = (ValueHelper.IsNullOrEmpty(context.GetValue("DateMacro")) ? "" : context.GetValue("DateMacro"));
      string department = (ValueHelper.IsNullOrEmpty(context.GetValue("Department")) ? "" : context.GetValue("Department"));
      string docNum = (ValueHelper.IsNullOrEmpty(context.GetValue("DocNum")) ? "" : context.GetValue("DocNum"));
      string dueDateMacro = (ValueHelper.IsNullOrEmpty(context.GetValue("DueDateMacro")) ? "" : context.GetValue("DueDateMacro"));
      string employee = (ValueHelper.IsNullOrEmpty(context.GetValue("Employee")) ? "" : context.GetValue("Employee"));
      string endCreateDate = (ValueHelper.IsNullOrEmpty(context.GetValue("EndCreateDate")) ? "" : context.GetValue("EndCreateDate"));
      string endDate = (ValueHelper.IsNullOrEmpty(context.GetValue("EndDate")) ? "" : context.GetValue("EndDate"));
      string endDueDate = (ValueHelper.IsNullOrEmpty(context.GetValue("EndDueDate")) ? "" : context.GetValue("EndDueDate"));
      string endModDate = (ValueHelper.IsNullOrEmpty(context.GetValue("EndModDate")) ? "" : context.GetValue("EndModDate"));
      // Locale is upper-cased here, so 'fr' is stored, sent and written as a default as 'FR'.
      string locale = (ValueHelper.IsNullOrEmpty(context.GetValue("Locale")) ? "" : context.GetValue("Locale").ToUpper());
      string groupBy = (ValueHelper.IsNullOrEmpty(context.GetValue("GroupBy")) ? "" : context.GetValue("GroupBy"));
      string item = (ValueHelper.IsNullOrEmpty(context.GetValue("Item")) ? "" : context.GetValue("Item"));
      string memo = (ValueHelper.IsNullOrEmpty(context.GetValue("Memo")) ? "" : context.GetValue("Memo"));
      string modDateMacro = (ValueHelper.IsNullOrEmpty(context.GetValue("ModDateMacro")) ? "" : context.GetValue("ModDateMacro"));
      string numPeriods = (ValueHelper.IsNullOrEmpty(context.GetValue("NumPeriods")) ? "" : context.GetValue("NumPeriods"));
      string pastDue = (ValueHelper.IsNullOrEmpty(context.GetValue("PastDue")) ? "" : context.GetValue("PastDue"));
      string paymentMethod = (ValueHelper.IsNullOrEmpty(context.GetValue("PaymentMethod")) ? "" : context.GetValue("PaymentMethod"));
      string printed = (ValueHelper.IsNullOrEmpty(context.GetValue("Printed")) ? "" : context.GetValue("Printed"));
      string reportDate = (ValueHelper.IsNullOrEmpty(context.GetValue("ReportDate")) ? "" : context.GetValue("ReportDate"));
      string shipVia = (ValueHelper.IsNullOrEmpty(context.GetValue("ShipVia")) ? "" : context.GetValue("ShipVia"));
      string sortBy = (ValueHelper.IsNullOrEmpty(context.GetValue("SortBy")) ? "" : context.GetValue("SortBy"));
      string sortOrder = (ValueHelper.IsNullOrEmpty(context.GetValue("SortOrder")) ? "" : context.GetValue("SortOrder"));
      string sourceAccount = (ValueHelper.IsNullOrEmpty(context.GetValue("SourceAccount")) ? "" : context.GetValue("SourceAccount"));
      string sourceAccountType = (ValueHelper.IsNullOrEmpty(context.GetValue("SourceAccountType")) ? "" : context.GetValue("SourceAccountType"));
      string startCreateDate = (ValueHelper.IsNullOrEmpty(context.GetValue("StartCreateDate")) ? "" : context.GetValue("StartCreateDate"));
      string startDate = (ValueHelper.IsNullOrEmpty(context.GetValue("StartDate")) ? "" : context.GetValue("StartDate"));
      string startDueDate = (ValueHelper.IsNullOrEmpty(context.GetValue("StartDueDate")) ? "" : context.GetValue("StartDueDate"));
      string startModDate = (ValueHelper.IsNullOrEmpty(context.GetValue("StartModDate")) ? "" : context.GetValue("StartModDate"));
      string summarizeColumnsBy = (ValueHelper.IsNullOrEmpty(context.GetValue("SummarizeColumnsBy")) ? "" : context.GetValue("SummarizeColumnsBy"));
      string term = (ValueHelper.IsNullOrEmpty(context.GetValue("Term")) ? "" : context.GetValue("Term"));
      string transactionType = (ValueHelper.IsNullOrEmpty(context.GetValue("TransactionType")) ? "" : context.GetValue("TransactionType"));
      string vendor = (ValueHelper.IsNullOrEmpty(context.GetValue("Vendor")) ? "" : context.GetValue("Vendor"));
      string journalCode = (ValueHelper.IsNullOrEmpty(context.GetValue("JournalCode")) ? "" : context.GetValue("JournalCode"));
      string indentation = (ValueHelper.IsNullOrEmpty(context.GetValue("Indentation")) ? "" : context.GetValue("Indentation"));
      // usejson is read through Request, which holds the same context. It defaults to false; when
      // true it is sent as a request parameter and also written as a useJson set in the table
      // section.
      bool useJson = ValueHelper.ToBool(Request.GetValue("usejson"), false);
      // This flag is set during the first metadata pass as soon as any id-capable column is seen.
      // It decides whether the hasId set is written into the table section.
      bool hasId = false; //identifies if we need to include a Id parameter

      // Datetime defaults
      if (!ValueHelper.IsNullOrEmpty(endCreateDate)) {
        // Every supplied date is parsed and rewritten as yyyy-MM-dd before use, so the request
        // parameters and the schema defaults carry that single format however the caller wrote it.
        endCreateDate = DateFormatter.ParseDate(endCreateDate, false, true).Format("yyyy-MM-dd");
      }
      if (!ValueHelper.IsNullOrEmpty(endDate)) {
        endDate = DateFormatter.ParseDate(endDate, false, true).Format("yyyy-MM-dd");
      }
      else if (ValueHelper.IsNullOrEmpty(dateMacro)) {
        // EndDate becomes the current date only when neither EndDate nor DateMacro is given. A
        // DateMacro with no explicit dates leaves both range ends empty, so the macro alone
        // selects the period.
        endDate = DateFormatter.Now().Format("yyyy-MM-dd");
      }
      if (!ValueHelper.IsNullOrEmpty(endDueDate)) {
        endDueDate = DateFormatter.ParseDate(endDueDate, false, true).Format("yyyy-MM-dd");
      }
      if (!ValueHelper.IsNullOrEmpty(endModDate)) {
        endModDate = DateFormatter.ParseDate(endModDate, false, true).Format("yyyy-MM-dd");
      }
      if (!ValueHelper.IsNullOrEmpty(startCreateDate)) {
        startCreateDate = DateFormatter.ParseDate(startCreateDate, false, true).Format("yyyy-MM-dd");
      }
      if (!ValueHelper.IsNullOrEmpty(startDate)) {
        startDate = DateFormatter.ParseDate(startDate, false, true).Format("yyyy-MM-dd");
      }
      else if (ValueHelper.IsNullOrEmpty(dateMacro)) {
        // StartDate follows the same rule and falls back to the fixed start date parsed on this
        // line. A call with no dates and no macro therefore gets a range from that fixed date to
        // now, and both ends later become the StartDate and EndDate input defaults.
        startDate = DateFormatter.ParseDate("01-01-1970", false, true).Format("yyyy-MM-dd");
      }
      if (!ValueHelper.IsNullOrEmpty(startDueDate)) {
        startDueDate = DateFormatter.ParseDate(startDueDate, false, true).Format("yyyy-MM-dd");
      }
      if (!ValueHelper.IsNullOrEmpty(startModDate)) {
        startModDate = DateFormatter.ParseDate(startModDate, false, true).Format("yyyy-MM-dd");
      }
      if (!ValueHelper.IsNullOrEmpty(reportDate)) {
        reportDate = DateFormatter.ParseDate(reportDate, false, true).Format("yyyy-MM-dd");
      }

      // Only non-empty inputs are copied into the request record, so an input the caller left out
      // is absent from the record rather than present as an empty string.
      if (!ValueHelper.IsNullOrEmpty(account)) {
        Parameters.Set("Account", account);
      }
      if (!ValueHelper.IsNullOrEmpty(accountType)) {
        Parameters.Set("AccountType", accountType);
      }
      if (!ValueHelper.IsNullOrEmpty(accountingMethod)) {
        Parameters.Set("AccountingMethod", accountingMethod);
      }
      if (!ValueHelper.IsNullOrEmpty(agingMethod)) {
        Parameters.Set("AgingMethod", agingMethod);
      }
      if (!ValueHelper.IsNullOrEmpty(agingPeriod)) {
        Parameters.Set("AgingPeriod", agingPeriod);
      }
      if (!ValueHelper.IsNullOrEmpty(apPaid)) {
        Parameters.Set("APPaid", apPaid);
      }
      if (!ValueHelper.IsNullOrEmpty(arPaid)) {
        Parameters.Set("ARPaid", arPaid);
      }
      if (!ValueHelper.IsNullOrEmpty(bothAmount)) {
        Parameters.Set("BothAmount", bothAmount);
      }
      if (!ValueHelper.IsNullOrEmpty(classFilter)) {
        Parameters.Set("Class", classFilter);
      }
      if (!ValueHelper.IsNullOrEmpty(cleared)) {
        Parameters.Set("Cleared", cleared);
      }
      if (!ValueHelper.IsNullOrEmpty(columns)) {
        Parameters.Set("Columns", columns);
      }
      if (!ValueHelper.IsNullOrEmpty(createDateMacro)) {
        Parameters.Set("CreateDateMacro", createDateMacro);
      }
      if (!ValueHelper.IsNullOrEmpty(customer)) {
        Parameters.Set("Customer", customer);
      }
      if (!ValueHelper.IsNullOrEmpty(dateMacro)) {
        Parameters.Set("DateMacro", dateMacro);
      }
      if (!ValueHelper.IsNullOrEmpty(department)) {
        Parameters.Set("Department", department);
      }
      if (!ValueHelper.IsNullOrEmpty(docNum)) {
        Parameters.Set("DocNum", docNum);
      }
      if (!ValueHelper.IsNullOrEmpty(dueDateMacro)) {
        Parameters.Set("DueDateMacro", dueDateMacro);
      }
      if (!ValueHelper.IsNullOrEmpty(employee)) {
        Parameters.Set("Employee", employee);
      }
      if (!ValueHelper.IsNullOrEmpty(endCreateDate)) {
        Parameters.Set("EndCreateDate", endCreateDate);
      }
      if (!ValueHelper.IsNullOrEmpty(endDate)) {
        Parameters.Set("EndDate", endDate);
      }
      if (!ValueHelper.IsNullOrEmpty(endDueDate)) {
        Parameters.Set("EndDueDate", endDueDate);
      }
      if (!ValueHelper.IsNullOrEmpty(endModDate)) {
        Parameters.Set("EndModDate", endModDate);
      }
      if (!ValueHelper.IsNullOrEmpty(locale)) {
        Parameters.Set("Locale", locale);
      }
      if (!ValueHelper.IsNullOrEmpty(groupBy)) {
        Parameters.Set("GroupBy", groupBy);
      }
      if (!ValueHelper.IsNullOrEmpty(item)) {
        Parameters.Set("Item", item);
      }
      if (!ValueHelper.IsNullOrEmpty(memo)) {
        Parameters.Set("Memo", memo);
      }
      if (!ValueHelper.IsNullOrEmpty(modDateMacro)) {
        Parameters.Set("ModDateMacro", modDateMacro);
      }
      if (!ValueHelper.IsNullOrEmpty(numPeriods)) {
        Parameters.Set("NumPeriods", numPeriods);
      }
      if (!ValueHelper.IsNullOrEmpty(pastDue)) {
        Parameters.Set("PastDue", pastDue);
      }
      if (!ValueHelper.IsNullOrEmpty(paymentMethod)) {
        Parameters.Set("PaymentMethod", paymentMethod);
      }
      if (!ValueHelper.IsNullOrEmpty(printed)) {
        Parameters.Set("Printed", printed);
      }
      if (!ValueHelper.IsNullOrEmpty(reportDate)) {
        Parameters.Set("ReportDate", reportDate);
      }
      if (!ValueHelper.IsNullOrEmpty(shipVia)) {
        Parameters.Set("ShipVia", shipVia);
      }
      if (!ValueHelper.IsNullOrEmpty(sortBy)) {
        Parameters.Set("SortBy", sortBy);
      }
      if (!ValueHelper.IsNullOrEmpty(sortOrder)) {
        Parameters.Set("SortOrder", sortOrder);
      }
      if (!ValueHelper.IsNullOrEmpty(sourceAccount)) {
        Parameters.Set("SourceAccount", sourceAccount);
      }
      if (!ValueHelper.IsNullOrEmpty(sourceAccountType)) {
        Parameters.Set("SourceAccountType", sourceAccountType);
      }
      if (!ValueHelper.IsNullOrEmpty(startCreateDate)) {
        Parameters.Set("StartCreateDate", startCreateDate);
      }
      if (!ValueHelper.IsNullOrEmpty(startDate)) {
        Parameters.Set("StartDate", startDate);
      }
      if (!ValueHelper.IsNullOrEmpty(startDueDate)) {
        Parameters.Set("StartDueDate", startDueDate);
      }
      if (!ValueHelper.IsNullOrEmpty(startModDate)) {
        Parameters.Set("StartModDate", startModDate);
      }
      if (!ValueHelper.IsNullOrEmpty(summarizeColumnsBy)) {
        Parameters.Set("SummarizeColumnsBy", summarizeColumnsBy);
      }
      if (!ValueHelper.IsNullOrEmpty(term)) {
        Parameters.Set("Term", term);
      }
      if (!ValueHelper.IsNullOrEmpty(transactionType)) {
        Parameters.Set("TransactionType", transactionType);
      }
      if (!ValueHelper.IsNullOrEmpty(vendor)) {
        Parameters.Set("Vendor", vendor);
      }
      if (!ValueHelper.IsNullOrEmpty(journalCode)) {
        Parameters.Set("JournalCode", journalCode);
      }
      // reporttype and PushType=columns are always set, unlike the optional inputs above. Both
      // travel with the metadata request.
      Parameters.Set("reporttype", reportType);
      Parameters.Set("PushType", "columns");
      // The flag goes into the request as the string true only when set. When false, no useJson
      // entry is added.
      if (useJson) {
        Parameters.Set("useJson", "true");
      }

      // get the report metadata which gets us column info
      DataRecord[] metadata = ((BatchSink)context).RunAndCollect(new ReportRequestHandler(), Parameters);
      // A null or empty result stops the build with an error, because both the attr list and the
      // GET mappings are built from metadata[0].
      if (((metadata == null) || (metadata.Length == 0))) {
        throw ErrorMessages.CreateError("500", "A problem was encountered while creating the report schema. Unable to retrieve column metadata.", new object[0]);
      }

      // build our schema
      RequestBuilder schema = new RequestBuilder();
      // The outer api:script opened here stays open until the very last append. The GET operation
      // is nested inside it as a second api:script.
      schema.Append("<api:script xmlns:api=\"http://apiscript.com/ns?v1\">\r\n");
      schema.Append("\r\n");
      // Name and description are escaped for use inside the attribute, and a period is written
      // after the description inside the quotes. For example, the description Sales is written as
      // description="Sales.".
      schema.Append("  <api:info title=\"").Append(EscapeValue(reportName, true)).Append("\" description=\"").Append(EscapeValue(reportDescription, true)).Append(".\" other:version=\"").Append("20").Append("\" other:CountSupportedServerside=\"False\">\r\n");
      string indent = "    ";

      // list to store the column names already in the schema
      // aliases can conflict if you have the column name "Name" and alias "Name" so we have to validate the names
      ColumnList<string> usedNames = new ColumnList<string>();
      // First metadata pass: one read-only attr for each report column, plus an extra integer _Id
      // attr for each id-capable column. The type at index i is read from the columntype list at
      // the same index as columnname.
      for (int i = 0; i < metadata[0].GetCount("columnname"); i++) {
        // go through our metadata pulling out our columns
        string columnName = MapColumnName(metadata[0].GetAt("columnname", i));
        string columnType = metadata[0].GetAt("columntype", i);
        // Deduplication ignores case because usedNames holds lower-cased names. For the columns
        // Name, NAME and Name, the results are Name, NAME2 and Name3.
        columnName = GetUniqueName(usedNames, columnName);
        usedNames.Add(columnName.ToLower());
        // Type selection depends on order. Money gives decimal. A name ending in _of_Sales or
        // _Gross_Margin_ then forces string even for Money columns. A RowId column type is checked
        // last and wins as integer. For example, a Money column named Pct_of_Sales ends up string.
        string type = "string";
        if (columnType.Equals("Money")) {
          type = "decimal";
        }
        if ((columnName.EndsWith("_of_Sales") || columnName.EndsWith("_Gross_Margin_"))) {
          type = "string";
        }
        if (columnType.Equals("RowId")) {
          type = "integer";
        }
        // The type name is turned into a type code. The first three entries of the array returned
        // for that code and the connection feed FormatSizeAttributes, whose output is written
        // between xs:type and readonly.
        int typeCode = ColumnTypeResolver.GetDataType(type);
        int[] typeInfo = ColumnTypeResolver.H(Connection, typeCode, null, null, false);
        // Each attr is marked readonly and other:isNotAFilter. The column name goes through
        // EscapeValue for both the name attribute and the desc text.
        schema.Append(indent).Append("<attr name=\"").Append(EscapeValue(columnName, true)).Append("\" xs:type=\"").Append(type).Append("\"").Append(AttributeFormatter.FormatSizeAttributes(typeCode, typeInfo[0], typeInfo[1], typeInfo[2])).Append(" readonly=\"true\" desc=\"A column for ").Append(EscapeValue(columnName, true)).Append(" containing ").Append(columnType).Append(" data.\"  ").Append("other:isNotAFilter").Append("=\"true\" />\r\n");

        // if column can be an id, add it to our metadata.
        if (ValueHelper.EqualsIgnoreCase(columnName, "Transaction_Type") || ValueHelper.EqualsIgnoreCase(columnName, "Name") || ValueHelper.EqualsIgnoreCase(columnName, "Product_Service") || ValueHelper.EqualsIgnoreCase(columnName, "CustomerName") || ValueHelper.EqualsIgnoreCase(columnName, "Account")) {
          // Matching uses the deduplicated name, so a duplicate renamed to Name2 gets no _Id
          // column. CustomerName qualifies because MapColumnName produced it from a Customer
          // column.
          hasId = true;
          typeCode = ColumnTypeResolver.GetDataType("integer");
          typeInfo = ColumnTypeResolver.H(Connection, typeCode, null, null, false);
          // GetIdBaseName turns CustomerName into Customer, so the extra attr is Customer_Id; the
          // other names are kept, as in Account_Id. These id attrs are always typed integer,
          // whatever the source column type.
          schema.Append(indent).Append("<attr name=\"").Append(EscapeValue(GetIdBaseName(columnName) + "_Id", true)).Append("\" xs:type=\"").Append("integer").Append("\"").Append(AttributeFormatter.FormatSizeAttributes(typeCode, typeInfo[0], typeInfo[1], typeInfo[2])).Append(" readonly=\"true\" desc=\"A column for ").Append(EscapeValue(columnName + "_Id", true)).Append(" containing ").Append(columnType).Append(" data.\"  ").Append("other:isNotAFilter").Append("=\"true\" />\r\n");
        }
      }

      // add all available inputs
      // all inputs can be used for all report types, but only inputs we document as input for a given report will be supported
      schema.Append("\r\n");

      // Summary reports: the fifteen types listed here. Every other report type, including names
      // matched nowhere, takes the detail branch below.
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
          reportType.Equals("VendorExpenses") ) {
        // handle summary reports

        schema.Append(FormatInput(indent + "<input name=\"DateMacro\"                  desc=\"A predefined date range. Use this if you want the report to cover a standard report date range. Otherwise, use the StartDate and EndDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", dateMacro));
        // Each summary type gets exactly one date style. The ten listed here get a StartDate and
        // EndDate pair, and the other five get the single ReportDate below; the two lists together
        // cover all fifteen summary types without overlap.
        if (reportType.Equals("BalanceSheet") ||
            reportType.Equals("CashFlow") ||
            reportType.Equals("ClassSales") ||
            reportType.Equals("CustomerIncome") ||
            reportType.Equals("CustomerSales") ||
            reportType.Equals("DepartmentSales") ||
            reportType.Equals("ItemSales") ||
            reportType.Equals("ProfitAndLoss") ||
            reportType.Equals("TrialBalance") ||
            reportType.Equals("VendorExpenses") ) {
          // Defaults come from the normalized values. With no dates and no DateMacro, these two
          // inputs carry the fixed start date and the current date as defaults.
          schema.Append(FormatInput(indent + "<input name=\"StartDate\"                  desc=\"The startdate of the report. StartDate must be less than EndDate.\" {0}/>\r\n", startDate));
          schema.Append(FormatInput(indent + "<input name=\"EndDate\"                    desc=\"The enddate of the report. EndDate must be greater than StartDate.\" {0}/>\r\n", endDate));
        }
        if (reportType.Equals("AgedPayables") ||
            reportType.Equals("AgedReceivables") ||
            reportType.Equals("CustomerBalance") ||
            reportType.Equals("InventoryValuationSummary") ||
            reportType.Equals("VendorBalance") ) {
          // ReportDate is offered only to the five summary types missing from the range list
          // above.
          schema.Append(FormatInput(indent + "<input name=\"ReportDate\"                 desc=\"Start date to use for the report.\" {0}/>\r\n", reportDate));
        }
        // AccountingMethod goes to ten summary types. AgedPayables, AgedReceivables, CashFlow,
        // InventoryValuationSummary and VendorExpenses do not get it.
        if (reportType.Equals("BalanceSheet") ||
            reportType.Equals("ClassSales") ||
            reportType.Equals("CustomerBalance") ||
            reportType.Equals("CustomerIncome") ||
            reportType.Equals("CustomerSales") ||
            reportType.Equals("DepartmentSales") ||
            reportType.Equals("ItemSales") ||
            reportType.Equals("ProfitAndLoss") ||
            reportType.Equals("TrialBalance") ||
            reportType.Equals("VendorBalance") ) {
          schema.Append(FormatInput(indent + "<input name=\"AccountingMethod\"           desc=\"The accounting method used in the report.\" values=\"Cash,Accrual\" {0}/>\r\n", accountingMethod));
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
            reportType.Equals("VendorExpenses") ) {
          // Customer and Department are always written together, for the ten types listed. Types
          // outside this list can still get a Customer input through the hasCustomerColumn check
          // near the end.
          schema.Append(FormatInput(indent + "<input name=\"Customer\"                   desc=\"Filters report contents to include information for specified customers. This is a comma separated list (spaces omitted after/before separating comma) of one or more Customer IDs.\" {0}/>\r\n", customer));
          schema.Append(FormatInput(indent + "<input name=\"Department\"                 desc=\"Filters report contents to include information for specified departments if so configured in the company file. This is a comma separated list (spaces omitted after/before separating comma) of one or more Department IDs.\" {0}/>\r\n", department));
        }
        if (reportType.Equals("AgedPayables") ||
            reportType.Equals("BalanceSheet") ||
            reportType.Equals("CashFlow") ||
            reportType.Equals("CustomerBalance") ||
            reportType.Equals("CustomerIncome") ||
            reportType.Equals("ProfitAndLoss") ||
            reportType.Equals("VendorBalance") ||
            reportType.Equals("VendorExpenses") ) {
          // Vendor is offered to eight summary types. Its default is the caller's Vendor value,
          // written unchanged.
          schema.Append(FormatInput(indent + "<input name=\"Vendor\"                     desc=\"Filters report contents to include information for specified vendors. This is a comma separated list (spaces omitted after/before separating comma) of one or more Vendor IDs.\" {0}/>\r\n", vendor));
        }
        if (reportType.Equals("BalanceSheet") ||
            reportType.Equals("CashFlow") ||
            reportType.Equals("ClassSales") ||
            reportType.Equals("CustomerIncome") ||
            reportType.Equals("DepartmentSales") ||
            reportType.Equals("ItemSales") ||
            reportType.Equals("ProfitAndLoss") ||
            reportType.Equals("VendorExpenses") ) {
          // Class is offered to the same eight types as the Customer block except AgedPayables and
          // AgedReceivables.
          schema.Append(FormatInput(indent + "<input name=\"Class\"                      desc=\"Filters report contents to include information for specified classes if so configured in the company file. This is a comma separated list (spaces omitted after/before separating comma) of one or more Class IDs.\" {0}/>\r\n", classFilter));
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
            reportType.Equals("ProfitAndLoss") ) {
          // Item is offered to ten summary types; CustomerSales, TrialBalance, VendorBalance,
          // VendorExpenses and AgedReceivables do not get it.
          schema.Append(FormatInput(indent + "<input name=\"Item\"                       desc=\"Filters report contents to include information for specified items. This is a comma separated list (spaces omitted after/before separating comma) of one or more Item IDs.\" {0}/>\r\n", item));
        }
        if (reportType.Equals("CustomerIncome")) {
          // Term is offered to CustomerIncome only among the summary types.
          schema.Append(FormatInput(indent + "<input name=\"Term\"                       desc=\"Filters report contents to include information for specified term or terms supplied. This is a comma separated list (spaces omitted after/before separating comma) of one or more Term IDs.\" {0}/>\r\n", term));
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
            reportType.Equals("AgedPayables") ) {
          // SummarizeColumnsBy goes to every summary type except AgedReceivables and BalanceSheet.
          // When a value is given, it is also pinned as _input.SummarizeColumnsBy in the GET
          // script further down.
          schema.Append(FormatInput(indent + "<input name=\"SummarizeColumnsBy\"         desc=\"The criteria by which to group the report results.\" values=\"Total,Month,Week,Days,Quarter,Year,Customers,Vendors,Classes,Departments,Employees,ProductsAndServices\" {0}/>\r\n", summarizeColumnsBy));
        }
        if (reportType.Equals("ItemSales")) {
          // ItemSales is the only summary type that also takes a due-date range.
          schema.Append(FormatInput(indent + "<input name=\"StartDueDate\"               desc=\"The startdate of which receivables are due. StartDueDate must be less than EndDueDate.\" {0}/>\r\n", startDueDate));
          schema.Append(FormatInput(indent + "<input name=\"EndDueDate\"                 desc=\"The enddate in which receivables are due. EndDueDate must be greater than StartDueDate.\" {0}/>\r\n", endDueDate));
        }
        if (reportType.Equals("AgedPayables") ||
            reportType.Equals("AgedReceivables") ) {
          // Only the two aged summary types get the aging method and period count.
          schema.Append(FormatInput(indent + "<input name=\"AgingMethod\"                desc=\"The date upon which aging is determined.\" values=\"Report_Date,Current\" {0}/>\r\n", agingMethod));
          schema.Append(FormatInput(indent + "<input name=\"NumPeriods\"                 desc=\"The number of periods to be shown in the report.\" {0}/>\r\n", numPeriods));
        }
        if (reportType.Equals("CustomerBalance")) {
          // ARPaid is offered to CustomerBalance and APPaid to VendorBalance, and to no other
          // summary type.
          schema.Append(FormatInput(indent + "<input name=\"ARPaid\"                     desc=\"The accounts receivable paid status.\" values=\"All,Paid,Unpaid\" {0}/>\r\n", arPaid));
        }
        if (reportType.Equals("VendorBalance")) {
          schema.Append(FormatInput(indent + "<input name=\"APPaid\"                     desc=\"The status of the balance.\" values=\"Paid,Unpaid,All\"  {0}/>\r\n", apPaid));
        }
      }
      else {
        // handle detail reports

        // some reports use startduedate enddue date
        if (reportType.Equals("AgedPayableDetail") ||
            reportType.Equals("AgedReceivableDetail") ||
            reportType.Equals("VendorBalanceDetail") ||
            reportType.Equals("CustomerBalanceDetail") ) {
          // These four detail types share the due-date range and ReportDate, and none of them gets
          // a StartDate and EndDate pair. The nested branches below then add each type's own
          // inputs after the shared ones.
          schema.Append(FormatInput(indent + "<input name=\"StartDueDate\"               desc=\"The startdate of which receivables are due. StartDueDate must be less than EndDueDate.\" {0}/>\r\n", startDueDate));
          schema.Append(FormatInput(indent + "<input name=\"EndDueDate\"                 desc=\"The enddate in which receivables are due. EndDueDate must be greater than StartDueDate.\" {0}/>\r\n", endDueDate));
          schema.Append(FormatInput(indent + "<input name=\"ReportDate\"                 desc=\"Start date to use for the report.\" {0}/>\r\n", reportDate));

          if (reportType.Equals("VendorBalanceDetail") ) {
            // VendorBalanceDetail offers both DateMacro and DueDateMacro, even though its only
            // explicit range inputs are the due dates written above.
            schema.Append(FormatInput(indent + "<input name=\"AccountingMethod\"           desc=\"The accounting method used in the report.\" values=\"Cash,Accrual\" {0}/>\r\n", accountingMethod));
            schema.Append(FormatInput(indent + "<input name=\"APPaid\"                     desc=\"The status of the balance.\" values=\"Paid,Unpaid,All\"  {0}/>\r\n", apPaid));
            schema.Append(FormatInput(indent + "<input name=\"DateMacro\"                  desc=\"A predefined date range. Use this if you want the report to cover a standard report date range. Otherwise, use the StartDate and EndDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", dateMacro));
            schema.Append(FormatInput(indent + "<input name=\"Department\"                 desc=\"Filters report contents to include information for specified departments if so configured in the company file. This is a comma separated list (spaces omitted after/before separating comma) of one or more Department IDs.\" {0}/>\r\n", department));
            schema.Append(FormatInput(indent + "<input name=\"DueDateMacro\"               desc=\"A predefined date range. Use this if you want the report to cover a standard report date range. Otherwise, use the StartDate and EndDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", dueDateMacro));
            schema.Append(FormatInput(indent + "<input name=\"SortBy\"                     desc=\"The column type used in sorting report rows. Specify one of the Columns from the Columns input.\" {0}/>\r\n", sortBy));
            schema.Append(FormatInput(indent + "<input name=\"SortOrder\"                  desc=\"The sort ordering.\" values=\"ascend,descend\" {0}/>\r\n", sortOrder));
            schema.Append(FormatInput(indent + "<input name=\"Term\"                       desc=\"Filters report contents to include information for specified term or terms supplied. This is a comma separated list (spaces omitted after/before separating comma) of one or more Term IDs.\" {0}/>\r\n", term));
            schema.Append(FormatInput(indent + "<input name=\"Vendor\"                     desc=\"Filters report contents to include information for specified vendors. This is a comma separated list (spaces omitted after/before separating comma) of one or more Vendor IDs.\" {0}/>\r\n", vendor));
          }
          else if (reportType.Equals("CustomerBalanceDetail") ) {
            // CustomerBalanceDetail adds aging, customer, department, shipping, sorting and term
            // inputs.
            schema.Append(FormatInput(indent + "<input name=\"AgingMethod\"                desc=\"The date upon which aging is determined.\" values=\"Report_Date,Current\" {0}/>\r\n", agingMethod));
            schema.Append(FormatInput(indent + "<input name=\"ARPaid\"                     desc=\"The accounts receivable paid status.\" values=\"All,Paid,Unpaid\" {0}/>\r\n", arPaid));
            schema.Append(FormatInput(indent + "<input name=\"Customer\"                   desc=\"Filters report contents to include information for specified customers. This is a comma separated list (spaces omitted after/before separating comma) of one or more Customer IDs.\" {0}/>\r\n", customer));
            schema.Append(FormatInput(indent + "<input name=\"Department\"                 desc=\"Filters report contents to include information for specified departments if so configured in the company file. This is a comma separated list (spaces omitted after/before separating comma) of one or more Department IDs.\" {0}/>\r\n", department));
            schema.Append(FormatInput(indent + "<input name=\"ShipVia\"                    desc=\"Filter by the shipping method as specified in Invoice's ShipMethodRef. This is the name of the shipping method.\" {0}/>\r\n", shipVia));
            schema.Append(FormatInput(indent + "<input name=\"SortBy\"                     desc=\"The column type used in sorting report rows. Specify one of the Columns from the Columns input.\" {0}/>\r\n", sortBy));
            schema.Append(FormatInput(indent + "<input name=\"SortOrder\"                  desc=\"The sort ordering.\" values=\"ascend,descend\" {0}/>\r\n", sortOrder));
            schema.Append(FormatInput(indent + "<input name=\"Term\"                       desc=\"Filters report contents to include information for specified term or terms supplied. This is a comma separated list (spaces omitted after/before separating comma) of one or more Term IDs.\" {0}/>\r\n", term));
          }
          else if (reportType.Equals("AgedReceivableDetail") ) {
            // AgedReceivableDetail adds aging period and method, customer, period count, past-due
            // days, shipping and term inputs.
            schema.Append(FormatInput(indent + "<input name=\"AgingPeriod\"                desc=\"The number of days in the aging period.\" {0}/>\r\n", agingPeriod));
            schema.Append(FormatInput(indent + "<input name=\"AgingMethod\"                desc=\"The date upon which aging is determined.\" values=\"Report_Date,Current\" {0}/>\r\n", agingMethod));
            schema.Append(FormatInput(indent + "<input name=\"Customer\"                   desc=\"Filters report contents to include information for specified customers. This is a comma separated list (spaces omitted after/before separating comma) of one or more Customer IDs.\" {0}/>\r\n", customer));
            schema.Append(FormatInput(indent + "<input name=\"NumPeriods\"                 desc=\"The number of periods to be shown in the report.\" {0}/>\r\n", numPeriods));
            schema.Append(FormatInput(indent + "<input name=\"PastDue\"                    desc=\"Filters report contents based on minimum days past due.\" {0}/>\r\n", pastDue));
            schema.Append(FormatInput(indent + "<input name=\"ShipVia\"                    desc=\"Filter by the shipping method as specified in Invoice's ShipMethodRef. This is the name of the shipping method.\" {0}/>\r\n", shipVia));
            schema.Append(FormatInput(indent + "<input name=\"Term\"                       desc=\"Filters report contents to include information for specified term or terms supplied. This is a comma separated list (spaces omitted after/before separating comma) of one or more Term IDs.\" {0}/>\r\n", term));
          }
          else if (reportType.Equals("AgedPayableDetail") ) {
            // AgedPayableDetail gets the same aging and filter inputs as AgedReceivableDetail,
            // except that it takes AccountingMethod and Vendor instead of AgingMethod and
            // Customer.
            schema.Append(FormatInput(indent + "<input name=\"AccountingMethod\"           desc=\"The accounting method used in the report.\" values=\"Cash,Accrual\" {0}/>\r\n", accountingMethod));
            schema.Append(FormatInput(indent + "<input name=\"AgingPeriod\"                desc=\"The number of days in the aging period.\" {0}/>\r\n", agingPeriod));
            schema.Append(FormatInput(indent + "<input name=\"NumPeriods\"                 desc=\"The number of periods to be shown in the report.\" {0}/>\r\n", numPeriods));
            schema.Append(FormatInput(indent + "<input name=\"PastDue\"                    desc=\"Filters report contents based on minimum days past due.\" {0}/>\r\n", pastDue));
            schema.Append(FormatInput(indent + "<input name=\"ShipVia\"                    desc=\"Filter by the shipping method as specified in Invoice's ShipMethodRef. This is the name of the shipping method.\" {0}/>\r\n", shipVia));
            schema.Append(FormatInput(indent + "<input name=\"Term\"                       desc=\"Filters report contents to include information for specified term or terms supplied. This is a comma separated list (spaces omitted after/before separating comma) of one or more Term IDs.\" {0}/>\r\n", term));
            schema.Append(FormatInput(indent + "<input name=\"Vendor\"                     desc=\"Filters report contents to include information for specified vendors. This is a comma separated list (spaces omitted after/before separating comma) of one or more Vendor IDs.\" {0}/>\r\n", vendor));
          }
        }
        // some reports use startdate and enddate
        else if (reportType.Equals("ProfitAndLossDetail") ||
                 reportType.Equals("GeneralLedger") ||
                 reportType.Equals("TransactionList") ) {
          // ProfitAndLossDetail, GeneralLedger and TransactionList share the date range,
          // DateMacro, accounting, sorting and party filters written here. Their nested branches
          // append type-specific inputs after these, so the shared inputs come first in the
          // schema.
          schema.Append(FormatInput(indent + "<input name=\"StartDate\"                  desc=\"The startdate of the report. StartDate must be less than EndDate.\" {0}/>\r\n", startDate));
          schema.Append(FormatInput(indent + "<input name=\"EndDate\"                    desc=\"The enddate of the report. EndDate must be greater than StartDate.\" {0}/>\r\n", endDate));
          schema.Append(FormatInput(indent + "<input name=\"DateMacro\"                  desc=\"A predefined date range. Use this if you want the report to cover a standard report date range. Otherwise, use the StartDate and EndDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", dateMacro));
          schema.Append(FormatInput(indent + "<input name=\"AccountingMethod\"           desc=\"The accounting method used in the report.\" values=\"Cash,Accrual\" {0}/>\r\n", accountingMethod));
          schema.Append(FormatInput(indent + "<input name=\"SourceAccountType\"          desc=\"Account type from which transactions are included in the report. This is a comma separated list (spaces omitted after/before separating comma) and may include: Bank,AccountsReceivable,OtherCurrentAsset,FixedAsset,OtherAsset,AccountsPayable,CreditCard,OtherCurrentLiability,LongTermLiability,Equity,Income,CostOfGoodsSold,Expense,OtherIncome,OtherExpense,NonPosting.\" {0}/>\r\n", sourceAccountType));
          schema.Append(FormatInput(indent + "<input name=\"SortBy\"                     desc=\"The column type used in sorting report rows. Specify one of the Columns from the Columns input.\" {0}/>\r\n", sortBy));
          schema.Append(FormatInput(indent + "<input name=\"SortOrder\"                  desc=\"The sort ordering.\" values=\"ascend,descend\" {0}/>\r\n", sortOrder));
          schema.Append(FormatInput(indent + "<input name=\"Customer\"                   desc=\"Filters report contents to include information for specified customers. This is a comma separated list (spaces omitted after/before separating comma) of one or more Customer IDs.\" {0}/>\r\n", customer));
          schema.Append(FormatInput(indent + "<input name=\"Vendor\"                     desc=\"Filters report contents to include information for specified vendors. This is a comma separated list (spaces omitted after/before separating comma) of one or more Vendor IDs.\" {0}/>\r\n", vendor));
          schema.Append(FormatInput(indent + "<input name=\"Class\"                      desc=\"Filters report contents to include information for specified classes if so configured in the company file. This is a comma separated list (spaces omitted after/before separating comma) of one or more Class IDs.\" {0}/>\r\n", classFilter));
          schema.Append(FormatInput(indent + "<input name=\"Department\"                 desc=\"Filters report contents to include information for specified departments if so configured in the company file. This is a comma separated list (spaces omitted after/before separating comma) of one or more Department IDs.\" {0}/>\r\n", department));

          if (reportType.Equals("ProfitAndLossDetail")) {
            // ProfitAndLossDetail adds account, account type, employee and payment method filters.
            schema.Append(FormatInput(indent + "<input name=\"Account\"                    desc=\"Filters report contents to include information for specified accounts. This is a comma separated list (spaces omitted after/before separating comma) of one or more Item IDs.\" {0}/>\r\n", account));
            schema.Append(FormatInput(indent + "<input name=\"AccountType\"                desc=\"Account type from which transactions are included in the report. This is a comma separated list (spaces omitted after/before separating comma) including: Bank, AccountsReceivable, OtherCurrentAsset, FixedAsset, OtherAsset, AccountsPayable, CreditCard, OtherCurrentLiability, LongTermLiability, Equity, Income, CostOfGoodsSold, Expense, OtherIncome, OtherExpense, NonPosting.\" {0}/>\r\n", accountType));
            schema.Append(FormatInput(indent + "<input name=\"Employee\"                   desc=\"Filters report contents to include information for specified employees. This is a comma separated list (spaces omitted after/before separating comma) of one or more Item IDs.\" {0}/>\r\n", employee));
            schema.Append(FormatInput(indent + "<input name=\"PaymentMethod\"              desc=\"Filter report contents based on payment method. This is a comma separated list (spaces omitted after/before separating comma) including: Cash, Check, Dinners Club, AmericanExpress, Discover, MasterCard, Visa.\" {0}/>\r\n", paymentMethod));
          }
          else if (reportType.Equals("GeneralLedger")) {
            // GeneralLedger adds account, account type and source account filters.
            schema.Append(FormatInput(indent + "<input name=\"Account\"                    desc=\"Filters report contents to include information for specified accounts. This is a comma separated list (spaces omitted after/before separating comma) of one or more Item IDs.\" {0}/>\r\n", account));
            schema.Append(FormatInput(indent + "<input name=\"AccountType\"                desc=\"Account type from which transactions are included in the report. This is a comma separated list (spaces omitted after/before separating comma) including: Bank, AccountsReceivable, OtherCurrentAsset, FixedAsset, OtherAsset, AccountsPayable, CreditCard, OtherCurrentLiability, LongTermLiability, Equity, Income, CostOfGoodsSold, Expense, OtherIncome, OtherExpense, NonPosting.\" {0}/>\r\n", accountType));
            schema.Append(FormatInput(indent + "<input name=\"SourceAccount\"              desc=\"Filters report contents to include information for specified accounts. This is a comma separated list (spaces omitted after/before separating comma) of one or more Account IDs.\" {0}/>\r\n", sourceAccount));
          }
          else if (reportType.Equals("TransactionList")) {
            // TransactionList gets the widest set of inputs, including the create, due and
            // modification date ranges with their macros. Each range end was normalized to
            // yyyy-MM-dd before being used as a default.
            schema.Append(FormatInput(indent + "<input name=\"APPaid\"                     desc=\"The status of the balance.\" values=\"Paid,Unpaid,All\"  {0}/>\r\n", apPaid));
            schema.Append(FormatInput(indent + "<input name=\"ARPaid\"                     desc=\"The accounts receivable paid status.\" values=\"All,Paid,Unpaid\" {0}/>\r\n", arPaid));
            schema.Append(FormatInput(indent + "<input name=\"BothAmount\"                 desc=\"Filters report contents to include information for specified transaction amount.\" {0}/>\r\n", bothAmount));
            schema.Append(FormatInput(indent + "<input name=\"Cleared\"                    desc=\"Filters report contents to include information for specified check status.\" values=\"Cleared,Uncleared,Reconciled,Deposited\" {0}/>\r\n", cleared));
            schema.Append(FormatInput(indent + "<input name=\"CreateDateMacro\"            desc=\"A predefined account create date range. Use this if you want the report to cover a standard date range when accounts were created. Otherwise, use the StartCreateDate and EndCreateDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", createDateMacro));
            schema.Append(FormatInput(indent + "<input name=\"DocNum\"                     desc=\"Filters report contents to include information for specified transaction number, as found in the docnum parameter of the transaction object\" {0}/>\r\n", docNum));
            schema.Append(FormatInput(indent + "<input name=\"DueDateMacro\"               desc=\"A predefined date range. Use this if you want the report to cover a standard report date range. Otherwise, use the StartDate and EndDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", dueDateMacro));
            schema.Append(FormatInput(indent + "<input name=\"GroupBy\"                    desc=\"The field in the transaction by which to group results.\" values=\"Name, Account, Transaction Type, Customer, Vendor, Employee, Location, Payment Method, Day, Week, Month, Quarter, Year, None\" {0}/>\r\n", groupBy));
            schema.Append(FormatInput(indent + "<input name=\"Item\"                       desc=\"Filters report contents to include information for specified items. This is a comma separated list (spaces omitted after/before separating comma) of one or more Item IDs.\" {0}/>\r\n", item));
            schema.Append(FormatInput(indent + "<input name=\"Memo\"                       desc=\"Filters report contents to include information for specified memo. One or more comma separated memo IDs\" {0}/>\r\n", memo));
            schema.Append(FormatInput(indent + "<input name=\"ModDateMacro\"               desc=\"A predefined report account modification date range. Use if you want the report to cover a standard report date range when accounts were modified; otherwise, use the StartModDate and EndModDate to cover an explicit report date range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", modDateMacro));
            schema.Append(FormatInput(indent + "<input name=\"PaymentMethod\"              desc=\"Filter report contents based on payment method. This is a comma separated list (spaces omitted after/before separating comma) including: Cash, Check, Dinners Club, AmericanExpress, Discover, MasterCard, Visa.\" {0}/>\r\n", paymentMethod));
            schema.Append(FormatInput(indent + "<input name=\"Printed\"                    desc=\"Filters report contents based on whether checks are printed or not.\" values=\"All,Printed,To_be_printed\" {0}/>\r\n", printed));
            schema.Append(FormatInput(indent + "<input name=\"StartCreateDate\"            desc=\"The startcreatedate of account creation to include in the report. StartCreateDate must be less than EndCreateDate.\" {0}/>\r\n", startCreateDate));
            schema.Append(FormatInput(indent + "<input name=\"EndCreateDate\"              desc=\"The endcreatedate account creation to include in the report. EndCreateDate must be greater than StartCreateDate.\" {0}/>\r\n", endCreateDate));
            schema.Append(FormatInput(indent + "<input name=\"StartDueDate\"               desc=\"The startdate of which receivables are due. StartDueDate must be less than EndDueDate.\" {0}/>\r\n", startDueDate));
            schema.Append(FormatInput(indent + "<input name=\"EndDueDate\"                 desc=\"The enddate in which receivables are due. EndDueDate must be greater than StartDueDate.\" {0}/>\r\n", endDueDate));
            schema.Append(FormatInput(indent + "<input name=\"StartModDate\"               desc=\"The startdate of which accounts were modified. StartModDate must be less than EndModDate.\" {0}/>\r\n", startModDate));
            schema.Append(FormatInput(indent + "<input name=\"EndModDate\"                 desc=\"The enddate of which accounts were modified. EndModDate must be greater than StartModDate.\" {0}/>\r\n", endModDate));
            schema.Append(FormatInput(indent + "<input name=\"Term\"                       desc=\"Filters report contents to include information for specified term or terms supplied. This is a comma separated list (spaces omitted after/before separating comma) of one or more Term IDs.\" {0}/>\r\n", term));
            schema.Append(FormatInput(indent + "<input name=\"TransactionType\"            desc=\"Filters report based on transaction type.\" values=\"CreditCardCharge,Check,Invoice,ReceivePayment,JournalEntry,Bill,CreditCardCredit,VendorCredit,Credit,BillPaymentCheck,BillPaymentCreditCard,Charge,Transfer,Deposit,Statement,BillableCharge,TimeActivity,CashPurchase,SalesReceipt,CreditMemo,CreditRefund,Estimate,InventoryQuantityAdjustment,PurchaseOrder,GlobalTaxPayment,GlobalTaxAdjustment,Service Tax Refund,Service Tax Gross Adjustment,Service Tax Reversal,Service Tax Defer,Service Tax Partial Utilisation\" {0}/>\r\n", transactionType));
          }
        }
        else if (reportType.Equals("JournalReport")) {
          // JournalReport gets a date range with its macro, journal codes and sorting, but no
          // party filters.
          schema.Append(FormatInput(indent + "<input name=\"DateMacro\"                  desc=\"A predefined date range. Use this if you want the report to cover a standard report date range. Otherwise, use the StartDate and EndDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", dateMacro));
          schema.Append(FormatInput(indent + "<input name=\"JournalCode\"                desc=\"One or more comma separated journal codes. For example AN, BQ1, VT, and so on. Default is to include data for all journal codes.\" {0}/>\r\n", journalCode));
          schema.Append(FormatInput(indent + "<input name=\"SortBy\"                     desc=\"The column type used in sorting report rows. Specify one of the Columns from the Columns input.\" {0}/>\r\n", sortBy));
          schema.Append(FormatInput(indent + "<input name=\"SortOrder\"                  desc=\"The sort ordering.\" values=\"ascend,descend\" {0}/>\r\n", sortOrder));
          schema.Append(FormatInput(indent + "<input name=\"StartDate\"                  desc=\"The startdate of the report. StartDate must be less than EndDate.\" {0}/>\r\n", startDate));
          schema.Append(FormatInput(indent + "<input name=\"EndDate\"                    desc=\"The enddate of the report. EndDate must be greater than StartDate.\" {0}/>\r\n", endDate));
        }
      }
      // TransactionListWithSplits matches none of the detail branches above, so the else branch
      // adds nothing for it. Its entire input set is written here instead.
      if (reportType.Equals("TransactionListWithSplits")) {
        schema.Append(FormatInput(indent + "<input name=\"DateMacro\"                  desc=\"A predefined date range. Use this if you want the report to cover a standard report date range. Otherwise, use the StartDate and EndDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", dateMacro));
        schema.Append(FormatInput(indent + "<input name=\"StartDate\"                  desc=\"The startdate of the report. StartDate must be less than EndDate.\" {0}/>\r\n", startDate));
        schema.Append(FormatInput(indent + "<input name=\"EndDate\"                    desc=\"The enddate of the report. EndDate must be greater than StartDate.\" {0}/>\r\n", endDate));
        schema.Append(FormatInput(indent + "<input name=\"SourceAccountType\"          desc=\"Account type from which transactions are included in the report. This is a comma separated list (spaces omitted after/before separating comma) and may include: Bank,AccountsReceivable,OtherCurrentAsset,FixedAsset,OtherAsset,AccountsPayable,CreditCard,OtherCurrentLiability,LongTermLiability,Equity,Income,CostOfGoodsSold,Expense,OtherIncome,OtherExpense,NonPosting.\" {0}/>\r\n", sourceAccountType));
        schema.Append(FormatInput(indent + "<input name=\"SortBy\"                     desc=\"The column type used in sorting report rows. Specify one of the Columns from the Columns input.\" {0}/>\r\n", sortBy));
        schema.Append(FormatInput(indent + "<input name=\"SortOrder\"                  desc=\"The sort ordering.\" values=\"ascend,descend\" {0}/>\r\n", sortOrder));
        schema.Append(FormatInput(indent + "<input name=\"DocNum\"                     desc=\"Filters report contents to include information for specified transaction number, as found in the docnum parameter of the transaction object\" {0}/>\r\n", docNum));
        schema.Append(FormatInput(indent + "<input name=\"PaymentMethod\"              desc=\"Filter report contents based on payment method. This is a comma separated list (spaces omitted after/before separating comma) including: Cash, Check, Dinners Club, AmericanExpress, Discover, MasterCard, Visa.\" {0}/>\r\n", paymentMethod));
        schema.Append(FormatInput(indent + "<input name=\"TransactionType\"            desc=\"Filters report based on transaction type.\" values=\"CreditCardCharge,Check,Invoice,ReceivePayment,JournalEntry,Bill,CreditCardCredit,VendorCredit,Credit,BillPaymentCheck,BillPaymentCreditCard,Charge,Transfer,Deposit,Statement,BillableCharge,TimeActivity,CashPurchase,SalesReceipt,CreditMemo,CreditRefund,Estimate,InventoryQuantityAdjustment,PurchaseOrder,GlobalTaxPayment,GlobalTaxAdjustment,Service Tax Refund,Service Tax Gross Adjustment,Service Tax Reversal,Service Tax Defer,Service Tax Partial Utilisation\" {0}/>\r\n", transactionType));
      }

      // Locale is offered to these three types across both branches. Its default, when given, is
      // already upper-cased.
      if (reportType.Equals("GeneralLedger") ||
          reportType.Equals("TrialBalance") ||
            reportType.Equals("JournalReport") ) {
        schema.Append(FormatInput(indent + "<input name=\"Locale\"                     desc=\"Specify the Locale of the QBOnline Company you are running this report for. This is generally needed when calling GeneralLedger and TrailBalance reports for a French company. In that case, specify the locale as FR.\" {0}/>\r\n", locale));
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
          reportType.Equals("AgedPayableDetail") ) {
        // Sixteen report types get the Indentation input. Unlike most inputs, Indentation is not
        // copied into the request parameters above; it only appears here as an input default.
        schema.Append(FormatInput(indent + "<input name=\"Indentation\"                desc=\"Add spaces at the start of values to visually identify totals and group values.\" {0}/>\r\n", indentation));
      }

        // hasCustomerColumn was set by MapColumnName during the first metadata pass, which has
        // already run. A report whose metadata holds a Customer column therefore gets a Customer
        // input whatever its type.
        if (this.hasCustomerColumn) {
                schema.Append(FormatInput(indent + "<input name=\"Customer\"                   desc=\"Filters report contents to include information for specified customers. This is a comma separated list (spaces omitted after/before separating comma) of one or more Customer IDs.\" {0}/>\r\n", customer));
        }

      schema.Append("\r\n");
      schema.Append("  </api:info>\r\n");
      schema.Append("\r\n");

      schema.Append("  <!-- Table specific information -->\r\n");
      // The table section fixes the report type as a set attribute, escaped like other values. It
      // then optionally marks JSON use and the presence of id columns.
      schema.Append("  <api:set attr=\"reporttype\" value=\"").Append(EscapeValue(reportType, true)).Append("\"/>\r\n");
      if (useJson) {
        schema.Append("  <api:set attr=\"useJson\" value=\"true\" />\r\n");
      }
      if (hasId) {
        // hasId was set in the first metadata pass, when the attr for the first id-capable column
        // was written.
        schema.Append("  <api:set attr=\"hasId\" value=\"true\" />\r\n");
      }
      schema.Append("\r\n");

      schema.Append("<!-- Operation definitions -->\r\n");
      // Opens the GET operation, nested inside the outer api:script.
      schema.Append("<api:script method=\"GET\">\r\n");
      schema.Append("\r\n");
      // Columns and SummarizeColumnsBy supplied at build time are pinned into _input for every
      // GET, after escaping.
      if (!ValueHelper.IsNullOrEmpty(columns)) {
        schema.Append("  <api:set attr=\"_input.Columns\" value=\"").Append(EscapeValue(columns, true)).Append("\"/>\r\n");
      }
      if (!ValueHelper.IsNullOrEmpty(summarizeColumnsBy)) {
        schema.Append("  <api:set attr=\"_input.SummarizeColumnsBy\" value=\"").Append(EscapeValue(summarizeColumnsBy, true)).Append("\"/>\r\n");
      }

      schema.Append("  <api:call op=\"quickbooksonlineadoOnlineExecuteReport\">\r\n");

      // usedNames is replaced with an empty list so that this pass repeats the first pass's
      // renaming exactly. Reusing the filled list would make every name collide and gain a number,
      // so the set names would no longer match the attr elements.
      usedNames = new ColumnList<string>();
      for (int i = 0; i < metadata[0].GetCount("columnname"); i++) {
        // MapColumnName runs again here. It can only set hasCustomerColumn to true again, which no
        // longer affects the inputs already written.
        string columnName = MapColumnName(metadata[0].GetAt("columnname", i));
        columnName = GetUniqueName(usedNames, columnName);
        usedNames.Add(columnName.ToLower());
        if (ValueHelper.EqualsIgnoreCase(columnName, "rowgroup") || ValueHelper.EqualsIgnoreCase(columnName, "rowtype")) {
          // rowgroup and rowtype are copied from the item attribute of the same name through
          // def(). rowid is copied through allownull() instead.
          schema.Append("    <api:set attr=\"").Append(EscapeValue(columnName, true)).Append("\" value=\"[").Append(EscapeValue(columnName, true)).Append(" | def()]\" />\r\n");
        }
        else if (ValueHelper.EqualsIgnoreCase(columnName, "rowid")) {
          schema.Append("    <api:set attr=\"").Append(EscapeValue(columnName, true)).Append("\" value=\"[").Append(EscapeValue(columnName, true)).Append(" | allownull()]\" />\r\n");
        }
        else {
          // The source position comes from i, not from the renamed name. The third metadata column
          // always reads ColumnValue3, even if it was renamed to Name2.
          schema.Append("    <api:set attr=\"").Append(EscapeValue(columnName, true)).Append("\" value=\"[ColumnValue").Append(i + 1).Append(" | def()]\" />\r\n");
        }

        // if column can be an id, add it to our metadata.
        if (ValueHelper.EqualsIgnoreCase(columnName, "Transaction_Type") || ValueHelper.EqualsIgnoreCase(columnName, "Name") || ValueHelper.EqualsIgnoreCase(columnName, "Product_Service") || ValueHelper.EqualsIgnoreCase(columnName, "CustomerName") || ValueHelper.EqualsIgnoreCase(columnName, "Account")) {
          // Id columns read ColumnId at the same 1-based position, under the same _Id name the
          // first pass declared.
          schema.Append("    <api:set attr=\"").Append(EscapeValue(GetIdBaseName(columnName) + "_Id", true)).Append("\" value=\"[ColumnId").Append(i + 1).Append(" | def()]\" />\r\n");
        }
      }
      // calling push otherwise op doesnt execute
      schema.Append("    <api:push />\r\n");

      schema.Append("  </api:call>\r\n");
      schema.Append("</api:script>\r\n");
      schema.Append("\r\n");
      // Closes the outer api:script opened by the first append.
      schema.Append("</api:script>");

      if (writeToFile) {
        // When writing to disk, location is the checked .rsd path. The text is written through
        // ReportFileWriter, and the path is returned in the schemafile attribute.
        ReportFileWriter.WriteText(context, schema.ToString(), location, 2, false);
        context.SetAttribute("schemafile", location);
      }
      else {
        // location is cleared so that the completion message below names no file when nothing was
        // written to disk.
        location = "";
        if (fileStream != null) {
          try {
            // The whole schema is written to the caller's stream as UTF-8 bytes in one call.
            fileStream.WriteAll(ValueHelper.GetUtf8Bytes(schema.ToString()));
          }
          catch (System.IO.IOException ex) {
            // An IOException from the stream is rethrown as OperationNotFoundException, with the
            // caught exception passed in.
            throw new OperationNotFoundException(ex);
          }
        }
        else {
          // With neither file output nor a stream, the schema text is UTF-8 encoded and returned
          // as base64 in the filedata attribute.
          context.SetAttribute("filedata", ValueHelper.Utf8ToBase64(schema.ToString()));
        }
      }

      context.SetAttribute("result", "success");
      // columns counts metadata entries, not written attrs. Five report columns including one Name
      // give columns=5, even though six attrs were written.
      context.SetAttribute("columns", "" + metadata[0].GetCount("columnname"));
      // The message title uses the report name; its text holds the file path, or nothing when
      // location was cleared above.
      context.Complete("Schema: " + reportName + ".rsd", "The schema " + location + " was created.");


    }
    /// <summary>
    /// Set to true by MapColumnName when a Customer column appears. Execute reads it but never
    /// resets it, and its initializer is the only place it gets the value false.
    /// </summary>
    bool hasCustomerColumn = false;
    /// <summary>
    /// Maps a report column named Customer, compared case-insensitively, to CustomerName and
    /// records that a customer column was seen. Every other name passes through unchanged.
    /// </summary>
    private string MapColumnName(string columnName) {
      string result;
      if (ValueHelper.EqualsIgnoreCase(columnName, "Customer")) { this.hasCustomerColumn = true; result = "CustomerName"; } else { result = columnName; }



      return result;
    }
    /// <summary>
    /// Maps CustomerName, compared case-insensitively, back to Customer for id naming, so its id
    /// column is Customer_Id. Every other name is returned as given, as in Name to Name_Id.
    /// </summary>
    private string GetIdBaseName(string columnName) {
      string result;
      if (ValueHelper.EqualsIgnoreCase(columnName, "Customername")) {
        result = "Customer";
      }
      else {
        result = columnName;
      }
      return result;
    }
    /// <summary>
    /// Returns columnName unchanged when its lower-cased form is unused. Otherwise it appends the
    /// smallest number from 2 upward that gives an unused lower-cased name. The caller must add the
    /// result to usedNames, which this method does not do.
    /// </summary>
    private string GetUniqueName(ColumnList<string> usedNames, string columnName) {
      string name = columnName.ToLower();
      // on a name conflict, append a number to the column name until it no longer conflicts

      string number = "";
      // i starts at 1 and is incremented before it is used, so the first suffix tried is 2, never
      // 1.
      int i = 1;
      while (usedNames.Contains(name + number)) {
        i++;
        number = "" + i;
      }
      // The suffix is added to the caller's casing, while the collision test used the lower-cased
      // form.
      string result = columnName + number;
      return result;
    }
    /// <summary>
    /// Both paths are resolved with Path.GetFullPath, so .. segments and relative parts are
    /// collapsed before they are compared.
    /// </summary>
    private static bool IsInsideFolder(string folder, string path) {
      // Trimming trailing separators and then adding exactly one makes C:\reports and C:\reports\
      // both become C:\reports\. A sibling such as C:\reports2\x.rsd then fails the prefix test.
      string baseFull = Path.GetFullPath(folder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) + Path.DirectorySeparatorChar;
      string full = Path.GetFullPath(path);
      // The comparison ignores case. The bare folder path itself never passes, because baseFull
      // ends in a separator.
      return full.StartsWith(baseFull, StringComparison.OrdinalIgnoreCase);
    }
    public string GetBlank() {
      string result = "";

      return result;
    }
    /// <summary>
    /// Fills the single {0} placeholder of an input template with default="value" when a value
    /// exists, or with nothing. For example, AccountingMethod with the value Cash ends in
    /// default="Cash" /&gt;. Because the template goes through string.Format, any literal brace
    /// added to a template would have to be doubled.
    /// </summary>
    private string FormatInput(string format, string value) {
      string result;
      if (!ValueHelper.IsNullOrEmpty(value)) {
          // The value is escaped once with EscapeXml here, whereas EscapeValue escapes twice.
          format = string.Format(format, "default=\"" + ValueHelper.EscapeXml(value) + "\"");
      } else {
        format = string.Format(format, "");
      }
      result = format;

      return result;
    }
    /// <summary>
    /// Applies EscapeXml twice and, when escapeBrackets is true, backslash-escapes \, [ and ]. Null
    /// or empty input is returned as it is. Every call in this class passes true.
    /// </summary>
    private string EscapeValue(string value, bool escapeBrackets) {
      string data = "";
      if (ValueHelper.IsNullOrEmpty(value)) {
        data = value;
      }
      else {
        value = ValueHelper.EscapeXml(ValueHelper.EscapeXml(value));
        if (escapeBrackets) {
          // Backslashes are doubled before brackets are escaped; in the reverse order, the
          // backslashes added before [ and ] would be doubled too. For example, a[1] becomes
          // a\[1\], and a\b becomes a\\b.
          value = value.Replace("\\", "\\\\").Replace("[", "\\[")
          .Replace("]", "\\]");
        }
        data = value;
      }

      return data;
    }
  }
}
