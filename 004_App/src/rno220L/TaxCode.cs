/*
 * Creates a QuickBooks Online tax code by POSTing JSON to the taxservice/taxcode endpoint, then
 * parses every column of the JSON response into the result. getPostData builds the body from the
 * input record's parallel property and propertyvalue lists. It places each value at the insert
 * name that its schema column declares.
 */
using System.Runtime.Serialization.Json;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using CData.Sql;

namespace rno220L
{
	class TaxCode : SQLEXECUTER, ISQLEXECUTER
	{
		public void EXECUTE(SQLEXECUTERPARAMS @params)
		{
			q = @params;
			m = @params.GetInputRecord();
			CORE.trClear(@params.GetCurrentTable(), m, false);
			SQLEXECUTER.REQUESTPARAMS o = new SQLEXECUTER.REQUESTPARAMS(m);
			try
			{
				AddRecord(o);
			}
			finally
			{
				o.cleanup();
			}
		}
		private void AddRecord(SQLEXECUTER.REQUESTPARAMS @params)
		{
			string ResponseData = DoAddOperation(@params);
			JsonDataParser rdp = new JsonDataParser(this.q);
			rdp.SetAllColumnsMode(true);
			rdp.execute(ResponseData, "/json/");
			rdp.flush();
		}
		private string DoAddOperation(SQLEXECUTER.REQUESTPARAMS @params)
		{
			beginTimingOfOperation(true);
			XMLDataCollection s = new XMLDataCollection();
			string CustomBaseURL = CORE.isempty(m.Get("CustomBaseURL")) ? "https://quickbooks.api.intuit.com" : m.Get("CustomBaseURL");
			// usesandbox is true unless the value is present and truthy, so !usesandbox selects
			// the sandbox host, replacing any CustomBaseURL.
			bool usesandbox = CORE.isempty(m.Get("usesandbox")) || !CORE.TOBOOL(m.Get("usesandbox"), false);
			if (!usesandbox)
			{
				CustomBaseURL = "https://sandbox-quickbooks.api.intuit.com";
			}
			@params.coe.SetContentType("application/json");
			string surl = CustomBaseURL + "/v3/company/" + CORE.urlENC(m.Get("realmid")) + "/taxservice/taxcode";
			s.Add("minorversion", CORE.DEFAULTVALUE(m.Get("minorversion"), "8"));
			string rs = DoRequest(@params, "POST", surl, s, m.Get("qbedition"), getPostData(), true, "application/json");
			return rs;
		}
		private string getPostData()
		{
			// Column names and their values share index i across property and propertyvalue.
			string[] colnames = new string[m.NumProperties("property")];
			for (int i = 0; i < colnames.Length; i++)
			{
				colnames[i] = m.GetProperty("property", i);
			}
			// TaxRateDetails cannot be combined with any of the four flat rate columns; sending
			// both raises a 400 error.
			if (CORE.ArrayContains(colnames, "taxratedetails", true))
			{
				if (CORE.ArrayContains(colnames, "RateValue", true) || CORE.ArrayContains(colnames, "TaxAgencyId", true) || CORE.ArrayContains(colnames, "TaxApplicableOn", true) || CORE.ArrayContains(colnames, "TaxRateName", true))
				{
					throw new ERRORMESSAGE("400", "Either TaxRateDetails or (RateValue, TaxAgencyId, TaxApplicableOn, TaxRateName) is required to perform this Operation.");
				}
			}
			// The schema table name is the entity name plus s, e.g. TaxCode gives TaxCodes.
			ITable schema = TABLESCHEMAS.GetSchema(q, m.Get("entityname") + "s");
			JSONHEADERDATA jo = new JSONHEADERDATA();
			for (int i1 = 0; i1 < colnames.Length; i1++)
			{
				CData.Sql.ColumnInfo ci = schema.GetColumn(colnames[i1]);
				int koPath;
				// Columns marked other:aggregate are written as aggregates; the rest get a kind
				// chosen from their data type.
				if (CORE.TOBOOL(ci.GetExtraInfo("other:aggregate"), false))
				{
					koPath = OBJECTKINDS<JSONOBJECT>.koAggregate;
				}
				else
				{
					koPath = TABLESCHEMAS.fixKOByType(ci.GetDataType(), OBJECTKINDS<JSONOBJECT>.koDefault);
				}
				// A column with other:parentarray goes into the first element of that array, e.g.
				// parentarray TaxRateDetails and insertname RateValue give
				// JSON/TaxRateDetails[0]/RateValue; other columns sit at JSON/insertname.
				if (!CORE.isempty(ci.GetExtraInfo("other:parentarray")))
				{
					jo.AddInfoWithDefaultPath("JSON" + "/" + ci.GetExtraInfo("other:parentarray") + "[0]" + "/" + ci.GetExtraInfo("other:insertname"), m.GetProperty("propertyvalue", i1), koPath);
				}
				else
				{
					jo.AddInfoWithDefaultPath("JSON" + "/" + ci.GetExtraInfo("other:insertname"), m.GetProperty("propertyvalue", i1), koPath);
				}
			}
			string data = jo.ToString();
			return data;
		}
		public string READLASTHANDLEDOCID()
		{
			string lastid = "";
			return lastid;
		}
		public TaxCode()
		{
		}
	}
}
