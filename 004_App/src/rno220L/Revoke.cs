/*
 * Revokes QuickBooks access and reports the outcome in success. With secret_key set it calls the
 * app center disconnect endpoint and checks the PlatformResponse error code. Otherwise it prepares
 * a JSON revoke request carrying token under Basic client credentials. EXECUTE turns any failure
 * whose message contains 400 into a logged success=false row instead of an error.
 */
using System;
using System.Runtime.Serialization.Json;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;

namespace rno220L
{
	class Revoke : SQLEXECUTER, ISQLEXECUTER
	{
		public void EXECUTE(SQLEXECUTERPARAMS @params)
		{
			this.q = @params;
			SQLEXECUTER.REQUESTPARAMS o = new SQLEXECUTER.REQUESTPARAMS(this.q.GetCurrentTable());
			try
			{
				RevokeConnection(o);
			}
			catch (Exception e)
			{
				// Errors whose message mentions 400 are logged and answered with success=false and
				// an emitted row; every other error is rethrown.
				if (CORE.getDebugExceptionMessage(e).Contains("400"))
				{
					CData.Sql.ILogger logger = ((CONNECTION)this.q.GetInfo("connection")).GetLogger();
					if (logger != null)
					{
						logger.LogException(2, "300",e);
					}
					this.q.SetSQLVariableValue("success", "false");
					@params.Connected();
				}
				else
				{
					throw new DRIVEREXCEPTION(CORE.getDebugExceptionMessage(e));
				}
			}
			finally
			{
				o.cleanup();
			}
		}
		private void RevokeConnection(SQLEXECUTER.REQUESTPARAMS @params)
		{
			string ResponseData = "";
			beginTimingOfOperation(true);
			string CustomBaseURL = "https://appcenter.intuit.com";
			bool REQUIREPUSHAUTH = true;
			string surl = null;
			string key = this.q.GetSQLVariableValue("secret_key");
			if (!CORE.isempty(key))
			{
				surl = CustomBaseURL + "/api/v1/connection/disconnect";
				XMLDataCollection s = new XMLDataCollection();
				ResponseData = DoRequest(@params, "GET", surl, s, this.q.GetSQLVariableValue("qbedition"), "", REQUIREPUSHAUTH);
				CDataRecordSetParser iptp = new CDataRecordSetParser();
				try
				{
					iptp.SetValue(ResponseData);
					iptp.SetXPath("/PlatformResponse/ErrorCode");
					// Any ErrorCode other than "0" raises the ErrorMessage text as the error.
					if (!"0".Equals(iptp.execute()))
					{
						iptp.SetXPath("/PlatformResponse/ErrorMessage");
						throw new DRIVEREXCEPTION(iptp.execute());
					}
				}
				catch (System.Exception ex)
				{
					// A failure mentioning OAuth Token rejected is ignored and still ends with
					// success=true; other failures are wrapped and rethrown.
					if (!CORE.getDebugExceptionMessage(ex).Contains("OAuth Token rejected"))
					{
						throw new DRIVEREXCEPTION(ex);
					}
				}
			}
			else
			{
				surl = "https://developer.api.intuit.com/v2/oauth2/tokens/revoke";
				// The Basic credentials are the Base64 of client_id:client_secret, and the body is
				// {"token": ...} with the token inserted as given.
				@params.coe.SetAuthorization("Basic " + CORE.Base64e(this.q.GetSQLVariableValue("client_id") + ":" + this.q.GetSQLVariableValue("client_secret")));
				@params.coe.SetContentType("application/json");
				@params.coe.SetURL(surl);
				@params.cof.SetBytes(("{ \"token\": \"" + this.q.GetSQLVariableValue("token") + "\" }"));
				@params.cof.SetSingleRecord();
			}
			this.q.SetSQLVariableValue("success", "true");
			this.q.Connected();
		}
		public string READLASTHANDLEDOCID()
		{
			string lastid = "";
			return lastid;
		}
	}
}
