/*
 * Reads QuickBooks Online change-data-capture results for one entity type since a look-back time
 * and commits each changed record as a row. Execute builds the cdc URL, sends a JSON GET, and has
 * a RowWriter pass parsed records to ProcessResults. ProcessResults copies the records onto the
 * current row one by one, and when a batch is large it marks each row with a continuation value.
 */
using System;
using CData.Sql;

namespace App.Channels {
  // implements GetDeleted method
  // See https://developer.intuit.com/docs/api/accounting/cdc
  internal class ChangedDataOperation : XmlRequestBuilder, IExecutable, IReportSink {
    public void Execute(OperationContext context) {
      this.Context = context;
      string entityName;
      entityName = this.Context.GetValue("EntityName");
      string lookBackTime;
      lookBackTime = this.Context.GetValue("LookBackTime");
      Configure(true);
      // endpoint
      string url = ValueHelper.IsNullOrEmpty(this.Context.GetValue("CustomBaseURL")) ? "https://quickbooks.api.intuit.com" : this.Context.GetValue("CustomBaseURL");
      if (!ValueHelper.IsNullOrEmpty(this.Context.GetValue("useSandbox"))) {
        bool useSandbox;
        useSandbox = ValueHelper.ToBool(this.Context.GetValue("useSandbox"), false);
        if (useSandbox) {
          url = "https://sandbox-quickbooks.api.intuit.com";
        }
      }
      // Upper-casing the encoded time turns lowercase percent escapes such as %3a into %3A. The
      // entity list is appended without encoding.
      url = url + "/v3/company/" + ValueHelper.UrlEncode(this.Context.GetValue("realmId")) + "/cdc?entities=" + entityName + "&changedSince=" + ValueHelper.UrlEncode(lookBackTime).ToUpper();
      XmlRequestBuilder.ResponseCapture capture = new XmlRequestBuilder.ResponseCapture(this.Context, context.GetInput());
      try {
        string response;
        response = ExecuteWithContentType(capture, "GET", url, null, null, null, TokenRequired, "application/json");
        RowWriter writer = new RowWriter(context);
        writer.SetPushToContext(true);
        writer.SetIndexArrays(false);
        writer.SetLowerCaseNames(false);
        writer.SetSink(this);
        writer.SetResponseSource(capture.Parser.GetLogger());
        writer.SetBatchSize(5000);
        writer.SetRootName("json");
        writer.Read(response, context.GetValue("getDeletedXPath"));
      } finally {
        // Complete runs even when the request or parsing throws.
        capture.Complete();
      }
    }

    public void ProcessResults(ItemList<DataRecord> records) {
      bool hasMore = false;
      string nextValue = null;
      // A batch of 1000 or more records is taken as a full page, and each committed row gets
      // rows@next set to the last record's MetaData_LastUpdatedTime. With 999 records, no row gets
      // it.
      if (records.Count() >= 1000) {
        hasMore = true;
        nextValue = records.Get(records.Count() - 1).Get("MetaData_LastUpdatedTime");
      }
      if (records.Count() > 0) {
        // The first record's attributes are reused for every row of the batch, while the values
        // are replaced per record.
        Context.GetCurrentRow().SetDetached(true);
        Context.GetCurrentRow().SetAttributes(records.Get(0).GetAttributes());
      }

      foreach (DataRecord record in records.e()) {
        Context.GetCurrentRow().SetValues(record.GetValues());
        if (hasMore) {
          Context.SetAttribute("rows@next", nextValue);
        }
        Context.CommitRow();
      }
    }
    public void ProcessRow(OperationContext context) { return; }

    public string GetBody() {
      string body = null;

      return body;
    }

  }
}
