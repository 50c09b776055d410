// The provider's HTTP layer on .NET's own classes: the OAuth 2 sign-in, token, refresh and revoke
// calls, and the company API (query pages, reports). CustomBaseURL, when given, is the base of every
// address (API, sign-in, token and revoke); otherwise the service's own addresses are used.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Runtime.Serialization.Json;
using System.Text;
using System.Web;
using System.Xml;
using System.Xml.Linq;

namespace App.Channels
{
	internal sealed class QboService
	{
		public string ClientId, ClientSecret, CallbackUrl, CompanyId, AccessToken, RefreshToken, MinorVersion = "8";
		public string CustomBaseUrl;
		public bool UseSandbox;
		public int Timeout = 60;

		public string ApiBase
		{
			get
			{
				if (!string.IsNullOrEmpty(CustomBaseUrl)) return CustomBaseUrl.TrimEnd('/');
				return UseSandbox ? "https://sandbox-quickbooks.api.intuit.com" : "https://quickbooks.api.intuit.com";
			}
		}

		string Address(string custom, string service)
		{
			return string.IsNullOrEmpty(CustomBaseUrl) ? service : CustomBaseUrl.TrimEnd('/') + custom;
		}

		public string AuthorizeUrl { get { return Address("/connect/oauth2", "https://appcenter.intuit.com/connect/oauth2"); } }
		public string TokenUrl { get { return Address("/oauth2/v1/tokens/bearer", "https://oauth.platform.intuit.com/oauth2/v1/tokens/bearer"); } }
		public string RevokeUrl { get { return Address("/oauth2/v1/tokens/revoke", "https://developer.api.intuit.com/v2/oauth2/tokens/revoke"); } }

		HttpWebRequest Create(string method, string url)
		{
			var r = (HttpWebRequest)WebRequest.Create(url);
			r.Method = method;
			r.Timeout = Timeout * 1000;
			r.AllowAutoRedirect = false;
			return r;
		}

		static string Read(HttpWebResponse response)
		{
			using (var s = new StreamReader(response.GetResponseStream(), Encoding.UTF8)) return s.ReadToEnd();
		}

		/// <summary>Sends a request and returns status and body; an HTTP error status is returned, not thrown.</summary>
		static KeyValuePair<int, string> Send(HttpWebRequest request, string contentType, string body)
		{
			try {
				if (body != null) {
					request.ContentType = contentType;
					byte[] b = Encoding.UTF8.GetBytes(body);
					request.ContentLength = b.Length;
					using (var s = request.GetRequestStream()) s.Write(b, 0, b.Length);
				}
				using (var resp = (HttpWebResponse)request.GetResponse()) return new KeyValuePair<int, string>((int)resp.StatusCode, Read(resp));
			} catch (WebException e) {
				var resp = e.Response as HttpWebResponse;
				if (resp == null) throw new QboException("Could not reach " + request.RequestUri.GetLeftPart(UriPartial.Path) + ": " + e.Message);
				using (resp) return new KeyValuePair<int, string>((int)resp.StatusCode, Read(resp));
			}
		}

		// ---------------- OAuth ----------------

		static XElement Json(string text)
		{
			using (var r = JsonReaderWriterFactory.CreateJsonReader(Encoding.UTF8.GetBytes(text), XmlDictionaryReaderQuotas.Max)) return XElement.Load(r);
		}

		/// <summary>Posts a token grant and keeps the tokens it returns.</summary>
		Dictionary<string, string> Grant(string form)
		{
			if (string.IsNullOrEmpty(ClientId) || string.IsNullOrEmpty(ClientSecret)) throw new QboException("OAuth Client ID and OAuth Client Secret must be specified.");
			var req = Create("POST", TokenUrl);
			req.Accept = "application/json";
			req.Headers[HttpRequestHeader.Authorization] = "Basic " + Convert.ToBase64String(Encoding.UTF8.GetBytes(ClientId + ":" + ClientSecret));
			var res = Send(req, "application/x-www-form-urlencoded", form);
			if (res.Key != 200) throw new QboException("[" + res.Key + "] " + TokenError(res.Value), res.Key);
			var x = Json(res.Value);
			var values = x.Elements().ToDictionary(e => e.Name.LocalName, e => e.Value);
			AccessToken = values["access_token"];
			if (values.ContainsKey("refresh_token")) RefreshToken = values["refresh_token"];
			return values;
		}

		/// <summary>A token error as "error => error_description", or the body when it is not JSON.</summary>
		static string TokenError(string body)
		{
			try {
				var x = Json(body);
				string error = x.Elements().Where(e => e.Name.LocalName == "error").Select(e => e.Value).FirstOrDefault();
				string description = x.Elements().Where(e => e.Name.LocalName == "error_description").Select(e => e.Value).FirstOrDefault();
				if (error != null) return error + (description != null ? " => " + description : "");
			} catch (XmlException) {
			}
			return body;
		}

		/// <summary>Exchanges a sign-in code for tokens.</summary>
		public Dictionary<string, string> ExchangeCode(string code, string realmId)
		{
			var v = Grant("grant_type=authorization_code&code=" + HttpUtility.UrlEncode(code) + "&redirect_uri=" + HttpUtility.UrlEncode(Callback));
			if (!string.IsNullOrEmpty(realmId)) CompanyId = realmId;
			return v;
		}

		public void Refresh()
		{
			if (string.IsNullOrEmpty(RefreshToken)) throw new QboException("The OAuth access token has expired and there is no OAuthRefreshToken to renew it.", 401);
			Grant("grant_type=refresh_token&refresh_token=" + HttpUtility.UrlEncode(RefreshToken));
		}

		string Callback { get { return string.IsNullOrEmpty(CallbackUrl) ? "http://localhost:33333" : CallbackUrl; } }

		public string BuildAuthorizationUrl(string state)
		{
			return AuthorizeUrl + "?client_id=" + HttpUtility.UrlEncode(ClientId) + "&response_type=code&scope=" + HttpUtility.UrlEncode("com.intuit.quickbooks.accounting") +
				"&redirect_uri=" + HttpUtility.UrlEncode(Callback) + "&state=" + HttpUtility.UrlEncode(state);
		}

		/// <summary>
		/// The desktop sign-in: opens the sign-in page and takes the code it sends back to the callback
		/// address. A page that answers at once with a redirect to the callback hands the code straight
		/// back; otherwise the page is opened in the browser and the callback is awaited.
		/// </summary>
		public KeyValuePair<string, string> SignIn()
		{
			string state = Guid.NewGuid().ToString("N");
			string url = BuildAuthorizationUrl(state);
			var res = Create("GET", url);
			using (var r = GetNoThrow(res)) {
				string location = r == null ? null : r.Headers[HttpResponseHeader.Location];
				if (location != null && location.StartsWith(Callback, StringComparison.OrdinalIgnoreCase)) return CodeFrom(new Uri(location).Query, state);
			}
			var listener = new HttpListener();
			listener.Prefixes.Add(Callback.TrimEnd('/') + "/");
			listener.Start();
			try {
				Process.Start(url);
				var ctx = listener.GetContext();
				byte[] page = Encoding.UTF8.GetBytes("<html><body>Authorization complete. You may close this window.</body></html>");
				ctx.Response.OutputStream.Write(page, 0, page.Length);
				ctx.Response.Close();
				return CodeFrom(ctx.Request.Url.Query, state);
			} finally {
				listener.Close();
			}
		}

		static HttpWebResponse GetNoThrow(HttpWebRequest r)
		{
			try { return (HttpWebResponse)r.GetResponse(); } catch (WebException e) { return e.Response as HttpWebResponse; }
		}

		static KeyValuePair<string, string> CodeFrom(string query, string state)
		{
			var q = HttpUtility.ParseQueryString(query);
			if (q["error"] != null) throw new QboException("The sign-in was refused: " + q["error"]);
			if (q["state"] != state) throw new QboException("The sign-in answer does not carry the state that was sent.");
			if (string.IsNullOrEmpty(q["code"])) throw new QboException("The sign-in answer carries no code.");
			return new KeyValuePair<string, string>(q["code"], q["realmId"]);
		}

		/// <summary>Revokes the refresh token (or the access token); false when the service answers 400.</summary>
		public bool Revoke()
		{
			string token = string.IsNullOrEmpty(RefreshToken) ? AccessToken : RefreshToken;
			if (string.IsNullOrEmpty(token)) throw new QboException("There is no OAuth token to revoke.");
			var req = Create("POST", RevokeUrl);
			req.Accept = "application/json";
			req.Headers[HttpRequestHeader.Authorization] = "Basic " + Convert.ToBase64String(Encoding.UTF8.GetBytes(ClientId + ":" + ClientSecret));
			var res = Send(req, "application/json", "{\"token\":\"" + HttpUtility.JavaScriptStringEncode(token) + "\"}");
			if (res.Key == 400) return false;
			if (res.Key != 200) throw new QboException("[" + res.Key + "] " + TokenError(res.Value), res.Key);
			AccessToken = null;
			RefreshToken = null;
			return true;
		}

		// ---------------- company API ----------------

		/// <summary>GETs a company resource as XML; a 401 refreshes the access token once and retries.</summary>
		public XElement Get(string resource, IEnumerable<KeyValuePair<string, string>> query)
		{
			if (string.IsNullOrEmpty(CompanyId)) throw new QboException("The CompanyID must be specified in order to communicate with QuickBooks Online.");
			var qs = new StringBuilder();
			foreach (var p in query.Concat(new[] { new KeyValuePair<string, string>("minorversion", MinorVersion) })) {
				qs.Append(qs.Length == 0 ? "?" : "&").Append(p.Key).Append('=').Append(Uri.EscapeDataString(p.Value ?? ""));
			}
			string url = ApiBase + "/v3/company/" + Uri.EscapeDataString(CompanyId) + "/" + resource + qs;
			bool refreshed = false;
			if (string.IsNullOrEmpty(AccessToken) && !string.IsNullOrEmpty(RefreshToken)) { Refresh(); refreshed = true; }
			while (true) {
				var req = Create("GET", url);
				req.Accept = "application/xml";
				req.Headers[HttpRequestHeader.Authorization] = "Bearer " + AccessToken;
				var res = Send(req, null, null);
				if (res.Key == 401 && !refreshed) { Refresh(); refreshed = true; continue; }
				if (res.Key != 200) throw new QboException(FaultText(res.Value, res.Key), res.Key);
				return XElement.Parse(res.Value);
			}
		}

		static string FaultText(string body, int status)
		{
			try {
				var x = XElement.Parse(body);
				var err = x.Descendants().FirstOrDefault(e => e.Name.LocalName == "Error");
				if (err != null) {
					string msg = err.Elements().Where(e => e.Name.LocalName == "Message").Select(e => e.Value).FirstOrDefault();
					string detail = err.Elements().Where(e => e.Name.LocalName == "Detail").Select(e => e.Value).FirstOrDefault();
					return "[" + status + "] " + msg + (string.IsNullOrEmpty(detail) ? "" : ": " + detail);
				}
			} catch (XmlException) {
			}
			return "[" + status + "] " + body;
		}

		/// <summary>Runs a service query page by page (STARTPOSITION/MAXRESULTS) and returns every entity element.</summary>
		public List<XElement> Query(string entity, string where, int pageSize)
		{
			var all = new List<XElement>();
			for (int start = 1; ; start += pageSize) {
				string q = "SELECT * FROM " + entity + (string.IsNullOrEmpty(where) ? "" : " WHERE " + where) + " ORDERBY Id STARTPOSITION " + start + " MAXRESULTS " + pageSize;
				XElement x = Get("query", new[] { new KeyValuePair<string, string>("query", q) });
				var page = x.Elements().Where(e => e.Name.LocalName == "QueryResponse").Elements().Where(e => e.Name.LocalName.Equals(entity, StringComparison.OrdinalIgnoreCase)).ToList();
				all.AddRange(page);
				if (page.Count < pageSize) return all;
			}
		}
	}
}
