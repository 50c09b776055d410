/*
 * Runs a query against QuickBooks Online and reads the matching rows through a PagedReportReader.
 * RunQuery sends the entitlement and threshold entities to the entitlements service and every
 * other entity to the company query endpoint. Before the GET is sent with a timeout value of
 * 10000, it sets the row path, the paging attributes to capture and any aggregate columns. Reader
 * errors are rethrown after the request, and AttachableRefs queries move the page provider on by
 * themselves when the result is large.
 */
using CData.Sql;
using System;
using System.Linq;

namespace App.Channels {
  internal class QueryOperation : XmlRequestBuilder, IExecutable {
    public void Execute(OperationContext context) {
      this.Context = context;

      XmlRequestBuilder.ResponseCapture capture = new XmlRequestBuilder.ResponseCapture(Context, Context.GetInput());
      try {
        RunQuery(capture);
      } finally {
        capture.Complete();
      }
    }

    private void RunQuery(XmlRequestBuilder.ResponseCapture capture) {
      Configure(true);

      AttributeTable parameters = new AttributeTable();

      string entityName = ValueHelper.RequireValue(this.Context.GetValue("entityname"), "EntityName is required for this operation.");

      string format = "xml";

      if (!ValueHelper.IsNullOrEmpty(this.Context.GetValue("format"))) {
        format = this.Context.GetValue("format");
      }

      // JSON responses are addressed under a /json root and XML under /IntuitResponse.
      string rowXPath = "/IntuitResponse/QueryResponse/" + entityName;
      if (format.Equals("json")) {
        rowXPath = "/json/QueryResponse/" + entityName;
      }

      // endpoint
      string url = "";
      string query = "";

      // Entitlement and threshold lookups always use XML, a separate host and the realm id in the
      // path, and they fail in sandbox mode.
      if (ValueHelper.EqualsIgnoreCase(entityName, "entitlement") || ValueHelper.EqualsIgnoreCase(entityName, "threshold")) {
        format = "xml";

        if (ValueHelper.EqualsIgnoreCase(entityName, "entitlement")) {
          rowXPath = "/EntitlementsResponse/Entitlement";
        } else {
          rowXPath = "/EntitlementsResponse/Thresholds/threshold";
        }

        url = "https://qbo.sbfinance.intuit.com/manage/entitlements/v3/" + ValueHelper.UrlEncode(this.Context.GetValue("realmid"));
        if (!ValueHelper.IsNullOrEmpty(this.Context.GetValue("usesandbox"))) {
          bool useSandbox;
          useSandbox = ValueHelper.ToBool(this.Context.GetValue("usesandbox"), false);
          if (useSandbox) {
            throw new LoggingException("500", "Entitlements are only available to production accounts.");
          }
        }
      } else {
        url = ValueHelper.IsNullOrEmpty(this.Context.GetValue("CustomBaseURL")) ? "https://quickbooks.api.intuit.com" : this.Context.GetValue("CustomBaseURL");
        if (!ValueHelper.IsNullOrEmpty(this.Context.GetValue("usesandbox"))) {
          bool useSandbox;
          useSandbox = ValueHelper.ToBool(this.Context.GetValue("usesandbox"), false);
          if (useSandbox) {
            url = "https://sandbox-quickbooks.api.intuit.com";
          }
        }

        url = url + "/v3/company/" + ValueHelper.UrlEncode(this.Context.GetValue("realmid")) + "/query";
        query = ValueHelper.EscapeDataString(this.Context.GetValue("query"));

        parameters.Put("query", query);
        string minorVersion = ValueHelper.Coalesce(this.Context.GetValue("minorversion"), "8");
        parameters.Put("minorversion", minorVersion);

        // Invoice queries also request the invoice link.
        if (ValueHelper.EqualsIgnoreCase(this.Context.GetValue("tablename"), "invoices")) {
          parameters.Put("include", "invoiceLink");
        }
      }

      string xpath = rowXPath;
      // An optional xpath input is appended to the row path, e.g.
      // /IntuitResponse/QueryResponse/Invoice plus /Line.
      xpath = xpath + (!ValueHelper.IsNullOrEmpty(this.Context.GetValue("xpath")) ? this.Context.GetValue("xpath") : "");

      AttributeTable pageAttributes = new AttributeTable();
      AttributeTable aggregates = new AttributeTable();
      // This is checked on the escaped query, where "count(" appears as "count%28". A count query
      // reads the QueryResponse element itself and maps its totalCount to count.
      if (query.ToLower().Contains("count%28")) {
        if (format.Equals("json")) {
          xpath = "/json/QueryResponse";
          pageAttributes.Put("/json/QueryResponse/totalCount", "count");
        } else {
          xpath = "/IntuitResponse/QueryResponse";
          pageAttributes.Put("/IntuitResponse/QueryResponse@totalCount", "count");
        }
      } else {
        if (format.Equals("json")) {
          pageAttributes.Put("/json/QueryResponse/maxResults", "maxResults");
          pageAttributes.Put("/json/QueryResponse/startPosition", "startPosition");
          // For journal codes, domain and sparse are also captured.
          if (StringUtil.EqualsIgnoreCase(entityName, "journalcode")) {
            pageAttributes.Put("/IntuitResponse/QueryResponse/JournalCode/domain", "domain");
            pageAttributes.Put("/IntuitResponse/QueryResponse/JournalCode/sparse", "sparse");
          }
        } else {
          pageAttributes.Put("/IntuitResponse/QueryResponse@maxResults", "maxResults");
          pageAttributes.Put("/IntuitResponse/QueryResponse@startPosition", "startPosition");
          if (StringUtil.EqualsIgnoreCase(entityName, "journalcode")) {
            pageAttributes.Put("/IntuitResponse/QueryResponse/JournalCode@domain", "domain");
            pageAttributes.Put("/IntuitResponse/QueryResponse/JournalCode@sparse", "sparse");
          }
        }

        // aggregatename and aggregatexpath are paired by index. Each key is the aggregate's path
        // under the current xpath.
        for (int i = 0; i < this.Context.GetValueCount("aggregatename"); i++) {
          aggregates.Put(xpath + "/" + this.Context.GetValueAt("aggregatexpath", i), this.Context.GetValueAt("aggregatename", i));
        }
      }

      // A non-empty xpath input replaces the path outright here, so the appended form from above
      // only shaped the aggregate keys.
      xpath = ValueHelper.IsNullOrEmpty(this.Context.GetValue("xpath")) ? xpath : this.Context.GetValue("xpath");

      PagedReportReader reader = new PagedReportReader(this.Context, xpath, rowXPath, entityName, capture, pageAttributes, aggregates, true, format);

      this.ExecuteWithTimeout(capture, "GET", url, parameters, this.Context.GetValue("qbedition"), "", this.TokenRequired, format.Equals("json") ? "application/json" : "application/xml", 10000);

      // Errors the reader recorded are thrown only after the request returns.
      if (reader.GetError() != null) {
        throw reader.GetError();
      }

      reader.Finish();

      if (ValueHelper.EqualsIgnoreCase(this.Context.GetValue("tablename"), "AttachableRefs")) {
        // For AttachableRefs, when the read is incomplete and the total count is above 4096, the
        // next start is set to page plus pagesize, with 0 as the fallback for each. Page 0 with
        // pagesize 1000 gives 1000.
        if (!reader.IsComplete() && reader.GetTotalCount() > 4096) {
          IPageProvider pageProvider = (IPageProvider)this.Context.Get("PageProvider");
          pageProvider.SetNextStart(ValueHelper.ToInvariantString(ValueHelper.ToInt(this.Context.GetValue("page"), 0) + ValueHelper.ToInt(this.Context.GetValue("pagesize"), 0)));
        }
      }
    }

    public string GetBody() {
      string body = "";

      return body;
    }
  }
}
