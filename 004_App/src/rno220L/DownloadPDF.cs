/*
 * Downloads the PDF of one invoice, estimate or sales receipt from QuickBooks Online with an
 * authorized GET to {base}/v3/company/{realmid}/{type}/{id}/pdf. TxnId and TxnType are validated
 * first. The bytes are then written to DownloadFolder, to a caller's FileStream, or into
 * Base64EncodedData, in that order of preference, and result is set to Success.
 */
using System;
using System.Net;
using System.IO;
using System.Runtime.Serialization.Json;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using CData.Sql;

namespace rno220L
{
	class DownloadPDF : SQLEXECUTER, ISQLEXECUTER
	{
		public void EXECUTE(SQLEXECUTERPARAMS @params)
		{
			this.q = @params;
			beginTimingOfOperation(true);
			STREAMREFERENCE streamreference = (STREAMREFERENCE)@params.GetInfo("stream:FileStream");
			string TxnId = this.q.GetSQLVariableValue("TxnId");
			if (CORE.isempty(TxnId))
			{
					throw new ERRORMESSAGE("QBOnlineDownloadPDF", "TxnId must be set");
			}
			if (CORE.isempty(this.q.GetSQLVariableValue("TxnType")))
			{
					throw new ERRORMESSAGE("QBOnlineDownloadPDF", "TxnType must be set");
			}
			string TxnType = this.q.GetSQLVariableValue("TxnType").ToLower();
			// TxnType is already lowercased, so Invoice and INVOICE pass, while any type other
			// than these three is rejected.
			if (!TxnType.Equals("invoice") && !TxnType.Equals("salesreceipt") && !TxnType.Equals("estimate"))
			{
				throw new ERRORMESSAGE("QBOnlineDownloadPDF", "Invalid TxnType. Options are invoice, estimate or salesreceipt");
			}
			// Built even when no folder is set but used only when one is; e.g. TxnType Invoice,
			// TxnId 145 and folder C:/out give C:/out/invoice145.pdf.
			string localDownloadFile = this.q.GetSQLVariableValue("DownloadFolder") + "/" + TxnType + TxnId + ".pdf";
			string CustomBaseURL = CORE.isempty(this.q.GetSQLVariableValue("CustomBaseURL")) ? "https://quickbooks.api.intuit.com" : this.q.GetSQLVariableValue("CustomBaseURL");
			bool usesandbox = !CORE.isempty(this.q.GetSQLVariableValue("usesandbox"));
			if (usesandbox)
			{
				if (CORE.TOBOOL(this.q.GetSQLVariableValue("usesandbox"), false))
				{
					CustomBaseURL = "https://sandbox-quickbooks.api.intuit.com";
				}
			}
			bool oauthv2 = true;
			string realmid = this.q.GetSQLVariableValue("realmid");
			CustomBaseURL = CustomBaseURL + "/v3/company/" + realmid + "/";
			int httpactionflag; //0 = write the file to the download folder, 1 = write to the input stream, 2 = return results as an output column to the current row
			if (!CORE.isempty(this.q.GetSQLVariableValue("DownloadFolder")))
			{
				httpactionflag = 0;
				CONNECTION connection = (CONNECTION)@params.GetInfo("connection");
				connection.FireLogFlags(LOGFLAGS.VERBOSE, "DownloadPDF");
			}
			else
			{
				if (streamreference != null)
				{
					httpactionflag = 1;
				}
				else
				{
					httpactionflag = 2;
				}
			}
			IRECORDSET lrs = this.q.GetCurrentTable();
			SQLEXECUTER.REQUESTPARAMS prs = new SQLEXECUTER.REQUESTPARAMS(lrs);
			string surl = CustomBaseURL + TxnType + "/" + TxnId + "/" + "pdf";
			if (oauthv2)
			{
				String Authorization = OauthMain.GetOauthAuthHeader(XMLACCEPT, "GET", surl);
				prs.coe.SetHeader("Authorization", Authorization);
			}
			prs.coe.SetMediaType("application/pdf");
			prs.coe.SetURL(surl);
			// Only the stream mode attaches the caller's stream, and it does so before the
			// response buffer is generated.
			if (httpactionflag == 1)
			{
				prs.coe.SetExternalInputStream(streamreference);
			}
			prs.cof.GenerateResponseBuffer();
			if (httpactionflag == 0)
			{
				ALYTICS.FileUtilsCreateNewFileTextWithContent(this.q, prs.GetDataBytes(), localDownloadFile, 2);
				// The written path is reported back as pdffile.
				this.q.SetSQLVariableValue("pdffile", localDownloadFile);
			}
			else
			{
				if (httpactionflag == 2)
				{
					this.q.SetSQLVariableValue("Base64EncodedData", CORE.BufferToBase64Encode(prs.GetDataBytes()));
				}
			}
			this.q.SetSQLVariableValue("result", "Success");
			@params.Connected();
		}
		public string READLASTHANDLEDOCID()
		{
			string lastid = "";
			return lastid;
		}
	}
}
