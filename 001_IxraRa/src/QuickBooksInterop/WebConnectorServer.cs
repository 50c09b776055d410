/*
 * Serves the SOAP side of the connector protocol and writes the connector's configuration file. A
 * request arrives as a string or from a stream, which is set directly or taken from the current
 * HTTP request. ProcessRequest parses it and picks the operation from the first child of the SOAP
 * Body. One Build method per operation reads its inputs by XPath, raises the matching Fire event
 * on the host to get the out-values, and formats the result element. HandleRequest wraps that
 * element in a SOAP envelope, keeps it as ResponseData and also writes it to a response stream if
 * one is set; SendResponse can then send it on the current HTTP response.
 */
namespace QuickBooksInterop {
  using System;
  using System.IO;
  using System.Text;
  using System.Web;
  using System.Globalization;

  internal sealed class WebConnectorServer:ConnectionListener, IServerHost
  {
    private bool overwrite;
    /// <summary>
    /// This is null when the constructor's callback is not an IServerHost; every Fire method then
    /// does nothing, and each response is built from the defaults its Build method presets.
    /// </summary>
    private IServerHost host=null; // callback implementation
    private string requestData=""; // request from a string
    private string responseData=""; // response will be here
    private ProxyStream requestStream=null; // request from a stream
    private ProxyStream responseStream=null; // response to a stream
    private QwcFileSettings fileInfo=new QwcFileSettings(); // Server Update Application Info
    /// <summary>
    /// One reader is shared by HandleRequest and every ReadNodeValue call, so the Build methods
    /// read from whatever request HandleRequest parsed last.
    /// </summary>
    private XmlDocumentReader reader=new XmlDocumentReader(null,new object());

    public WebConnectorServer(object callback,object owner)
        : base (owner)
    {
      if (callback is IServerHost)
      {
        host=(IServerHost) callback;
      }

      overwrite=false;
    }

    // Config Info
    public QwcFileSettings GetFileInfo()
    {
      return  fileInfo;
    }

    public void SetFileInfo(QwcFileSettings info)
    {
      // Stores the given object itself, so later changes made through the caller's reference
      // appear in the next CreateQwcFile.
      fileInfo=info;
    }

    // Overwrite
    public bool IsOverwriteAllowed()
    {
      return overwrite;
    }

    public void SetOverwriteAllowed(bool value)
    {
      overwrite=value;
    }

    // Input
    public string GetRequestData()
    {
      return requestData;
    }

    public void SetRequestData(string data)
    {
      // Clearing the stream makes ProcessRequest read this string instead.
      requestData=data;
      requestStream=null;
    }

    // Output
    public string GetResponseData()
    {
      return responseData;
    }

    public void SetResponseData(string data)
    {
      responseData=data;
      responseStream=null;
    }

    // Input Stream
    public void SetRequestStream(ProxyStream stream)
    {
      requestStream=stream;
      // A non-null stream clears the string data; passing null keeps the string, so ProcessRequest
      // falls back to it.
      if (requestStream != null) {
        requestData="";
      }
    }

    // Output Stream
    public void SetResponseStream(ProxyStream stream)
    {
      responseStream=stream;
      if (responseStream != null) {
        responseData="";
      }
    }

    public void CreateQwcFile(string path)
    {
      if (path == null || path.Length == 0)
      {
        throw new QbStatusException(825,"File path should not be empty.");
      }

      // parameters
      StringBuilder xml = new StringBuilder();

      // The whole XML is built before the file is touched, so a missing required property (828) or
      // an out-of-range code (829 to 831) throws without creating or changing a file.
      xml.Append("<?xml version=\"1.0\"?>\r\n");
      xml.Append("<QBWCXML>\r\n");

      AppendProperty(xml, "AppName", fileInfo.GetAppName(),"AppName",true);
      // AppID is the one required element allowed to be empty: an empty AppId writes
      // "<AppID></AppID>" instead of throwing 828.
      AppendPropertyCore(xml, "AppID",  fileInfo.GetAppId(),"AppId",true,true);
      AppendProperty(xml, "AppURL", fileInfo.GetAppUrl(),"AppURL",true);
      AppendProperty(xml, "AppDisplayName",  fileInfo.GetAppDisplayName(),"AppDisplayName",false);
      AppendProperty(xml, "AppDescription",  fileInfo.GetAppDescription(),"AppDescription",true);
      // The element is named AppSupport, while error messages refer to the property as
      // AppSupportURL.
      AppendProperty(xml, "AppSupport",  fileInfo.GetAppSupportUrl(),"AppSupportURL",true);
      AppendProperty(xml, "AppUniqueName",  fileInfo.GetAppUniqueName(),"AppUniqueName",false);
      AppendProperty(xml, "OwnerID",fileInfo.GetOwnerId(),"OwnerId", true);
      AppendProperty(xml, "FileID",  fileInfo.GetFileId(),"FileId", true);
      AppendProperty(xml, "UserName",  fileInfo.GetUserName(),"User",  true);
      AppendProperty(xml, "QBType",  QbTypeName(fileInfo.GetQbType()),"QBType",true);
      AppendProperty(xml, "Style",  fileInfo.GetStyle(),"Style",false);
      // AuthFlags is written only for QbType 0, and then only when it is not empty.
      if (fileInfo.GetQbType() == 0)
      {
        AppendProperty(xml, "AuthFlags",  fileInfo.GetAuthFlags(),"AuthFlags", false);
      }

      // The bool is lower-cased with the invariant culture, so true is written as "true", not
      // "True".
      AppendProperty(xml, "IsReadOnly",  (fileInfo.GetIsReadOnly().ToString()??"").ToLower(System.Globalization.CultureInfo.InvariantCulture),"IsReadOnly", false);

      AppendProperty(xml, "Notify",  (fileInfo.GetNotify().ToString()??"").ToLower(System.Globalization.CultureInfo.InvariantCulture),"Notify",false);
      AppendProperty(xml, "PersonalDataPref",  PersonalDataPrefName(fileInfo.GetPersonalDataRef()),"PersonalDataPref",false);

      // With RunEverySeconds 0 no Scheduler element is written; 300 gives
      // "<Scheduler><RunEveryNSeconds>300</RunEveryNSeconds></Scheduler>".
      if (fileInfo.GetRunEverySeconds() != 0)
      {
        String s = "<Scheduler><RunEveryNSeconds>" + fileInfo.GetRunEverySeconds().ToString() + "</RunEveryNSeconds></Scheduler>\r\n";
        xml.Append(s);
      }

      AppendProperty(xml, "UnattendedModePref", UnattendedModeName(fileInfo.GetUnattendedMode()),"UnattendedModePref",false);

      xml.Append("</QBWCXML>");

      QwcFile file;
      file=new QwcFile(path);

      // A missing file is created first; an existing file is reused only after
      // SetOverwriteAllowed(true), and otherwise 825 is thrown.
      if (!file.Exists())   // check if file exists
      {
        bool created = false;
        try
        {
          created = file.Create(); // create the file
        }
        catch (System.IO.IOException ex)
        {
          throw new QbStatusException(825,"Error creating file: "+EngineException.GetMessage(ex));
        }

        if (!created)
        {
          throw new EngineException(825,"File creation failed.");
        }
      }
      else
      {
        if (!overwrite)
        {
          throw new EngineException(825,"File exists but Overwrite property is false.");
        }
      }


      ProxyStream stream=null;

      try
      {
        stream=new QwcFileStream(file,false);
      }
      catch (System.IO.FileNotFoundException)
      {
        throw new EngineException(825,"File not found.");
      }

      // file handle
      try
      {
        // The whole document goes out in one write through a UTF-8 writer, and closing the writer
        // also closes the underlying stream.
        System.IO.TextWriter writer=new System.IO.StreamWriter((System.IO.Stream)stream,Encoding.GetEncoding("UTF-8"));
        writer.Write(xml.ToString());
        writer.Flush();
        writer.Close();
      }
      catch (System.IO.IOException ex)
      {
        throw new EngineException(825,"Error when writing file: "+EngineException.GetMessage(ex));
      }
    }

    private void AppendProperty(StringBuilder xml, string element, string value, string propertyName, bool required)
    {
      AppendPropertyCore(xml, element, value, propertyName, required, false);
    }

    private void AppendPropertyCore(StringBuilder xml, string element, string value,string propertyName, bool required, bool emptyOk)
    {
      // For a null or empty value, an optional element is skipped and a required one throws 828
      // naming propertyName, unless emptyOk allows an empty element. Any other value is appended
      // as-is between the tags, followed by CRLF.
      if (value == null || value.Length == 0)
      {
        if (required) {
          if (!emptyOk)
              throw new QbStatusException(828, "Property " + propertyName + " in QWCFileInfo is required.");

          value = "";
        }
        else
        {
          return;
        }

      }

      xml.Append("<");
      xml.Append(element);
      xml.Append(">");
      xml.Append(value);
      xml.Append("</");
      xml.Append(element);
      xml.Append(">\r\n");
    }

    public void AcquireRequestStream()
    {
      HttpContext context=null;
      context=HttpContext.Current;

      if (context == null)
      {
        throw new QbStatusException(833,"There is not a current HTTP Context.");
      }

      HttpRequest request=context.Request;

      if (request == null)
      {
        throw new QbStatusException(833,"There is no valid HTTP session from which to read a request.");
      }

      try
      {
        // The HTTP input stream is cast to ProxyStream; any failure, including the null check's
        // own 835, is rethrown as a new 835 carrying the original message.
        requestStream=(ProxyStream)request.InputStream;

        if (requestStream == null)
        {
          throw new QbStatusException(835,"HTTP request input stream is null.");
        }
      }
      catch (System.Exception ex)
      {
        throw new QbStatusException(835,EngineException.GetMessage(ex));
      }
    }

    public void ProcessRequest()
    {
      // A non-null request stream takes precedence over RequestData.
      if (requestStream == null)
      {
        HandleRequest(this.requestData);
      }
      else
      {
        string request=""; // request from stream
        int length=0;

        try
        {
          XmlBuffer buffer=new XmlBuffer();
          byte[] chunk=new byte[1024];
          int count;
          // Reads 1024-byte chunks into an XmlBuffer until Read returns a negative count; an empty
          // stream leaves request as "", and HandleRequest then throws 826.
          while ((count=requestStream.Read(chunk))>-1)
          {
            buffer.WriteBytes(chunk,0,count);
          }
          length=buffer.GetLength();
          if (length > 0) {
             request=StringUtil.FromBytes(buffer.ToArray());
          }
        }
        catch (System.IO.IOException ex)
        {
          throw new QbStatusException(825,"Error reading request stream: "+EngineException.GetMessage(ex));
        }
        HandleRequest(request);
      }
    }

    public void SendResponse()
    {
      // Empty ResponseData means ProcessRequest has not produced a response yet, so 837 is thrown.
      if (this.responseData.Length == 0)
      {
        throw new QbStatusException(837,"Response data is empty, please execute ProcessRequest method first.");
      }

      try
      {
        HttpContext context=HttpContext.Current;

        if (context == null)
        {
          throw new QbStatusException(834,"There is no HTTP environment in which to send a response.");
        }

        HttpResponse response=context.Response;

        if (response == null)
        {
          throw new QbStatusException(834,"There is no HTTP session in which to send a response.");
        }

        ProxyStream output=null;
        output=(ProxyStream)response.OutputStream;

        if (output == null)
        {
          throw new QbStatusException(834,"HTTP response output stream is null.");
        }

        // The content type is set before any of the body is written.
        response.ContentType="text/xml";
        output.Write(StringUtil.ToBytes(this.responseData));
        output.Flush();
        response.Flush();

        try
        {
          // A failure here is reported through FireError with code 836 instead of being thrown,
          // because the response has already been flushed at this point.
          context.ApplicationInstance.CompleteRequest();
        }
        catch (System.Exception closeEx)
        {
          FireError(836,"Error in closing response: "+closeEx.Message);
        }

      }
      catch (System.Exception ex)
      {
        // Every exception in this block, including the 834 status errors above, reaches the caller
        // as an EngineException with code 836.
        throw new EngineException(ex,836,EngineException.GetMessage(ex));
      }
    }

    private void HandleRequest(string request)
    {
      if (request == null || request.Length == 0) throw new QbStatusException(826,"Request data is empty.");

      reader.Dq(true);
      reader.Parse(request);
      // The operation is the first child element under Body, for example "authenticate" for an
      // authenticate call; a request without such a child throws 827.
      bool found=reader.TryXPath("/Envelope/Body/[1]");

      if (!found) throw new QbStatusException(827,"Request data is invalid.");

      string operation=reader.GetXElement();
      // Cleared before dispatch so a response from an earlier call cannot survive an unknown
      // operation.
      this.responseData="";

      if (operation.Equals("authenticate"))
      {
        this.responseData=BuildAuthenticateResponse();
      }
      else if (operation.Equals("clientVersion"))
      {
        this.responseData=BuildClientVersionResponse();
      }
      else if (operation.Equals("closeConnection"))
      {
        this.responseData=BuildCloseConnectionResponse();
      }
      else if (operation.Equals("connectionError"))
      {
        this.responseData=BuildConnectionErrorResponse();
      }
      else if (operation.Equals("getInteractiveURL"))
      {
        this.responseData=BuildGetInteractiveUrlResponse();
      }
      else if (operation.Equals("getLastError"))
      {
        this.responseData=BuildGetLastErrorResponse();
      }
      else if (operation.Equals("interactiveDone"))
      {
        this.responseData=BuildInteractiveDoneResponse();
      }
      else if (operation.Equals("interactiveRejected"))
      {
        this.responseData=BuildInteractiveRejectedResponse();
      }
      else if (operation.Equals("receiveResponseXML"))
      {
        this.responseData=BuildReceiveResponseXmlResponse();
      }
      else if (operation.Equals("sendRequestXML"))
      {
        this.responseData=BuildSendRequestXmlResponse();
      }
      else if (operation.Equals("serverVersion"))
      {
        this.responseData=BuildServerVersionResponse();
      }

      // Every Build method returns a non-empty string, so this throws 827 only when the operation
      // name matched none of the eleven branches.
      if (this.responseData == null || this.responseData.Length == 0) {
        throw new QbStatusException(827,"Request data is invalid.");
      }

      // The envelope is added here, so ResponseData always holds the complete SOAP document that
      // SendResponse or the stream receives.
      this.responseData=SoapEnvelopeStart()+this.responseData;
      this.responseData+=SoapEnvelopeEnd();

      // With a response stream set, the enveloped response is written there as well, and
      // ResponseData still keeps it.
      if (responseStream != null)
      {
        try
        {
          responseStream.Write(StringUtil.ToBytes(responseData));
        }
        catch (System.IO.IOException ex)
        {
          throw new QbStatusException(825,"Error writing response stream. "+EngineException.GetMessage(ex));
        }
      }
    }

    private string NewTicket()
    {
      // Each authenticate call gets a fresh GUID string as its default ticket, which the host may
      // replace.
      return System.Guid.NewGuid().ToString();
    }

    /// <summary>
    /// The Build methods share one pattern: read inputs with ReadNodeValue, preset two-element
    /// arrays whose slot 0 holds the out-value, call the Fire method, then format slot 0 into the
    /// result.
    /// </summary>
    private string BuildAuthenticateResponse()
    {
      string user=ReadNodeValue("/Envelope/Body/authenticate/strUserName");

      string password=ReadNodeValue("/Envelope/Body/authenticate/strPassword");

      bool[] authenticated;

      authenticated=new bool[2];
      // The presets mean authenticated, not busy and a file chosen, which is what gets reported
      // when the host changes nothing.
      authenticated[0]=true;

      bool[] busy;

      busy=new bool[2];
      busy[0]=false;

      bool[] noFile;

      noFile=new bool[2];
      noFile[0]=false;

      string[] ticket; // out: Ticket
      ticket=new string[2];
      ticket[0]=NewTicket();

      string[] companyFile;
      companyFile=new string[2];
      companyFile[0]=""; // Out: AppFileSelectedOnBehalfOfUser

      int[] delay;
      delay=new int[2]; // out
      delay[0]=-1;

      int[] nextRun; // out
      nextRun=new int[2];
      nextRun[0]=-1;


      FireAuthenticate(user, // in
      password, // in
      authenticated, // Out: OK
      busy, // Out: Busy
      noFile, // Out: NoUserFileSelected
      ticket, // Out: Ticket
      companyFile, // Out: AppFileSelectedOnBehalfOfUser
      delay, // Out
      nextRun); // Out

      string response="<authenticateResponse xmlns=\"http://developer.intuit.com/\"><authenticateResult>";

      response=response+"<string>"+NullToEmpty(ticket[0])+"</string>";



      // The result holds the ticket, then a status chosen in the order busy, none, the company
      // file when authenticated, else nvu, then delay and nextRun, each sent as an empty string
      // element when left at -1. With no host the output is the ticket, "<string></string>",
      // "<string />", "<string />".
      if (busy[0])
      {
        response=response+"<string>busy</string>";
      }
      else if (noFile[0])
      {
        response=response+"<string>none</string>";
      }
      else if (authenticated[0])
      {
        response=response+"<string>"+NullToEmpty(companyFile[0])+"</string>";
      }
      else
      {
        response=response+"<string>nvu</string>";
      }

      if (delay[0] != -1)
      {
        response=response+"<string>"+delay[0].ToString()+"</string>";
      }
      else
      {
        response=response+"<string />";
      }

      if (nextRun[0] != -1)
      {
        response=response+"<string>"+nextRun[0].ToString()+"</string>";
      }
      else
      {
        response=response+"<string />";
      }

      response=response+"</authenticateResult></authenticateResponse>";
      return response;
    }

    private string BuildClientVersionResponse()
    {
      string version=ReadNodeValue("/Envelope/Body/clientVersion/strVersion");

      string[] errorText;
      errorText=new string[2];
      errorText[0]="";
      string[] warningText;

      warningText=new string[2];
      warningText[0]="";
      string[] okText;

      okText=new string[2];
      okText[0]="";
      FireClientVersion(version, // in
      okText, // Out: OK
      errorText, // Out: Error
      warningText); // Out: Warning
      string response="<clientVersionResponse xmlns=\"http://developer.intuit.com/\"><clientVersionResult>";

      // Error wins over warning, and warning over OK; each gets the prefix E:, W: or O:. If all
      // three are empty the result element is left empty.
      if (LengthOf(errorText[0]) != 0)
      {
        response=response+"E:"+NullToEmpty(errorText[0]);
      }
      else if (LengthOf(warningText[0]) != 0)
      {
        response=response+"W:"+NullToEmpty(warningText[0]);
      }
      else if (LengthOf(okText[0]) != 0)
      {
        response=response+"O:"+okText[0];
      }

      response=response+"</clientVersionResult></clientVersionResponse>";

      return response;
    }

    private string BuildCloseConnectionResponse()
    {
      string ticket=ReadNodeValue("/Envelope/Body/closeConnection/ticket");

      // out
      string[] result;
      result=new string[2];
      result[0]="";
      FireCloseConnection(ticket, result);
      string response="<closeConnectionResponse xmlns=\"http://developer.intuit.com/\"><closeConnectionResult>";
      response=response+NullToEmpty(result[0]);
      response=response+"</closeConnectionResult></closeConnectionResponse>";
      return response;
    }

    private string BuildConnectionErrorResponse()
    {
      string ticket=ReadNodeValue("/Envelope/Body/connectionError/ticket");

      string hresult=ReadNodeValue("/Envelope/Body/connectionError/hresult");
      string message=ReadNodeValue("/Envelope/Body/connectionError/message");

      // OUT
      string[] result;
      result=new string[2];

      result[0]="";
      FireConnectionError(ticket, // in
      hresult, // in: HResult
      message, // in: Message
      result); // out
      string response="<connectionErrorResponse xmlns=\"http://developer.intuit.com/\"><connectionErrorResult>";

      // An empty result from the host is sent as DONE.
      if (LengthOf(result[0])==0)
        response=response+"DONE";
      else
        response=response+NullToEmpty(result[0]);


      response=response+"</connectionErrorResult></connectionErrorResponse>";
      return response;
    }

    // getInteractiveURL
    private string BuildGetInteractiveUrlResponse()
    {

      string ticket=ReadNodeValue("/Envelope/Body/getInteractiveURL/wcTicket");

      // out
      string[] url;
      url=new string[2];
      url[0]=""; // URLToUse
      FireGetInteractiveURL(ticket, url);
      string response="<getInteractiveURLResponse xmlns=\"http://developer.intuit.com/\"><getInteractiveURLResult>";
      response=response+NullToEmpty(url[0]);
      response=response+"</getInteractiveURLResult></getInteractiveURLResponse>";
      return response;
    }

    private string BuildGetLastErrorResponse()
    {
      string ticket=ReadNodeValue("/Envelope/Body/getLastError/ticket");
      // out
      string[] lastError;
      lastError=new string[2];

      lastError[0]=""; // sLastError
      bool[] noOp;

      noOp=new bool[2];
      noOp[0]=false; // NoOp
      bool[] interactive;

      interactive=new bool[2];
      interactive[0]=false;
      FireGetLastError(ticket, // in
      noOp, // Out: NoOp
      interactive, // Out: interactive mode
      lastError); // Out: QBLastError
      string response="<getLastErrorResponse xmlns=\"http://developer.intuit.com/\"><getLastErrorResult>";

      // NoOp takes precedence over interactive mode, and both take precedence over the host's
      // error text.
      if (noOp[0])
        response=response+"NoOp";
      else if (interactive[0])
        response=response+"Interactive mode";
      else
        response=response+NullToEmpty(lastError[0]);

      response=response+"</getLastErrorResult></getLastErrorResponse>";
      return response;
    }

    // interactiveDone
    private string BuildInteractiveDoneResponse()
    {

      string ticket=ReadNodeValue("/Envelope/Body/interactiveDone/wcTicket");

      // out
      string[] result;
      result=new string[2];
      result[0]=""; // IfDoneInteractiveURLToUse
      FireInteractiveDone(ticket, result);
      string response="<interactiveDoneResponse xmlns=\"http://developer.intuit.com/\"><interactiveDoneResult>";
      response=response+NullToEmpty(result[0]);
      response=response+"</interactiveDoneResult></interactiveDoneResponse>";
      return response;
    }

    // interactiveRejected
    private string BuildInteractiveRejectedResponse()
    {
      string ticket=ReadNodeValue("/Envelope/Body/interactiveRejected/wcTicket");

      string reason=ReadNodeValue("/Envelope/Body/interactiveRejected/reason");
      // out
      string[] url;
      url=new string[2];
      url[0]=""; // InteractiveURLToUse
      FireInteractiveRejected(ticket, // in
      reason, // in
      url); // out;
      string response="<interactiveRejectedResponse xmlns=\"http://developer.intuit.com/\"><interactiveRejectedResult>";
      response=response+NullToEmpty(url[0]);
      response=response+"</interactiveRejectedResult></interactiveRejectedResponse>";
      return response;
    }

    // receiveResponseXML
    private string BuildReceiveResponseXmlResponse()
    {
      string ticket=ReadNodeValue("/Envelope/Body/receiveResponseXML/ticket");

      string xmlResponse=ReadNodeValue("/Envelope/Body/receiveResponseXML/response");

      string hresult=ReadNodeValue("/Envelope/Body/receiveResponseXML/hresult");

      string message=ReadNodeValue("/Envelope/Body/receiveResponseXML/message");
      // out
      int[] percentComplete;
      percentComplete=new int[2];
      // The value stays 100 unless the host sets it.
      percentComplete[0]=100;

      // The host is told the call succeeded exactly when no hresult value was supplied.
      bool succeeded=LengthOf(hresult) == 0;
      FireReceiveResponse(ticket, // in
      xmlResponse, // In: Response
      hresult, // In: HResult
      message, // In: Message
      succeeded, // In: no HResult given
      percentComplete); // Out: PercentComplete
      string response="<receiveResponseXMLResponse xmlns=\"http://developer.intuit.com/\"><receiveResponseXMLResult>";
      response=response+percentComplete[0].ToString();
      response=response+"</receiveResponseXMLResult></receiveResponseXMLResponse>";
      return response;
    }

    // sendRequestXML
    private string BuildSendRequestXmlResponse()
    {

      string ticket=ReadNodeValue("/Envelope/Body/sendRequestXML/ticket");

      string hcpResponse=ReadNodeValue("/Envelope/Body/sendRequestXML/strHCPResponse");
      string companyFileName=ReadNodeValue("/Envelope/Body/sendRequestXML/strCompanyFileName");
      string country=ReadNodeValue("/Envelope/Body/sendRequestXML/qbXMLCountry");
      int majorVersion=StringUtil.ToInt(ReadNodeValue("/Envelope/Body/sendRequestXML/qbXMLMajorVers"));
      int minorVersion=StringUtil.ToInt(ReadNodeValue("/Envelope/Body/sendRequestXML/qbXMLMinorVers"));
      // out
      string[] requestXml;
      requestXml=new string[2];
      requestXml[0]="";
      string companyRet="";
      string hostRet="";
      string preferencesRet="";
      // Pulls three sections out of the HCP response by plain text search. 10, 13 and 17 are the
      // lengths of "</HostRet>", "</CompanyRet>" and "</PreferencesRet>", so each end argument
      // points just past its closing tag. A section whose opening or closing tag is missing stays
      // "".
      if (hcpResponse.Length != 0)
      {
        int start=hcpResponse.IndexOf("<HostRet",System.StringComparison.Ordinal);
        int end=hcpResponse.IndexOf("</HostRet>",System.StringComparison.Ordinal);
        if (start != -1 && end != -1)
          hostRet=StringUtil.Substring(hcpResponse,start,end+10); // substring
        start=hcpResponse.IndexOf("<CompanyRet",System.StringComparison.Ordinal);
        end=hcpResponse.IndexOf("</CompanyRet>",System.StringComparison.Ordinal);
        if (start != -1 && end != -1)
          companyRet=StringUtil.Substring(hcpResponse,start,end+13);
        start=hcpResponse.IndexOf("<PreferencesRet",System.StringComparison.Ordinal);
        end=hcpResponse.IndexOf("</PreferencesRet>",System.StringComparison.Ordinal);
        if (start != -1 && end != -1)
          preferencesRet=StringUtil.Substring(hcpResponse,start,end+17);
      }

      FireSendRequest(ticket, // In: string
      companyRet, // In: string
      hostRet, // In: string
      preferencesRet, // In: string
      companyFileName, // In: string
      country, // In: string
      majorVersion, // In: int
      minorVersion, // In: int
      requestXml); // Out: string
      string response="<sendRequestXMLResponse xmlns=\"http://developer.intuit.com/\"><sendRequestXMLResult>";
      // The request XML is passed through StringUtil.EncodeXmlEntities(9, ...) before being put into the SOAP
      // result.
      response=response+NullToEmpty(StringUtil.EncodeXmlEntities(9,requestXml[0]));
      response=response+"</sendRequestXMLResult></sendRequestXMLResponse>";
      return response;
    }

    // serverVersion
    private string BuildServerVersionResponse()
    {

      string[] version;
      version=new string[2];
      version[0]=""; // version to return

      FireServerVersion(version);
      string response="<serverVersionResponse xmlns=\"http://developer.intuit.com/\"><serverVersionResult>";
      response=response+NullToEmpty(version[0]);
      response=response+"</serverVersionResult></serverVersionResponse>";
      return response;
    }

    private string ReadNodeValue(string path)
    {
      string value="";
      // A missing node yields "" instead of failing, so absent parameters reach the host as empty
      // strings.
      bool exists=reader.XPathExists(path);

      if (exists)
      {
        reader.SetXPath(path);
        value=reader.GetXText();
      }

      return value;
    }

    private static string PersonalDataPrefName(int value)
    {
      // Values outside 0 to 2 are rejected with 829 before a name is chosen.
      if (value < 0 || value > 2)
      {
        throw new QbStatusException(829,"Invalid PersonalDataRef value.");
      }

      if (value == 2)
        return "pdpRequired";
      else if (value == 1)
        return "pdpOptional";
      else
        return "pdpNotNeeded";
    }

    private static string QbTypeName(int value)
    {
      if (value < 0 || value > 1)
      {
        throw new QbStatusException(830,"Invalid QBType value.");
      }

      if (value == 0)
        return "QBFS";
      else
        return "QBPOS";
    }

    public static string UnattendedModeName(int value)
    {
      // Only 0 and 1 are accepted; anything else throws 831.
      if (value != 0 && value != 1)
      {
        throw new QbStatusException(831,"Invalid UnattendedModePref value.");
      }

      if (value == 1)
        return "umpRequired";
      else
        return "umpOptional";
    }

    private static string SoapEnvelopeStart()
    {
      string envelope="";

      envelope=envelope+"<?xml version=\"1.0\" encoding=\"utf-8\"?>";
      envelope=envelope+"<soap:Envelope xmlns:soap=\"http://schemas.xmlsoap.org/soap/envelope/\" xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\" xmlns:xsd=\"http://www.w3.org/2001/XMLSchema\">";
      envelope=envelope+"<soap:Body>";
      return envelope;
    }

    private static string SoapEnvelopeEnd()
    {
      string envelope="";

      envelope=envelope+"</soap:Body>";
      envelope=envelope+"</soap:Envelope>";
      return envelope;
    }

    private static string NullToEmpty(string value)
    {
      if (value==null) return ""; else return value;
    }

    public override void FireError(int code,string message)
    {
      // Forwards to the host only when one was registered; otherwise the error is dropped.
      if (host != null) host.FireError(code,message);
    }

    public void FireAuthenticate(string user, string password, bool[] authenticated, bool[] busy, bool[] noFile, string[] ticket, string[] companyFile, int[] delay, int[] nextRun)
    {
      if (host != null) host.FireAuthenticate(user,password,authenticated,busy,noFile,ticket,companyFile,delay,nextRun);
    }

    public void FireClientVersion(string version, string[] ok, string[] error, string[] warning)
    {
      if (host != null) host.FireClientVersion(version,ok,error,warning);
    }

    public void FireCloseConnection(string ticket, string[] result)
    {
      if (host != null) host.FireCloseConnection(ticket,result);
    }

    public void FireConnectionError(string ticket, string hresult, string message, string[] result)
    {
      if (host != null) host.FireConnectionError(ticket,hresult,message,result);
    }

    public void FireGetInteractiveURL(string ticket, string[] url)
    {
      if (host != null) host.FireGetInteractiveURL(ticket,url);
    }

    public void FireGetLastError(string ticket, bool[] noOp, bool[] interactive, string[] lastError)
    {
      if (host != null) host.FireGetLastError(ticket,noOp,interactive,lastError);
    }

    public void FireInteractiveDone(string ticket, string[] result)
    {
      if (host != null) host.FireInteractiveDone(ticket,result);
    }

    public void FireInteractiveRejected(string ticket, string reason, string[] url)
    {
      if (host != null) host.FireInteractiveRejected(ticket,reason,url);
    }

    public void FireReceiveResponse(string ticket, string response, string hresult, string message, bool succeeded, int[] percentComplete)
    {
      if (host != null) host.FireReceiveResponse(ticket,response,hresult,message,succeeded,percentComplete);
    }

    public void FireSendRequest(string ticket, string companyRet, string hostRet, string preferencesRet, string companyFileName, string country, int majorVersion, int minorVersion, string[] requestXml)
    {
      if (host != null) host.FireSendRequest(ticket,companyRet,hostRet,preferencesRet,companyFileName,country,majorVersion,minorVersion,requestXml);
    }

    public void FireServerVersion(string[] version)
    {
      if (host != null) host.FireServerVersion(version);
    }

    protected internal override string HandleSpecialField(RequestReader field)
    {
      if (field.Matches("QBType"))
      {
        if (field.IsGet())
        {
          return fileInfo.GetQbType().ToString();
        }
        // QBType and Style are read from and written to the current fileInfo; QBType is parsed
        // with GetInt and returned as decimal text, and both sets fall through to return an empty
        // string.
        fileInfo.SetQbType(field.GetInt());
      }
      else if (field.Matches("Style"))
      {
        if (field.IsGet())
        {
          return fileInfo.GetStyle();
        }
        fileInfo.SetStyle(field.GetValue());
      }
      else
      {
        return base.HandleSpecialField(field);
      }
      return "";
    }
  }

}
