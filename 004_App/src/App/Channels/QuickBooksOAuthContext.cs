/*
 * Sets up an OAuth 2.0 client context for QuickBooks and sends authorized HTTP requests through
 * it. The two constructors fill the same base settings: one reads them from a settings record, and
 * the other reads them from connection values and also sets the web server timeout, SSL and
 * firewall and proxy options. SendRequest first calls PrepareRequest, which writes headers, query,
 * body, authorization and URL onto the capture object. It then issues a GET or POST on that same
 * capture. HTTP failures come back as a rate-limit, authorization or logging exception, chosen
 * from the status code and the response text.
 */
using System;
using System.Collections;
using System.IO;
using System.Web;

namespace App.Channels
{
  internal class QuickBooksOAuthContext : AuthContextBase {
    internal OperationContext Connection;
    internal DataRecord Settings;

    /// <summary>
    /// Reads every OAuth value from the settings record, except the base URL and the embedded-app
    /// flag, which come from the connection.
    /// </summary>
    public QuickBooksOAuthContext(OperationContext context, DataRecord settings) {
      Connection = context;
      Settings = settings;
      AttributeTable authParams = new AttributeTable();

      this.SetContext(context);
      this.SetVersion("2.0");
      this.SetClientId(Settings.Get("client_id"));
      this.SetClientSecret(Settings.Get("client_secret"));
      this.SetTokenUrl(ValueHelper.IsNullOrEmpty(context.GetValue("CustomBaseURL")) ? "https://oauth.platform.intuit.com/oauth2/v1/tokens/bearer" : context.GetValue("CustomBaseURL") + "/oauth2/v1/tokens/bearer");
      // With no grant_type setting, the authorization-code grant is used.
      this.SetGrantType(ValueHelper.Coalesce(Settings.Get("grant_type"), "code"));
      this.SetEmbeddedApp(ValueHelper.ToBool(context.GetValue("iscdataapp"), false));
      String scope = Settings.Get("scope");
      String authMode;
      if (!ValueHelper.IsNullOrEmpty(scope)) {
        authParams.Put("scope", scope);
      }
      // A caller-supplied state is kept; otherwise a new token is generated for each context.
      authParams.Put("state", ValueHelper.Coalesce(Settings.Get("state"), ValueHelper.NewToken()));
      this.SetAuthorizeParams(authParams);
      // An explicit auth_url wins over both the default and the CustomBaseURL-derived authorize
      // address.
      if (!ValueHelper.IsNullOrEmpty(Settings.Get("auth_url"))) {
        this.SetAuthorizeUrl(Settings.Get("auth_url"));
      }
      else {
        this.SetAuthorizeUrl(ValueHelper.IsNullOrEmpty(context.GetValue("CustomBaseURL")) ? "https://appcenter.intuit.com/connect/oauth2" : context.GetValue("CustomBaseURL") + "/connect/oauth2");
      }
      if (!ValueHelper.IsNullOrEmpty(Settings.Get("callback_url"))) {
        this.SetCallbackUrl(Settings.Get("callback_url"));
      }
      // The mode is compared in upper case, so "app" and "App" both count as APP. A missing value
      // defaults to Web.
      authMode = ValueHelper.Coalesce(Settings.Get("authmode"), "Web").ToUpper();
      // In APP mode the stored access token, refresh token and verifier are not loaded, so they
      // stay unset on this context.
      if (!authMode.Equals("APP")) {
        this.SetAccessToken(Settings.Get("token"));
        this.SetRefreshToken(Settings.Get("refresh_token"));
        this.SetVerifier(Settings.Get("verifier"));
      }
      this.SetLogFile(Settings.Get("logfile"));
      this.SetVerbosity(Settings.Get("verbosity"));
    }

    /// <summary>
    /// Mirrors the public constructor but takes every value from the connection. It also sets the
    /// transport options that the other constructor leaves alone.
    /// </summary>
    internal QuickBooksOAuthContext(OperationContext context) {
      Connection = context;
      AttributeTable authParams = new AttributeTable();

      this.SetContext(context);
      this.SetVersion("2.0");
      this.SetClientId(context.GetValue("client_id"));
      this.SetClientSecret(context.GetValue("client_secret"));
      this.SetTokenUrl(ValueHelper.IsNullOrEmpty(context.GetValue("CustomBaseURL")) ? "https://oauth.platform.intuit.com/oauth2/v1/tokens/bearer" : context.GetValue("CustomBaseURL") + "/oauth2/v1/tokens/bearer");
      this.SetGrantType(ValueHelper.Coalesce(context.GetValue("grant_type"), "code"));
      this.SetEmbeddedApp(ValueHelper.ToBool(context.GetValue("iscdataapp"), false));
      String scope = context.GetValue("scope");
      String authMode;
      if (!ValueHelper.IsNullOrEmpty(scope)) {
        authParams.Put("scope", scope);
      }
      authParams.Put("state", ValueHelper.Coalesce(context.GetValue("state"), ValueHelper.NewToken()));
      this.SetAuthorizeParams(authParams);
      if (!ValueHelper.IsNullOrEmpty(context.GetValue("auth_url"))) {
        this.SetAuthorizeUrl(context.GetValue("auth_url"));
      }
      else {
        this.SetAuthorizeUrl(ValueHelper.IsNullOrEmpty(context.GetValue("CustomBaseURL")) ? "https://appcenter.intuit.com/connect/oauth2" : context.GetValue("CustomBaseURL") + "/connect/oauth2");
      }
      if (!ValueHelper.IsNullOrEmpty(context.GetValue("callback_url"))) {
        this.SetCallbackUrl(context.GetValue("callback_url"));
      }
      authMode = ValueHelper.Coalesce(context.GetValue("authmode"), "Web").ToUpper();
      if (!authMode.Equals("APP")) {
        this.SetAccessToken(context.GetValue("token"));
        this.SetRefreshToken(context.GetValue("refresh_token"));
        this.SetVerifier(context.GetValue("verifier"));
      }
      this.SetLogFile(context.GetValue("logfile"));
      this.SetVerbosity(context.GetValue("verbosity"));
      // A missing or unparsable webservertimeout becomes 120.
      this.SetWebServerTimeout(ValueHelper.ToInt(context.GetValue("webservertimeout"), 120));
      this.SetSslCert(context.GetValue("SSLCert"));
      this.SetFirewallServer(context.GetValue("firewall_server"));
      this.SetFirewallType(context.GetValue("firewall_type"));
      this.SetFirewallUser(context.GetValue("firewall_user"));
      this.SetFirewallPassword(context.GetValue("firewall_password"));
      this.SetFirewallPort(context.GetValue("firewall_port"));
      this.SetProxyAuto(context.GetValue("proxy_auto"));
      this.SetProxyAuthScheme(context.GetValue(""));
      this.SetProxySslType(context.GetValue("proxy_ssltype"));
      this.SetProxyServer(context.GetValue("proxy_server"));
      this.SetProxyUser(context.GetValue("proxy_user"));
      this.SetProxyPassword(context.GetValue("proxy_password"));
      this.SetProxyPort(context.GetValue("proxy_port"));
    }

    /// <summary>
    /// Must run before the request is sent, because the capture's stream and parser keep the URL,
    /// body and headers it sets.
    /// </summary>
    public void PrepareRequest(XmlRequestBuilder.ResponseCapture capture, String method, String url, AttributeTable parameters, String data, String content, bool authorize, String headers) {
      capture.Stream.Configure("UserAgent=EvdeFen Data Provider Engine - www.dataprovider.example - Accepts: gzip");
      capture.Stream.SetAccept(headers);
      String query = "";
      RequestBuilder builder;
      System.Collections.DictionaryEntry entry;
      // A null or empty table adds no query string.
      if (!(parameters == null || parameters.Count() == 0)) {
        builder = new RequestBuilder();
        System.Collections.IDictionaryEnumerator enumerator = parameters.GetEnumerator();
        try {
          while (enumerator.MoveNext()) {
            entry = (System.Collections.DictionaryEntry)enumerator.Current;
            // Each key and value is appended through ToString() exactly as given, with a separator
            // after every pair.
            builder.Append(entry.Key.ToString() + "=");
            builder.Append(entry.Value.ToString());
            builder.Append("&");
          }
        } finally {
          // The enumerator is disposed only when it implements IDisposable.
          System.IDisposable disposable = enumerator as System.IDisposable;
          if (!(disposable == null)) {
            disposable.Dispose();
          }
        }
        // Drops the trailing separator. For example, {a:1, b:2} builds "a=1&b=2&" and becomes
        // "a=1&b=2".
        query = StringUtil.SubstringRange(builder, 0, builder.Length() - 1);
      }
      // The query is appended with "?", so it assumes the given url has no query of its own.
      url += query.Length > 0 ? "?" + query : "";
      if (!ValueHelper.IsNullOrEmpty(content)) {
        capture.Parser.SetBody(content);
      }
      method = method.ToUpper();
      if (authorize) {
        // The header is built after the query has been added and the method upper-cased, so it
        // covers the full final URL.
        capture.Stream.SetAuthorization(UrlBuilder.AuthorizationHeader(this, method, url));
      }
      capture.Stream.SetUrl(url);
    }

    /// <summary>
    /// Returns the response text on success. Any failure surfaces as one of the exceptions chosen
    /// in the catch block.
    /// </summary>
    public String SendRequest(XmlRequestBuilder.ResponseCapture capture, String method, String url, AttributeTable parameters, String data, String content, bool authorize, String headers) {
      this.PrepareRequest(capture, method, url, parameters, data, content, authorize, headers);
      String responseText;
      RateLimitException rateLimit;
      int retryAfter;
      String result;
      try {
        // GET is matched case-insensitively, while POST must already be upper case. This method's
        // method argument is the caller's own value, not the one PrepareRequest upper-cased.
        if (ValueHelper.EqualsIgnoreCase(method, "GET")) {
          capture.Parser.Get();
        }
        else {
          if (method.Equals("POST")) {
            capture.Parser.Post();
          }
        }
      } catch (LoggingException ex) {
        responseText = capture.GetText();
        // A 429 becomes a RateLimitException that carries the wait time.
        if (capture.Parser.GetStatusCode() == 429) {
          rateLimit = new RateLimitException("429", "Retry this request");
          // Retry-After is read in seconds and stored in milliseconds. "5" gives 5000, and a
          // missing or unparsable header gives 60000.
          retryAfter = ValueHelper.ToInt((String)capture.Parser.GetResponseHeaders().Get((Object)"retry-after"), 60) * 1000;
          rateLimit.SetRetryAfter(retryAfter);
          throw rateLimit;
        }
        // A 500 with a non-empty body is rethrown with that body appended to the message.
        if (!((capture.Parser.GetStatusCode() != 500) || ValueHelper.IsNullOrEmpty(responseText))) {
          throw new LoggingException("QuickBooksOAuthContext", ex.GetMessage() + ": " + responseText);
        }
        // Raises AuthException when the status is 403 and the body mentions
        // ApplicationAuthorizationFailed, or when the status is 401 and the body mentions Token
        // expired or AuthenticationFailed.
        if (!(((capture.Parser.GetStatusCode() != 403) || !ValueHelper.Contains(responseText, "ApplicationAuthorizationFailed", true)) && ((capture.Parser.GetStatusCode() != 401) || (!ValueHelper.Contains(responseText, "Token expired", true) && !ValueHelper.Contains(responseText, "AuthenticationFailed", true))))) {
          throw new AuthException("QuickBooksOAuthContext", ex.GetMessage() + ": " + responseText);
        }
        // Any other failure rethrows the original exception unchanged.
        throw;
      }
      result = capture.GetText();
      return result;
    }
  }
}
