using CData.Sql;
using System;

namespace App.Channels {
  // implements create operation
  internal class XmlCreateOperation : XmlRequestBuilder, IExecutable {

    private bool isBatchOperation = false;
    public void Execute(OperationContext context) {
      Context = context;

      bool fromRecordCounter;
      fromRecordCounter = ValueHelper.ToBool(Context.xf("FROMRECORDCOUNTER"), false);
      if (!fromRecordCounter) {
        Context.Kz(new RecordCounterHandler(this), Context.Rj());
        return;
      }

      this.Parameters = context.Rd();
      ValueHelper.vU(context.Rj(), this.Parameters, false);
      XmlRequestBuilder.ResponseCapture capture = new XmlRequestBuilder.ResponseCapture(Context, Context.Rj());
      this.isBatchOperation = ValueHelper.EqualsIgnoreCase(Parameters.Ry("isBatchOperation"), "true");
      try {
        ProcessResponse(capture);
      } finally {
        capture.Complete();
      }
    }

    private string SendRequest(XmlRequestBuilder.ResponseCapture capture) {
      string response;
      response = BuildRequest(capture, false, this.Context, Parameters);
      return response;
    }
    public string BuildXmlRequest(XmlRequestBuilder.ResponseCapture capture, bool bodyOnly, OperationContext context, DataRecord parameters) {
      string result;
      result = BuildRequest(capture, bodyOnly, context, parameters);
      return result;
    }

    private string BuildRequest(XmlRequestBuilder.ResponseCapture capture, bool bodyOnly, OperationContext context, DataRecord parameters) {
      this.Context = context;
      this.Parameters = parameters;

      string body;
      body = "<" + Parameters.Ry("entityname") + " xmlns=\"http://schema.intuit.com/finance/v3\">\r\n" + BuildQueryXml() + "</" + Parameters.Ry("entityname") + ">\r\n"; // Request Content

      if (bodyOnly) {
        return body;
      }

      string response = ""; // Response Content

      Configure(true);

      AttributeTable query = new AttributeTable();

      // endpoint
      string baseUrl = ValueHelper.IsNullOrEmpty(this.Parameters.Ry("CustomBaseURL")) ? "https://quickbooks.api.intuit.com" : this.Parameters.Ry("CustomBaseURL");
      if (!ValueHelper.IsNullOrEmpty(this.Parameters.Ry("usesandbox"))) {
        bool useSandbox;
        useSandbox = ValueHelper.ToBool(this.Parameters.Ry("usesandbox"), false);
        if (useSandbox) {
          baseUrl = "https://sandbox-quickbooks.api.intuit.com";
        }
      }

      // build url
      string url;
      url = baseUrl + "/v3/company/" + ValueHelper.vi(this.Parameters.Ry("realmid")) + "/" + this.Parameters.Ry("entityname").ToLower();
      query.M("minorversion", ValueHelper.Coalesce(this.Context.xf("minorversion"), "8"));

      if (this.isBatchOperation) { // batch operation
        url = this.Parameters.Ry("batchUrl");
        body = this.Parameters.Ry("postDataBatch");
      }

      capture.Stream.wv("application/xml");
      Sender.gf("application/xml");
      response = Execute(capture, "POST", url, query, this.Parameters.Ry("qbedition"), body, TokenRequired);

      return response;
    }

    private void ProcessResponse(XmlRequestBuilder.ResponseCapture capture) {
      string response;
      response = SendRequest(capture);

      QueryResponseParser parser = new QueryResponseParser(Context);

      if (!ValueHelper.IsNullOrEmpty(this.Parameters.Ry("pushonaggregate"))) {
        parser.SetFilterElement(this.Parameters.Ry("pushonaggregate"));
      }
      if (!ValueHelper.IsNullOrEmpty(this.Parameters.Ry("linekey"))) {
        parser.SetIdElement(this.Parameters.Ry("linekey"));
      }
      if (this.isBatchOperation) { // batch operation
        parser.BeginParse("/IntuitResponse/BatchItemResponse", this.Parameters.Ry("entityname"), response);
      } else {
        parser.BeginParse("/IntuitResponse", this.Parameters.Ry("entityname"), response);
      }
    }

    public string GetBody() {
      string body = "";

      return body;
    }

    protected internal override int GetDefaultTimeout() {
      int timeout = 0;

      return timeout;
    }
  }
}
