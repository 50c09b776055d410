// Stand-in for the QuickBooks Online web API and its OAuth 2 sign-in (a plain stand-in: the sign-in
// page hands back a code at once). It listens on 127.0.0.1 and keeps the company's entities in a
// JSON file: { "realmId": "...", "refreshTokens": ["..."], "entities": { "Account": [ {...} ], ... } }.
//   GET  /connect/oauth2?redirect_uri&state           -> 302 to redirect_uri?code&state&realmId
//   POST /oauth2/v1/tokens/bearer                      -> authorization_code / refresh_token grants
//   POST /oauth2/v1/tokens/revoke                      -> forgets the token
//   GET  /v3/company/{realm}/query?query=...           -> IntuitResponse/QueryResponse (XML)
//   GET  /v3/company/{realm}/reports/{name}?start_date&end_date
//   POST /v3/company/{realm}/{entity}, /batch
// Usage: mono QuickBooksOnline.exe --port N --data file.json   (sample-company.json here is a sample company to start from)
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Web;
using System.Xml.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace QuickBooksOnlineStandIn
{
	public class Server : IDisposable
	{
		static readonly XNamespace Ns = "http://schema.intuit.com/finance/v3";
		readonly HttpListener listener = new HttpListener();
		readonly string dataFile;
		readonly object sync = new object();
		JObject data;
		readonly Dictionary<string, string> codes = new Dictionary<string, string>();
		readonly HashSet<string> accessTokens = new HashSet<string>();
		readonly HashSet<string> refreshTokens = new HashSet<string>();
		public int Port { get; private set; }

		public Server(int port, string dataFile)
		{
			this.dataFile = dataFile;
			// A missing file starts an empty company, saved at the first write.
			data = File.Exists(dataFile) ? JObject.Parse(File.ReadAllText(dataFile)) : new JObject { ["realmId"] = "1234567890", ["entities"] = new JObject() };
			foreach (var t in (data["refreshTokens"] as JArray) ?? new JArray()) refreshTokens.Add((string)t);
			foreach (var t in (data["accessTokens"] as JArray) ?? new JArray()) accessTokens.Add((string)t);
			Port = port;
			listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
		}

		public void Start()
		{
			listener.Start();
			new Thread(() => {
				while (listener.IsListening) {
					HttpListenerContext ctx;
					try { ctx = listener.GetContext(); } catch { return; }
					ThreadPool.QueueUserWorkItem(_ => Handle(ctx));
				}
			}) { IsBackground = true }.Start();
		}

		public void Dispose() { try { listener.Stop(); listener.Close(); } catch { } }

		public static int Main(string[] args)
		{
			int port = 8089; string file = "qbo.json";
			for (int i = 0; i + 1 < args.Length; i++) {
				if (args[i] == "--port") port = int.Parse(args[++i]);
				else if (args[i] == "--data") file = args[++i];
			}
			var s = new Server(port, file);
			s.Start();
			Console.WriteLine("QuickBooks Online stand-in on http://127.0.0.1:" + port + "/");
			Thread.Sleep(Timeout.Infinite);
			return 0;
		}

		string Realm { get { return (string)data["realmId"] ?? "1234567890"; } }

		void Handle(HttpListenerContext ctx)
		{
			var req = ctx.Request; var path = req.Url.AbsolutePath.TrimEnd('/');
			string body = new StreamReader(req.InputStream, Encoding.UTF8).ReadToEnd();
			try {
				lock (sync) {
					if (path.EndsWith("/connect/oauth2", StringComparison.OrdinalIgnoreCase)) { SignIn(ctx); return; }
					if (path.EndsWith("/tokens/bearer", StringComparison.OrdinalIgnoreCase)) { Token(ctx, body); return; }
					// The revoke call checks no Authorization header at all, whereas the real
					// revoke endpoint requires the client's Basic credentials.
					if (path.EndsWith("/tokens/revoke", StringComparison.OrdinalIgnoreCase)) {
						var tok = JObject.Parse(body)["token"]?.ToString() ?? "";
						refreshTokens.Remove(tok); accessTokens.Remove(tok);
						Send(ctx, 200, "application/json", "{}"); return;
					}
					var m = Regex.Match(path, @"^/v3/company/([^/]+)/(.+)$", RegexOptions.IgnoreCase);
					if (!m.Success) { Send(ctx, 404, "text/plain", "not found"); return; }
					string auth = req.Headers["Authorization"] ?? "";
					// Any Bearer token that was issued and not revoked passes here, including
					// tokens reloaded from the data file. Nothing ever expires them, unlike the
					// real service, whose access tokens stop working after one hour.
					if (!auth.StartsWith("Bearer ") || !accessTokens.Contains(auth.Substring(7))) {
						Send(ctx, 401, "application/xml", Fault("AuthenticationFailed", "3200", "message=AuthenticationFailed; errorCode=003200; statusCode=401")); return;
					}
					if (m.Groups[1].Value != Realm) { Send(ctx, 403, "application/xml", Fault("Forbidden", "3100", "realm")); return; }
					string rest = m.Groups[2].Value;
					if (rest.Equals("query", StringComparison.OrdinalIgnoreCase)) {
						Send(ctx, 200, "application/xml", Query(req.QueryString["query"] ?? body).ToString()); return;
					}
					if (rest.StartsWith("reports/", StringComparison.OrdinalIgnoreCase)) {
						Send(ctx, 200, "application/xml", Report(rest.Substring(8), req.QueryString["start_date"], req.QueryString["end_date"], req.QueryString["account"]).ToString()); return;
					}
					if (rest.Equals("batch", StringComparison.OrdinalIgnoreCase)) { Send(ctx, 200, "application/xml", Batch(body).ToString()); return; }
					if (req.HttpMethod == "POST") {
						var el = XElement.Parse(body);
						var res = Write(el.Name.LocalName, el, req.QueryString["operation"]);
						Send(ctx, 200, "application/xml", Response(res).ToString()); return;
					}
					Send(ctx, 404, "text/plain", "not found");
				}
			} catch (QueryError e) {
				Send(ctx, 400, "application/xml", Fault(e.Type, e.Type == "QueryParserError" ? "4000" : "610", e.Message));
			} catch (Exception e) {
				Send(ctx, 500, "application/xml", Fault("InternalError", "5000", e.Message));
			}
		}

		static void Send(HttpListenerContext ctx, int status, string type, string text)
		{
			var b = Encoding.UTF8.GetBytes(text);
			ctx.Response.StatusCode = status; ctx.Response.ContentType = type;
			ctx.Response.ContentLength64 = b.Length;
			ctx.Response.OutputStream.Write(b, 0, b.Length);
			ctx.Response.Close();
		}

		static string Fault(string type, string code, string detail)
		{
			return new XElement(Ns + "IntuitResponse", new XElement(Ns + "Fault", new XAttribute("type", type),
				new XElement(Ns + "Error", new XAttribute("code", code), new XElement(Ns + "Message", type), new XElement(Ns + "Detail", detail)))).ToString();
		}

		// The sign-in page: the user is taken as having approved at once, so the code goes straight back.
		void SignIn(HttpListenerContext ctx)
		{
			var q = ctx.Request.QueryString;
			string code = Guid.NewGuid().ToString("N");
			codes[code] = q["redirect_uri"] ?? "";
			string target = (q["redirect_uri"] ?? "") + ((q["redirect_uri"] ?? "").Contains("?") ? "&" : "?") +
				"code=" + code + "&state=" + HttpUtility.UrlEncode(q["state"] ?? "") + "&realmId=" + Realm;
			ctx.Response.StatusCode = 302; ctx.Response.RedirectLocation = target; ctx.Response.Close();
		}

		void Token(HttpListenerContext ctx, string body)
		{
			var f = HttpUtility.ParseQueryString(body);
			string auth = ctx.Request.Headers["Authorization"] ?? "";
			// Only the "Basic " prefix is checked. The client id and secret after it are never
			// verified, unlike the real token endpoint, which rejects wrong client credentials
			// with invalid_client.
			if (!auth.StartsWith("Basic ")) { Send(ctx, 401, "application/json", "{\"error\":\"invalid_client\"}"); return; }
			if (f["grant_type"] == "authorization_code") {
				// The code is used up once, but the request's redirect_uri is never compared with
				// the one stored in codes. OAuth 2, and so the real service, requires that match.
				if (f["code"] == null || !codes.Remove(f["code"])) { Send(ctx, 400, "application/json", "{\"error\":\"invalid_grant\"}"); return; }
			} else if (f["grant_type"] == "refresh_token") {
				if (f["refresh_token"] == null || !refreshTokens.Remove(f["refresh_token"])) { Send(ctx, 400, "application/json", "{\"error\":\"invalid_grant\"}"); return; }
			} else { Send(ctx, 400, "application/json", "{\"error\":\"unsupported_grant_type\"}"); return; }
			string at = "at" + Guid.NewGuid().ToString("N"), rt = "rt" + Guid.NewGuid().ToString("N");
			accessTokens.Add(at); refreshTokens.Add(rt);
			// These lifetimes are reported as one hour and 100 days, but this stub enforces
			// neither of them.
			Send(ctx, 200, "application/json", new JObject { ["access_token"] = at, ["refresh_token"] = rt, ["token_type"] = "bearer",
				["expires_in"] = 3600, ["x_refresh_token_expires_in"] = 8726400 }.ToString());
		}

		JArray Entities(string name)
		{
			var all = (JObject)(data["entities"] ?? (data["entities"] = new JObject()));
			var p = all.Properties().FirstOrDefault(x => x.Name.Equals(name, StringComparison.OrdinalIgnoreCase));
			if (p == null) { all[name] = new JArray(); return (JArray)all[name]; }
			return (JArray)p.Value;
		}

		static XElement ToXml(string name, JToken t)
		{
			var e = new XElement(Ns + name);
			// A reference ({"value": "35", "name": "Checking"}) is written as the service writes it:
			// <AccountRef name="Checking">35</AccountRef>.
			if (t is JObject r && r["value"] != null && r.Properties().All(p => !(p.Value is JContainer))) {
				e.Value = (string)r["value"];
				foreach (var p in r.Properties().Where(p => p.Name != "value")) e.Add(new XAttribute(p.Name, (string)p.Value ?? ""));
			} else if (t is JObject o) {
				foreach (var p in o.Properties()) {
					if (p.Value is JArray a) foreach (var i in a) e.Add(ToXml(p.Name, i));
					else e.Add(ToXml(p.Name, p.Value));
				}
			} else if (t.Type != JTokenType.Null) e.Value = t.Type == JTokenType.Boolean ? t.ToString().ToLower() : t.ToString();
			return e;
		}

		static JToken FromXml(XElement e)
		{
			if (!e.HasElements && e.HasAttributes) {
				var r = new JObject { ["value"] = e.Value };
				foreach (var a in e.Attributes()) r[a.Name.LocalName] = a.Value;
				return r;
			}
			if (!e.HasElements) return e.Value;
			var o = new JObject();
			foreach (var g in e.Elements().GroupBy(x => x.Name.LocalName)) {
				if (g.Count() > 1 || g.Key == "Line") o[g.Key] = new JArray(g.Select(FromXml));
				else o[g.Key] = FromXml(g.First());
			}
			return o;
		}

		static XElement Response(params XElement[] items)
		{
			return new XElement(Ns + "IntuitResponse", new XAttribute("time", DateTime.Now.ToString("o")), items);
		}

		// --- query language: SELECT * | COUNT(*) FROM Entity [WHERE a op v AND ...] [ORDERBY f [DESC]] [STARTPOSITION n] [MAXRESULTS n]
		public class QueryError : Exception { public readonly string Type; public QueryError(string m, string type = "QueryParserError") : base(m) { Type = type; } }

		static readonly Regex QueryRx = new Regex(@"^\s*SELECT\s+(?<cols>.+?)\s+FROM\s+(?<ent>\w+)(\s+WHERE\s+(?<where>.+?))?(\s+ORDER\s*BY\s+(?<ob>[\w.]+)(\s+(?<dir>ASC|DESC))?)?(\s+STARTPOSITION\s+(?<sp>\d+))?(\s+MAXRESULTS\s+(?<mr>\d+))?\s*$", RegexOptions.IgnoreCase | RegexOptions.Singleline);
		static readonly Regex CondRx = new Regex(@"^\s*(?<f>[\w.]+)\s*(?<op><=|>=|!=|<>|=|<|>|\bIN\b|\bLIKE\b)\s*(?<v>'(?:[^'\\]|\\.)*'|\([^)]*\)|[\w.\-]+)\s*$", RegexOptions.IgnoreCase);

		XElement Query(string text)
		{
			var m = QueryRx.Match(text ?? "");
			if (!m.Success) throw new QueryError("Error parsing query: " + text);
			string ent = m.Groups["ent"].Value;
			if (!(data["entities"] as JObject ?? new JObject()).Properties().Any(p => p.Name.Equals(ent, StringComparison.OrdinalIgnoreCase)) && !KnownEntity(ent))
				throw new QueryError("Invalid context declaration: " + ent);
			IEnumerable<JObject> rows = Entities(ent).OfType<JObject>();
			if (m.Groups["where"].Success) {
				foreach (var part in SplitOutsideQuotes(m.Groups["where"].Value, @"\s+AND\s+")) {
					var c = CondRx.Match(part);
					if (!c.Success) throw new QueryError("Error parsing condition: " + part);
					string f = c.Groups["f"].Value, op = c.Groups["op"].Value.ToUpper(), v = c.Groups["v"].Value;
					rows = rows.Where(r => Test(Field(r, f), op, v)).ToList();
				}
			}
			if (m.Groups["ob"].Success) {
				string ob = m.Groups["ob"].Value;
				var sorted = rows.OrderBy(r => Field(r, ob), Comparer<string>.Create(Compare));
				rows = m.Groups["dir"].Value.Equals("DESC", StringComparison.OrdinalIgnoreCase) ? sorted.Reverse() : sorted;
			}
			var list = rows.ToList();
			var qr = new XElement(Ns + "QueryResponse");
			if (Regex.IsMatch(m.Groups["cols"].Value, @"^\s*COUNT\s*\(\s*\*\s*\)\s*$", RegexOptions.IgnoreCase)) {
				qr.Add(new XAttribute("totalCount", list.Count)); return Response(qr);
			}
			int start = m.Groups["sp"].Success ? int.Parse(m.Groups["sp"].Value) : 1;
			int max = m.Groups["mr"].Success ? Math.Min(1000, int.Parse(m.Groups["mr"].Value)) : 100;
			var page = list.Skip(Math.Max(0, start - 1)).Take(max).ToList();
			string name = char.ToUpper(ent[0]) + ent.Substring(1);
			foreach (var r in page) qr.Add(ToXml(name, r));
			if (page.Count > 0) { qr.Add(new XAttribute("startPosition", start)); qr.Add(new XAttribute("maxResults", page.Count)); }
			return Response(qr);
		}

		// Splits on a separator that stands outside quoted strings (which escape with a backslash).
		static List<string> SplitOutsideQuotes(string text, string separator)
		{
			var parts = new List<string>(); var sep = new Regex("^" + separator, RegexOptions.IgnoreCase);
			bool quoted = false; int start = 0;
			for (int i = 0; i < text.Length; i++) {
				if (quoted && text[i] == '\\') { i++; continue; }
				if (text[i] == '\'') { quoted = !quoted; continue; }
				if (quoted) continue;
				var m = sep.Match(text.Substring(i));
				if (m.Success && m.Length > 0) { parts.Add(text.Substring(start, i - start)); i += m.Length - 1; start = i + 1; }
			}
			parts.Add(text.Substring(start));
			return parts;
		}

		static bool KnownEntity(string e)
		{
			return new[] { "Account", "Purchase", "BillPayment", "SalesReceipt", "Payment", "Vendor", "Customer", "Bill", "Deposit", "CompanyInfo", "Invoice", "JournalEntry", "Transfer" }
				.Any(x => x.Equals(e, StringComparison.OrdinalIgnoreCase));
		}

		// A field path is dotted (MetaData.LastUpdatedTime); a reference object compares by its value.
		static string Field(JObject r, string path)
		{
			JToken t = r;
			foreach (var p in path.Split('.')) {
				var o = t as JObject; if (o == null) return null;
				var prop = o.Properties().FirstOrDefault(x => x.Name.Equals(p, StringComparison.OrdinalIgnoreCase));
				if (prop == null) return null; t = prop.Value;
			}
			if (t is JObject ro && ro["value"] != null) t = ro["value"];
			if (t == null || t.Type == JTokenType.Null || t is JContainer) return null;
			return t.Type == JTokenType.Boolean ? t.ToString().ToLower() : (string)t;
		}

		static string Unquote(string v)
		{
			v = v.Trim();
			return v.StartsWith("'") && v.EndsWith("'") && v.Length >= 2 ? Regex.Replace(v.Substring(1, v.Length - 2), @"\\(.)", "$1") : v;
		}

		static int Compare(string a, string b)
		{
			if (a == null || b == null) return a == null ? (b == null ? 0 : -1) : 1;
			decimal x, y;
			if (decimal.TryParse(a, NumberStyles.Any, CultureInfo.InvariantCulture, out x) && decimal.TryParse(b, NumberStyles.Any, CultureInfo.InvariantCulture, out y)) return x.CompareTo(y);
			DateTimeOffset d1, d2;
			if (a.Length >= 10 && b.Length >= 10 && char.IsDigit(a[0]) && DateTimeOffset.TryParse(a, CultureInfo.InvariantCulture, DateTimeStyles.AssumeUniversal, out d1) && DateTimeOffset.TryParse(b, CultureInfo.InvariantCulture, DateTimeStyles.AssumeUniversal, out d2)) return d1.CompareTo(d2);
			return string.Compare(a, b, StringComparison.OrdinalIgnoreCase);
		}

		static bool Test(string field, string op, string v)
		{
			if (op == "IN") return SplitOutsideQuotes(v.Trim().TrimStart('(').TrimEnd(')'), @"\s*,\s*").Select(Unquote).Any(x => Compare(field, x) == 0);
			string val = Unquote(v);
			if (op == "LIKE") return field != null && new Regex("^" + Regex.Escape(val).Replace("%", ".*") + "$", RegexOptions.IgnoreCase).IsMatch(field);
			if (field == null) return false;
			int c = Compare(field, val);
			switch (op) {
				case "=": return c == 0;
				case "!=": case "<>": return c != 0;
				case "<": return c < 0;
				case ">": return c > 0;
				case "<=": return c <= 0;
				default: return c >= 0;
			}
		}

		// --- reports: TransactionList is built from the transactions dated in the range.
		static readonly string[][] TxnKinds = {
			new[] { "Purchase", "Expense", "AccountRef", "EntityRef" }, new[] { "BillPayment", "Bill Payment (Check)", "CheckPayment.BankAccountRef", "VendorRef" },
			new[] { "SalesReceipt", "Sales Receipt", "DepositToAccountRef", "CustomerRef" }, new[] { "Payment", "Payment", "DepositToAccountRef", "CustomerRef" },
			new[] { "Deposit", "Deposit", "DepositToAccountRef", "" } };

		XElement Report(string name, string start, string end, string account)
		{
			// Only TransactionList is served, while the real service also offers reports such as
			// ProfitAndLoss and BalanceSheet. Any other name gives a 400 ValidationFault here.
			if (!name.Equals("TransactionList", StringComparison.OrdinalIgnoreCase)) throw new QueryError("Unsupported report: " + name, "ValidationFault");
			var cols = new[] { "Date", "Transaction Type", "Num", "Posting", "Name", "Memo/Description", "Account", "Split", "Amount" };
			var types = new[] { "Date", "String", "String", "Boolean", "String", "String", "String", "String", "Money" };
			var rows = new XElement(Ns + "Rows");
			var all = new List<Tuple<string, XElement>>();
			foreach (var k in TxnKinds) {
				foreach (var r in Entities(k[0]).OfType<JObject>()) {
					string d = Field(r, "TxnDate");
					if (d == null || (start != null && Compare(d, start) < 0) || (end != null && Compare(d, end) > 0)) continue;
					string type = k[0] == "Purchase" ? (Field(r, "PaymentType") == "Check" ? "Check" : Field(r, "PaymentType") == "CreditCard" ? "Credit Card Expense" : "Expense") : k[1];
					var acct = r.SelectToken(k[2]) as JObject;
					if (account != null && (string)acct?["name"] != account && (string)acct?["value"] != account) continue;
					var who = k[3] == "" ? null : r[k[3]] as JObject;
					var line = (r["Line"] as JArray)?.OfType<JObject>().FirstOrDefault();
					string split = (string)line?.SelectToken("AccountBasedExpenseLineDetail.AccountRef.name") ?? (string)line?.SelectToken("SalesItemLineDetail.ItemRef.name") ?? "";
					all.Add(Tuple.Create(d, new XElement(Ns + "Row", new XAttribute("type", "Data"),
						Col(d, null), Col(type, Field(r, "Id")), Col(Field(r, "DocNumber") ?? "", null), Col("Yes", null),
						Col((string)who?["name"] ?? "", (string)who?["value"]), Col(Field(r, "PrivateNote") ?? "", null),
						Col((string)acct?["name"] ?? "", (string)acct?["value"]), Col(split, null), Col(Field(r, "TotalAmt") ?? "0", null))));
				}
			}
			foreach (var t in all.OrderBy(x => x.Item1, Comparer<string>.Create(Compare))) rows.Add(t.Item2);
			return new XElement(Ns + "Report",
				new XElement(Ns + "Header", new XElement(Ns + "ReportName", "TransactionList"), new XElement(Ns + "StartPeriod", start), new XElement(Ns + "EndPeriod", end)),
				new XElement(Ns + "Columns", cols.Select((c, i) => new XElement(Ns + "Column", new XElement(Ns + "ColTitle", c), new XElement(Ns + "ColType", types[i])))),
				rows);
		}

		static XElement Col(string v, string id)
		{
			var e = new XElement(Ns + "ColData", new XAttribute("value", v ?? ""));
			if (id != null) e.Add(new XAttribute("id", id));
			return e;
		}

		// --- writes: create (no Id), update (Id given) or delete (operation=delete).
		XElement Write(string entity, XElement el, string operation)
		{
			var list = Entities(entity);
			var obj = (JObject)FromXml(el);
			string id = (string)obj["Id"];
			var old = id == null ? null : list.OfType<JObject>().FirstOrDefault(x => (string)x["Id"] == id);
			// A delete here needs only a matching Id and ignores SyncToken, whereas the real
			// service requires both Id and SyncToken to delete.
			if (operation == "delete") {
				if (old == null) throw new QueryError("Object Not Found: " + entity + " " + id, "ValidationFault");
				list.Remove(old); Save();
				return new XElement(Ns + entity, new XAttribute("status", "Deleted"), new XElement(Ns + "Id", id));
			}
			if (old != null) {
				// A request with no SyncToken skips the stale check and updates anyway, unlike the
				// real service, which requires a SyncToken on every update.
				if (obj["SyncToken"] != null && (string)obj["SyncToken"] != ((string)old["SyncToken"] ?? "0")) throw new QueryError("Stale Object Error: " + entity + " " + id, "ValidationFault");
				// Every update merges the sent fields into the stored object, as a sparse update
				// does. A real full update (without sparse="true") clears fields left out of the
				// request instead.
				foreach (var p in obj.Properties()) old[p.Name] = p.Value;
				old["SyncToken"] = (int.Parse((string)old["SyncToken"] ?? "0") + 1).ToString();
				obj = old;
			} else {
				int next = list.OfType<JObject>().Select(x => { int n; return int.TryParse((string)x["Id"], out n) ? n : 0; }).DefaultIfEmpty(0).Max() + 1;
				obj["Id"] = next.ToString(); obj["SyncToken"] = "0";
				obj["MetaData"] = new JObject { ["CreateTime"] = DateTime.Now.ToString("yyyy-MM-ddTHH:mm:sszzz"), ["LastUpdatedTime"] = DateTime.Now.ToString("yyyy-MM-ddTHH:mm:sszzz") };
				list.Add(obj);
			}
			Save();
			return ToXml(entity, obj);
		}

		XElement Batch(string body)
		{
			var resp = new XElement(Ns + "IntuitResponse");
			// No limit is put on the number of items, while the real service caps a batch at 30.
			// Every item's first child element is treated as an entity to write, so a Query item
			// is not run as a query the way the real batch endpoint runs it.
			foreach (var item in XElement.Parse(body).Elements().Where(e => e.Name.LocalName == "BatchItemRequest")) {
				var r = new XElement(Ns + "BatchItemResponse", new XAttribute("bId", (string)item.Attribute("bId") ?? ""));
				try {
					var el = item.Elements().First();
					r.Add(Write(el.Name.LocalName, el, (string)item.Attribute("operation")));
				} catch (QueryError e) {
					r.Add(new XElement(Ns + "Fault", new XAttribute("type", "ValidationFault"), new XElement(Ns + "Error", new XAttribute("code", "610"), new XElement(Ns + "Message", e.Message))));
				}
				resp.Add(r);
			}
			return resp;
		}

		void Save() { File.WriteAllText(dataFile, data.ToString()); }
	}
}
