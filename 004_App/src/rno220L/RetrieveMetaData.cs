/*
 * Fetches QuickBooks Online change data capture results for EntityName since LookBackTime with a
 * GET to the cdc endpoint, then streams the parsed JSON records as rows. The JsonDataParser calls
 * PROCESSINCOMING with the records read at getDeletedXPath. That method copies each record into
 * the current row and emits it, so q must be set in EXECUTE before parsing starts.
 */
using System;
using System.Runtime.Serialization.Json;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using CData.Sql;

namespace rno220L
{
	class RetrieveMetaData : SQLEXECUTER, ISQLEXECUTER, ECRECORDSETRESPONSECHECK
	{
		public void EXECUTE(SQLEXECUTERPARAMS lrs)
		{
			this.q = lrs;
			string entity = this.q.GetSQLVariableValue("EntityName");
			string lookBackTime = this.q.GetSQLVariableValue("LookBackTime");
			beginTimingOfOperation(true);
			string CustomBaseURL = CORE.isempty(this.q.GetSQLVariableValue("CustomBaseURL")) ? "https://quickbooks.api.intuit.com" : this.q.GetSQLVariableValue("CustomBaseURL");
			// usesandbox here is true when useSandbox is empty, so the sandbox host is chosen only
			// when the value is present and truthy.
			bool usesandbox = CORE.isempty(this.q.GetSQLVariableValue("useSandbox"));
			if (!usesandbox)
			{
				if (CORE.TOBOOL(this.q.GetSQLVariableValue("useSandbox"), false))
				{
					CustomBaseURL = "https://sandbox-quickbooks.api.intuit.com";
				}
			}
			string realmId = CORE.urlENC(this.q.GetSQLVariableValue("realmId"));
			// The date is URL-encoded and then uppercased, which also uppercases the hex digits of
			// its escapes, e.g. a colon becomes %3A.
			string date = CORE.urlENC(lookBackTime).ToUpper();
			string surl = CustomBaseURL + "/v3/company/" + realmId + "/" + "cdc?entities=" + entity + "&changedSince=" + date;
			SQLEXECUTER.REQUESTPARAMS @params = new SQLEXECUTER.REQUESTPARAMS(lrs.GetCurrentTable());
			try
			{
				string ResponseData = DoRequest(@params, "GET", surl, null, null, null, RESPONSECHECK, "application/json");
				JsonDataParser data = new JsonDataParser(lrs);
				data.SetAllColumnsMode(true);
				data.SetShowRecord(false);
				data.SetShowResultset(false);
				data.SetRecordSetResponseCheck(this);
				data.SetValue(@params.cof.GetOutputCharacterBufferQuick());
				data.SetReadBufferSize(5000);
				data.SetRootNames("json");
				data.execute(ResponseData, lrs.GetSQLVariableValue("getDeletedXPath"));
			}
			finally
			{
				@params.cleanup();
			}
		}
		public void PROCESSINCOMING(RECORDLIST<IRECORDSET> incoming)
		{
			bool doingLiveCalls = false;
			string lastDate = null;
			// At 1000 or more records, the last record's MetaData_LastUpdatedTime is written to
			// rows@next on every row emitted from this batch.
			if (incoming.Count() >= 1000)
			{
				doingLiveCalls = true;
				lastDate = incoming.Item(incoming.Count() - 1).Get("MetaData_LastUpdatedTime");
			}
			if (incoming.Count() > 0)
			{
				// The first record's JSON text becomes the row's update message, with the update
				// count prepended.
				this.q.GetCurrent().SetPrependToJSONUpdateCount(true);
				this.q.GetCurrent().SetJSONUpdateMessage(incoming.Item(0).GetJSONText());
			}
			RECORDENUMERATOR<IRECORDSET> incomingenumerator = incoming.Iterator();
			while (incomingenumerator.MoveNext())
			{
				IRECORDSET a_record = incomingenumerator.Current;
				this.q.GetCurrent().SetCurrentCRecord(a_record.ToRecordData());
				if (doingLiveCalls)
				{
					this.q.SetSQLVariableValue("rows@next", lastDate);
				}
				this.q.Connected();
			}
		}
		public void PROCESSCURRENT(SQLEXECUTERPARAMS lrs)
		{
		}
		public string READLASTHANDLEDOCID()
		{
			string lastid = null;
			return lastid;
		}
	}
}
