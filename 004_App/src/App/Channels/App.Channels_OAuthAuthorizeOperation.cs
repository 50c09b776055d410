/*
 * Runs the QuickBooks OAuth authorization flow and returns the tokens and company id as one row.
 * Execute requires both the client id and the secret. It passes a QuickBooksOAuthContext to
 * UrlBuilder.Authorize with mode 1 for authmode APP and mode 0 otherwise, with Web as the default.
 * On a LoggingException it lets ThrowResponseError raise a clearer error from the captured
 * response, and otherwise rethrows the original.
 */
using System;
using System.Linq;
using CData.Sql;

namespace App.Channels {
  // implements gettoken service method
  internal class OAuthAuthorizeOperation : IExecutable {
    public string GetBody() {
      string body = null;

      return body;
    }

    public void Execute(OperationContext context) {
      if (ValueHelper.IsDebuggerAttached()) {
        ValueHelper.TraceInput(context, null);
      }

      if (ValueHelper.IsNullOrEmpty(context.GetValue("client_id")) || ValueHelper.IsNullOrEmpty(context.GetValue("client_secret"))) {
        throw new OperationNotFoundException("OAuth Client ID and OAuth Client Secret must be specified.");
      }

      QuickBooksOAuthContext oauth = new QuickBooksOAuthContext(context);
      string authMode;
      // The mode is upper-cased, so "app" and "App" also select mode 1.
      authMode = ValueHelper.Coalesce(context.GetValue("authmode"), "Web").ToUpper();

      oauth.SetSuccessPage("QuickBooks Authorization Successful!");
      oauth.SetFailurePage("QuickBooks Authorization Failed!");

      string responseBody, contentType;
      try {
        if (authMode.Equals("APP")) {
          UrlBuilder.Authorize(oauth, context, true, 1);
        } else {
          UrlBuilder.Authorize(oauth, context, true, 0);
        }
      } catch (LoggingException) {
        responseBody = oauth.GetResponseBody();
        contentType = oauth.GetResponseContentType();

        if (!ValueHelper.IsNullOrEmpty(responseBody) && !ValueHelper.IsNullOrEmpty(contentType)) {
          ThrowResponseError(context, responseBody, contentType);
        }

        // Reached when no body or content type was captured, or when ThrowResponseError returned
        // without throwing.
        throw;
      }

      context.SetAttribute("expiresin", ValueHelper.ToInvariantString(oauth.GetExpiresIn()));
      context.SetAttribute("oauthaccesstoken", oauth.GetAccessToken());
      context.SetAttribute("oauthrefreshtoken", oauth.GetRefreshToken());

      // A realmId from the authorization response wins over an input companyid. The input value is
      // echoed only when the response has none.
      if (oauth.GetResponseParams().ContainsKey("realmId")) {
        string companyId = (string)oauth.GetResponseParams().Get("realmId");
        // The realmId is URL-decoded only for one fixed callback URL.
        if ("https://oauth.example/oauth/".Equals(oauth.GetCallbackUrl())) {
          companyId = ValueHelper.UrlDecode(companyId);
        }
        context.SetAttribute("companyid", companyId);
      } else {
        if (!ValueHelper.IsNullOrEmpty(context.GetValue("companyid"))) {
          context.SetAttribute("companyid", context.GetValue("companyid"));
        }
      }

      context.CommitRow();
    }

    /// <summary>
    /// Throws a LoggingException built from the response, or returns without throwing when no
    /// message can be built. A JSON body gives "error =&gt; error_description" from the first
    /// record, e.g. "invalid_grant =&gt; Token expired", or only the error when there is no
    /// description. A text/plain body is thrown as it is. Other content types, and JSON without an
    /// error field, fall through.
    /// </summary>
    private static void ThrowResponseError(OperationContext context, string responseBody, string contentType) {
      bool parsed = true;
      ItemList<DataRecord> records = null;

      if (contentType.Contains("application/json")) {
        RowWriter writer = new RowWriter(context);
        writer.Read(responseBody, "/json");
        records = writer.GetRecords();
      } else if (contentType.Contains("text/plain")) {
        throw new LoggingException("", responseBody);
      } else {
        parsed = false;
      }

      if (parsed && records != null && records.Count() > 0) {
        DataRecord record = records.Get(0);
        string message = "";
        if (record.Get("error") != null) {
          message += record.Get("error");
          if (record.Get("error_description") != null) {
            message += " => " + record.Get("error_description");
          }
        }

        if (!"".Equals(message)) {
          throw new LoggingException("", message);
        }
      }

    }
  }
}
