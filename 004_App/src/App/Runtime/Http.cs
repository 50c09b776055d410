// The HTTP layer of the operations, on .NET's HttpWebRequest: HttpRequest (address, headers, body
// type, timeout of one exchange), RequestExecutor (sends it and hands the answer on in chunks),
// AuthContextBase (the OAuth 2 client: sign-in page, code and refresh grants), UrlBuilder (the
// Authorization header and the sign-in address) and TokenFetcher (runs a request with the
// connection's token, renewing an expired token once and retrying a rate-limited request).
// The service addresses come from the callers; with CustomBaseURL they point at that base.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Runtime.Serialization.Json;
using System.Text;
using System.Threading;
using System.Web;
using System.Xml;
using System.Xml.Linq;

namespace App.Channels {
  /// <summary>
  /// Receives the events of one HTTP exchange: the status line and each response header (the
  /// body itself goes to IBinaryChunkHandler).
  /// </summary>
  internal partial interface IAuthHandler {
    /// <summary>The status line: protocol version, status code, reason.</summary>
    void OnStartElement(string version, int status, string description);
    /// <summary>One response header.</summary>
    void OnEntityRef(string name, string value);
  }

  /// <summary>A request run with the connection's OAuth token (see TokenFetcher).</summary>
  internal partial interface IAuthorizedRequest {
    /// <summary>Takes the connection's current token and runs the request.</summary>
    void PrepareRequest();
  }

  /// <summary>
  /// Marks what receives the events of an XML document as ErrorResponse parses it (registered
  /// with its s). Its two implementers name their element and text events differently, so
  /// ErrorResponse calls each by its own names.
  /// </summary>
  internal partial interface IResponseHandler {}

  /// <summary>What one exchange is sent with: address, headers, body type, timeout, where the body goes.</summary>
  internal partial class HttpRequest {
    public string Url;
    public string Accept;
    public string ContentType;
    public string Authorization;
    public string UserAgent = "";
    /// <summary>Seconds; 0 waits without limit.</summary>
    public int Timeout = 60;
    /// <summary>The most response bytes a capture keeps; -1 keeps all.</summary>
    public int ResponseLimit = -1;
    /// <summary>When set, the response body is written here instead of being handed on in chunks.</summary>
    public StreamTarget Output;
    public readonly List<KeyValuePair<string, string>> Headers = new List<KeyValuePair<string, string>>();
    public readonly CData.Sql.ILogger Logger;
    /// <summary>The connection's proxy, or null for the default.</summary>
    public readonly IWebProxy Proxy;

    /// <summary>Takes the timeout, proxy and logger of the connection (else the record's timeout).</summary>
    public HttpRequest(DataRecord record, IConnection connection) {
      string timeout = connection != null ? connection.GetConnectionProperty("Timeout") : null;
      if (string.IsNullOrEmpty(timeout) && record != null) timeout = record.Get("timeout");
      if (!string.IsNullOrEmpty(timeout)) Timeout = ValueHelper.ToInt(timeout, Timeout);
      if (connection == null) return;
      Logger = connection.GetLogger();
      Proxy = ProxyFor(connection.GetConnectionProperty("ProxyServer"), connection.GetConnectionProperty("ProxyPort"),
        connection.GetConnectionProperty("ProxyUser"), connection.GetConnectionProperty("ProxyPassword"));
    }

    /// <summary>A proxy at server:port (80 when no port is given) with the user's credentials; null without a server.</summary>
    public static WebProxy ProxyFor(string server, string port, string user, string password) {
      if (string.IsNullOrEmpty(server)) return null;
      var proxy = new WebProxy(server, ValueHelper.ToInt(port, 80));
      if (!string.IsNullOrEmpty(user)) proxy.Credentials = new NetworkCredential(user, password);
      return proxy;
    }

    /// <summary>Takes a "Name=Value" setting; UserAgent is the one the exchange uses.</summary>
    public void Configure(string setting) {
      int i = setting.IndexOf('=');
      string name = i < 0 ? setting : setting.Substring(0, i), value = i < 0 ? "" : setting.Substring(i + 1);
      if (name.Trim().Equals("UserAgent", StringComparison.OrdinalIgnoreCase)) UserAgent = value;
    }

    public void SetAccept(string accept) { Accept = accept; }
    public void SetContentType(string contentType) { ContentType = contentType; }
    public void SetAuthorization(string authorization) { Authorization = authorization; }
    public void SetUrl(string url) { Url = url; }
    /// <summary>A timeout in seconds for this exchange; -1 (or 0) keeps the connection's.</summary>
    public void SetTimeout(int seconds) { if (seconds > 0) Timeout = seconds; }
    public void AddHeader(string name, string value) { Headers.Add(new KeyValuePair<string, string>(name, value)); }
    public void SetOutput(StreamTarget output) { Output = output; }
    public int GetResponseLimit() { return ResponseLimit; }
  }

  /// <summary>
  /// Sends an HttpRequest and hands the response body to the registered handler as chunks of
  /// type 1. An error status still hands the body on, then throws a LoggingException whose code
  /// is the status, so the caller can read both.
  /// </summary>
  internal partial class RequestExecutor {
    readonly HttpRequest request;
    IAuthHandler handler;
    byte[] body;
    public int StatusCode;
    public string StatusDescription = "";
    /// <summary>The response headers, by lower-case name.</summary>
    public AttributeTable ResponseHeaders = new AttributeTable();

    public RequestExecutor(HttpRequest request) { this.request = request; }

    public void SetHandler(IAuthHandler handler) { this.handler = handler; }
    public void SetBody(string text) { body = text == null ? null : Encoding.UTF8.GetBytes(text); }
    public void SetBody(byte[] data) { body = data; }

    public void Get() { Send("GET"); }
    public void Post() { Send("POST"); }

    /// <summary>Ends the exchange: the body and the last answer are forgotten.</summary>
    public void Close() {
      body = null;
      StatusCode = 0;
      StatusDescription = "";
      ResponseHeaders = new AttributeTable();
    }

    public void Send(string method) {
      if (string.IsNullOrEmpty(request.Url)) throw new LoggingException("500", "No URL was given for the request.");
      var web = (HttpWebRequest)WebRequest.Create(request.Url);
      web.Method = method;
      web.Timeout = web.ReadWriteTimeout = request.Timeout > 0 ? request.Timeout * 1000 : System.Threading.Timeout.Infinite;
      web.AutomaticDecompression = DecompressionMethods.GZip | DecompressionMethods.Deflate;
      if (request.Proxy != null) web.Proxy = request.Proxy;
      if (!string.IsNullOrEmpty(request.UserAgent)) web.UserAgent = request.UserAgent;
      if (!string.IsNullOrEmpty(request.Accept)) web.Accept = request.Accept;
      if (!string.IsNullOrEmpty(request.Authorization)) web.Headers[HttpRequestHeader.Authorization] = request.Authorization;
      foreach (var h in request.Headers) {
        if (h.Key.Equals("Authorization", StringComparison.OrdinalIgnoreCase)) web.Headers[HttpRequestHeader.Authorization] = h.Value;
        else if (h.Key.Equals("Accept", StringComparison.OrdinalIgnoreCase)) web.Accept = h.Value;
        else if (h.Key.Equals("Content-Type", StringComparison.OrdinalIgnoreCase)) web.ContentType = h.Value;
        else web.Headers[h.Key] = h.Value;
      }
      Log(3, method + " " + request.Url);
      HttpWebResponse response;
      try {
        if (method != "GET" && method != "HEAD") {
          web.ContentType = request.ContentType ?? web.ContentType ?? "application/x-www-form-urlencoded";
          byte[] data = body ?? new byte[0];
          web.ContentLength = data.Length;
          using (var s = web.GetRequestStream()) s.Write(data, 0, data.Length);
        }
        response = (HttpWebResponse)web.GetResponse();
      } catch (WebException e) {
        response = e.Response as HttpWebResponse;
        if (response == null) throw new LoggingException("500", "Could not reach " + request.Url + ": " + e.Message, e);
      }
      using (response) Receive(response);
      Log(3, "Status " + StatusCode + " " + StatusDescription);
      if (StatusCode >= 400) throw new LoggingException(StatusCode.ToString(), StatusCode + " " + StatusDescription);
    }

    void Receive(HttpWebResponse response) {
      StatusCode = (int)response.StatusCode;
      StatusDescription = response.StatusDescription ?? "";
      ResponseHeaders = new AttributeTable();
      if (handler != null) handler.OnStartElement("HTTP/" + response.ProtocolVersion, StatusCode, StatusDescription);
      foreach (string name in response.Headers.AllKeys) {
        ResponseHeaders.Put(name.ToLowerInvariant(), response.Headers[name]);
        if (handler != null) handler.OnEntityRef(name, response.Headers[name]);
      }
      var chunks = handler as IBinaryChunkHandler;
      using (var s = response.GetResponseStream()) {
        byte[] buffer = new byte[8192];
        long offset = 0;
        int n;
        while ((n = s.Read(buffer, 0, buffer.Length)) > 0) {
          byte[] chunk = new byte[n];
          Array.Copy(buffer, chunk, n);
          if (request.Output != null) request.Output.WriteAll(chunk);
          else if (chunks != null) chunks.OnBinaryChunk(1, offset, n, chunk);
          offset += n;
        }
      }
    }

    void Log(int level, string message) {
      if (request.Logger != null) request.Logger.Log(level, "HTTP", message);
    }

    public int GetStatusCode() { return StatusCode; }
    public AttributeTable GetResponseHeaders() { return ResponseHeaders; }
    /// <summary>The logger the readers of the response write to.</summary>
    public CData.Sql.ILogger GetLogger() { return request.Logger; }
  }

  /// <summary>
  /// The OAuth 2 client of an operation: its settings (client, addresses, tokens, proxy), the
  /// sign-in (the code comes back to the callback address), the code and refresh grants on the
  /// token address, and what the last grant answered.
  /// </summary>
  internal partial class AuthContextBase {
    public const string DefaultCallbackUrl = "http://localhost:33333";
    public OperationContext Context;
    public string Version = "2.0";
    public string ClientId, ClientSecret, TokenUrl, AuthorizeUrl, CallbackUrl;
    /// <summary>"code" (the sign-in) or "refresh"/"refresh_token" (renew with the refresh token).</summary>
    public string GrantType = "code";
    public bool EmbeddedApp;
    /// <summary>More values for the sign-in address (scope, state).</summary>
    public AttributeTable AuthorizeParams = new AttributeTable();
    public string AccessToken, RefreshToken, Verifier;
    public int ExpiresIn;
    public string LogFile, Verbosity, SslCert;
    /// <summary>Seconds the sign-in waits for the callback.</summary>
    public int WebServerTimeout = 120;
    public string FirewallServer, FirewallType, FirewallUser, FirewallPassword, FirewallPort;
    public string ProxyAuto, ProxyAuthScheme, ProxySslType, ProxyServer, ProxyUser, ProxyPassword, ProxyPort;
    public string SuccessPage = "Authorization complete.", FailurePage = "Authorization failed.";
    /// <summary>The body and content type of the last token answer.</summary>
    public string ResponseBody, ResponseContentType;
    /// <summary>The content type of the requests this context authorizes.</summary>
    public string RequestContentType;
    /// <summary>What the sign-in and the last grant handed back besides the tokens (realmId, ...).</summary>
    public AttributeTable ResponseParams = new AttributeTable();

    /// <summary>The sign-in address with the client, callback and the extra values.</summary>
    public string BuildAuthorizationUrl(bool encode) {
      Func<string, string> enc = v => encode ? HttpUtility.UrlEncode(v ?? "") : v ?? "";
      var url = new StringBuilder(AuthorizeUrl);
      url.Append(AuthorizeUrl.Contains("?") ? "&" : "?").Append("client_id=").Append(enc(ClientId)).Append("&response_type=code");
      url.Append("&redirect_uri=").Append(enc(Callback));
      foreach (DictionaryEntry e in AuthorizeParams) url.Append('&').Append(e.Key).Append('=').Append(enc(Convert.ToString(e.Value)));
      return url.ToString();
    }

    string Callback { get { return string.IsNullOrEmpty(CallbackUrl) ? DefaultCallbackUrl : CallbackUrl; } }

    /// <summary>
    /// Gets the tokens: with a verifier it is exchanged; with the refresh grant (or, on the web
    /// mode, a refresh token and no verifier) the refresh token is; otherwise the app mode (1)
    /// signs in first and the web mode (0) needs a verifier.
    /// </summary>
    public void Authorize(bool encode, int mode) {
      ResponseParams = new AttributeTable();
      bool refresh = (GrantType ?? "").StartsWith("refresh", StringComparison.OrdinalIgnoreCase);
      if (!string.IsNullOrEmpty(Verifier) && !refresh) {
        Grant("authorization_code", "code", Verifier, encode);
      } else if (!string.IsNullOrEmpty(RefreshToken) && (refresh || mode == 0)) {
        Grant("refresh_token", "refresh_token", RefreshToken, encode);
      } else if (refresh) {
        throw new LoggingException("500", "An OAuth refresh token must be specified to renew the access token.");
      } else if (mode == 1) {
        Grant("authorization_code", "code", SignIn(encode), encode);
      } else {
        throw new LoggingException("500", "The OAuth verifier must be specified: get it from the sign-in address (GetOAuthAuthorizationURL).");
      }
    }

    /// <summary>
    /// Opens the sign-in page and takes the code it sends to the callback address. A page that
    /// answers at once with a redirect to the callback hands the code straight back; otherwise
    /// the page is opened in the browser and the callback is awaited for WebServerTimeout seconds.
    /// </summary>
    public string SignIn(bool encode) {
      if (!AuthorizeParams.ContainsKey("state")) AuthorizeParams.Put("state", Guid.NewGuid().ToString("N"));
      string state = Convert.ToString(AuthorizeParams.Get("state"));
      string url = BuildAuthorizationUrl(encode);
      var web = (HttpWebRequest)WebRequest.Create(url);
      web.AllowAutoRedirect = false;
      web.Proxy = Proxy() ?? web.Proxy;
      HttpWebResponse first;
      try { first = (HttpWebResponse)web.GetResponse(); } catch (WebException e) { first = e.Response as HttpWebResponse; }
      if (first != null) {
        using (first) {
          string location = first.Headers[HttpResponseHeader.Location];
          if (location != null && location.StartsWith(Callback, StringComparison.OrdinalIgnoreCase)) return CodeFrom(new Uri(location).Query, state);
        }
      }
      var listener = new HttpListener();
      listener.Prefixes.Add(Callback.TrimEnd('/') + "/");
      listener.Start();
      try {
        Process.Start(url);
        IAsyncResult pending = listener.BeginGetContext(null, null);
        if (!pending.AsyncWaitHandle.WaitOne(WebServerTimeout > 0 ? WebServerTimeout * 1000 : Timeout.Infinite))
          throw new LoggingException("500", "The sign-in did not answer within " + WebServerTimeout + " seconds.");
        HttpListenerContext ctx = listener.EndGetContext(pending);
        string code = null;
        try {
          code = CodeFrom(ctx.Request.Url.Query, state);
          return code;
        } finally {
          byte[] page = Encoding.UTF8.GetBytes("<html><body>" + HttpUtility.HtmlEncode(code != null ? SuccessPage : FailurePage) + "</body></html>");
          ctx.Response.ContentType = "text/html";
          ctx.Response.OutputStream.Write(page, 0, page.Length);
          ctx.Response.Close();
        }
      } finally {
        listener.Close();
      }
    }

    /// <summary>The code of a callback query, its other values kept in ResponseParams.</summary>
    string CodeFrom(string query, string state) {
      var q = HttpUtility.ParseQueryString(query);
      foreach (string k in q.AllKeys) if (k != null) ResponseParams.Put(k, q[k]);
      if (q["error"] != null) throw new LoggingException("401", "The sign-in was refused: " + q["error"]);
      if (q["state"] != state) throw new LoggingException("401", "The sign-in answer does not carry the state that was sent.");
      if (string.IsNullOrEmpty(q["code"])) throw new LoggingException("401", "The sign-in answer carries no code.");
      return q["code"];
    }

    /// <summary>Posts a grant to the token address and keeps the tokens it returns.</summary>
    public void Grant(string grantType, string name, string value, bool encode) {
      Func<string, string> enc = v => encode ? HttpUtility.UrlEncode(v ?? "") : v ?? "";
      string form = "grant_type=" + grantType + "&" + name + "=" + enc(value);
      if (grantType == "authorization_code") form += "&redirect_uri=" + enc(Callback);
      var web = (HttpWebRequest)WebRequest.Create(TokenUrl);
      web.Method = "POST";
      web.Accept = "application/json";
      web.ContentType = "application/x-www-form-urlencoded";
      web.Headers[HttpRequestHeader.Authorization] = "Basic " + Convert.ToBase64String(Encoding.UTF8.GetBytes(ClientId + ":" + ClientSecret));
      web.Proxy = Proxy() ?? web.Proxy;
      byte[] data = Encoding.UTF8.GetBytes(form);
      web.ContentLength = data.Length;
      HttpWebResponse response;
      try {
        using (var s = web.GetRequestStream()) s.Write(data, 0, data.Length);
        response = (HttpWebResponse)web.GetResponse();
      } catch (WebException e) {
        response = e.Response as HttpWebResponse;
        if (response == null) throw new LoggingException("500", "Could not reach " + TokenUrl + ": " + e.Message, e);
      }
      int status;
      using (response) {
        status = (int)response.StatusCode;
        ResponseContentType = response.ContentType ?? "";
        using (var r = new StreamReader(response.GetResponseStream(), Encoding.UTF8)) ResponseBody = r.ReadToEnd();
      }
      Log("POST " + TokenUrl + " (" + grantType + "): " + status);
      if (status != 200) throw new LoggingException(status.ToString(), "The token request failed: [" + status + "] " + ResponseBody);
      XElement json;
      using (var r = JsonReaderWriterFactory.CreateJsonReader(Encoding.UTF8.GetBytes(ResponseBody), XmlDictionaryReaderQuotas.Max)) json = XElement.Load(r);
      foreach (XElement e in json.Elements()) {
        string v = e.Value;
        switch (e.Name.LocalName) {
          case "access_token": AccessToken = v; break;
          case "refresh_token": RefreshToken = v; break;
          case "expires_in": int.TryParse(v, out ExpiresIn); break;
          default: ResponseParams.Put(e.Name.LocalName, v); break;
        }
      }
      if (string.IsNullOrEmpty(AccessToken)) throw new LoggingException("500", "The token answer carries no access_token.");
    }

    /// <summary>The proxy the settings name, or null for the default.</summary>
    WebProxy Proxy() { return HttpRequest.ProxyFor(ProxyServer, ProxyPort, ProxyUser, ProxyPassword); }

    void Log(string line) {
      if (!string.IsNullOrEmpty(LogFile)) File.AppendAllText(LogFile, DateTime.Now.ToString("s") + " " + line + Environment.NewLine);
    }

    public void SetContext(OperationContext context) { Context = context; }
    public void SetVersion(string version) { Version = version; }
    public void SetClientId(string clientId) { ClientId = clientId; }
    public void SetClientSecret(string clientSecret) { ClientSecret = clientSecret; }
    public void SetTokenUrl(string tokenUrl) { TokenUrl = tokenUrl; }
    public string GetAccessToken() { return AccessToken; }
    public void SetGrantType(string grantType) { GrantType = grantType; }
    public void SetEmbeddedApp(bool embeddedApp) { EmbeddedApp = embeddedApp; }
    public void SetAuthorizeParams(AttributeTable authorizeParams) { AuthorizeParams = authorizeParams; }
    public void SetAuthorizeUrl(string authorizeUrl) { AuthorizeUrl = authorizeUrl; }
    public void SetCallbackUrl(string callbackUrl) { CallbackUrl = callbackUrl; }
    public string GetCallbackUrl() { return CallbackUrl; }
    public void SetAccessToken(string accessToken) { AccessToken = accessToken; }
    public void SetRefreshToken(string refreshToken) { RefreshToken = refreshToken; }
    public string GetRefreshToken() { return RefreshToken; }
    public void SetVerifier(string verifier) { Verifier = verifier; }
    public int GetExpiresIn() { return ExpiresIn; }
    public void SetLogFile(string logFile) { LogFile = logFile; }
    public void SetVerbosity(string verbosity) { Verbosity = verbosity; }
    public void SetWebServerTimeout(int seconds) { WebServerTimeout = seconds; }
    public void SetSslCert(string sslCert) { SslCert = sslCert; }
    public void SetFirewallServer(string server) { FirewallServer = server; }
    public void SetFirewallType(string type) { FirewallType = type; }
    public void SetFirewallUser(string user) { FirewallUser = user; }
    public void SetFirewallPassword(string password) { FirewallPassword = password; }
    public void SetFirewallPort(string port) { FirewallPort = port; }
    public void SetProxyAuto(string auto) { ProxyAuto = auto; }
    public void SetProxyAuthScheme(string scheme) { ProxyAuthScheme = scheme; }
    public void SetProxySslType(string sslType) { ProxySslType = sslType; }
    public void SetProxyServer(string server) { ProxyServer = server; }
    public void SetProxyUser(string user) { ProxyUser = user; }
    public void SetProxyPassword(string password) { ProxyPassword = password; }
    public void SetProxyPort(string port) { ProxyPort = port; }
    public void SetSuccessPage(string page) { SuccessPage = page; }
    public void SetFailurePage(string page) { FailurePage = page; }
    public string GetResponseBody() { return ResponseBody; }
    public string GetResponseContentType() { return ResponseContentType; }
    public AttributeTable GetResponseParams() { return ResponseParams; }
    public void SetRequestContentType(string contentType) { RequestContentType = contentType; }
  }

  internal static partial class UrlBuilder {
    /// <summary>The Authorization header value of a request (a bearer token; method and address are not signed in OAuth 2).</summary>
    public static string AuthorizationHeader(AuthContextBase auth, string method, string url) {
      return "Bearer " + auth.AccessToken;
    }

    public static void Authorize(AuthContextBase auth, OperationContext context, bool encode, int mode) { auth.SetContext(context); auth.Authorize(encode, mode); }
    public static string BuildAuthorizationUrl(AuthContextBase auth, OperationContext context, bool encode) { auth.SetContext(context); return auth.BuildAuthorizationUrl(encode); }
  }

  /// <summary>
  /// Runs a request with the connection's token: an expired or refused token is renewed once
  /// with the connection's refresh token; a rate-limited request is tried again after the wait
  /// the service asked for, up to MaxAttempts times. The rate-limit errors of a request that
  /// never got through are kept (Y).
  /// </summary>
  internal partial class TokenFetcher {
    public const int MaxAttempts = 3;
    readonly CData.Sql.IDataConnection connection;
    readonly IAuthorizedRequest request;
    ItemList<RateLimitException> errors = new ItemList<RateLimitException>();

    public TokenFetcher(CData.Sql.IDataConnection connection, IAuthorizedRequest request) {
      this.connection = connection;
      this.request = request;
    }

    public void Run() {
      bool renewed = false;
      for (int attempt = 1; ; attempt++) {
        try {
          request.PrepareRequest();
          errors = new ItemList<RateLimitException>();
          return;
        } catch (RateLimitException e) {
          errors.Add(e);
          if (attempt >= MaxAttempts) return;
          Thread.Sleep(Math.Max(0, e.GetRetryAfter()));
        } catch (AuthException) {
          if (renewed || !Refresh(connection)) throw;
          renewed = true;
        }
      }
    }

    /// <summary>
    /// Renews the connection's access token with its refresh token and stores both new tokens
    /// on the connection; false when the connection holds no refresh token.
    /// </summary>
    public static bool Refresh(CData.Sql.IDataConnection connection) {
      string refreshToken = connection.GetConnectionProperty("OAuthRefreshToken");
      if (string.IsNullOrEmpty(refreshToken)) return false;
      string baseUrl = connection.GetConnectionProperty("CustomBaseURL");
      var auth = new AuthContextBase();
      auth.ClientId = connection.GetConnectionProperty("OAuthClientId");
      auth.ClientSecret = connection.GetConnectionProperty("OAuthClientSecret");
      auth.TokenUrl = string.IsNullOrEmpty(baseUrl) ? "https://oauth.platform.intuit.com/oauth2/v1/tokens/bearer" : baseUrl.TrimEnd('/') + "/oauth2/v1/tokens/bearer";
      auth.Grant("refresh_token", "refresh_token", refreshToken, true);
      connection.SetConnectionProperty("OAuthAccessToken", auth.AccessToken);
      connection.SetConnectionProperty("OAuthRefreshToken", auth.RefreshToken);
      return true;
    }

    public ItemList<RateLimitException> GetErrors() { return errors; }
  }
}
