using System;
using CData.Sql;

namespace App.Channels {
  // implements GetDeleted method
  // See https://developer.intuit.com/docs/api/accounting/cdc
  internal class ChangedDataOperation : XmlRequestBuilder, IExecutable, IReportSink {
    public void Execute(OperationContext context) {
      this.Context = context;
      string entityName;
      entityName = this.Context.xf("EntityName");
      string lookBackTime;
      lookBackTime = this.Context.xf("LookBackTime");
      Configure(true);
      // endpoint
      string url = ValueHelper.IsNullOrEmpty(this.Context.xf("CustomBaseURL")) ? "https://quickbooks.api.intuit.com" : this.Context.xf("CustomBaseURL");
      if (!ValueHelper.IsNullOrEmpty(this.Context.xf("useSandbox"))) {
        bool useSandbox;
        useSandbox = ValueHelper.ToBool(this.Context.xf("useSandbox"), false);
        if (useSandbox) {
          url = "https://sandbox-quickbooks.api.intuit.com";
        }
      }
      url = url + "/v3/company/" + ValueHelper.vi(this.Context.xf("realmId")) + "/cdc?entities=" + entityName + "&changedSince=" + ValueHelper.vi(lookBackTime).ToUpper();
      XmlRequestBuilder.ResponseCapture capture = new XmlRequestBuilder.ResponseCapture(this.Context, context.Rj());
      try {
        string response;
        response = ExecuteWithContentType(capture, "GET", url, null, null, null, TokenRequired, "application/json");
        RowWriter writer = new RowWriter(context);
        writer.k(true);
        writer.kg(false);
        writer.D(false);
        writer.Y(this);
        writer.v(capture.Parser.N());
        writer.w(5000);
        writer.X("json");
        writer.e(response, context.xf("getDeletedXPath"));
      } finally {
        capture.Complete();
      }
    }

    public void ProcessResults(ItemList<DataRecord> records) {
      bool hasMore = false;
      string nextValue = null;
      if (records.Wd() >= 1000) {
        hasMore = true;
        nextValue = records.Kn(records.Wd() - 1).Ry("MetaData_LastUpdatedTime");
      }
      if (records.Wd() > 0) {
        Context.Rm().RL(true);
        Context.Rm().Rd(records.Kn(0).RO());
      }

      foreach (DataRecord record in records.e()) {
        Context.Rm().Rx(record.Rq());
        if (hasMore) {
          Context.Kp("rows@next", nextValue);
        }
        Context.Rx();
      }
    }
    public void ProcessRow(OperationContext context) { return; }

    public string GetBody() {
      string body = null;

      return body;
    }

  }
}
