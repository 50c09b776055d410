/*
 * Disconnects a QuickBooks Online connection and reports the outcome in a success attribute. When
 * secret_key is set, Disconnect calls the app-center disconnect endpoint with a GET. Otherwise it
 * posts the token to the OAuth 2.0 revoke endpoint with Basic client credentials. Execute turns
 * failures whose message contains 400 into a logged entry and a success=false row, and rethrows
 * any other failure.
 */
using System;
using System.Linq;
using CData.Sql;

namespace App.Channels {
  // implements revoketoken service method
  internal class DisconnectOperation : XmlRequestBuilder, IExecutable {
    public void Execute(OperationContext context) {
      this.Context = context;

      XmlRequestBuilder.ResponseCapture capture = new XmlRequestBuilder.ResponseCapture(Context, Context.GetInput());
      try {
        try {
          Disconnect(capture);
        } catch (Exception ex) {
          // An error whose message contains 400 is logged, if a logger exists, and yields a
          // committed row with success=false instead of a failure.
          if (ValueHelper.GetMessage(ex).Contains("400")) { // For disconnect operation only
            ILogger logger = ((IConnection)Context.Get("connection")).GetLogger();
            if (logger != null) {
              logger.LogException(2, "300", ex);
            }
            Context.SetAttribute("success", "false");
            Context.CommitRow();
          } else {
            throw new OperationNotFoundException(ValueHelper.GetMessage(ex));
          }
        }
      } finally {
        capture.Complete();
      }
    }

    private void Disconnect(XmlRequestBuilder.ResponseCapture capture) {
      string response = "";

      Configure(true);

      string appCenterUrl = "https://appcenter.intuit.com";

      if (!ValueHelper.IsNullOrEmpty(this.Context.GetValue("secret_key"))) {
        string url = null;
        bool tokenRequired = true;

        url = appCenterUrl + "/api/v1/connection/disconnect";
        response = Execute(capture, "GET", url, new AttributeTable(), this.Context.GetValue("qbedition"), "", tokenRequired);

        // parse response
        ErrorResponse errorResponse = new ErrorResponse();
        try {
          errorResponse.Read(response);
          errorResponse.MoveTo("/PlatformResponse/ErrorCode");
          // A nonzero ErrorCode is raised with the returned ErrorMessage. That exception is also
          // caught just below and rewrapped.
          if (!"0".Equals(errorResponse.GetText())) {
            errorResponse.MoveTo("/PlatformResponse/ErrorMessage");
            throw new OperationNotFoundException(errorResponse.GetText());
          }
        } catch (Exception ex) {
          // An error whose message contains "OAuth Token rejected" is swallowed, so the method
          // goes on to report success.
          if (!ValueHelper.GetMessage(ex).Contains("OAuth Token rejected")) {
            throw new OperationNotFoundException(ex);
          }
        }
      } else {
        // Oauth 2.0 API for revoke
        string url = null;
        // With a CustomBaseURL, the revoke path is appended to it instead of using the default
        // endpoint.
        url = ValueHelper.IsNullOrEmpty(this.Context.GetValue("CustomBaseURL")) ? "https://developer.api.intuit.com/v2/oauth2/tokens/revoke" : this.Context.GetValue("CustomBaseURL") + "/oauth2/v1/tokens/revoke";

        // The Basic credentials are client_id:client_secret, encoded as UTF-8 and then as Base64.
        capture.Stream.SetAuthorization("Basic " + ValueHelper.Utf8ToBase64(this.Context.GetValue("client_id") + ":" + this.Context.GetValue("client_secret")));
        capture.Stream.SetContentType("application/json");
        capture.Stream.SetUrl(url);
        capture.Parser.SetBody("{ \"token\": \"" + Context.GetValue("token") + "\" }");
        capture.Parser.Post();
      }

      Context.SetAttribute("success", "true");
      Context.CommitRow();
    }

    public string GetBody() {
      string body = "";

      return body;
    }
  }
}
