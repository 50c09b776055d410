using System;
using System.Collections;
using System.IO;
using System.Web;

namespace App.Channels
{
  internal class QuickBooksOAuthContext : AuthContextBase {
    internal OperationContext Connection;
    internal DataRecord Settings;

    public QuickBooksOAuthContext(OperationContext context, DataRecord settings) {
      Connection = context;
      Settings = settings;
      AttributeTable authParams = new AttributeTable();

      this.Hk(context);
      this.t("2.0");
      this.M(Settings.Ry("client_id"));
      this.o(Settings.Ry("client_secret"));
      this.g(ValueHelper.IsNullOrEmpty(context.xf("CustomBaseURL")) ? "https://oauth.platform.intuit.com/oauth2/v1/tokens/bearer" : context.xf("CustomBaseURL") + "/oauth2/v1/tokens/bearer");
      this.gH(ValueHelper.Coalesce(Settings.Ry("grant_type"), "code"));
      this.Hp(ValueHelper.ToBool(context.xf("iscdataapp"), false));
      String scope = Settings.Ry("scope");
      String authMode;
      bool isEmpty = ValueHelper.IsNullOrEmpty(scope);
      if (!isEmpty) {
        authParams.M("scope", scope);
      }
      authParams.M("state", ValueHelper.Coalesce(Settings.Ry("state"), ValueHelper.SC()));
      this.gt(authParams);
      isEmpty = ValueHelper.IsNullOrEmpty(Settings.Ry("auth_url"));
      if (!isEmpty) {
        this.i(Settings.Ry("auth_url"));
      }
      else {
        this.i(ValueHelper.IsNullOrEmpty(context.xf("CustomBaseURL")) ? "https://appcenter.intuit.com/connect/oauth2" : context.xf("CustomBaseURL") + "/connect/oauth2");
      }
      isEmpty = ValueHelper.IsNullOrEmpty(Settings.Ry("callback_url"));
      if (!isEmpty) {
        this.a(Settings.Ry("callback_url"));
      }
      authMode = ValueHelper.Coalesce(Settings.Ry("authmode"), "Web").ToUpper();
      isEmpty = authMode.Equals("APP");
      if (!isEmpty) {
        this.e(Settings.Ry("token"));
        this.HH(Settings.Ry("refresh_token"));
        this.J(Settings.Ry("verifier"));
      }
      this.Hi(Settings.Ry("logfile"));
      this.HJ(Settings.Ry("verbosity"));
    }

    internal QuickBooksOAuthContext(OperationContext context) {
      Connection = context;
      AttributeTable authParams = new AttributeTable();

      this.Hk(context);
      this.t("2.0");
      this.M(context.xf("client_id"));
      this.o(context.xf("client_secret"));
      this.g(ValueHelper.IsNullOrEmpty(context.xf("CustomBaseURL")) ? "https://oauth.platform.intuit.com/oauth2/v1/tokens/bearer" : context.xf("CustomBaseURL") + "/oauth2/v1/tokens/bearer");
      this.gH(ValueHelper.Coalesce(context.xf("grant_type"), "code"));
      this.Hp(ValueHelper.ToBool(context.xf("iscdataapp"), false));
      String scope = context.xf("scope");
      String authMode;
      bool isEmpty = ValueHelper.IsNullOrEmpty(scope);
      if (!isEmpty) {
        authParams.M("scope", scope);
      }
      authParams.M("state", ValueHelper.Coalesce(context.xf("state"), ValueHelper.SC()));
      this.gt(authParams);
      isEmpty = ValueHelper.IsNullOrEmpty(context.xf("auth_url"));
      if (!isEmpty) {
        this.i(context.xf("auth_url"));
      }
      else {
        this.i(ValueHelper.IsNullOrEmpty(context.xf("CustomBaseURL")) ? "https://appcenter.intuit.com/connect/oauth2" : context.xf("CustomBaseURL") + "/connect/oauth2");
      }
      isEmpty = ValueHelper.IsNullOrEmpty(context.xf("callback_url"));
      if (!isEmpty) {
        this.a(context.xf("callback_url"));
      }
      authMode = ValueHelper.Coalesce(context.xf("authmode"), "Web").ToUpper();
      isEmpty = authMode.Equals("APP");
      if (!isEmpty) {
        this.e(context.xf("token"));
        this.HH(context.xf("refresh_token"));
        this.J(context.xf("verifier"));
      }
      this.Hi(context.xf("logfile"));
      this.HJ(context.xf("verbosity"));
      this.HY(ValueHelper.ToInt(context.xf("webservertimeout"), 120));
      this.Hl(context.xf("SSLCert"));
      this.Hx(context.xf("firewall_server"));
      this.Hf(context.xf("firewall_type"));
      this.Hu(context.xf("firewall_user"));
      this.Hq(context.xf("firewall_password"));
      this.Hn(context.xf("firewall_port"));
      this.HW(context.xf("proxy_auto"));
      this.HM(context.xf(""));
      this.Ho(context.xf("proxy_ssltype"));
      this.HD(context.xf("proxy_server"));
      this.Ha(context.xf("proxy_user"));
      this.Hs(context.xf("proxy_password"));
      this.HR(context.xf("proxy_port"));
    }

    public void PrepareRequest(XmlRequestBuilder.ResponseCapture capture, String method, String url, AttributeTable parameters, String data, String content, bool authorize, String headers) {
      capture.Stream.wf("UserAgent=EvdeFen Data Provider Engine - www.dataprovider.example - Accepts: gzip");
      capture.Stream.r(headers);
      String query = "";
      RequestBuilder builder;
      System.Collections.DictionaryEntry entry;
      bool skip = parameters == null || parameters.s() == 0;
      if (!skip) {
        builder = new RequestBuilder();
        System.Collections.IDictionaryEnumerator enumerator = parameters.GetEnumerator();
        try {
          while (enumerator.MoveNext()) {
            entry = (System.Collections.DictionaryEntry)enumerator.Current;
            builder.RB(entry.Key.ToString() + "=");
            builder.RB(entry.Value.ToString());
            builder.RB("&");
          }
        } finally {
          System.IDisposable disposable = (System.Object)enumerator as System.IDisposable;
          skip = disposable == null;
          if (!skip) {
            disposable.Dispose();
          }
        }
        query = StringUtil.c(builder, 0, builder.w() - 1);
      }
      url += query.Length > 0 ? "?" + query : "";
      skip = ValueHelper.IsNullOrEmpty(content);
      if (!skip) {
        capture.Parser.r(content);
      }
      method = method.ToUpper();
      skip = !authorize;
      if (!skip) {
        capture.Stream.ww(UrlBuilder.r(this, method, url));
      }
      capture.Stream.TS(url);
    }

    public String SendRequest(XmlRequestBuilder.ResponseCapture capture, String method, String url, AttributeTable parameters, String data, String content, bool authorize, String headers) {
      this.PrepareRequest(capture, method, url, parameters, data, content, authorize, headers);
      String responseText;
      RateLimitException rateLimit;
      int retryAfter;
      String result;
      bool skip;
      try {
        skip = !ValueHelper.EqualsIgnoreCase(method, "GET");
        if (!skip) {
          capture.Parser.d();
        }
        else {
          skip = !method.Equals("POST");
          if (!skip) {
            capture.Parser.M();
          }
        }
      } catch (LoggingException ex) {
        responseText = capture.GetText();
        skip = !(capture.Parser.T() == 429);
        if (!skip) {
          rateLimit = new RateLimitException("429", "Retry this request");
          retryAfter = ValueHelper.ToInt((String)capture.Parser.l().c((Object)"retry-after"), 60) * 1000;
          rateLimit.u(retryAfter);
          throw rateLimit;
        }
        skip = (capture.Parser.T() != 500) || ValueHelper.IsNullOrEmpty(responseText);
        if (!skip) {
          throw new LoggingException("QuickBooksOAuthContext", ex.GetMessage() + ": " + responseText);
        }
        skip = ((capture.Parser.T() != 403) || !ValueHelper.Contains(responseText, "ApplicationAuthorizationFailed", true)) && ((capture.Parser.T() != 401) || (!ValueHelper.Contains(responseText, "Token expired", true) && !ValueHelper.Contains(responseText, "AuthenticationFailed", true)));
        if (!skip) {
          throw new AuthException("QuickBooksOAuthContext", ex.GetMessage() + ": " + responseText);
        }
        throw;
      }
      result = capture.GetText();
      return result;
    }
  }
}
