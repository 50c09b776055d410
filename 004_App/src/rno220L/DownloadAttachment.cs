/*
 * Downloads a QuickBooks Online attachment in two requests: a JSON query for the Attachable row
 * with the given AttachmentId, then a GET of its TempDownloadUri. The query's rows reach
 * PROCESSCURRENT through the response-check hook. That method stores FileName and TempDownloadUri
 * in fields that the second request and the file writing then read, so the query must finish
 * first. The bytes go to DownloadFolder if set, else to a caller's FileStream, else into
 * Base64EncodedData, and FileName is set as an output in every case that completes.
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
	class DownloadAttachment : SQLEXECUTER, ISQLEXECUTER, ECRECORDSETRESPONSECHECK
	{
		/// <summary>
		/// Filled by PROCESSCURRENT during the Attachable query; they stay empty if the query
		/// returns no row.
		/// </summary>
		private string FileName = "", TempDownloadUri = "";
		public void EXECUTE(SQLEXECUTERPARAMS @params)
		{
			this.q = @params;
			beginTimingOfOperation(true);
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
			string realmid =  this.q.GetSQLVariableValue("realmid");
			string AttachmentId = this.q.GetSQLVariableValue("AttachmentId");
			string DownloadFolder = this.q.GetSQLVariableValue("DownloadFolder");
			CustomBaseURL = CustomBaseURL + "/v3/company/" + realmid;
			STREAMREFERENCE streamreference = (STREAMREFERENCE)@params.GetInfo("stream:FileStream");
			int httpactionflag; //0 = write the file to the download folder, 1 = write to the input stream, 2 = return results as an output column to the current row
			// A non-empty DownloadFolder takes precedence over a supplied stream.
			if (!CORE.isempty(DownloadFolder))
			{
				httpactionflag = 0;
				CONNECTION connection = (CONNECTION)@params.GetInfo("connection");
				connection.FireLogFlags(LOGFLAGS.VERBOSE, "DownloadAttachment");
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
			// Single quotes in the Id are escaped as \' so it stays one string literal; after URL
			// encoding, * becomes %2A and a lowercase %3d becomes %3D.
			string query = CORE.urlENC("SELECT * FROM Attachable WHERE Id = '" + (AttachmentId ?? "").Replace("'", "\\'") + "'").Replace("*", "%2A").Replace("%3d", "%3D");
			string surl = CustomBaseURL + "/query?query=" + query;
			if (oauthv2)
			{
				String Authorization = OauthMain.GetOauthAuthHeader(XMLACCEPT, "GET", surl);
				prs.coe.SetHeader("Authorization", Authorization);
			}
			prs.coe.SetMediaType("application/json");
			prs.coe.SetURL(surl);
			JsonDataParser data = new JsonDataParser(@params);
			data.SetRecordSetResponseCheck(this);
			data.SetShowResultset(false);
			data.SetValue(prs.cof.GetOutputCharacterBufferQuick());
			data.SetRootNames("json");
			prs.cof.GenerateResponseBuffer();
			data.execute(prs.getLastReadCount(), "/json/QueryResponse/Attachable");
			// The download uses a new REQUESTPARAMS pointed at TempDownloadUri; unlike the query
			// it sets no Authorization header.
			prs = new SQLEXECUTER.REQUESTPARAMS(lrs);
			prs.coe.SetURL(TempDownloadUri);
			if (httpactionflag == 1)
			{
				prs.coe.SetExternalInputStream(streamreference);
			}
			prs.cof.GenerateResponseBuffer();
			if (httpactionflag == 0)
			{
				string localDownloadFile = CORE.FULLPATHTOKEN(DownloadFolder, this.FileName);
				// The file name comes from the service response, so the resolved path is checked
				// against the folder before writing.
				EnsureInsideFolder(DownloadFolder, localDownloadFile);
				ALYTICS.FileUtilsCreateNewFileTextWithContent(this.q, prs.GetDataBytes(), localDownloadFile, 2);
			}
			else
			{
				if (httpactionflag == 2)
				{
					this.q.SetSQLVariableValue("Base64EncodedData", CORE.BufferToBase64Encode(prs.GetDataBytes()));
				}
			}
			this.q.SetSQLVariableValue("FileName", this.FileName);
			@params.Connected();
		}
		/// <summary>
		/// Throws unless file resolves to a path under folder. The root gets a trailing separator
		/// so that a sibling with the same prefix fails: folder C:\dl and file C:\dl2\a.pdf give
		/// root C:\dl\, which C:\dl2\a.pdf does not start with. Case is ignored, and a path equal
		/// to the folder itself also fails.
		/// </summary>
		private static void EnsureInsideFolder(string folder, string file)
		{
			string root = Path.GetFullPath(folder);
			if (!root.EndsWith(Path.DirectorySeparatorChar.ToString()) && !root.EndsWith(Path.AltDirectorySeparatorChar.ToString()))
			{
				root += Path.DirectorySeparatorChar;
			}
			string full = Path.GetFullPath(file);
			if (!full.StartsWith(root, StringComparison.OrdinalIgnoreCase))
			{
				throw new ERRORMESSAGE("QBOnlineDownloadAttachment", "The attachment file name must refer to a file inside the download folder.");
			}
		}
		public string READLASTHANDLEDOCID()
		{
			string lastid = null;
			return lastid;
		}
		public void PROCESSINCOMING(RECORDLIST<IRECORDSET> yd)
		{
		}
		/// <summary>
		/// Called for each current row of the query; the last row seen decides the values.
		/// </summary>
		public void PROCESSCURRENT(SQLEXECUTERPARAMS lrs)
		{
			IRECORDSET cr = lrs.GetCurrent();
			this.FileName = cr.Get("FileName");
			TempDownloadUri = cr.Get("TempDownloadUri");
		}
	}
}
