/*
 * Inserts one record into a QuickBooks Online entity by POSTing an XML body built from the input
 * record, then parses the returned entity into result rows. EXECUTE first passes the call to the
 * record counter and inserts only when FROMRECORDCOUNTER is true. It then loads the input record
 * into m, sets batchMode, and calls InsertRecord, which sends through SendOperation and feeds the
 * response to a RecDataParser. DoOperation exposes the same SendOperation to callers that pass
 * their own parameters. With batchsupport true it returns the XML element instead of sending it,
 * so a caller can assemble a batch.
 */
using System;
using System.Runtime.Serialization.Json;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using CData.Sql;

namespace rno220L
{
	class AddRecord : SQLEXECUTER, ISQLEXECUTER
	{
		public void EXECUTE(SQLEXECUTERPARAMS @params)
		{
			q = @params;
			bool FROMRECORDCOUNTER = CORE.TOBOOL(@params.GetSQLVariableValue("FROMRECORDCOUNTER"), false);
			if (!FROMRECORDCOUNTER)
			{
				@params.DoRECORDCOUNTER(new SQLEXECUTERRECORDCOUNTERIMPLEMENTATION(this), @params.GetCurrentTable());
				return ;
			}
			m = @params.GetInputRecord();
			CORE.trClear(@params.GetCurrentTable(), m, false);
			SQLEXECUTER.REQUESTPARAMS o = new SQLEXECUTER.REQUESTPARAMS(q.GetCurrentTable());
			// isBatchOperation must equal "true" exactly to switch to the batch URL and body; any
			// other value posts a single entity.
			batchMode = CORE.isequal(m.Get("isBatchOperation"), "true");
			try
			{
				InsertRecord(o);
			}
			finally
			{
				o.cleanup();
			}
		}
		private string DoAddOperation(SQLEXECUTER.REQUESTPARAMS @params)
		{
			string ResponseData = SendOperation(@params, false, q, m);
			return ResponseData;
		}
		public string DoOperation(SQLEXECUTER.REQUESTPARAMS @params, bool batchsupport, SQLEXECUTERPARAMS lrs, IRECORDSET xmsatrs)
		{
			string ResponseData = SendOperation(@params, batchsupport, lrs, xmsatrs);
			return ResponseData;
		}
		private string SendOperation(SQLEXECUTER.REQUESTPARAMS @params, bool batchsupport, SQLEXECUTERPARAMS lrs, IRECORDSET xmsatrs)
		{
			this.q = lrs;
			m = xmsatrs;
			string ResponseData = "";
			// Wraps the body from getPostData in an element named after entityname in the v3
			// finance namespace, e.g. entityname Invoice gives <Invoice xmlns=...>...</Invoice>.
			string tag = "<" + m.Get("entityname") + " xmlns=\"http://schema.intuit.com/finance/v3\">\r\n";
			tag += getPostData();
			tag += "</" + m.Get("entityname") + ">\r\n";
			string surl;
			string postdata;
			if (!batchsupport)
			{
				ResponseData = "";
				beginTimingOfOperation(true);
				XMLDataCollection s = new XMLDataCollection();
				string CustomBaseURL = CORE.isempty(m.Get("CustomBaseURL")) ? "https://quickbooks.api.intuit.com" : m.Get("CustomBaseURL");
				bool usesandbox = !CORE.isempty(m.Get("usesandbox"));
				// A truthy usesandbox replaces the base URL with the sandbox host, even when
				// CustomBaseURL was given; an empty or false value keeps it.
				if (usesandbox)
				{
					if (CORE.TOBOOL(m.Get("usesandbox"), false))
					{
						CustomBaseURL = "https://sandbox-quickbooks.api.intuit.com";
					}
				}
				// For realmid 123 and entityname Invoice the target is
				// {base}/v3/company/123/invoice; minorversion is read from the SQL variables and
				// defaults to 8.
				surl = CustomBaseURL + "/v3/company/" + CORE.urlENC(m.Get("realmid")) + "/" + m.Get("entityname").ToLower();
				s.Add("minorversion", CORE.DEFAULTVALUE(q.GetSQLVariableValue("minorversion"), "8"));
				postdata = tag;
				// In batch mode the prepared batchUrl and postDataBatch replace both the URL and
				// the single-entity XML built above.
				if (batchMode)
				{
					surl = m.Get("batchUrl");
					postdata = m.Get("postDataBatch");
				}
				@params.coe.SetContentType("application/xml");
				XMLACCEPT.SetAccept("application/xml");
				ResponseData = DoRequest(@params, "POST", surl, s, m.Get("qbedition"), postdata, RESPONSECHECK);
			}
			else
			{
				ResponseData = tag;
			}
			return ResponseData;
		}
		private void InsertRecord(SQLEXECUTER.REQUESTPARAMS @params)
		{
			string ResponseData = DoAddOperation(@params);
			RecDataParser rdp = new RecDataParser(this.q);
			if (!CORE.isempty(m.Get("pushonaggregate")))
			{
				rdp.AddParsePath(m.Get("pushonaggregate"));
			}
			if (!CORE.isempty(m.Get("linekey")))
			{
				rdp.AddLineKey(m.Get("linekey"));
			}
			// Batch responses nest each entity under BatchItemResponse, so the parse root must
			// match the mode used to send.
			if (batchMode)
			{
				rdp.AddParseItem("/IntuitResponse/BatchItemResponse", m.Get("entityname"), ResponseData);
			}
			else
			{
				rdp.AddParseItem("/IntuitResponse", m.Get("entityname"), ResponseData);
			}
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
		/// <summary>
		/// Set only by EXECUTE; SendOperation reads it as last set, which is false on a fresh
		/// instance.
		/// </summary>
		private bool batchMode = false;
		public AddRecord()
		{
		}
	}
}
