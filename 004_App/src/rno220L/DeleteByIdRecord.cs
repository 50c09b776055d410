/*
 * Deletes a QuickBooks Online entity by Id. The delete is a POST with operation=delete whose body
 * carries the entity. DeleteRecord builds that body in one of two ways: with no synctoken it GETs
 * the entity by Id and reuses its full XML, otherwise it writes a minimal element with Id and
 * SyncToken. EXECUTE runs it directly once FROMRECORDCOUNTER is true. GetBatchDeleteXML calls it
 * with batchsupport true, which returns the body, or an error text ending in ErrorBatchDelete,
 * instead of sending. In batch mode the body is replaced by postDataBatch and sent to batchUrl.
 */
using System;
using System.Runtime.Serialization.Json;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using CData.Sql;

namespace rno220L
{
	class DeleteByIdRecord : SQLEXECUTER, ISQLEXECUTER
	{
		public void EXECUTE(SQLEXECUTERPARAMS @params)
		{
			bool FROMRECORDCOUNTER = CORE.TOBOOL(@params.GetSQLVariableValue("FROMRECORDCOUNTER"), false);
			if (!FROMRECORDCOUNTER)
			{
				@params.DoRECORDCOUNTERFORDELETE(new SQLEXECUTERRECORDCOUNTERIMPLEMENTATION(this));
				return ;
			}
			this.q = @params;
			m = @params.GetInputRecord();
			CORE.trClear(@params.GetCurrentTable(), m, false);
			SQLEXECUTER.REQUESTPARAMS o = new SQLEXECUTER.REQUESTPARAMS(this.q.GetCurrentTable());
			batchMode = CORE.isequal(m.Get("isBatchOperation"), "true");
			try
			{
				DeleteRecord(o, @params, m, false);
			}
			finally
			{
				o.cof.cleanup();
			}
		}
		public string DeleteRecord(SQLEXECUTER.REQUESTPARAMS @params, SQLEXECUTERPARAMS lrs, IRECORDSET xmsatrs, bool batchsupport)
		{
			this.q = lrs;
			m = xmsatrs;
			string ResponseData = "";
			XMLDataCollection s;
			string CustomBaseURL;
			bool usesandbox;
			string entityname;
			string id;
			string surl;
			if (!batchsupport)
			{
				beginTimingOfOperation(true);
			}
			else
			{
				beginTimingOfOperation(true, true);
			}
			s = new XMLDataCollection();
			CustomBaseURL = CORE.isempty(m.Get("CustomBaseURL")) ? "https://quickbooks.api.intuit.com" : m.Get("CustomBaseURL");
			usesandbox = !CORE.isempty(m.Get("usesandbox"));
			if (usesandbox)
			{
				if (CORE.TOBOOL(m.Get("usesandbox"), false))
				{
					CustomBaseURL = "https://sandbox-quickbooks.api.intuit.com";
				}
			}
			entityname =  CORE.PrefixWithExceptionIfNULLOrEmpty(m.Get("entityname"), "EntityName is required for this operation.");
			id = CORE.PrefixWithExceptionIfNULLOrEmpty(m.Get("id"), "Id is required for this operation.");
			// This URL addresses the single entity, e.g. {base}/v3/company/123/invoice/42, and
			// serves only the lookup GET; the delete POST below targets the collection URL.
			surl = CustomBaseURL + "/v3/company/" + CORE.urlENC(m.Get("realmid")) + "/" + entityname.ToLower() + ("/") + (CORE.urlEncodePath(id));
			s.Add("minorversion", CORE.DEFAULTVALUE(m.Get("minorversion"), "8"));
			string prefix = "";
			string syncToken = m.Get("synctoken");
			// With no synctoken the current entity is fetched so its own SyncToken travels in the
			// delete body; batch mode skips this because the batch body is supplied separately.
			if (CORE.isempty(syncToken) && !batchMode)
			{
				try
				{
					ResponseData = DoRequest(@params, "GET", surl, s, m.Get("qbedition"), prefix, RESPONSECHECK);
					GetByIdParser gbp = new GetByIdParser(this.q);
					gbp.ParseXML("/IntuitResponse", entityname, ResponseData);
					// An empty parse means the Id matched nothing, and this is reported as an
					// error before any delete is sent.
					if (gbp.GetReaders().Size() < 1)
					{
						throw new DRIVEREXCEPTION("Unable to locate a match for the specified " + entityname + " Id.");
					}
					// Finds the opening tag with or without attributes, then moves pos just past
					// its '>'. E.g. with <Invoice a="1"> at index 0 the '>' is at 14,
					// Substring(1).IndexOf gives 13, and pos becomes 15, the first inner
					// character; epos is the start of the closing tag, so xml is the entity's
					// inner content.
					int pos = ResponseData.IndexOf("<" + entityname + " ");
					if (pos == - 1)
					{
						pos = ResponseData.IndexOf("<" + entityname + ">");
					}
					pos = (pos + ResponseData.Substring(pos + 1).IndexOf(">") + 2);
					int epos = ResponseData.IndexOf("</" + entityname + ">");
					string xml = ResponseData.Substring(pos, epos - pos);
					prefix = "<" + entityname + " xmlns=\"http://schema.intuit.com/finance/v3\">\r\n";
					prefix += xml;
					prefix += "</" + entityname + ">\r\n";
					if (batchsupport)
					{
						return prefix;
					}
				}
				catch (System.Exception e)
				{
					// When building batch XML a failed lookup is returned as text ending in
					// ErrorBatchDelete instead of being thrown; a single delete raises it.
					if (batchsupport)
					{
						return CORE.getDebugExceptionMessage(e) + " ErrorBatchDelete";
					}
					else
					{
						throw new DRIVEREXCEPTION(CORE.getDebugExceptionMessage(e));
					}
				}
			}
			else
			{
				if (!batchMode)
				{
					prefix = "<" + entityname + " xmlns=\"http://schema.intuit.com/finance/v3\">\r\n";
					// Id and SyncToken pass through urlEncodePath before being placed in the XML.
					prefix += "  <Id>" + CORE.urlEncodePath(id) + "</Id>\r\n";
					
					prefix += "  <SyncToken>" + CORE.urlEncodePath(m.Get("synctoken")) + "</SyncToken>\r\n";

					prefix += "</" + entityname + ">\r\n";
					if (batchsupport)
					{
						return prefix;
					}
				}
			}
			s.Add("operation", "delete");
			surl = CustomBaseURL + "/v3/company/" + CORE.urlENC(m.Get("realmid")) + "/" + entityname.ToLower();
			@params.coe.SetContentType("application/xml");
			XMLACCEPT.SetAccept("application/xml");
			if (batchMode)
			{
				surl = m.Get("batchUrl");
				prefix = m.Get("postDataBatch");
			}
			// The same REQUESTPARAMS may already have carried the lookup GET, so it is reset
			// before the POST.
			@params.reset();
			ResponseData = DoRequest(@params, "POST", surl, s, m.Get("qbedition"), prefix, RESPONSECHECK);
			RecDataParser parser = new RecDataParser(this.q);
			if (batchMode)
			{
				parser.AddParseItem("/IntuitResponse/BatchItemResponse", entityname, ResponseData);
			}
			else
			{
				parser.AddParseItem("/IntuitResponse", entityname, ResponseData);
			}
			// Single deletes return an empty string; their results come from the parser, not from
			// the return value.
			string dummy = "";
			return dummy;
		}
		public string GetBatchDeleteXML(SQLEXECUTERPARAMS lrs, IRECORDSET xmsatrs)
		{
			string xml = DeleteRecord(new SQLEXECUTER.REQUESTPARAMS(xmsatrs), lrs, xmsatrs, true);
			return xml;
		}
		public string READLASTHANDLEDOCID()
		{
			string lastid = "";
			return lastid;
		}
		protected internal override int getObjectHandledType()
		{
			int t = 0;
			return t;
		}
		private bool batchMode = false;
	}
}
