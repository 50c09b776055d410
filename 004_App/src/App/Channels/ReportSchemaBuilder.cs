using System;
using System.IO;

namespace App.Channels {
  class ReportSchemaBuilder : QueryProcessorBase, IExecutable {
    public void Execute(OperationContext context) {
      Parameters = context.Rd();
      Request = context;
      ValueHelper.SetFaultPaths(Parameters, FaultPaths.FaultDetailPaths, FaultPaths.ErrorCodePaths);
      Connection = (IConnection)context.xz("connection");
      Connection.D(ConnectionSetting.c, "CreateReport");
      OAuthSettingsBuilder.ApplyConnectionSettings(Parameters, Connection);
      string reportName = context.xf("ReportName");
      string reportDescription = context.xf("ReportDescription");

      // get all of our parameter strings and validate them
      string reportType = context.xf("ReportType");
      StreamTarget fileStream = (StreamTarget)context.xz("stream:FileStream");
      if (ValueHelper.IsNullOrEmpty(reportName)) {
        reportName = reportType;
      }
      if (ValueHelper.IsNullOrEmpty(reportDescription)) {
        reportDescription = "The QuickBooks report " + reportType;
      }
      bool writeToFile = ValueHelper.ToBool(context.xf("WriteToFile"), true);
      string location = ValueHelper.Coalesce(Connection.GetConnectionProperty("Location"), "");
      if (writeToFile) {
        if ((ValueHelper.IsNullOrEmpty(location))) {
          throw ErrorMessages.CreateError("Connection", "The connection property '{0}' must be specified.", new object[] { "Location" });
        }
        Connection.D(ConnectionSetting.V, Request.xf("OperationName"));
        string folder = location;
        location = ValueHelper.h(location, reportName + ".rsd");
        if (!IsInsideFolder(folder, location)) {
          throw ErrorMessages.CreateError("Connection", "The report name '{0}' must name a file inside the folder given by the connection property '{1}'.", new object[] { reportName, "Location" });
        }
      }
      string account = (ValueHelper.IsNullOrEmpty(context.xf("Account")) ? "" : context.xf("Account"));
      string accountType = (ValueHelper.IsNullOrEmpty(context.xf("AccountType")) ? "" : context.xf("AccountType"));
      string accountingMethod = (ValueHelper.IsNullOrEmpty(context.xf("AccountingMethod")) ? "" : context.xf("AccountingMethod"));
      string agingMethod = (ValueHelper.IsNullOrEmpty(context.xf("AgingMethod")) ? "" : context.xf("AgingMethod"));
      string agingPeriod = (ValueHelper.IsNullOrEmpty(context.xf("AgingPeriod")) ? "" : context.xf("AgingPeriod"));
      string apPaid = (ValueHelper.IsNullOrEmpty(context.xf("APPaid")) ? "" : context.xf("APPaid"));
      string arPaid = (ValueHelper.IsNullOrEmpty(context.xf("ARPaid")) ? "" : context.xf("ARPaid"));
      string bothAmount = (ValueHelper.IsNullOrEmpty(context.xf("BothAmount")) ? "" : context.xf("BothAmount"));
      string classFilter = (ValueHelper.IsNullOrEmpty(context.xf("Class")) ? "" : context.xf("Class"));
      string cleared = (ValueHelper.IsNullOrEmpty(context.xf("Cleared")) ? "" : context.xf("Cleared"));
      string columns = (ValueHelper.IsNullOrEmpty(context.xf("Columns")) ? "" : ValueHelper.Replace(context.xf("Columns"), " ", ""));
      string createDateMacro = (ValueHelper.IsNullOrEmpty(context.xf("CreateDateMacro")) ? "" : context.xf("CreateDateMacro"));
      string customer = (ValueHelper.IsNullOrEmpty(context.xf("Customer")) ? "" : context.xf("Customer"));
      string dateMacro = (ValueHelper.IsNullOrEmpty(context.xf("DateMacro")) ? "" : context.xf("DateMacro"));
      string department = (ValueHelper.IsNullOrEmpty(context.xf("Department")) ? "" : context.xf("Department"));
      string docNum = (ValueHelper.IsNullOrEmpty(context.xf("DocNum")) ? "" : context.xf("DocNum"));
      string dueDateMacro = (ValueHelper.IsNullOrEmpty(context.xf("DueDateMacro")) ? "" : context.xf("DueDateMacro"));
      string employee = (ValueHelper.IsNullOrEmpty(context.xf("Employee")) ? "" : context.xf("Employee"));
      string endCreateDate = (ValueHelper.IsNullOrEmpty(context.xf("EndCreateDate")) ? "" : context.xf("EndCreateDate"));
      string endDate = (ValueHelper.IsNullOrEmpty(context.xf("EndDate")) ? "" : context.xf("EndDate"));
      string endDueDate = (ValueHelper.IsNullOrEmpty(context.xf("EndDueDate")) ? "" : context.xf("EndDueDate"));
      string endModDate = (ValueHelper.IsNullOrEmpty(context.xf("EndModDate")) ? "" : context.xf("EndModDate"));
      string locale = (ValueHelper.IsNullOrEmpty(context.xf("Locale")) ? "" : context.xf("Locale").ToUpper());
      string groupBy = (ValueHelper.IsNullOrEmpty(context.xf("GroupBy")) ? "" : context.xf("GroupBy"));
      string item = (ValueHelper.IsNullOrEmpty(context.xf("Item")) ? "" : context.xf("Item"));
      string memo = (ValueHelper.IsNullOrEmpty(context.xf("Memo")) ? "" : context.xf("Memo"));
      string modDateMacro = (ValueHelper.IsNullOrEmpty(context.xf("ModDateMacro")) ? "" : context.xf("ModDateMacro"));
      string numPeriods = (ValueHelper.IsNullOrEmpty(context.xf("NumPeriods")) ? "" : context.xf("NumPeriods"));
      string pastDue = (ValueHelper.IsNullOrEmpty(context.xf("PastDue")) ? "" : context.xf("PastDue"));
      string paymentMethod = (ValueHelper.IsNullOrEmpty(context.xf("PaymentMethod")) ? "" : context.xf("PaymentMethod"));
      string printed = (ValueHelper.IsNullOrEmpty(context.xf("Printed")) ? "" : context.xf("Printed"));
      string reportDate = (ValueHelper.IsNullOrEmpty(context.xf("ReportDate")) ? "" : context.xf("ReportDate"));
      string shipVia = (ValueHelper.IsNullOrEmpty(context.xf("ShipVia")) ? "" : context.xf("ShipVia"));
      string sortBy = (ValueHelper.IsNullOrEmpty(context.xf("SortBy")) ? "" : context.xf("SortBy"));
      string sortOrder = (ValueHelper.IsNullOrEmpty(context.xf("SortOrder")) ? "" : context.xf("SortOrder"));
      string sourceAccount = (ValueHelper.IsNullOrEmpty(context.xf("SourceAccount")) ? "" : context.xf("SourceAccount"));
      string sourceAccountType = (ValueHelper.IsNullOrEmpty(context.xf("SourceAccountType")) ? "" : context.xf("SourceAccountType"));
      string startCreateDate = (ValueHelper.IsNullOrEmpty(context.xf("StartCreateDate")) ? "" : context.xf("StartCreateDate"));
      string startDate = (ValueHelper.IsNullOrEmpty(context.xf("StartDate")) ? "" : context.xf("StartDate"));
      string startDueDate = (ValueHelper.IsNullOrEmpty(context.xf("StartDueDate")) ? "" : context.xf("StartDueDate"));
      string startModDate = (ValueHelper.IsNullOrEmpty(context.xf("StartModDate")) ? "" : context.xf("StartModDate"));
      string summarizeColumnsBy = (ValueHelper.IsNullOrEmpty(context.xf("SummarizeColumnsBy")) ? "" : context.xf("SummarizeColumnsBy"));
      string term = (ValueHelper.IsNullOrEmpty(context.xf("Term")) ? "" : context.xf("Term"));
      string transactionType = (ValueHelper.IsNullOrEmpty(context.xf("TransactionType")) ? "" : context.xf("TransactionType"));
      string vendor = (ValueHelper.IsNullOrEmpty(context.xf("Vendor")) ? "" : context.xf("Vendor"));
      string journalCode = (ValueHelper.IsNullOrEmpty(context.xf("JournalCode")) ? "" : context.xf("JournalCode"));
      string indentation = (ValueHelper.IsNullOrEmpty(context.xf("Indentation")) ? "" : context.xf("Indentation"));
      bool useJson = ValueHelper.ToBool(Request.xf("usejson"), false);
      bool hasId = false; //identifies if we need to include a Id parameter

      // Datetime defaults
      if (!ValueHelper.IsNullOrEmpty(endCreateDate)) {
        endCreateDate = DateFormatter.F(endCreateDate, false, true).An("yyyy-MM-dd");
      }
      if (!ValueHelper.IsNullOrEmpty(endDate)) {
        endDate = DateFormatter.F(endDate, false, true).An("yyyy-MM-dd");
      }
      else if (ValueHelper.IsNullOrEmpty(dateMacro)) {
        endDate = DateFormatter.Y().An("yyyy-MM-dd");
      }
      if (!ValueHelper.IsNullOrEmpty(endDueDate)) {
        endDueDate = DateFormatter.F(endDueDate, false, true).An("yyyy-MM-dd");
      }
      if (!ValueHelper.IsNullOrEmpty(endModDate)) {
        endModDate = DateFormatter.F(endModDate, false, true).An("yyyy-MM-dd");
      }
      if (!ValueHelper.IsNullOrEmpty(startCreateDate)) {
        startCreateDate = DateFormatter.F(startCreateDate, false, true).An("yyyy-MM-dd");
      }
      if (!ValueHelper.IsNullOrEmpty(startDate)) {
        startDate = DateFormatter.F(startDate, false, true).An("yyyy-MM-dd");
      }
      else if (ValueHelper.IsNullOrEmpty(dateMacro)) {
        startDate = DateFormatter.F("01-01-1970", false, true).An("yyyy-MM-dd");
      }
      if (!ValueHelper.IsNullOrEmpty(startDueDate)) {
        startDueDate = DateFormatter.F(startDueDate, false, true).An("yyyy-MM-dd");
      }
      if (!ValueHelper.IsNullOrEmpty(startModDate)) {
        startModDate = DateFormatter.F(startModDate, false, true).An("yyyy-MM-dd");
      }
      if (!ValueHelper.IsNullOrEmpty(reportDate)) {
        reportDate = DateFormatter.F(reportDate, false, true).An("yyyy-MM-dd");
      }

      if (!ValueHelper.IsNullOrEmpty(account)) {
        Parameters.WO("Account", account);
      }
      if (!ValueHelper.IsNullOrEmpty(accountType)) {
        Parameters.WO("AccountType", accountType);
      }
      if (!ValueHelper.IsNullOrEmpty(accountingMethod)) {
        Parameters.WO("AccountingMethod", accountingMethod);
      }
      if (!ValueHelper.IsNullOrEmpty(agingMethod)) {
        Parameters.WO("AgingMethod", agingMethod);
      }
      if (!ValueHelper.IsNullOrEmpty(agingPeriod)) {
        Parameters.WO("AgingPeriod", agingPeriod);
      }
      if (!ValueHelper.IsNullOrEmpty(apPaid)) {
        Parameters.WO("APPaid", apPaid);
      }
      if (!ValueHelper.IsNullOrEmpty(arPaid)) {
        Parameters.WO("ARPaid", arPaid);
      }
      if (!ValueHelper.IsNullOrEmpty(bothAmount)) {
        Parameters.WO("BothAmount", bothAmount);
      }
      if (!ValueHelper.IsNullOrEmpty(classFilter)) {
        Parameters.WO("Class", classFilter);
      }
      if (!ValueHelper.IsNullOrEmpty(cleared)) {
        Parameters.WO("Cleared", cleared);
      }
      if (!ValueHelper.IsNullOrEmpty(columns)) {
        Parameters.WO("Columns", columns);
      }
      if (!ValueHelper.IsNullOrEmpty(createDateMacro)) {
        Parameters.WO("CreateDateMacro", createDateMacro);
      }
      if (!ValueHelper.IsNullOrEmpty(customer)) {
        Parameters.WO("Customer", customer);
      }
      if (!ValueHelper.IsNullOrEmpty(dateMacro)) {
        Parameters.WO("DateMacro", dateMacro);
      }
      if (!ValueHelper.IsNullOrEmpty(department)) {
        Parameters.WO("Department", department);
      }
      if (!ValueHelper.IsNullOrEmpty(docNum)) {
        Parameters.WO("DocNum", docNum);
      }
      if (!ValueHelper.IsNullOrEmpty(dueDateMacro)) {
        Parameters.WO("DueDateMacro", dueDateMacro);
      }
      if (!ValueHelper.IsNullOrEmpty(employee)) {
        Parameters.WO("Employee", employee);
      }
      if (!ValueHelper.IsNullOrEmpty(endCreateDate)) {
        Parameters.WO("EndCreateDate", endCreateDate);
      }
      if (!ValueHelper.IsNullOrEmpty(endDate)) {
        Parameters.WO("EndDate", endDate);
      }
      if (!ValueHelper.IsNullOrEmpty(endDueDate)) {
        Parameters.WO("EndDueDate", endDueDate);
      }
      if (!ValueHelper.IsNullOrEmpty(endModDate)) {
        Parameters.WO("EndModDate", endModDate);
      }
      if (!ValueHelper.IsNullOrEmpty(locale)) {
        Parameters.WO("Locale", locale);
      }
      if (!ValueHelper.IsNullOrEmpty(groupBy)) {
        Parameters.WO("GroupBy", groupBy);
      }
      if (!ValueHelper.IsNullOrEmpty(item)) {
        Parameters.WO("Item", item);
      }
      if (!ValueHelper.IsNullOrEmpty(memo)) {
        Parameters.WO("Memo", memo);
      }
      if (!ValueHelper.IsNullOrEmpty(modDateMacro)) {
        Parameters.WO("ModDateMacro", modDateMacro);
      }
      if (!ValueHelper.IsNullOrEmpty(numPeriods)) {
        Parameters.WO("NumPeriods", numPeriods);
      }
      if (!ValueHelper.IsNullOrEmpty(pastDue)) {
        Parameters.WO("PastDue", pastDue);
      }
      if (!ValueHelper.IsNullOrEmpty(paymentMethod)) {
        Parameters.WO("PaymentMethod", paymentMethod);
      }
      if (!ValueHelper.IsNullOrEmpty(printed)) {
        Parameters.WO("Printed", printed);
      }
      if (!ValueHelper.IsNullOrEmpty(reportDate)) {
        Parameters.WO("ReportDate", reportDate);
      }
      if (!ValueHelper.IsNullOrEmpty(shipVia)) {
        Parameters.WO("ShipVia", shipVia);
      }
      if (!ValueHelper.IsNullOrEmpty(sortBy)) {
        Parameters.WO("SortBy", sortBy);
      }
      if (!ValueHelper.IsNullOrEmpty(sortOrder)) {
        Parameters.WO("SortOrder", sortOrder);
      }
      if (!ValueHelper.IsNullOrEmpty(sourceAccount)) {
        Parameters.WO("SourceAccount", sourceAccount);
      }
      if (!ValueHelper.IsNullOrEmpty(sourceAccountType)) {
        Parameters.WO("SourceAccountType", sourceAccountType);
      }
      if (!ValueHelper.IsNullOrEmpty(startCreateDate)) {
        Parameters.WO("StartCreateDate", startCreateDate);
      }
      if (!ValueHelper.IsNullOrEmpty(startDate)) {
        Parameters.WO("StartDate", startDate);
      }
      if (!ValueHelper.IsNullOrEmpty(startDueDate)) {
        Parameters.WO("StartDueDate", startDueDate);
      }
      if (!ValueHelper.IsNullOrEmpty(startModDate)) {
        Parameters.WO("StartModDate", startModDate);
      }
      if (!ValueHelper.IsNullOrEmpty(summarizeColumnsBy)) {
        Parameters.WO("SummarizeColumnsBy", summarizeColumnsBy);
      }
      if (!ValueHelper.IsNullOrEmpty(term)) {
        Parameters.WO("Term", term);
      }
      if (!ValueHelper.IsNullOrEmpty(transactionType)) {
        Parameters.WO("TransactionType", transactionType);
      }
      if (!ValueHelper.IsNullOrEmpty(vendor)) {
        Parameters.WO("Vendor", vendor);
      }
      if (!ValueHelper.IsNullOrEmpty(journalCode)) {
        Parameters.WO("JournalCode", journalCode);
      }
      Parameters.WO("reporttype", reportType);
      Parameters.WO("PushType", "columns");
      if (useJson) {
        Parameters.WO("useJson", "true");
      }

      // get the report metadata which gets us column info
      DataRecord[] metadata = ((BatchSink)context).WS(new ReportRequestHandler(), Parameters);
      if (((metadata == null) || (metadata.Length == 0))) {
        throw ErrorMessages.CreateError("500", "A problem was encountered while creating the report schema. Unable to retrieve column metadata.", new object[0]);
      }

      // build our schema
      RequestBuilder schema = new RequestBuilder();
      schema.RB("<api:script xmlns:api=\"http://apiscript.com/ns?v1\">\r\n");
      schema.RB("\r\n");
      schema.RB("  <api:info title=\"").RB(EscapeValue(reportName, true)).RB("\" description=\"").RB(EscapeValue(reportDescription, true)).RB(".\" other:version=\"").RB("20").RB("\" other:CountSupportedServerside=\"False\">\r\n");
      string indent = "    ";

      // list to store the column names already in the schema
      // aliases can conflict if you have the column name "Name" and alias "Name" so we have to validate the names
      ColumnList<string> usedNames = new ColumnList<string>();
      for (int i = 0; i < metadata[0].RK("columnname"); i++) {
        // go through our metadata pulling out our columns
        string columnName = MapColumnName(metadata[0].Wf("columnname", i));
        string columnType = metadata[0].Wf("columntype", i);
        columnName = GetUniqueName(usedNames, columnName);
        usedNames.Add(columnName.ToLower());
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
        int typeCode = ColumnTypeResolver.P(type);
        int[] typeInfo = ColumnTypeResolver.H(Connection, typeCode, null, null, false);
        schema.RB(indent).RB("<attr name=\"").RB(EscapeValue(columnName, true)).RB("\" xs:type=\"").RB(type).RB("\"").RB(AttributeFormatter.t(typeCode, typeInfo[0], typeInfo[1], typeInfo[2])).RB(" readonly=\"true\" desc=\"A column for ").RB(EscapeValue(columnName, true)).RB(" containing ").RB(columnType).RB(" data.\"  ").RB("other:isNotAFilter").RB("=\"true\" />\r\n");

        // if column can be an id, add it to our metadata.
        if (ValueHelper.EqualsIgnoreCase(columnName, "Transaction_Type") || ValueHelper.EqualsIgnoreCase(columnName, "Name") || ValueHelper.EqualsIgnoreCase(columnName, "Product_Service") || ValueHelper.EqualsIgnoreCase(columnName, "CustomerName") || ValueHelper.EqualsIgnoreCase(columnName, "Account")) {
          hasId = true;
          typeCode = ColumnTypeResolver.P("integer");
          typeInfo = ColumnTypeResolver.H(Connection, typeCode, null, null, false);
          schema.RB(indent).RB("<attr name=\"").RB(EscapeValue(GetIdBaseName(columnName) + "_Id", true)).RB("\" xs:type=\"").RB("integer").RB("\"").RB(AttributeFormatter.t(typeCode, typeInfo[0], typeInfo[1], typeInfo[2])).RB(" readonly=\"true\" desc=\"A column for ").RB(EscapeValue(columnName + "_Id", true)).RB(" containing ").RB(columnType).RB(" data.\"  ").RB("other:isNotAFilter").RB("=\"true\" />\r\n");
        }
      }

      // add all available inputs
      // all inputs can be used for all report types, but only inputs we document as input for a given report will be supported
      schema.RB("\r\n");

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

        schema.RB(FormatInput(indent + "<input name=\"DateMacro\"                  desc=\"A predefined date range. Use this if you want the report to cover a standard report date range. Otherwise, use the StartDate and EndDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", dateMacro));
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
          schema.RB(FormatInput(indent + "<input name=\"StartDate\"                  desc=\"The startdate of the report. StartDate must be less than EndDate.\" {0}/>\r\n", startDate));
          schema.RB(FormatInput(indent + "<input name=\"EndDate\"                    desc=\"The enddate of the report. EndDate must be greater than StartDate.\" {0}/>\r\n", endDate));
        }
        if (reportType.Equals("AgedPayables") ||
            reportType.Equals("AgedReceivables") ||
            reportType.Equals("CustomerBalance") ||
            reportType.Equals("InventoryValuationSummary") ||
            reportType.Equals("VendorBalance") ) {
          schema.RB(FormatInput(indent + "<input name=\"ReportDate\"                 desc=\"Start date to use for the report.\" {0}/>\r\n", reportDate));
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
            reportType.Equals("VendorBalance") ) {
          schema.RB(FormatInput(indent + "<input name=\"AccountingMethod\"           desc=\"The accounting method used in the report.\" values=\"Cash,Accrual\" {0}/>\r\n", accountingMethod));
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
          schema.RB(FormatInput(indent + "<input name=\"Customer\"                   desc=\"Filters report contents to include information for specified customers. This is a comma separated list (spaces omitted after/before separating comma) of one or more Customer IDs.\" {0}/>\r\n", customer));
          schema.RB(FormatInput(indent + "<input name=\"Department\"                 desc=\"Filters report contents to include information for specified departments if so configured in the company file. This is a comma separated list (spaces omitted after/before separating comma) of one or more Department IDs.\" {0}/>\r\n", department));
        }
        if (reportType.Equals("AgedPayables") ||
            reportType.Equals("BalanceSheet") ||
            reportType.Equals("CashFlow") ||
            reportType.Equals("CustomerBalance") ||
            reportType.Equals("CustomerIncome") ||
            reportType.Equals("ProfitAndLoss") ||
            reportType.Equals("VendorBalance") ||
            reportType.Equals("VendorExpenses") ) {
          schema.RB(FormatInput(indent + "<input name=\"Vendor\"                     desc=\"Filters report contents to include information for specified vendors. This is a comma separated list (spaces omitted after/before separating comma) of one or more Vendor IDs.\" {0}/>\r\n", vendor));
        }
        if (reportType.Equals("BalanceSheet") ||
            reportType.Equals("CashFlow") ||
            reportType.Equals("ClassSales") ||
            reportType.Equals("CustomerIncome") ||
            reportType.Equals("DepartmentSales") ||
            reportType.Equals("ItemSales") ||
            reportType.Equals("ProfitAndLoss") ||
            reportType.Equals("VendorExpenses") ) {
          schema.RB(FormatInput(indent + "<input name=\"Class\"                      desc=\"Filters report contents to include information for specified classes if so configured in the company file. This is a comma separated list (spaces omitted after/before separating comma) of one or more Class IDs.\" {0}/>\r\n", classFilter));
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
          schema.RB(FormatInput(indent + "<input name=\"Item\"                       desc=\"Filters report contents to include information for specified items. This is a comma separated list (spaces omitted after/before separating comma) of one or more Item IDs.\" {0}/>\r\n", item));
        }
        if (reportType.Equals("CustomerIncome")) {
          schema.RB(FormatInput(indent + "<input name=\"Term\"                       desc=\"Filters report contents to include information for specified term or terms supplied. This is a comma separated list (spaces omitted after/before separating comma) of one or more Term IDs.\" {0}/>\r\n", term));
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
          schema.RB(FormatInput(indent + "<input name=\"SummarizeColumnsBy\"         desc=\"The criteria by which to group the report results.\" values=\"Total,Month,Week,Days,Quarter,Year,Customers,Vendors,Classes,Departments,Employees,ProductsAndServices\" {0}/>\r\n", summarizeColumnsBy));
        }
        if (reportType.Equals("ItemSales")) {
          schema.RB(FormatInput(indent + "<input name=\"StartDueDate\"               desc=\"The startdate of which receivables are due. StartDueDate must be less than EndDueDate.\" {0}/>\r\n", startDueDate));
          schema.RB(FormatInput(indent + "<input name=\"EndDueDate\"                 desc=\"The enddate in which receivables are due. EndDueDate must be greater than StartDueDate.\" {0}/>\r\n", endDueDate));
        }
        if (reportType.Equals("AgedPayables") ||
            reportType.Equals("AgedReceivables") ) {
          schema.RB(FormatInput(indent + "<input name=\"AgingMethod\"                desc=\"The date upon which aging is determined.\" values=\"Report_Date,Current\" {0}/>\r\n", agingMethod));
          schema.RB(FormatInput(indent + "<input name=\"NumPeriods\"                 desc=\"The number of periods to be shown in the report.\" {0}/>\r\n", numPeriods));
        }
        if (reportType.Equals("CustomerBalance")) {
          schema.RB(FormatInput(indent + "<input name=\"ARPaid\"                     desc=\"The accounts receivable paid status.\" values=\"All,Paid,Unpaid\" {0}/>\r\n", arPaid));
        }
        if (reportType.Equals("VendorBalance")) {
          schema.RB(FormatInput(indent + "<input name=\"APPaid\"                     desc=\"The status of the balance.\" values=\"Paid,Unpaid,All\"  {0}/>\r\n", apPaid));
        }
      }
      else {
        // handle detail reports

        // some reports use startduedate enddue date
        if (reportType.Equals("AgedPayableDetail") ||
            reportType.Equals("AgedReceivableDetail") ||
            reportType.Equals("VendorBalanceDetail") ||
            reportType.Equals("CustomerBalanceDetail") ) {
          schema.RB(FormatInput(indent + "<input name=\"StartDueDate\"               desc=\"The startdate of which receivables are due. StartDueDate must be less than EndDueDate.\" {0}/>\r\n", startDueDate));
          schema.RB(FormatInput(indent + "<input name=\"EndDueDate\"                 desc=\"The enddate in which receivables are due. EndDueDate must be greater than StartDueDate.\" {0}/>\r\n", endDueDate));
          schema.RB(FormatInput(indent + "<input name=\"ReportDate\"                 desc=\"Start date to use for the report.\" {0}/>\r\n", reportDate));

          if (reportType.Equals("VendorBalanceDetail") ) {
            schema.RB(FormatInput(indent + "<input name=\"AccountingMethod\"           desc=\"The accounting method used in the report.\" values=\"Cash,Accrual\" {0}/>\r\n", accountingMethod));
            schema.RB(FormatInput(indent + "<input name=\"APPaid\"                     desc=\"The status of the balance.\" values=\"Paid,Unpaid,All\"  {0}/>\r\n", apPaid));
            schema.RB(FormatInput(indent + "<input name=\"DateMacro\"                  desc=\"A predefined date range. Use this if you want the report to cover a standard report date range. Otherwise, use the StartDate and EndDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", dateMacro));
            schema.RB(FormatInput(indent + "<input name=\"Department\"                 desc=\"Filters report contents to include information for specified departments if so configured in the company file. This is a comma separated list (spaces omitted after/before separating comma) of one or more Department IDs.\" {0}/>\r\n", department));
            schema.RB(FormatInput(indent + "<input name=\"DueDateMacro\"               desc=\"A predefined date range. Use this if you want the report to cover a standard report date range. Otherwise, use the StartDate and EndDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", dueDateMacro));
            schema.RB(FormatInput(indent + "<input name=\"SortBy\"                     desc=\"The column type used in sorting report rows. Specify one of the Columns from the Columns input.\" {0}/>\r\n", sortBy));
            schema.RB(FormatInput(indent + "<input name=\"SortOrder\"                  desc=\"The sort ordering.\" values=\"ascend,descend\" {0}/>\r\n", sortOrder));
            schema.RB(FormatInput(indent + "<input name=\"Term\"                       desc=\"Filters report contents to include information for specified term or terms supplied. This is a comma separated list (spaces omitted after/before separating comma) of one or more Term IDs.\" {0}/>\r\n", term));
            schema.RB(FormatInput(indent + "<input name=\"Vendor\"                     desc=\"Filters report contents to include information for specified vendors. This is a comma separated list (spaces omitted after/before separating comma) of one or more Vendor IDs.\" {0}/>\r\n", vendor));
          }
          else if (reportType.Equals("CustomerBalanceDetail") ) {
            schema.RB(FormatInput(indent + "<input name=\"AgingMethod\"                desc=\"The date upon which aging is determined.\" values=\"Report_Date,Current\" {0}/>\r\n", agingMethod));
            schema.RB(FormatInput(indent + "<input name=\"ARPaid\"                     desc=\"The accounts receivable paid status.\" values=\"All,Paid,Unpaid\" {0}/>\r\n", arPaid));
            schema.RB(FormatInput(indent + "<input name=\"Customer\"                   desc=\"Filters report contents to include information for specified customers. This is a comma separated list (spaces omitted after/before separating comma) of one or more Customer IDs.\" {0}/>\r\n", customer));
            schema.RB(FormatInput(indent + "<input name=\"Department\"                 desc=\"Filters report contents to include information for specified departments if so configured in the company file. This is a comma separated list (spaces omitted after/before separating comma) of one or more Department IDs.\" {0}/>\r\n", department));
            schema.RB(FormatInput(indent + "<input name=\"ShipVia\"                    desc=\"Filter by the shipping method as specified in Invoice's ShipMethodRef. This is the name of the shipping method.\" {0}/>\r\n", shipVia));
            schema.RB(FormatInput(indent + "<input name=\"SortBy\"                     desc=\"The column type used in sorting report rows. Specify one of the Columns from the Columns input.\" {0}/>\r\n", sortBy));
            schema.RB(FormatInput(indent + "<input name=\"SortOrder\"                  desc=\"The sort ordering.\" values=\"ascend,descend\" {0}/>\r\n", sortOrder));
            schema.RB(FormatInput(indent + "<input name=\"Term\"                       desc=\"Filters report contents to include information for specified term or terms supplied. This is a comma separated list (spaces omitted after/before separating comma) of one or more Term IDs.\" {0}/>\r\n", term));
          }
          else if (reportType.Equals("AgedReceivableDetail") ) {
            schema.RB(FormatInput(indent + "<input name=\"AgingPeriod\"                desc=\"The number of days in the aging period.\" {0}/>\r\n", agingPeriod));
            schema.RB(FormatInput(indent + "<input name=\"AgingMethod\"                desc=\"The date upon which aging is determined.\" values=\"Report_Date,Current\" {0}/>\r\n", agingMethod));
            schema.RB(FormatInput(indent + "<input name=\"Customer\"                   desc=\"Filters report contents to include information for specified customers. This is a comma separated list (spaces omitted after/before separating comma) of one or more Customer IDs.\" {0}/>\r\n", customer));
            schema.RB(FormatInput(indent + "<input name=\"NumPeriods\"                 desc=\"The number of periods to be shown in the report.\" {0}/>\r\n", numPeriods));
            schema.RB(FormatInput(indent + "<input name=\"PastDue\"                    desc=\"Filters report contents based on minimum days past due.\" {0}/>\r\n", pastDue));
            schema.RB(FormatInput(indent + "<input name=\"ShipVia\"                    desc=\"Filter by the shipping method as specified in Invoice's ShipMethodRef. This is the name of the shipping method.\" {0}/>\r\n", shipVia));
            schema.RB(FormatInput(indent + "<input name=\"Term\"                       desc=\"Filters report contents to include information for specified term or terms supplied. This is a comma separated list (spaces omitted after/before separating comma) of one or more Term IDs.\" {0}/>\r\n", term));
          }
          else if (reportType.Equals("AgedPayableDetail") ) {
            schema.RB(FormatInput(indent + "<input name=\"AccountingMethod\"           desc=\"The accounting method used in the report.\" values=\"Cash,Accrual\" {0}/>\r\n", accountingMethod));
            schema.RB(FormatInput(indent + "<input name=\"AgingPeriod\"                desc=\"The number of days in the aging period.\" {0}/>\r\n", agingPeriod));
            schema.RB(FormatInput(indent + "<input name=\"NumPeriods\"                 desc=\"The number of periods to be shown in the report.\" {0}/>\r\n", numPeriods));
            schema.RB(FormatInput(indent + "<input name=\"PastDue\"                    desc=\"Filters report contents based on minimum days past due.\" {0}/>\r\n", pastDue));
            schema.RB(FormatInput(indent + "<input name=\"ShipVia\"                    desc=\"Filter by the shipping method as specified in Invoice's ShipMethodRef. This is the name of the shipping method.\" {0}/>\r\n", shipVia));
            schema.RB(FormatInput(indent + "<input name=\"Term\"                       desc=\"Filters report contents to include information for specified term or terms supplied. This is a comma separated list (spaces omitted after/before separating comma) of one or more Term IDs.\" {0}/>\r\n", term));
            schema.RB(FormatInput(indent + "<input name=\"Vendor\"                     desc=\"Filters report contents to include information for specified vendors. This is a comma separated list (spaces omitted after/before separating comma) of one or more Vendor IDs.\" {0}/>\r\n", vendor));
          }
        }
        // some reports use startdate and enddate
        else if (reportType.Equals("ProfitAndLossDetail") ||
                 reportType.Equals("GeneralLedger") ||
                 reportType.Equals("TransactionList") ) {
          schema.RB(FormatInput(indent + "<input name=\"StartDate\"                  desc=\"The startdate of the report. StartDate must be less than EndDate.\" {0}/>\r\n", startDate));
          schema.RB(FormatInput(indent + "<input name=\"EndDate\"                    desc=\"The enddate of the report. EndDate must be greater than StartDate.\" {0}/>\r\n", endDate));
          schema.RB(FormatInput(indent + "<input name=\"DateMacro\"                  desc=\"A predefined date range. Use this if you want the report to cover a standard report date range. Otherwise, use the StartDate and EndDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", dateMacro));
          schema.RB(FormatInput(indent + "<input name=\"AccountingMethod\"           desc=\"The accounting method used in the report.\" values=\"Cash,Accrual\" {0}/>\r\n", accountingMethod));
          schema.RB(FormatInput(indent + "<input name=\"SourceAccountType\"          desc=\"Account type from which transactions are included in the report. This is a comma separated list (spaces omitted after/before separating comma) and may include: Bank,AccountsReceivable,OtherCurrentAsset,FixedAsset,OtherAsset,AccountsPayable,CreditCard,OtherCurrentLiability,LongTermLiability,Equity,Income,CostOfGoodsSold,Expense,OtherIncome,OtherExpense,NonPosting.\" {0}/>\r\n", sourceAccountType));
          schema.RB(FormatInput(indent + "<input name=\"SortBy\"                     desc=\"The column type used in sorting report rows. Specify one of the Columns from the Columns input.\" {0}/>\r\n", sortBy));
          schema.RB(FormatInput(indent + "<input name=\"SortOrder\"                  desc=\"The sort ordering.\" values=\"ascend,descend\" {0}/>\r\n", sortOrder));
          schema.RB(FormatInput(indent + "<input name=\"Customer\"                   desc=\"Filters report contents to include information for specified customers. This is a comma separated list (spaces omitted after/before separating comma) of one or more Customer IDs.\" {0}/>\r\n", customer));
          schema.RB(FormatInput(indent + "<input name=\"Vendor\"                     desc=\"Filters report contents to include information for specified vendors. This is a comma separated list (spaces omitted after/before separating comma) of one or more Vendor IDs.\" {0}/>\r\n", vendor));
          schema.RB(FormatInput(indent + "<input name=\"Class\"                      desc=\"Filters report contents to include information for specified classes if so configured in the company file. This is a comma separated list (spaces omitted after/before separating comma) of one or more Class IDs.\" {0}/>\r\n", classFilter));
          schema.RB(FormatInput(indent + "<input name=\"Department\"                 desc=\"Filters report contents to include information for specified departments if so configured in the company file. This is a comma separated list (spaces omitted after/before separating comma) of one or more Department IDs.\" {0}/>\r\n", department));

          if (reportType.Equals("ProfitAndLossDetail")) {
            schema.RB(FormatInput(indent + "<input name=\"Account\"                    desc=\"Filters report contents to include information for specified accounts. This is a comma separated list (spaces omitted after/before separating comma) of one or more Item IDs.\" {0}/>\r\n", account));
            schema.RB(FormatInput(indent + "<input name=\"AccountType\"                desc=\"Account type from which transactions are included in the report. This is a comma separated list (spaces omitted after/before separating comma) including: Bank, AccountsReceivable, OtherCurrentAsset, FixedAsset, OtherAsset, AccountsPayable, CreditCard, OtherCurrentLiability, LongTermLiability, Equity, Income, CostOfGoodsSold, Expense, OtherIncome, OtherExpense, NonPosting.\" {0}/>\r\n", accountType));
            schema.RB(FormatInput(indent + "<input name=\"Employee\"                   desc=\"Filters report contents to include information for specified employees. This is a comma separated list (spaces omitted after/before separating comma) of one or more Item IDs.\" {0}/>\r\n", employee));
            schema.RB(FormatInput(indent + "<input name=\"PaymentMethod\"              desc=\"Filter report contents based on payment method. This is a comma separated list (spaces omitted after/before separating comma) including: Cash, Check, Dinners Club, AmericanExpress, Discover, MasterCard, Visa.\" {0}/>\r\n", paymentMethod));
          }
          else if (reportType.Equals("GeneralLedger")) {
            schema.RB(FormatInput(indent + "<input name=\"Account\"                    desc=\"Filters report contents to include information for specified accounts. This is a comma separated list (spaces omitted after/before separating comma) of one or more Item IDs.\" {0}/>\r\n", account));
            schema.RB(FormatInput(indent + "<input name=\"AccountType\"                desc=\"Account type from which transactions are included in the report. This is a comma separated list (spaces omitted after/before separating comma) including: Bank, AccountsReceivable, OtherCurrentAsset, FixedAsset, OtherAsset, AccountsPayable, CreditCard, OtherCurrentLiability, LongTermLiability, Equity, Income, CostOfGoodsSold, Expense, OtherIncome, OtherExpense, NonPosting.\" {0}/>\r\n", accountType));
            schema.RB(FormatInput(indent + "<input name=\"SourceAccount\"              desc=\"Filters report contents to include information for specified accounts. This is a comma separated list (spaces omitted after/before separating comma) of one or more Account IDs.\" {0}/>\r\n", sourceAccount));
          }
          else if (reportType.Equals("TransactionList")) {
            schema.RB(FormatInput(indent + "<input name=\"APPaid\"                     desc=\"The status of the balance.\" values=\"Paid,Unpaid,All\"  {0}/>\r\n", apPaid));
            schema.RB(FormatInput(indent + "<input name=\"ARPaid\"                     desc=\"The accounts receivable paid status.\" values=\"All,Paid,Unpaid\" {0}/>\r\n", arPaid));
            schema.RB(FormatInput(indent + "<input name=\"BothAmount\"                 desc=\"Filters report contents to include information for specified transaction amount.\" {0}/>\r\n", bothAmount));
            schema.RB(FormatInput(indent + "<input name=\"Cleared\"                    desc=\"Filters report contents to include information for specified check status.\" values=\"Cleared,Uncleared,Reconciled,Deposited\" {0}/>\r\n", cleared));
            schema.RB(FormatInput(indent + "<input name=\"CreateDateMacro\"            desc=\"A predefined account create date range. Use this if you want the report to cover a standard date range when accounts were created. Otherwise, use the StartCreateDate and EndCreateDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", createDateMacro));
            schema.RB(FormatInput(indent + "<input name=\"DocNum\"                     desc=\"Filters report contents to include information for specified transaction number, as found in the docnum parameter of the transaction object\" {0}/>\r\n", docNum));
            schema.RB(FormatInput(indent + "<input name=\"DueDateMacro\"               desc=\"A predefined date range. Use this if you want the report to cover a standard report date range. Otherwise, use the StartDate and EndDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", dueDateMacro));
            schema.RB(FormatInput(indent + "<input name=\"GroupBy\"                    desc=\"The field in the transaction by which to group results.\" values=\"Name, Account, Transaction Type, Customer, Vendor, Employee, Location, Payment Method, Day, Week, Month, Quarter, Year, None\" {0}/>\r\n", groupBy));
            schema.RB(FormatInput(indent + "<input name=\"Item\"                       desc=\"Filters report contents to include information for specified items. This is a comma separated list (spaces omitted after/before separating comma) of one or more Item IDs.\" {0}/>\r\n", item));
            schema.RB(FormatInput(indent + "<input name=\"Memo\"                       desc=\"Filters report contents to include information for specified memo. One or more comma separated memo IDs\" {0}/>\r\n", memo));
            schema.RB(FormatInput(indent + "<input name=\"ModDateMacro\"               desc=\"A predefined report account modification date range. Use if you want the report to cover a standard report date range when accounts were modified; otherwise, use the StartModDate and EndModDate to cover an explicit report date range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", modDateMacro));
            schema.RB(FormatInput(indent + "<input name=\"PaymentMethod\"              desc=\"Filter report contents based on payment method. This is a comma separated list (spaces omitted after/before separating comma) including: Cash, Check, Dinners Club, AmericanExpress, Discover, MasterCard, Visa.\" {0}/>\r\n", paymentMethod));
            schema.RB(FormatInput(indent + "<input name=\"Printed\"                    desc=\"Filters report contents based on whether checks are printed or not.\" values=\"All,Printed,To_be_printed\" {0}/>\r\n", printed));
            schema.RB(FormatInput(indent + "<input name=\"StartCreateDate\"            desc=\"The startcreatedate of account creation to include in the report. StartCreateDate must be less than EndCreateDate.\" {0}/>\r\n", startCreateDate));
            schema.RB(FormatInput(indent + "<input name=\"EndCreateDate\"              desc=\"The endcreatedate account creation to include in the report. EndCreateDate must be greater than StartCreateDate.\" {0}/>\r\n", endCreateDate));
            schema.RB(FormatInput(indent + "<input name=\"StartDueDate\"               desc=\"The startdate of which receivables are due. StartDueDate must be less than EndDueDate.\" {0}/>\r\n", startDueDate));
            schema.RB(FormatInput(indent + "<input name=\"EndDueDate\"                 desc=\"The enddate in which receivables are due. EndDueDate must be greater than StartDueDate.\" {0}/>\r\n", endDueDate));
            schema.RB(FormatInput(indent + "<input name=\"StartModDate\"               desc=\"The startdate of which accounts were modified. StartModDate must be less than EndModDate.\" {0}/>\r\n", startModDate));
            schema.RB(FormatInput(indent + "<input name=\"EndModDate\"                 desc=\"The enddate of which accounts were modified. EndModDate must be greater than StartModDate.\" {0}/>\r\n", endModDate));
            schema.RB(FormatInput(indent + "<input name=\"Term\"                       desc=\"Filters report contents to include information for specified term or terms supplied. This is a comma separated list (spaces omitted after/before separating comma) of one or more Term IDs.\" {0}/>\r\n", term));
            schema.RB(FormatInput(indent + "<input name=\"TransactionType\"            desc=\"Filters report based on transaction type.\" values=\"CreditCardCharge,Check,Invoice,ReceivePayment,JournalEntry,Bill,CreditCardCredit,VendorCredit,Credit,BillPaymentCheck,BillPaymentCreditCard,Charge,Transfer,Deposit,Statement,BillableCharge,TimeActivity,CashPurchase,SalesReceipt,CreditMemo,CreditRefund,Estimate,InventoryQuantityAdjustment,PurchaseOrder,GlobalTaxPayment,GlobalTaxAdjustment,Service Tax Refund,Service Tax Gross Adjustment,Service Tax Reversal,Service Tax Defer,Service Tax Partial Utilisation\" {0}/>\r\n", transactionType));
          }
        }
        else if (reportType.Equals("JournalReport")) {
          schema.RB(FormatInput(indent + "<input name=\"DateMacro\"                  desc=\"A predefined date range. Use this if you want the report to cover a standard report date range. Otherwise, use the StartDate and EndDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", dateMacro));
          schema.RB(FormatInput(indent + "<input name=\"JournalCode\"                desc=\"One or more comma separated journal codes. For example AN, BQ1, VT, and so on. Default is to include data for all journal codes.\" {0}/>\r\n", journalCode));
          schema.RB(FormatInput(indent + "<input name=\"SortBy\"                     desc=\"The column type used in sorting report rows. Specify one of the Columns from the Columns input.\" {0}/>\r\n", sortBy));
          schema.RB(FormatInput(indent + "<input name=\"SortOrder\"                  desc=\"The sort ordering.\" values=\"ascend,descend\" {0}/>\r\n", sortOrder));
          schema.RB(FormatInput(indent + "<input name=\"StartDate\"                  desc=\"The startdate of the report. StartDate must be less than EndDate.\" {0}/>\r\n", startDate));
          schema.RB(FormatInput(indent + "<input name=\"EndDate\"                    desc=\"The enddate of the report. EndDate must be greater than StartDate.\" {0}/>\r\n", endDate));
        }
      }
      if (reportType.Equals("TransactionListWithSplits")) {
        schema.RB(FormatInput(indent + "<input name=\"DateMacro\"                  desc=\"A predefined date range. Use this if you want the report to cover a standard report date range. Otherwise, use the StartDate and EndDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", dateMacro));
        schema.RB(FormatInput(indent + "<input name=\"StartDate\"                  desc=\"The startdate of the report. StartDate must be less than EndDate.\" {0}/>\r\n", startDate));
        schema.RB(FormatInput(indent + "<input name=\"EndDate\"                    desc=\"The enddate of the report. EndDate must be greater than StartDate.\" {0}/>\r\n", endDate));
        schema.RB(FormatInput(indent + "<input name=\"SourceAccountType\"          desc=\"Account type from which transactions are included in the report. This is a comma separated list (spaces omitted after/before separating comma) and may include: Bank,AccountsReceivable,OtherCurrentAsset,FixedAsset,OtherAsset,AccountsPayable,CreditCard,OtherCurrentLiability,LongTermLiability,Equity,Income,CostOfGoodsSold,Expense,OtherIncome,OtherExpense,NonPosting.\" {0}/>\r\n", sourceAccountType));
        schema.RB(FormatInput(indent + "<input name=\"SortBy\"                     desc=\"The column type used in sorting report rows. Specify one of the Columns from the Columns input.\" {0}/>\r\n", sortBy));
        schema.RB(FormatInput(indent + "<input name=\"SortOrder\"                  desc=\"The sort ordering.\" values=\"ascend,descend\" {0}/>\r\n", sortOrder));
        schema.RB(FormatInput(indent + "<input name=\"DocNum\"                     desc=\"Filters report contents to include information for specified transaction number, as found in the docnum parameter of the transaction object\" {0}/>\r\n", docNum));
        schema.RB(FormatInput(indent + "<input name=\"PaymentMethod\"              desc=\"Filter report contents based on payment method. This is a comma separated list (spaces omitted after/before separating comma) including: Cash, Check, Dinners Club, AmericanExpress, Discover, MasterCard, Visa.\" {0}/>\r\n", paymentMethod));
        schema.RB(FormatInput(indent + "<input name=\"TransactionType\"            desc=\"Filters report based on transaction type.\" values=\"CreditCardCharge,Check,Invoice,ReceivePayment,JournalEntry,Bill,CreditCardCredit,VendorCredit,Credit,BillPaymentCheck,BillPaymentCreditCard,Charge,Transfer,Deposit,Statement,BillableCharge,TimeActivity,CashPurchase,SalesReceipt,CreditMemo,CreditRefund,Estimate,InventoryQuantityAdjustment,PurchaseOrder,GlobalTaxPayment,GlobalTaxAdjustment,Service Tax Refund,Service Tax Gross Adjustment,Service Tax Reversal,Service Tax Defer,Service Tax Partial Utilisation\" {0}/>\r\n", transactionType));
      }

      if (reportType.Equals("GeneralLedger") ||
          reportType.Equals("TrialBalance") ||
            reportType.Equals("JournalReport") ) {
        schema.RB(FormatInput(indent + "<input name=\"Locale\"                     desc=\"Specify the Locale of the QBOnline Company you are running this report for. This is generally needed when calling GeneralLedger and TrailBalance reports for a French company. In that case, specify the locale as FR.\" {0}/>\r\n", locale));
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
        schema.RB(FormatInput(indent + "<input name=\"Indentation\"                desc=\"Add spaces at the start of values to visually identify totals and group values.\" {0}/>\r\n", indentation));
      }

        if (this.hasCustomerColumn) {
                schema.RB(FormatInput(indent + "<input name=\"Customer\"                   desc=\"Filters report contents to include information for specified customers. This is a comma separated list (spaces omitted after/before separating comma) of one or more Customer IDs.\" {0}/>\r\n", customer));
        }

      schema.RB("\r\n");
      schema.RB("  </api:info>\r\n");
      schema.RB("\r\n");

      schema.RB("  <!-- Table specific information -->\r\n");
      schema.RB("  <api:set attr=\"reporttype\" value=\"").RB(EscapeValue(reportType, true)).RB("\"/>\r\n");
      if (useJson) {
        schema.RB("  <api:set attr=\"useJson\" value=\"true\" />\r\n");
      }
      if (hasId) {
        schema.RB("  <api:set attr=\"hasId\" value=\"true\" />\r\n");
      }
      schema.RB("\r\n");

      schema.RB("<!-- Operation definitions -->\r\n");
      schema.RB("<api:script method=\"GET\">\r\n");
      schema.RB("\r\n");
      if (!ValueHelper.IsNullOrEmpty(columns)) {
        schema.RB("  <api:set attr=\"_input.Columns\" value=\"").RB(EscapeValue(columns, true)).RB("\"/>\r\n");
      }
      if (!ValueHelper.IsNullOrEmpty(summarizeColumnsBy)) {
        schema.RB("  <api:set attr=\"_input.SummarizeColumnsBy\" value=\"").RB(EscapeValue(summarizeColumnsBy, true)).RB("\"/>\r\n");
      }

      schema.RB("  <api:call op=\"quickbooksonlineadoOnlineExecuteReport\">\r\n");

      usedNames = new ColumnList<string>();
      for (int i = 0; i < metadata[0].RK("columnname"); i++) {
        string columnName = MapColumnName(metadata[0].Wf("columnname", i));
        columnName = GetUniqueName(usedNames, columnName);
        usedNames.Add(columnName.ToLower());
        if (ValueHelper.EqualsIgnoreCase(columnName, "rowgroup") || ValueHelper.EqualsIgnoreCase(columnName, "rowtype")) {
          schema.RB("    <api:set attr=\"").RB(EscapeValue(columnName, true)).RB("\" value=\"[").RB(EscapeValue(columnName, true)).RB(" | def()]\" />\r\n");
        }
        else if (ValueHelper.EqualsIgnoreCase(columnName, "rowid")) {
          schema.RB("    <api:set attr=\"").RB(EscapeValue(columnName, true)).RB("\" value=\"[").RB(EscapeValue(columnName, true)).RB(" | allownull()]\" />\r\n");
        }
        else {
          schema.RB("    <api:set attr=\"").RB(EscapeValue(columnName, true)).RB("\" value=\"[ColumnValue").RB(i + 1).RB(" | def()]\" />\r\n");
        }

        // if column can be an id, add it to our metadata.
        if (ValueHelper.EqualsIgnoreCase(columnName, "Transaction_Type") || ValueHelper.EqualsIgnoreCase(columnName, "Name") || ValueHelper.EqualsIgnoreCase(columnName, "Product_Service") || ValueHelper.EqualsIgnoreCase(columnName, "CustomerName") || ValueHelper.EqualsIgnoreCase(columnName, "Account")) {
          schema.RB("    <api:set attr=\"").RB(EscapeValue(GetIdBaseName(columnName) + "_Id", true)).RB("\" value=\"[ColumnId").RB(i + 1).RB(" | def()]\" />\r\n");
        }
      }
      // calling push otherwise op doesnt execute
      schema.RB("    <api:push />\r\n");

      schema.RB("  </api:call>\r\n");
      schema.RB("</api:script>\r\n");
      schema.RB("\r\n");
      schema.RB("</api:script>");

      if (writeToFile) {
        ReportFileWriter.X(context, schema.ToString(), location, 2, false);
        context.Kp("schemafile", location);
      }
      else {
        location = "";
        if (fileStream != null) {
          try {
            fileStream.xx(ValueHelper.UY(schema.ToString()));
          }
          catch (System.IO.IOException ex) {
            throw new OperationNotFoundException(ex);
          }
        }
        else {
          context.Kp("filedata", ValueHelper.vz(schema.ToString()));
        }
      }

      context.Kp("result", "success");
      context.Kp("columns", "" + metadata[0].RK("columnname"));
      context.KB("Schema: " + reportName + ".rsd", "The schema " + location + " was created.");


    }
    bool hasCustomerColumn = false;
    private string MapColumnName(string columnName) {
      string result;
      if (ValueHelper.EqualsIgnoreCase(columnName, "Customer")) { this.hasCustomerColumn = true; result = "CustomerName"; } else { result = columnName; }



      return result;
    }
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
    private string GetUniqueName(ColumnList<string> usedNames, string columnName) {
      string name = columnName.ToLower();
      // on a name conflict, append a number to the column name until it no longer conflicts

      string number = "";
      int i = 1;
      while (usedNames.Contains(name + number)) {
        i++;
        number = "" + i;
      }
      string result = columnName + number;
      return result;
    }
    private static bool IsInsideFolder(string folder, string path) {
      string baseFull = Path.GetFullPath(folder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) + Path.DirectorySeparatorChar;
      string full = Path.GetFullPath(path);
      return full.StartsWith(baseFull, StringComparison.OrdinalIgnoreCase);
    }
    public string GetBlank() {
      string result = "";

      return result;
    }
    private string FormatInput(string format, string value) {
      string result;
      if (!ValueHelper.IsNullOrEmpty(value)) {
          format = string.Format(format, "default=\"" + ValueHelper.vf(value) + "\"");
      } else {
        format = string.Format(format, "");
      }
      result = format;

      return result;
    }
    private string EscapeValue(string value, bool escapeBrackets) {
      string data = "";
      if (ValueHelper.IsNullOrEmpty(value)) {
        data = value;
      }
      else {
        value = ValueHelper.vf(ValueHelper.vf(value));
        if (escapeBrackets) {
          value = value.Replace("\\", "\\\\").Replace("[", "\\[")
          .Replace("]", "\\]");
        }
        data = value;
      }

      return data;
    }
  }
}
