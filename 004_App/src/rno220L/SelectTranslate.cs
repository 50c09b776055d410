/*
 * Runs a SELECT against QuickBooks Online and translates the response into rows.
 * TranslateQueryForQBO chooses the endpoint and root path. Entitlement and threshold use the
 * production entitlements service and always XML. Other entities send the query text, minorversion
 * and an optional include to the company query endpoint in XML or JSON. It then maps extra
 * response values (counts, paging, JournalCode attributes) and aggregate paths, hands them to
 * TranslateXML, performs the GET, and flushes the translated rows unless TranslateXML recorded an
 * error.
 */
using System;
using System.Runtime.Serialization.Json;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using CData.Sql;

namespace rno220L
{
	class SelectTranslate : SQLEXECUTER, ISQLEXECUTER
	{
		public void EXECUTE(SQLEXECUTERPARAMS @params)
		{
			this.q = @params;
			SQLEXECUTER.REQUESTPARAMS o = new SQLEXECUTER.REQUESTPARAMS(this.q.GetCurrentTable());
			try
			{
				TranslateQueryForQBO(o);
			}
			finally
			{
				o.cleanup();
			}
		}
		private void TranslateQueryForQBO(SQLEXECUTER.REQUESTPARAMS @params)
		{
			beginTimingOfOperation(true);
			XMLDataCollection xdc = new XMLDataCollection();
			string entityname =  CORE.PrefixWithExceptionIfNULLOrEmpty(this.q.GetSQLVariableValue("entityname"),"EntityName is required for this operation.");
			string format = "xml";
			if (!CORE.isempty(this.q.GetSQLVariableValue("format")))
			{
				format = this.q.GetSQLVariableValue("format");
			}
			string properpath = "/IntuitResponse/QueryResponse/" + entityname;
			// properpath is the element holding result entities, e.g.
			// /IntuitResponse/QueryResponse/Invoice for XML or /json/QueryResponse/Invoice for
			// JSON.
			if (format.Equals("json"))
			{
				properpath = "/json/QueryResponse/" + entityname;
			}
			string surl = "";
			string query = "";
			if (CORE.isequal(entityname,"entitlement") || CORE.isequal(entityname,"threshold"))
			{
				format = "xml";
				if (CORE.isequal(entityname,"entitlement"))
				{
					properpath = "/EntitlementsResponse/Entitlement";
				}
				else
				{
						properpath = "/EntitlementsResponse/Thresholds/threshold";
					}
				surl = "https://qbo.sbfinance.intuit.com/manage/entitlements/v3/" + CORE.urlENC(this.q.GetSQLVariableValue("realmid"));
				// Entitlement lookups are refused when usesandbox is truthy.
				if (!CORE.isempty(this.q.GetSQLVariableValue("usesandbox")))
				{
					if (CORE.TOBOOL(this.q.GetSQLVariableValue("usesandbox"), false))
					{
						throw new ERRORMESSAGE("500", "Entitlements are only available to production accounts.");
					}
				}
			}
			else
			{
				string CustomBaseURL = CORE.isempty(this.q.GetSQLVariableValue("CustomBaseURL")) ? "https://quickbooks.api.intuit.com" : this.q.GetSQLVariableValue("CustomBaseURL");
				bool usesandbox = !CORE.isempty(this.q.GetSQLVariableValue("usesandbox"));
				if (usesandbox)
				{
					if (CORE.TOBOOL(this.q.GetSQLVariableValue("usesandbox"), false))
					{
						CustomBaseURL = "https://sandbox-quickbooks.api.intuit.com";
					}
				}
				surl = CustomBaseURL + "/v3/company/" + CORE.urlENC(this.q.GetSQLVariableValue("realmid")) + "/query";
				// The query is URL-encoded here, which is why the COUNT check below looks for
				// count%28 rather than count(.
				query =  CORE.urlEncode(this.q.GetSQLVariableValue("query"));
				xdc.Add("query", query);
				string minorversion = CORE.DEFAULTVALUE(this.q.GetSQLVariableValue("minorversion"), "8");
				xdc.Add("minorversion", minorversion);
				// The invoices table also requests invoiceLink.
				if (CORE.isequal(this.q.GetSQLVariableValue("tablename"), "invoices"))
				{
					xdc.Add("include", "invoiceLink");
				}
			}
			string xpath = properpath ;
			if (!CORE.isempty(this.q.GetSQLVariableValue("xpath")))
			{
				xpath += this.q.GetSQLVariableValue("xpath");
			}
			XMLDataCollection unknown = new XMLDataCollection();
			XMLDataCollection aggregates = new XMLDataCollection();
			// For a COUNT query the rows come from QueryResponse itself, only totalCount is mapped
			// (to count), and no aggregates are mapped.
			if (query.ToLower().Contains("count%28"))
			{
				if (format.Equals("json"))
				{
					xpath = "/json/QueryResponse";
					unknown.Add("/json/QueryResponse/totalCount", "count");
				}
				else
				{
						xpath = "/IntuitResponse/QueryResponse";
						unknown.Add("/IntuitResponse/QueryResponse@totalCount", "count");
					}
			}
			else
			{
				if (format.Equals("json"))
				{
					unknown.Add("/json/QueryResponse/maxResults", "maxResults");
					unknown.Add("/json/QueryResponse/startPosition", "startPosition");
					if (STRINGUTILS.ValueFoundInString(entityname, "journalcode"))
					{
						unknown.Add("/IntuitResponse/QueryResponse/JournalCode/domain", "domain");
						unknown.Add("/IntuitResponse/QueryResponse/JournalCode/sparse", "sparse");
					}
				}

				else
				{
					unknown.Add("/IntuitResponse/QueryResponse@maxResults", "maxResults");
					unknown.Add("/IntuitResponse/QueryResponse@startPosition", "startPosition");
					if (STRINGUTILS.ValueFoundInString(entityname, "journalcode"))
					{
						unknown.Add("/IntuitResponse/QueryResponse/JournalCode@domain", "domain");
						unknown.Add("/IntuitResponse/QueryResponse/JournalCode@sparse", "sparse");
					}
				}
				// aggregatename and aggregatexpath are parallel lists. Entry i maps xpath + "/" +
				// aggregatexpath[i] to aggregatename[i], e.g. xpath
				// /IntuitResponse/QueryResponse/Invoice with Line gives
				// /IntuitResponse/QueryResponse/Invoice/Line.
				for (int i = 0; i < this.q.NumProperties("aggregatename"); i++)
				{
					string   pathremapping = xpath + "/" + this.q.GetProperty("aggregatexpath", i);
					aggregates.Add(pathremapping, this.q.GetProperty("aggregatename", i));
				}
			}
			// A non-empty xpath variable replaces the path passed to TranslateXML outright, while
			// the aggregate paths above used properpath with it appended.
			xpath = CORE.isempty(this.q.GetSQLVariableValue("xpath")) ? xpath : this.q.GetSQLVariableValue("xpath");
			TranslateXML tar = new TranslateXML(q, xpath, properpath, entityname, @params, unknown, aggregates, true, format);
			DoRequest(@params, "GET", surl, xdc, this.q.GetSQLVariableValue("qbedition"), "", RESPONSECHECK, format.Equals("json") ? "application/json" : "application/xml", 10000);
			// TranslateXML receives the same request parameters before DoRequest runs; an error it
			// recorded is rethrown here, so flush runs only when none was recorded.
			if (tar.GetException() != null)
			{
				throw tar.GetException();
			}
			tar.flush();
		}
		public string READLASTHANDLEDOCID()
		{
			string lastid = "";
			return lastid;
		}
	}
}
