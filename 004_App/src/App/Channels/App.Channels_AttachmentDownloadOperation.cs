/*
 * Downloads a QuickBooks Online attachment, or the note stored on it. The result goes to a file in
 * a folder, to bytes on a caller-supplied stream, or to a Base64 attribute. Execute first sends a
 * signed JSON query for the Attachable record by Id. The RowWriter hands each returned row to
 * ProcessRow, which stores the file name, temporary download URI and note in fields that Execute
 * reads once the query is parsed. For the note operation the note text is the payload; otherwise a
 * second GET fetches the bytes from the stored URI, and the row is then emptied, filled and
 * committed.
 */
using System;
using System.IO;
using System.Text;
using CData.Sql;

namespace App.Channels {
  internal class AttachmentDownloadOperation : XmlRequestBuilder, IExecutable, IReportSink {
    private const int ToFolder = 0;
    private const int ToStream = 1;
    private const int ToBase64 = 2;

    /// <summary>
    /// ProcessRow sets these while writer.Read runs, and Execute reads them only after Read
    /// returns. Each call overwrites them, so with several rows the last row's values remain.
    /// </summary>
    private string fileName = "";
    private string downloadUri = "";
    private string note = "";
    public void Execute(OperationContext context) {
      this.Context = context;

      this.Configure(true);

      // endpoint
      string baseUrl = ValueHelper.IsNullOrEmpty(this.Context.GetValue("CustomBaseURL")) ? "https://quickbooks.api.intuit.com" : this.Context.GetValue("CustomBaseURL");
      // A true usesandbox value replaces the base URL outright, including any CustomBaseURL.
      if (!ValueHelper.IsNullOrEmpty(this.Context.GetValue("usesandbox"))) {
        bool useSandbox;
        useSandbox = ValueHelper.ToBool(this.Context.GetValue("usesandbox"), false);
        if (useSandbox) {
          baseUrl = "https://sandbox-quickbooks.api.intuit.com";
        }
      }

      bool signRequest = true;

      string realmId, attachmentId;
      realmId = this.Context.GetValue("realmid");
      attachmentId = this.Context.GetValue("AttachmentId");

      string downloadFolder;
      downloadFolder = this.Context.GetValue("DownloadFolder");
      baseUrl = baseUrl + "/v3/company/" + realmId;

      StreamTarget stream = (StreamTarget)context.Get("stream:FileStream");
      int target;
      // The target is chosen by precedence: a non-empty DownloadFolder wins over a supplied
      // stream, and Base64 is the fallback. Only the folder case demands file-access permission.
      if (!ValueHelper.IsNullOrEmpty(downloadFolder)) {
        target = ToFolder;
        IConnection connection;
        connection = (IConnection)context.Get("connection");
        connection.DemandPermission(ConnectionSetting.FileAccess, "DownloadAttachment");
      } else if (stream != null) {
        target = ToStream;
      } else {
        target = ToBase64;
      }

      DataRecord record = this.Context.GetInput();
      XmlRequestBuilder.ResponseCapture capture = new XmlRequestBuilder.ResponseCapture(this.Context, record);
      string query;
      // Backslashes are doubled before quotes are escaped, so the backslash added for a quote is
      // not doubled again; O'k becomes O\'k inside the quoted literal. The encoded text then gets
      // * as %2A and %3d in upper case.
      query = ValueHelper.UrlEncode("SELECT * FROM Attachable WHERE Id = '" + (attachmentId ?? "").Replace("\\", "\\\\").Replace("'", "\\'") + "'").Replace("*", "%2A").Replace("%3d", "%3D");
      string url;
      url = baseUrl + "/query?query=" + query;

      if (signRequest) {
        string authorization;
        authorization = UrlBuilder.AuthorizationHeader(this.Sender, "GET", url);
        capture.Stream.AddHeader("Authorization", authorization);
      }
      capture.Stream.SetAccept("application/json");
      capture.Stream.SetUrl(url);
      RowWriter writer = new RowWriter(context);
      writer.SetSink(this);
      writer.SetLowerCaseNames(false);
      writer.SetResponseSource(capture.Parser.GetLogger());
      writer.SetRootName("json");
      capture.Parser.Get();

      writer.Read(capture.GetText(), "/json/QueryResponse/Attachable");

      byte[] data = new byte[0];

      if (ValueHelper.EqualsIgnoreCase(context.GetValue("operationname"), "qbippDownloadNote")) {
        // An empty note field is reported as 404 instead of writing an empty file.
        if (ValueHelper.IsNullOrEmpty(this.note)) {
          throw new LoggingException("404", "Note not found in AttachmentId: " + attachmentId);
        }
        data = ValueHelper.GetUtf8Bytes(this.note);
        fileName = attachmentId + "_Note.txt";

        if (target == ToStream) {
          try {
            stream.WriteAll(data);
          } catch (System.IO.IOException ex) {
            throw new OperationNotFoundException(ex);
          }
        }
      } else {
        if (ValueHelper.IsNullOrEmpty(downloadUri)) {
          throw new LoggingException("404", "Attachments not found in AttachmentId: " + attachmentId);
        }

        // A fresh capture is used for the download because the first one already holds the query
        // response.
        capture = new XmlRequestBuilder.ResponseCapture(this.Context, record);
        capture.Stream.SetUrl(this.downloadUri);

        if (target == ToStream) {
          capture.Stream.SetOutput(stream);
        }
        capture.Parser.Get();
        data = capture.GetBytes();
      }

      // The row is detached and given an empty attribute table, so it carries only the attributes
      // set below.
      this.Context.GetCurrentRow().SetDetached(true);
      this.Context.GetCurrentRow().SetAttributes(new AttributeTable());

      if (target == ToFolder) {
        // fileName comes from the server response, so the combined path is checked to stay inside
        // the download folder before anything is written.
        string filePath = ValueHelper.CombinePath(downloadFolder, this.fileName);
        if (!IsInsideFolder(downloadFolder, filePath)) {
          throw new LoggingException("400", "Invalid file name in AttachmentId: " + attachmentId);
        }
        ReportFileWriter.WriteBytes(this.Context, data, filePath, 2);
      } else if (target == ToBase64) {
        this.Context.SetAttribute("Base64EncodedData", ValueHelper.ToBase64(data));
      }

      this.Context.SetAttribute("FileName", this.fileName);
      context.CommitRow();

    }
    /// <summary>
    /// Resolves both paths to full form and requires the file path to start with the folder plus
    /// one separator, compared case-insensitively. The added separator keeps a folder such as C:\dl
    /// from matching C:\dl2\a.txt.
    /// </summary>
    private static bool IsInsideFolder(string folder, string path) {
      string root = Path.GetFullPath(folder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) + Path.DirectorySeparatorChar;
      return Path.GetFullPath(path).StartsWith(root, StringComparison.OrdinalIgnoreCase);
    }

    public string GetBody() {
      string body = null;

      return body;
    }

    public void ProcessRow(OperationContext context) {
      DataRecord record = context.GetCurrentRow();
      this.fileName = record.Get("FileName");
      this.downloadUri = record.Get("TempDownloadUri");
      this.note = record.Get("note");
    }

    public void ProcessResults(ItemList<DataRecord> rows) {
      return;
    }
  }
}
