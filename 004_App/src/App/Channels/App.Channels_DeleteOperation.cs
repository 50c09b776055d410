/*
 * Deletes a QuickBooks Online entity by Id, or builds only the delete body for a batch caller.
 * Execute hands its input to a RecordCounterHandler wrapping this operation and returns, unless
 * FROMRECORDCOUNTER is true; in that case it copies the input into Parameters and calls
 * DeleteEntity. DeleteEntity needs a SyncToken. If none is given outside batch mode, it GETs the
 * entity and reuses its XML as the body; otherwise it builds a minimal Id and SyncToken body. It
 * then POSTs with operation=delete, and DeleteOne calls it in body-only mode.
 */
using CData.Sql;
using System;
using System.Linq;

namespace App.Channels {
  // implements delete operation
  internal class DeleteOperation : XmlRequestBuilder, IExecutable {
    private bool isBatchOperation = false;
    public void Execute(OperationContext context) {
      bool fromRecordCounter;
      fromRecordCounter = ValueHelper.ToBool(context.GetValue("FROMRECORDCOUNTER"), false);
      if (!fromRecordCounter) {
        context.RunInlineOnOwnInput(new RecordCounterHandler(this));
        return;
      }

      this.Context = context;
      this.Parameters = context.CreateRecord();
      ValueHelper.CopyValues(context.GetInput(), this.Parameters, false);
      XmlRequestBuilder.ResponseCapture capture = new XmlRequestBuilder.ResponseCapture(this.Context, this.Context.GetInput());
      // Batch mode turns on only for the text "true", in any letter case.
      this.isBatchOperation = ValueHelper.EqualsIgnoreCase(Parameters.Get("isBatchOperation"), "true");
      try {
        DeleteEntity(capture, context, this.Parameters, false);
      } finally {
        capture.Parser.Close();
      }
    }

    public string DeleteEntity(XmlRequestBuilder.ResponseCapture capture, OperationContext context, DataRecord parameters, bool bodyOnly) {
      this.Context = context;
      this.Parameters = parameters;

      string response = "";

      // Body-only calls set up only the transport, since they may return before anything is
      // posted.
      if (bodyOnly) {
        ConfigureTransport(true, true);
      } else {
        Configure(true);
      }

      AttributeTable query = new AttributeTable();

      // endpoint
      string baseUrl = ValueHelper.IsNullOrEmpty(this.Parameters.Get("CustomBaseURL")) ? "https://quickbooks.api.intuit.com" : this.Parameters.Get("CustomBaseURL");
      if (!ValueHelper.IsNullOrEmpty(this.Parameters.Get("usesandbox"))) {
        bool useSandbox;
        useSandbox = ValueHelper.ToBool(this.Parameters.Get("usesandbox"), false);
        if (useSandbox) {
          baseUrl = "https://sandbox-quickbooks.api.intuit.com";
        }
      }

      string entityName = ValueHelper.RequireValue(this.Parameters.Get("entityname"), "EntityName is required for this operation.");
      string id = ValueHelper.RequireValue(this.Parameters.Get("id"), "Id is required for this operation.");

      // build url
      string url;
      url = baseUrl + "/v3/company/" + ValueHelper.UrlEncode(this.Parameters.Get("realmid")) + "/" + entityName.ToLower() + "/" + ValueHelper.EscapeXml(id);

      // minorversion defaults to 8 when not given.
      query.Put("minorversion", ValueHelper.Coalesce(this.Parameters.Get("minorversion"), "8"));

      string requestBody = "";
      string syncToken = this.Parameters.Get("synctoken");
      // With no SyncToken, the entity is fetched first so that the body sent carries the server's
      // current SyncToken and fields.
      if (ValueHelper.IsNullOrEmpty(syncToken) && !this.isBatchOperation) {
        try {
          // get entity from server first to include get sync token
          string entityXml;
          entityXml = this.Execute(capture, "GET", url, query, this.Parameters.Get("qbedition"), "", this.TokenRequired);
          InvoiceResponseParser entityParser = new InvoiceResponseParser(this.Context);
          entityParser.Parse("/IntuitResponse", entityName, entityXml);
          if (entityParser.GetEntities().Count() < 1) {
            throw new OperationNotFoundException("Unable to locate a match for the specified " + entityName + " Id.");
          }
          int start = entityXml.IndexOf("<" + entityName + " ");
          if (start == -1) {
            start = entityXml.IndexOf("<" + entityName + ">");
          }

          // The '>' is searched from just past '<'. At offset k in that substring it sits at
          // start+1+k, so content begins at start+k+2. For <Bill domain="QBO"> at index 10, k is
          // 17 and content starts at 29.
          start = StringUtil.SubstringFrom(entityXml, (start + 1)).IndexOf(">") + start + 2;
          int end;
          end = entityXml.IndexOf("</" + entityName + ">");
          string content;
          // The text between the opening and closing tags is wrapped in a new element with the
          // finance v3 namespace.
          content = StringUtil.SubstringRange(entityXml, start, end);
          requestBody = "<" + entityName + " xmlns=\"http://schema.intuit.com/finance/v3\">\r\n" + content + "</" + entityName + ">\r\n";
          if (bodyOnly) {
            return requestBody;
          }
        } catch (Exception ex) {
          if (bodyOnly) {
            return ValueHelper.GetMessage(ex) + " ErrorBatchDelete";
          }
          throw new OperationNotFoundException(ValueHelper.GetMessage(ex));
        }
      } else if (!this.isBatchOperation) {
        requestBody = "<" + entityName + " xmlns=\"http://schema.intuit.com/finance/v3\">\r\n" +
          "  <Id>" + ValueHelper.EscapeXml(id) + "</Id>\r\n" +
          "  <SyncToken>" + ValueHelper.EscapeXml(Parameters.Get("synctoken")) + "</SyncToken>\r\n" +
          "</" + entityName + ">\r\n";
        if (bodyOnly) {
          return requestBody;
        }
      }

      // The delete POST goes to the entity collection URL with operation=delete in the query, not
      // to the per-Id URL used for the GET.
      query.Put("operation", "delete");

      url = baseUrl + "/v3/company/" + ValueHelper.UrlEncode(this.Parameters.Get("realmid")) + "/" + entityName.ToLower();

      capture.Stream.SetContentType("application/xml");
      Sender.SetRequestContentType("application/xml");

      // In batch mode the prebuilt batchUrl and postDataBatch replace the URL and the body.
      if (this.isBatchOperation) { // batch operation
        url = this.Parameters.Get("batchUrl");
        requestBody = this.Parameters.Get("postDataBatch");
      }

      // The capture is reset before the POST because the GET above may already have used it.
      capture.Reset();
      response = this.Execute(capture, "POST", url, query, this.Parameters.Get("qbedition"), requestBody, this.TokenRequired);

      QueryResponseParser parser = new QueryResponseParser(this.Context);
      if (this.isBatchOperation) { // batch operation
        parser.BeginParse("/IntuitResponse/BatchItemResponse", entityName, response);
      } else {
        parser.BeginParse("/IntuitResponse", entityName, response);
      }

      // After a POST the result is handled by the parser, so the method returns an empty string;
      // only body-only calls return text.
      return "";
    }

    /// <summary>
    /// Builds only the delete body for one item, using a fresh capture over that item's parameters.
    /// </summary>
    public string DeleteOne(OperationContext context, DataRecord parameters) {
      string body;
      body = DeleteEntity(new XmlRequestBuilder.ResponseCapture(context, parameters), context, parameters, true);

      return body;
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
