/*
 * Creates a QuickBooks Online entity from the input fields by posting an XML body, or returns only
 * that body to a batch caller. Execute hands the input to a RecordCounterHandler wrapping this
 * operation, unless FROMRECORDCOUNTER is true. In that case it copies the input into Parameters
 * and calls ProcessResponse. ProcessResponse sends through SendRequest and BuildRequest and then
 * parses the response rows. BuildXmlRequest is the public entry into the same body building.
 */
using CData.Sql;
using System;

namespace App.Channels {
  // implements create operation
  internal class XmlCreateOperation : XmlRequestBuilder, IExecutable {

    private bool isBatchOperation = false;
    public void Execute(OperationContext context) {
      Context = context;

      bool fromRecordCounter;
      fromRecordCounter = ValueHelper.ToBool(Context.GetValue("FROMRECORDCOUNTER"), false);
      if (!fromRecordCounter) {
        Context.RunInline(new RecordCounterHandler(this), Context.GetInput());
        return;
      }

      this.Parameters = context.CreateRecord();
      ValueHelper.CopyValues(context.GetInput(), this.Parameters, false);
      XmlRequestBuilder.ResponseCapture capture = new XmlRequestBuilder.ResponseCapture(Context, Context.GetInput());
      // Batch mode turns on only for the text "true", in any letter case.
      this.isBatchOperation = ValueHelper.EqualsIgnoreCase(Parameters.Get("isBatchOperation"), "true");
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
      // The body wraps the fields from BuildQueryXml in an entity element with the finance v3
      // namespace.
      body = "<" + Parameters.Get("entityname") + " xmlns=\"http://schema.intuit.com/finance/v3\">\r\n" + BuildQueryXml() + "</" + Parameters.Get("entityname") + ">\r\n"; // Request Content

      // Body-only calls return before Configure, so no transport is set up and nothing is sent.
      if (bodyOnly) {
        return body;
      }

      string response = ""; // Response Content

      Configure(true);

      AttributeTable query = new AttributeTable();

      // endpoint
      string baseUrl = ValueHelper.IsNullOrEmpty(this.Parameters.Get("CustomBaseURL")) ? "https://quickbooks.api.intuit.com" : this.Parameters.Get("CustomBaseURL");
      // A true usesandbox value replaces any CustomBaseURL.
      if (!ValueHelper.IsNullOrEmpty(this.Parameters.Get("usesandbox"))) {
        bool useSandbox;
        useSandbox = ValueHelper.ToBool(this.Parameters.Get("usesandbox"), false);
        if (useSandbox) {
          baseUrl = "https://sandbox-quickbooks.api.intuit.com";
        }
      }

      // build url
      string url;
      url = baseUrl + "/v3/company/" + ValueHelper.UrlEncode(this.Parameters.Get("realmid")) + "/" + this.Parameters.Get("entityname").ToLower();
      query.Put("minorversion", ValueHelper.Coalesce(this.Context.GetValue("minorversion"), "8"));

      // In batch mode the prebuilt batchUrl and postDataBatch replace the URL and the body built
      // above.
      if (this.isBatchOperation) { // batch operation
        url = this.Parameters.Get("batchUrl");
        body = this.Parameters.Get("postDataBatch");
      }

      capture.Stream.SetContentType("application/xml");
      Sender.SetRequestContentType("application/xml");
      response = Execute(capture, "POST", url, query, this.Parameters.Get("qbedition"), body, TokenRequired);

      return response;
    }

    private void ProcessResponse(XmlRequestBuilder.ResponseCapture capture) {
      string response;
      response = SendRequest(capture);

      QueryResponseParser parser = new QueryResponseParser(Context);

      // Optional pushonaggregate and linekey inputs set the parser's filter element and id
      // element.
      if (!ValueHelper.IsNullOrEmpty(this.Parameters.Get("pushonaggregate"))) {
        parser.SetFilterElement(this.Parameters.Get("pushonaggregate"));
      }
      if (!ValueHelper.IsNullOrEmpty(this.Parameters.Get("linekey"))) {
        parser.SetIdElement(this.Parameters.Get("linekey"));
      }
      // Batch responses are read under BatchItemResponse, and single responses under
      // IntuitResponse.
      if (this.isBatchOperation) { // batch operation
        parser.BeginParse("/IntuitResponse/BatchItemResponse", this.Parameters.Get("entityname"), response);
      } else {
        parser.BeginParse("/IntuitResponse", this.Parameters.Get("entityname"), response);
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
