// The settings store behind QuickBooksOnlineConnectionStringBuilder: one typed value per connection
// property, kept under the property's name with whitespace removed and lowercased. Unset values read
// as the property's default. Written from the builder's calls.
using System;
using System.Collections.Generic;
using System.Globalization;

namespace App.Channels
{
	internal class PropertyManager
	{
		internal sealed class Setting { public string Key, Name; public Type Type; public object Default; }

		static readonly List<Setting> settings = new List<Setting>();
		static readonly Dictionary<string, Setting> byKey = new Dictionary<string, Setting>(StringComparer.OrdinalIgnoreCase);
		readonly Dictionary<string, object> values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
		readonly string platform;

		static void Add(string name, Type type, object def)
		{
			var s = new Setting { Key = name.Replace(" ", "").ToLowerInvariant(), Name = name, Type = type, Default = def };
			settings.Add(s); byKey[s.Key] = s;
		}

		static PropertyManager()
		{
			Add("Archive Mode", typeof(bool), false);
			Add("Auto Cache", typeof(bool), false);
			Add("Batch Size", typeof(int), 0);
			Add("Browsable Schemas", typeof(string), "");
			Add("Cache Connection", typeof(string), "");
			Add("Cache Location", typeof(string), "%APPDATA%\\CData\\QuickBooksOnline Data Provider");
			Add("Cache Metadata", typeof(bool), false);
			Add("Cache Provider", typeof(string), "");
			Add("Cache Tolerance", typeof(int), 600);
			Add("Callback URL", typeof(string), "");
			Add("Company Id", typeof(string), "");
			Add("Connection Life Time", typeof(int), 0);
			Add("Country Code", typeof(string), "US");
			Add("Firewall Password", typeof(string), "");
			Add("Firewall Port", typeof(int), 0);
			Add("Firewall Server", typeof(string), "");
			Add("Firewall Type", typeof(string), "NONE");
			Add("Firewall User", typeof(string), "");
			Add("Hide Line Totals", typeof(bool), false);
			Add("Include Custom Fields", typeof(bool), true);
			Add("Initiate OAuth", typeof(string), "OFF");
			Add("Location", typeof(string), "%APPDATA%\\CData\\QuickBooksOnline Data Provider\\Schema");
			Add("Logfile", typeof(string), "");
			Add("Log Modules", typeof(string), "");
			Add("Max Log File Count", typeof(int), -1);
			Add("Max Log File Size", typeof(string), "100MB");
			Add("Max Rows", typeof(int), -1);
			Add("Minor Version", typeof(string), "");
			Add("OAuth Access Token", typeof(string), "");
			Add("OAuth Client Id", typeof(string), "");
			Add("OAuth Client Secret", typeof(string), "");
			Add("OAuth Expires In", typeof(string), "");
			Add("OAuth Refresh Token", typeof(string), "");
			Add("OAuth Settings Location", typeof(string), "%APPDATA%\\CData\\QuickBooksOnline Data Provider\\OAuthSettings.txt");
			Add("OAuth Token Timestamp", typeof(string), "");
			Add("OAuth Verifier", typeof(string), "");
			Add("Offline", typeof(bool), false);
			Add("Other", typeof(string), "");
			Add("Pagesize", typeof(int), 1000);
			Add("Pool Idle Timeout", typeof(int), 60);
			Add("Pool Max Size", typeof(int), 100);
			Add("Pool Min Size", typeof(int), 1);
			Add("Pool Wait Time", typeof(int), 60);
			Add("Proxy Auth Scheme", typeof(string), "BASIC");
			Add("Proxy Auto Detect", typeof(bool), true);
			Add("Proxy Exceptions", typeof(string), "");
			Add("Proxy Password", typeof(string), "");
			Add("Proxy Port", typeof(int), 80);
			Add("Proxy Server", typeof(string), "");
			Add("Proxy SSL Type", typeof(string), "AUTO");
			Add("Proxy User", typeof(string), "");
			Add("Pseudo Columns", typeof(string), "");
			Add("Readonly", typeof(bool), false);
			Add("RTK", typeof(string), "");
			Add("Scope", typeof(string), "");
			Add("SSL Server Cert", typeof(string), "");
			Add("Tables", typeof(string), "");
			Add("Timeout", typeof(int), 60);
			Add("Use Connection Pooling", typeof(bool), false);
			Add("User Defined Views", typeof(string), "");
			Add("Use Sandbox", typeof(bool), false);
			Add("Verbosity", typeof(string), "1");
			Add("Views", typeof(string), "");
		}

		PropertyManager(string platform) { this.platform = platform; }

		/// <summary>A manager for the given platform name ("ado" when the string names none).</summary>
		public static PropertyManager h(string platform) { return new PropertyManager(platform); }

		static string Norm(string key) { return key == null ? "" : System.Text.RegularExpressions.Regex.Replace(key, @"\s+", "").ToLowerInvariant(); }

		object Get(string key)
		{
			object v;
			return values.TryGetValue(key, out v) ? v : byKey[key].Default;
		}

		void Put(string key, object value) { values[key] = value; }

		/// <summary>Stores a value given in any form under a known key, converted to the property's type.</summary>
		public bool EV(string key, object value)
		{
			Setting s;
			if (!byKey.TryGetValue(Norm(key), out s)) return false;
			if (value == null) { values.Remove(s.Key); return true; }
			if (s.Type == typeof(bool)) value = value is bool ? value : bool.Parse(Convert.ToString(value, CultureInfo.InvariantCulture).Trim());
			else if (s.Type == typeof(int)) value = Convert.ToInt32(value, CultureInfo.InvariantCulture);
			else value = Convert.ToString(value, CultureInfo.InvariantCulture);
			values[s.Key] = value;
			return true;
		}

		/// <summary>The property's display name for a normalized key.</summary>
		public string SnE(string key) { Setting s; return byKey.TryGetValue(Norm(key), out s) ? s.Name : null; }

		public bool Tz(string key, out object value)
		{
			Setting s; value = null;
			if (!byKey.TryGetValue(Norm(key), out s)) return false;
			value = Get(s.Key);
			return true;
		}

		/// <summary>Clears every value back to its default.</summary>
		public void SUW() { values.Clear(); }

		/// <summary>The display names of every property.</summary>
		public List<string> SUj() { return settings.ConvertAll(s => s.Name); }

		public bool SnI(string key) { Setting s; if (!byKey.TryGetValue(Norm(key), out s)) return false; values.Remove(s.Key); return true; }

		public bool SnT(string key) { return byKey.ContainsKey(Norm(key)); }
		public bool E { get { return (bool)Get("archivemode"); } set { Put("archivemode", value); } }
		public bool Y { get { return (bool)Get("autocache"); } set { Put("autocache", value); } }
		public int f { get { return (int)Get("batchsize"); } set { Put("batchsize", value); } }
		public string s { get { return (string)Get("browsableschemas"); } set { Put("browsableschemas", value); } }
		public string d { get { return (string)Get("cacheconnection"); } set { Put("cacheconnection", value); } }
		public string u { get { return (string)Get("cachelocation"); } set { Put("cachelocation", value); } }
		public bool D { get { return (bool)Get("cachemetadata"); } set { Put("cachemetadata", value); } }
		public string o { get { return (string)Get("cacheprovider"); } set { Put("cacheprovider", value); } }
		public int I { get { return (int)Get("cachetolerance"); } set { Put("cachetolerance", value); } }
		public string jwp { get { return (string)Get("callbackurl"); } set { Put("callbackurl", value); } }
		public string m { get { return (string)Get("companyid"); } set { Put("companyid", value); } }
		public int x { get { return (int)Get("connectionlifetime"); } set { Put("connectionlifetime", value); } }
		public string P { get { return (string)Get("countrycode"); } set { Put("countrycode", value); } }
		public string jwq { get { return (string)Get("firewallpassword"); } set { Put("firewallpassword", value); } }
		public int v { get { return (int)Get("firewallport"); } set { Put("firewallport", value); } }
		public string a { get { return (string)Get("firewallserver"); } set { Put("firewallserver", value); } }
		public string H { get { return (string)Get("firewalltype"); } set { Put("firewalltype", value); } }
		public string jwr { get { return (string)Get("firewalluser"); } set { Put("firewalluser", value); } }
		public bool K { get { return (bool)Get("hidelinetotals"); } set { Put("hidelinetotals", value); } }
		public bool S { get { return (bool)Get("includecustomfields"); } set { Put("includecustomfields", value); } }
		public string l { get { return (string)Get("initiateoauth"); } set { Put("initiateoauth", value); } }
		public string c { get { return (string)Get("location"); } set { Put("location", value); } }
		public string b { get { return (string)Get("logfile"); } set { Put("logfile", value); } }
		public string V { get { return (string)Get("logmodules"); } set { Put("logmodules", value); } }
		public int jws { get { return (int)Get("maxlogfilecount"); } set { Put("maxlogfilecount", value); } }
		public string R { get { return (string)Get("maxlogfilesize"); } set { Put("maxlogfilesize", value); } }
		public int jwt { get { return (int)Get("maxrows"); } set { Put("maxrows", value); } }
		public string N { get { return (string)Get("minorversion"); } set { Put("minorversion", value); } }
		public string T { get { return (string)Get("oauthaccesstoken"); } set { Put("oauthaccesstoken", value); } }
		public string G { get { return (string)Get("oauthclientid"); } set { Put("oauthclientid", value); } }
		public string X { get { return (string)Get("oauthclientsecret"); } set { Put("oauthclientsecret", value); } }
		public string k { get { return (string)Get("oauthexpiresin"); } set { Put("oauthexpiresin", value); } }
		public string w { get { return (string)Get("oauthrefreshtoken"); } set { Put("oauthrefreshtoken", value); } }
		public string Q { get { return (string)Get("oauthsettingslocation"); } set { Put("oauthsettingslocation", value); } }
		public string jwu { get { return (string)Get("oauthtokentimestamp"); } set { Put("oauthtokentimestamp", value); } }
		public string j { get { return (string)Get("oauthverifier"); } set { Put("oauthverifier", value); } }
		public bool q { get { return (bool)Get("offline"); } set { Put("offline", value); } }
		public string z { get { return (string)Get("other"); } set { Put("other", value); } }
		public int jwv { get { return (int)Get("pagesize"); } set { Put("pagesize", value); } }
		public int O { get { return (int)Get("poolidletimeout"); } set { Put("poolidletimeout", value); } }
		public int jww { get { return (int)Get("poolmaxsize"); } set { Put("poolmaxsize", value); } }
		public int jwx { get { return (int)Get("poolminsize"); } set { Put("poolminsize", value); } }
		public int L { get { return (int)Get("poolwaittime"); } set { Put("poolwaittime", value); } }
		public string ds { get { return (string)Get("proxyauthscheme"); } set { Put("proxyauthscheme", value); } }
		public bool p { get { return (bool)Get("proxyautodetect"); } set { Put("proxyautodetect", value); } }
		public string dd { get { return (string)Get("proxyexceptions"); } set { Put("proxyexceptions", value); } }
		public string du { get { return (string)Get("proxypassword"); } set { Put("proxypassword", value); } }
		public int jwy { get { return (int)Get("proxyport"); } set { Put("proxyport", value); } }
		public string df { get { return (string)Get("proxyssltype"); } set { Put("proxyssltype", value); } }
		public string dm { get { return (string)Get("proxyuser"); } set { Put("proxyuser", value); } }
		public string dP { get { return (string)Get("pseudocolumns"); } set { Put("pseudocolumns", value); } }
		public bool g { get { return (bool)Get("readonly"); } set { Put("readonly", value); } }
		public string dI { get { return (string)Get("rtk"); } set { Put("rtk", value); } }
		public string da { get { return (string)Get("scope"); } set { Put("scope", value); } }
		public string dH { get { return (string)Get("sslservercert"); } set { Put("sslservercert", value); } }
		public string dY { get { return (string)Get("tables"); } set { Put("tables", value); } }
		public int jwz { get { return (int)Get("timeout"); } set { Put("timeout", value); } }
		public bool C { get { return (bool)Get("useconnectionpooling"); } set { Put("useconnectionpooling", value); } }
		public string dl { get { return (string)Get("userdefinedviews"); } set { Put("userdefinedviews", value); } }
		public bool jxa { get { return (bool)Get("usesandbox"); } set { Put("usesandbox", value); } }
		public string dc { get { return (string)Get("verbosity"); } set { Put("verbosity", value); } }
		public string db { get { return (string)Get("views"); } set { Put("views", value); } }
		public string @do { get { return (string)Get("proxyserver"); } set { Put("proxyserver", value); } }
	}
}
