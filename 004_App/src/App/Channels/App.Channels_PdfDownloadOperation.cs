/*
 * Downloads the PDF of a QuickBooks Online invoice, sales receipt or estimate. The PDF goes to a
 * file in a folder, to bytes on a caller-supplied stream, or to a Base64 attribute. Execute checks
 * TxnId and TxnType and builds a signed GET for {realm}/{type}/{id}/pdf. It picks the target by
 * precedence: DownloadFolder first, then a stream, then Base64. The result row is emptied, filled
 * and committed with result=Success.
 */
using CData.Sql;
using System;
using System.Text;

namespace App.Channels {
  // implements downloadpdf method
  internal class PdfDownloadOperation : XmlRequestBuilder, IExecutable {
    private const int ToFolder = 0;
    private const int ToStream = 1;
    private const int ToBase64 = 2;

    public void Execute(OperationContext context) {
      this.Context = context;

      Configure(true);

      StreamTarget stream = (StreamTarget)context.Get("stream:FileStream");

      string txnId, txnType, filePath;
      txnId = this.Context.GetValue("");
      if (ValueHelper.IsNullOrEmpty(txnId)) {
        throw new LoggingException("QBOnlineDownloadPDF", "TxnId must be set");
      }
      if (ValueHelper.IsNullOrEmpty(this.Context.GetValue("TxnType"))) {
        throw new LoggingException("QBOnlineDownloadPDF", "TxnType must be set");
      }
      // TxnType is lower-cased before the check, so "Invoice" is accepted and is used in lower
      // case in the URL and the file name.
      txnType = this.Context.GetValue("TxnType").ToLower();
      if (!(txnType.Equals("invoice") || txnType.Equals("salesreceipt") ||
        txnType.Equals("estimate"))) {
        throw new LoggingException("QBOnlineDownloadPDF", "Invalid TxnType. Options are invoice, estimate or salesreceipt");
      }

      // The file name joins type and id with no separator: folder out, type invoice and id 145
      // give out/invoice145.pdf.
      filePath = this.Context.GetValue("DownloadFolder") + "/" + txnType + txnId + ".pdf";

      string baseUrl, realmId;
      baseUrl = ValueHelper.IsNullOrEmpty(this.Context.GetValue("CustomBaseURL")) ? "https://quickbooks.api.intuit.com" : this.Context.GetValue("CustomBaseURL");

      // A true usesandbox value replaces the base URL, including any CustomBaseURL.
      if (!ValueHelper.IsNullOrEmpty(this.Context.GetValue("usesandbox"))) {
        bool useSandbox;
        useSandbox = ValueHelper.ToBool(this.Context.GetValue("usesandbox"), false);
        if (useSandbox) {
          baseUrl = "https://sandbox-quickbooks.api.intuit.com";
        }
      }

      bool signRequest = true;

      realmId = this.Context.GetValue("realmid");

      baseUrl = baseUrl + "/v3/company/" + realmId + "/";

      int target;
      // Only the folder target demands file-access permission.
      if (!ValueHelper.IsNullOrEmpty(this.Context.GetValue("DownloadFolder"))) {
        target = ToFolder;
        IConnection connection;
        connection = (IConnection)context.Get("connection");
        connection.DemandPermission(ConnectionSetting.FileAccess, "DownloadPDF");
      } else if (stream != null) {
        target = ToStream;
      } else {
        target = ToBase64;
      }

      DataRecord record = this.Context.GetInput();
      XmlRequestBuilder.ResponseCapture capture = new XmlRequestBuilder.ResponseCapture(this.Context, record);
      string url;
      url = baseUrl + txnType + "/" + txnId + "/pdf";

      if (signRequest) {
        string authorization;
        authorization = UrlBuilder.AuthorizationHeader(this.Sender, "GET", url);
        capture.Stream.AddHeader("Authorization", authorization);
      }

      capture.Stream.SetAccept("application/pdf");
      capture.Stream.SetUrl(url);

      // The output stream is set before Get so that the response body goes straight to it.
      if (target == ToStream) {
        capture.Stream.SetOutput(stream);
      }
      capture.Parser.Get();

      // The row is detached and given an empty attribute table, so it carries only the attributes
      // set below.
      this.Context.GetCurrentRow().SetDetached(true);
      this.Context.GetCurrentRow().SetAttributes(new AttributeTable());

      if (target == ToFolder) {
        ReportFileWriter.WriteBytes(this.Context, capture.GetBytes(), filePath, 2);
        this.Context.SetAttribute("pdffile", filePath);
      } else if (target == ToBase64) {
        this.Context.SetAttribute("Base64EncodedData", ValueHelper.ToBase64(capture.GetBytes()));
      }

      this.Context.SetAttribute("result", "Success");
      context.CommitRow();
    }

    public string GetBody() {
      string body = "";

      return body;
    }
  }
}
