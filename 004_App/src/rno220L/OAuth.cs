/*
 * Runs the QuickBooks OAuth authorization flow and returns the tokens as output values. EXECUTE
 * requires client_id and client_secret and picks the flow from authmode, either APP or the default
 * Web. On success it writes expiresin, oauthaccesstoken, oauthrefreshtoken and companyid before
 * emitting the row. When the flow fails, handleError can replace the failure with a more specific
 * error; otherwise the original one is rethrown.
 */
using System;
using System.Net;
using System.Runtime.Serialization.Json;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Windows.Forms;

namespace rno220L
{
	class OAuth : ISQLEXECUTER
	{
		public string READLASTHANDLEDOCID()
		{
			string lastid = null;
			return lastid;
		}
		public void EXECUTE(SQLEXECUTERPARAMS @params)
		{
			if (CORE.IsRunningMono())
			{
				CORE.ResetMessageList(@params, null);
			}
			if (CORE.isempty(@params.GetSQLVariableValue("client_id")) || CORE.isempty(@params.GetSQLVariableValue("client_secret")))
			{
				throw new DRIVEREXCEPTION("OAuth Client ID and OAuth Client Secret must be specified.");
			}
			OAuthClientForQuickBooks oauth = new OAuthClientForQuickBooks(@params);
			// authmode is compared in uppercase, so app and APP both select mode 1; anything else,
			// including empty, uses mode 0.
			string authmode = CORE.DEFAULTVALUE(@params.GetSQLVariableValue("authmode"), "Web").ToUpper();
			oauth.oauthSuccessThankYouMessage("QuickBooks Authorization Successful!");
			oauth.oauthFailedThankYouMessage("QuickBooks Authorization Failed!");
			try
			{
				if (authmode.Equals("APP"))
				{
					OauthMain.GetOauthAccessToken(oauth, @params, true, 1);
				}
				else
				{
					OauthMain.GetOauthAccessToken(oauth, @params, true, 0);
				}
			}
			catch (ERRORMESSAGE ex)
			{
				// handleError runs only when both the error name and description are set; if it
				// does not throw, the original exception propagates.
				string errorName = oauth.oauthErrorName();
				string errorDescription = oauth.oauthErrorDescription();
				if (!CORE.isempty(errorName) && !CORE.isempty(errorDescription))
				{
					handleError(@params, errorName, errorDescription);
				}
				throw ex;
			}
			@params.SetSQLVariableValue("expiresin", CORE.ConvertIntegerToString(oauth.oauthExpires()));
			@params.SetSQLVariableValue("oauthaccesstoken", oauth.oauthAccessToken());
			@params.SetSQLVariableValue("oauthrefreshtoken", oauth.oauthRefreshToken());
			// A realmId in the token response sets companyid, and for one hostname it is passed
			// through decodeString first. Without it, an existing companyid stays as the output.
			if (oauth.oauthResponseParams().ContainsKey("realmId"))
			{
				string realmid = (string)oauth.oauthResponseParams().Get("realmId");
				if ("https://oauth.provider.example/oauth/".Equals(oauth.oauthHostname()))
				{
					realmid = CORE.decodeString(realmid);
				}
				@params.SetSQLVariableValue("companyid", realmid);
			}
			else
			{
				if (!CORE.isempty(@params.GetSQLVariableValue("companyid")))
				{
					@params.SetSQLVariableValue("companyid", @params.GetSQLVariableValue("companyid"));
				}
			}

			@params.Connected();
		}
		/// <summary>
		/// Raises an ERRORMESSAGE according to the content type in the second argument. For JSON it
		/// reads the first record's error and optional error_description, joined as "error =&gt;
		/// description"; for text/plain it throws the first argument as is. Any other type, or JSON
		/// with no error field, returns without throwing.
		/// </summary>
		private static void handleError(SQLEXECUTERPARAMS @params, string response, string contenttype)
		{
			bool textframeworkerrors = true;
			RECORDLIST<IRECORDSET> trs = null;
			if (contenttype.Contains("application/json"))
			{
				JsonDataParser json = new JsonDataParser(@params);
				json.execute(response, "/json");
				trs = json.getResultSet();
			}
			else
			{
				if (contenttype.Contains("text/plain"))
				{
					throw new ERRORMESSAGE("", response);
				}
				else
				{
					textframeworkerrors = false;
				}
			}
			if (textframeworkerrors && trs != null && trs.Count() > 0)
			{
				IRECORDSET LASTRECORD = trs.Item(0);
				string error_full_desc = "";
				if (LASTRECORD.Get("error") != null)
				{
					error_full_desc += LASTRECORD.Get("error");
					if (LASTRECORD.Get("error_description") != null)
					{
						error_full_desc += " => " + LASTRECORD.Get("error_description");
					}
				}
				if (!"".Equals(error_full_desc))
				{
					throw new ERRORMESSAGE("", error_full_desc);
				}
			}
		}
		public OAuth()
		{
		}
	}
}
