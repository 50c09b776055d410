using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data.Common;
using System.ComponentModel;
using System.Drawing.Design;
using System.Globalization;
using App.Channels;

namespace System.Data.CData.QuickBooksOnline {
	/// <summary>
	/// QuickBooksOnlineConnectionStringBuilder offers an easy way to create and manage the contents of the 
	/// connection strings used by the QuickBooksOnlineConnection class.
	/// </summary>
	[TypeConverter(typeof(QuickBooksOnlineConnectionStringBuilderPropertySorter))]
	[DefaultProperty("MinorVersion")]
	public class QuickBooksOnlineConnectionStringBuilder : DbConnectionStringBuilder {
		/// <summary>
		/// Property setters write to the property manager first and then mirror the value through
		/// SetValue. Getters read only from the manager, so the manager holds the values that the
		/// getters return.
		/// </summary>
		public QuickBooksOnlineConnectionStringBuilder () : this ("") {}
		public QuickBooksOnlineConnectionStringBuilder (string connString) {
			ConnectionString = connString;
		}
		/// <summary>
		/// Stays null until first use, unless the ConnectionString setter replaces it with a
		/// manager for a specific platform.
		/// </summary>
		private PropertyManager _platPropertyManager;
		[Browsable(false)]
		internal PropertyManager PropertyManagerInternal {
			get {
				if (_platPropertyManager == null) {
					// With no connection string to read a platform from, the manager is created
					// with a null platform.
					_platPropertyManager = PropertyManager.h(null);
				}
				return _platPropertyManager;
			}
		}

		private System.Collections.ObjectModel.ReadOnlyCollection<string> _validKeyWords = null;
		private StringComparer _comparer = StringComparer.OrdinalIgnoreCase;
		
		/// <summary>
		/// Shared by every instance and used only to strip all whitespace from keys.
		/// </summary>
		static System.Text.RegularExpressions.Regex regex = new System.Text.RegularExpressions.Regex(@"\s+");
		/// <summary>
		/// Rebuilds the string from current values instead of returning what was set. Documented
		/// keys come first and listed undocumented keys after them, all lowercased.
		/// </summary>
		public new string ConnectionString {
			get {
				ConnectionStringWriter cbsb = new ConnectionStringWriter();
				foreach (string origKey in Keys) {
					string key = origKey.ToLowerInvariant();
					object value;
					if (ShouldSerialize(key) && TryGetValue(key, out value)) {
						// The invariant culture keeps numbers and booleans in the same format
						// whatever the thread culture is.
						cbsb.GR(key, this[key] == null ? null : Convert.ToString(this[key], CultureInfo.InvariantCulture));
					}
				}
				// Only undocumented names that are in the provider list and have a stored value
				// are written. Other "_persist_" entries are never written.
				foreach(string origKey in ProviderUndocumentedPropertyList) {
					string key = origKey.ToLowerInvariant();
					if (UndocumentedProperties.ContainsKey(key)) {
						cbsb.GR(key, UndocumentedProperties[key]);
					}
				}
				string retval = cbsb.k();
				return retval;
			}
			set {
				if (string.IsNullOrEmpty(value)) {
				    base.ConnectionString = value;
				} else {
	                // The property manager is replaced before parsing, so every later property
	                // lookup goes through the manager built for this string's platform. A null or
	                // empty string skips this and keeps the current manager.
	                _platPropertyManager = PropertyManager.h(GetPlatform(value));
	                ConnectionStringReader _simpleParser = new ConnectionStringReader(value);
	                ConnectionStringWriter retvalBuilder = new ConnectionStringWriter();
	                ConnectionStringPair nvp;
	                // Copies each parsed pair into a writer until the reader returns null. The
	                // base class therefore receives the string as the writer rebuilds it, not the
	                // raw input.
	                for(; (nvp = _simpleParser.X()) != null; retvalBuilder.GR(nvp.L, nvp.J));
	                base.ConnectionString = retvalBuilder.k();
	            }
			}
		}

		/// <summary>
		/// The string as the ConnectionString getter rebuilds it, so undocumented keys such as
		/// CustomBaseURL are kept.
		/// </summary>
		public override string ToString() {
			return ConnectionString;
		}

		/// <summary>
		/// A boolean indicating whether to include deleted records with a standard SELECT query.
		/// </summary>
		[DisplayName("Archive Mode"), RefreshProperties(RefreshProperties.All), DefaultValue(false), Description("Boolean indicating whether to include deleted records with a standard SELECT query."), Category("")]
		public bool ArchiveMode {
			get {
				// Read from the property manager, not from the base dictionary, so the default
				// comes from the manager when nothing was set.
				bool retval = PropertyManagerInternal.E; return retval;
			}
			set {
				// The manager is written before SetValue, so a value the manager rejects by
				// throwing is never mirrored into the base dictionary.
				PropertyManagerInternal.E = value;
				SetValue("Archive Mode", value);
			}
		}
		/// <summary>
		/// Automatically caches the results of SELECT queries into a cache database specified by either CacheLocation or both of CacheConnection and CacheProvider.
		/// </summary>
		[DisplayName("Auto Cache"), RefreshProperties(RefreshProperties.All), DefaultValue(false), Description("Automatically caches the results of SELECT queries into a cache database specified by either CacheLocation or both of CacheConnection and CacheProvider ."), Category("Caching")]
		public bool AutoCache {
			get {
				bool retval = PropertyManagerInternal.Y; return retval;
			}
			set {
				PropertyManagerInternal.Y = value;
				SetValue("Auto Cache", value);
			}
		}
		/// <summary>
		/// The maximum size of each batch operation to submit.
		/// </summary>
		[DisplayName("Batch Size"), RefreshProperties(RefreshProperties.All), DefaultValue(0), Description("The maximum size of each batch operation to submit."), Category("")]
		public int BatchSize {
			get {
				int retval = PropertyManagerInternal.f; return retval;
			}
			set {
				PropertyManagerInternal.f = value;
				SetValue("Batch Size", value);
			}
		}
		/// <summary>
		/// This property restricts the schemas reported to a subset of the available schemas. For example, BrowsableSchemas=SchemaA,SchemaB,SchemaC.
		/// </summary>
		[DisplayName("Browsable Schemas"), RefreshProperties(RefreshProperties.All), DefaultValue(""), Description("This property restricts the schemas reported to a subset of the available schemas. For example, BrowsableSchemas=SchemaA,SchemaB,SchemaC."), Category("Schema")]
		public string BrowsableSchemas {
			get {
				string retval = PropertyManagerInternal.s; return retval;
			}
			set {
				PropertyManagerInternal.s = value;
				SetValue("Browsable Schemas", value);
			}
		}
		/// <summary>
		/// The connection string for the cache database. This property is always used in conjunction with CacheProvider. Setting both properties will override the value set for CacheLocation for caching data.
		/// </summary>
		[DisplayName("Cache Connection"), RefreshProperties(RefreshProperties.All), DefaultValue(""), Description("The connection string for the cache database. This property is always used in conjunction with CacheProvider . Setting both properties will override the value set for CacheLocation for caching data."), Category("Caching")]
		public string CacheConnection {
			get {
				string retval = PropertyManagerInternal.d; return retval;
			}
			set {
				PropertyManagerInternal.d = value;
				SetValue("Cache Connection", value);
			}
		}
		/// <summary>
		/// Specifies the path to the cache when caching to a file.
		/// </summary>
		[DisplayName("Cache Location"), RefreshProperties(RefreshProperties.All), Editor(typeof(FolderSelector), typeof(UITypeEditor)), DefaultValue("%APPDATA%\\CData\\QuickBooksOnline Data Provider"), Description("Specifies the path to the cache when caching to a file."), Category("Caching")]
		public string CacheLocation {
			get {
				string retval = PropertyManagerInternal.u; return retval;
			}
			set {
				PropertyManagerInternal.u = value;
				SetValue("Cache Location", value);
			}
		}
		/// <summary>
		/// This property determines whether or not to cache the table metadata to a file store.
		/// </summary>
		[DisplayName("Cache Metadata"), RefreshProperties(RefreshProperties.All), DefaultValue(false), Description("This property determines whether or not to cache the table metadata to a file store."), Category("Caching")]
		public bool CacheMetadata {
			get {
				bool retval = PropertyManagerInternal.D; return retval;
			}
			set {
				PropertyManagerInternal.D = value;
				SetValue("Cache Metadata", value);
			}
		}
		/// <summary>
		/// The name of the provider to be used to cache data.
		/// </summary>
		[DisplayName("Cache Provider"), RefreshProperties(RefreshProperties.All), DefaultValue(""), Description("The name of the provider to be used to cache data."), Category("Caching")]
		public string CacheProvider {
			get {
				string retval = PropertyManagerInternal.o; return retval;
			}
			set {
				PropertyManagerInternal.o = value;
				SetValue("Cache Provider", value);
			}
		}
		/// <summary>
		/// The tolerance for stale data in the cache specified in seconds when using AutoCache.
		/// </summary>
		[DisplayName("Cache Tolerance"), RefreshProperties(RefreshProperties.All), DefaultValue(600), Description("The tolerance for stale data in the cache specified in seconds when using AutoCache ."), Category("Caching")]
		public int CacheTolerance {
			get {
				int retval = PropertyManagerInternal.I; return retval;
			}
			set {
				PropertyManagerInternal.I = value;
				SetValue("Cache Tolerance", value);
			}
		}
		/// <summary>
		/// The OAuth callback URL to return to when authenticating. This value must match the callback URL you specify in your app settings.
		/// </summary>
		[DisplayName("Callback URL"), RefreshProperties(RefreshProperties.All), DefaultValue(""), Description("The OAuth callback URL to return to when authenticating. This value must match the callback URL you specify in your app settings."), Category("OAuth")]
		public string CallbackURL {
			get {
				string retval = PropertyManagerInternal.jwp; return retval;
			}
			set {
				PropertyManagerInternal.jwp = value;
				SetValue("Callback URL", value);
			}
		}
		/// <summary>
		/// The unique identifier of a given company in QuickBooks Online.
		/// </summary>
		[DisplayName("Company Id"), RefreshProperties(RefreshProperties.All), DefaultValue(""), Description("The unique identifier of a given company in QuickBooks Online."), Category("OAuth")]
		public string CompanyId {
			get {
				string retval = PropertyManagerInternal.m; return retval;
			}
			set {
				PropertyManagerInternal.m = value;
				SetValue("Company Id", value);
			}
		}
		/// <summary>
		/// The maximum lifetime of a connection in seconds. Once the time has elapsed, the connection object is disposed.
		/// </summary>
		[DisplayName("Connection Life Time"), RefreshProperties(RefreshProperties.All), DefaultValue(0), Description("The maximum lifetime of a connection in seconds. Once the time has elapsed, the connection object is disposed."), Category("")]
		public int ConnectionLifeTime {
			get {
				int retval = PropertyManagerInternal.x; return retval;
			}
			set {
				PropertyManagerInternal.x = value;
				SetValue("Connection Life Time", value);
			}
		}
		/// <summary>
		/// The country code for the edition of QuickBooks Online being used.
		/// </summary>
		[DisplayName("Country Code"), TypeConverter(typeof(QuickBooksOnlineConnectionStringBuilderConverter)), RefreshProperties(RefreshProperties.All), DefaultValue("US"), Description("The country code for the edition of QuickBooks Online being used."), Category(""), CandidateValue("US,AU,CA,UK")]
		public string CountryCode {
			get {
				// The candidate list only fills the designer's drop-down. The setter itself
				// accepts any string.
				string retval = PropertyManagerInternal.P; return retval;
			}
			set {
				PropertyManagerInternal.P = value;
				SetValue("Country Code", value);
			}
		}
		/// <summary>
		/// A password used to authenticate to a proxy-based firewall.
		/// </summary>
		[DisplayName("Firewall Password"), RefreshProperties(RefreshProperties.All), PasswordPropertyText(true), DefaultValue(""), Description("A password used to authenticate to a proxy-based firewall."), Category("Firewall")]
		public string FirewallPassword {
			get {
				string retval = PropertyManagerInternal.jwq; return retval;
			}
			set {
				PropertyManagerInternal.jwq = value;
				SetValue("Firewall Password", value);
			}
		}
		/// <summary>
		/// The TCP port for a proxy-based firewall.
		/// </summary>
		[DisplayName("Firewall Port"), RefreshProperties(RefreshProperties.All), DefaultValue(0), Description("The TCP port for a proxy-based firewall."), Category("Firewall")]
		public int FirewallPort {
			get {
				int retval = PropertyManagerInternal.v; return retval;
			}
			set {
				PropertyManagerInternal.v = value;
				SetValue("Firewall Port", value);
			}
		}
		/// <summary>
		/// The name or IP address of a proxy-based firewall.
		/// </summary>
		[DisplayName("Firewall Server"), RefreshProperties(RefreshProperties.All), DefaultValue(""), Description("The name or IP address of a proxy-based firewall."), Category("Firewall")]
		public string FirewallServer {
			get {
				string retval = PropertyManagerInternal.a; return retval;
			}
			set {
				PropertyManagerInternal.a = value;
				SetValue("Firewall Server", value);
			}
		}
		/// <summary>
		/// The protocol used by a proxy-based firewall.
		/// </summary>
		[DisplayName("Firewall Type"), TypeConverter(typeof(QuickBooksOnlineConnectionStringBuilderConverter)), RefreshProperties(RefreshProperties.All), DefaultValue("NONE"), Description("The protocol used by a proxy-based firewall."), Category("Firewall"), CandidateValue("NONE,TUNNEL,SOCKS4,SOCKS5")]
		public string FirewallType {
			get {
				string retval = PropertyManagerInternal.H; return retval;
			}
			set {
				PropertyManagerInternal.H = value;
				SetValue("Firewall Type", value);
			}
		}
		/// <summary>
		/// The user name to use to authenticate with a proxy-based firewall.
		/// </summary>
		[DisplayName("Firewall User"), RefreshProperties(RefreshProperties.All), DefaultValue(""), Description("The user name to use to authenticate with a proxy-based firewall."), Category("Firewall")]
		public string FirewallUser {
			get {
				string retval = PropertyManagerInternal.jwr; return retval;
			}
			set {
				PropertyManagerInternal.jwr = value;
				SetValue("Firewall User", value);
			}
		}
		/// <summary>
		/// Whether or not to hide line totals on line item tables.
		/// </summary>
		[DisplayName("Hide Line Totals"), RefreshProperties(RefreshProperties.All), DefaultValue(false), Description("Whether or not to hide line totals on line item tables."), Category("")]
		public bool HideLineTotals {
			get {
				bool retval = PropertyManagerInternal.K; return retval;
			}
			set {
				PropertyManagerInternal.K = value;
				SetValue("Hide Line Totals", value);
			}
		}
		/// <summary>
		/// Set whether to include custom fields. This defaults to true.
		/// </summary>
		[DisplayName("Include Custom Fields"), RefreshProperties(RefreshProperties.All), DefaultValue(true), Description("Set whether to include custom fields. This defaults to true."), Category("")]
		public bool IncludeCustomFields {
			get {
				bool retval = PropertyManagerInternal.S; return retval;
			}
			set {
				PropertyManagerInternal.S = value;
				SetValue("Include Custom Fields", value);
			}
		}
		/// <summary>
		/// Set this property to initiate the process to obtain or refresh the OAuth access token when you connect.
		/// </summary>
		[DisplayName("Initiate OAuth"), RefreshProperties(RefreshProperties.All), TypeConverter(typeof(QuickBooksOnlineConnectionStringBuilderConverter)), DefaultValue("OFF"), Description("Set this property to initiate the process to obtain or refresh the OAuth access token when you connect."), Category("OAuth"), CandidateValue("OFF,REFRESH,GETANDREFRESH")]
		public string InitiateOAuth {
			get {
				string retval = PropertyManagerInternal.l; return retval;
			}
			set {
				PropertyManagerInternal.l = value;
				SetValue("Initiate OAuth", value);
			}
		}
		/// <summary>
		/// A path to the directory that contains the schema files defining tables, views, and stored procedures.
		/// </summary>
		[DisplayName("Location"), RefreshProperties(RefreshProperties.All), Editor(typeof(FolderSelector), typeof(UITypeEditor)), DefaultValue("%APPDATA%\\CData\\QuickBooksOnline Data Provider\\Schema"), Description("A path to the directory that contains the schema files defining tables, views, and stored procedures."), Category("Schema")]
		public string Location {
			get {
				string retval = PropertyManagerInternal.c; return retval;
			}
			set {
				PropertyManagerInternal.c = value;
				SetValue("Location", value);
			}
		}
		/// <summary>
		/// A filepath which designates the name and location of the log file.
		/// </summary>
		[DisplayName("Logfile"), RefreshProperties(RefreshProperties.All), DefaultValue(""), Description("A filepath which designates the name and location of the log file."), Editor(typeof(FileSelector), typeof(UITypeEditor)), Category("Logging")]
		public string Logfile {
			get {
				string retval = PropertyManagerInternal.b; return retval;
			}
			set {
				PropertyManagerInternal.b = value;
				SetValue("Logfile", value);
			}
		}
		/// <summary>
		/// Core modules to be included in the log file.
		/// </summary>
		[DisplayName("Log Modules"), RefreshProperties(RefreshProperties.All), DefaultValue(""), Description("Core modules to be included in the log file."), Category("Logging")]
		public string LogModules {
			get {
				string retval = PropertyManagerInternal.V; return retval;
			}
			set {
				PropertyManagerInternal.V = value;
				SetValue("Log Modules", value);
			}
		}
		/// <summary>
		/// A string specifying the maximum file count of log files.
		/// </summary>
		[DisplayName("Max Log File Count"), RefreshProperties(RefreshProperties.All), DefaultValue(-1), Description("A string specifying the maximum file count of log files."), Category("Logging")]
		public int MaxLogFileCount {
			get {
				// Its default of -1 is the value the manager holds when nothing is set.
				int retval = PropertyManagerInternal.jws; return retval;
			}
			set {
				PropertyManagerInternal.jws = value;
				SetValue("Max Log File Count", value);
			}
		}
		/// <summary>
		/// A string specifying the maximum size in bytes for a log file (for example, 10 MB).
		/// </summary>
		[DisplayName("Max Log File Size"), RefreshProperties(RefreshProperties.All), DefaultValue("100MB"), Description("A string specifying the maximum size in bytes for a log file (for example, 10 MB)."), Category("Logging")]
		public string MaxLogFileSize {
			get {
				string retval = PropertyManagerInternal.R; return retval;
			}
			set {
				PropertyManagerInternal.R = value;
				SetValue("Max Log File Size", value);
			}
		}
		/// <summary>
		/// Limits the number of rows returned when no aggregation or GROUP BY is used in the query. This takes precedence over LIMIT clauses.
		/// </summary>
		[DisplayName("Max Rows"), RefreshProperties(RefreshProperties.All), DefaultValue(-1), Description("Limits the number of rows returned when no aggregation or GROUP BY is used in the query. This takes precedence over LIMIT clauses."), Category("")]
		public int MaxRows {
			get {
				// Its default of -1 is the value the manager holds when nothing is set.
				int retval = PropertyManagerInternal.jwt; return retval;
			}
			set {
				PropertyManagerInternal.jwt = value;
				SetValue("Max Rows", value);
			}
		}
		/// <summary>
		/// Set the minor version to be used when sending requests to the QuickBooks Online API.
		/// </summary>
		[DisplayName("Minor Version"), RefreshProperties(RefreshProperties.All), DefaultValue(""), Description("Set the minor version to be used when sending requests to the QuickBooks Online API."), Category("Authentication")]
		public string MinorVersion {
			get {
				string retval = PropertyManagerInternal.N; return retval;
			}
			set {
				PropertyManagerInternal.N = value;
				SetValue("Minor Version", value);
			}
		}
		/// <summary>
		/// The access token for connecting using OAuth.
		/// </summary>
		[DisplayName("OAuth Access Token"), RefreshProperties(RefreshProperties.All), MyBrowsable, DefaultValue(""), Description("The access token for connecting using OAuth."), Category("OAuth")]
		public string OAuthAccessToken {
			get {
				string retval = PropertyManagerInternal.T; return retval;
			}
			set {
				PropertyManagerInternal.T = value;
				SetValue("OAuth Access Token", value);
			}
		}
		/// <summary>
		/// The client Id assigned when you register your application with an OAuth authorization server.
		/// </summary>
		[DisplayName("OAuth Client Id"), RefreshProperties(RefreshProperties.All), DefaultValue(""), Description("The client Id assigned when you register your application with an OAuth authorization server."), Category("OAuth")]
		public string OAuthClientId {
			get {
				string retval = PropertyManagerInternal.G; return retval;
			}
			set {
				PropertyManagerInternal.G = value;
				SetValue("OAuth Client Id", value);
			}
		}
		/// <summary>
		/// The client secret assigned when you register your application with an OAuth authorization server.
		/// </summary>
		[DisplayName("OAuth Client Secret"), RefreshProperties(RefreshProperties.All), DefaultValue(""), Description("The client secret assigned when you register your application with an OAuth authorization server."), Category("OAuth")]
		public string OAuthClientSecret {
			get {
				string retval = PropertyManagerInternal.X; return retval;
			}
			set {
				PropertyManagerInternal.X = value;
				SetValue("OAuth Client Secret", value);
			}
		}
		/// <summary>
		/// The lifetime in seconds of the OAuth AccessToken.
		/// </summary>
		[DisplayName("OAuth Expires In"), RefreshProperties(RefreshProperties.All), DefaultValue(""), Description("The lifetime in seconds of the OAuth AccessToken."), Category("OAuth")]
		public string OAuthExpiresIn {
			get {
				// Held as a string, not a number, so an empty value can stand for not set.
				string retval = PropertyManagerInternal.k; return retval;
			}
			set {
				PropertyManagerInternal.k = value;
				SetValue("OAuth Expires In", value);
			}
		}
		/// <summary>
		/// The OAuth refresh token for the corresponding OAuth access token.
		/// </summary>
		[DisplayName("OAuth Refresh Token"), RefreshProperties(RefreshProperties.All), DefaultValue(""), Description("The OAuth refresh token for the corresponding OAuth access token."), Category("OAuth")]
		public string OAuthRefreshToken {
			get {
				string retval = PropertyManagerInternal.w; return retval;
			}
			set {
				PropertyManagerInternal.w = value;
				SetValue("OAuth Refresh Token", value);
			}
		}
		/// <summary>
		/// The location of the settings file where OAuth values are saved when InitiateOAuth is set to GETANDREFRESH or REFRESH. Alternatively, you can hold this location in memory by specifying a value starting with 'memory://'.
		/// </summary>
		[DisplayName("OAuth Settings Location"), RefreshProperties(RefreshProperties.All), Editor(typeof(FileSelector), typeof(UITypeEditor)), DefaultValue("%APPDATA%\\CData\\QuickBooksOnline Data Provider\\OAuthSettings.txt"), Description("The location of the settings file where OAuth values are saved when InitiateOAuth is set to GETANDREFRESH or REFRESH . Alternatively, you can hold this location in memory by specifying a value starting with 'memory://'."), Category("OAuth")]
		public string OAuthSettingsLocation {
			get {
				string retval = PropertyManagerInternal.Q; return retval;
			}
			set {
				PropertyManagerInternal.Q = value;
				SetValue("OAuth Settings Location", value);
			}
		}
		/// <summary>
		/// The Unix epoch timestamp in milliseconds when the current Access Token was created.
		/// </summary>
		[DisplayName("OAuth Token Timestamp"), RefreshProperties(RefreshProperties.All), DefaultValue(""), Description("The Unix epoch timestamp in milliseconds when the current Access Token was created."), Category("OAuth")]
		public string OAuthTokenTimestamp {
			get {
				string retval = PropertyManagerInternal.jwu; return retval;
			}
			set {
				PropertyManagerInternal.jwu = value;
				SetValue("OAuth Token Timestamp", value);
			}
		}
		/// <summary>
		/// The verifier code returned from the OAuth authorization URL.
		/// </summary>
		[DisplayName("OAuth Verifier"), RefreshProperties(RefreshProperties.All), DefaultValue(""), Description("The verifier code returned from the OAuth authorization URL."), Category("OAuth")]
		public string OAuthVerifier {
			get {
				string retval = PropertyManagerInternal.j; return retval;
			}
			set {
				PropertyManagerInternal.j = value;
				SetValue("OAuth Verifier", value);
			}
		}
		/// <summary>
		/// Use offline mode to get the data from the cache instead of the live source.
		/// </summary>
		[DisplayName("Offline"), RefreshProperties(RefreshProperties.All), DefaultValue(false), Description("Use offline mode to get the data from the cache instead of the live source."), Category("Caching")]
		public bool Offline {
			get {
				bool retval = PropertyManagerInternal.q; return retval;
			}
			set {
				PropertyManagerInternal.q = value;
				SetValue("Offline", value);
			}
		}
		/// <summary>
		/// These hidden properties are used only in specific use cases.
		/// </summary>
		[DisplayName("Other"), RefreshProperties(RefreshProperties.All), DefaultValue(""), Description("These hidden properties are used only in specific use cases."), Category("")]
		public string Other {
			get {
				string retval = PropertyManagerInternal.z; return retval;
			}
			set {
				PropertyManagerInternal.z = value;
				SetValue("Other", value);
			}
		}
		/// <summary>
		/// The maximum number of results to return per page from QuickBooks Online.
		/// </summary>
		[DisplayName("Pagesize"), RefreshProperties(RefreshProperties.All), DefaultValue(1000), Description("The maximum number of results to return per page from QuickBooks Online."), Category("")]
		public int Pagesize {
			get {
				int retval = PropertyManagerInternal.jwv; return retval;
			}
			set {
				PropertyManagerInternal.jwv = value;
				SetValue("Pagesize", value);
			}
		}
		/// <summary>
		/// The allowed idle time for a connection before it is closed.
		/// </summary>
		[DisplayName("Pool Idle Timeout"), RefreshProperties(RefreshProperties.All), DefaultValue(60), Description("The allowed idle time for a connection before it is closed."), Category("")]
		public int PoolIdleTimeout {
			get {
				int retval = PropertyManagerInternal.O; return retval;
			}
			set {
				PropertyManagerInternal.O = value;
				SetValue("Pool Idle Timeout", value);
			}
		}
		/// <summary>
		/// The maximum connections in the pool.
		/// </summary>
		[DisplayName("Pool Max Size"), RefreshProperties(RefreshProperties.All), DefaultValue(100), Description("The maximum connections in the pool."), Category("")]
		public int PoolMaxSize {
			get {
				int retval = PropertyManagerInternal.jww; return retval;
			}
			set {
				PropertyManagerInternal.jww = value;
				SetValue("Pool Max Size", value);
			}
		}
		/// <summary>
		/// The minimum number of connections in the pool.
		/// </summary>
		[DisplayName("Pool Min Size"), RefreshProperties(RefreshProperties.All), DefaultValue(1), Description("The minimum number of connections in the pool."), Category("")]
		public int PoolMinSize {
			get {
				int retval = PropertyManagerInternal.jwx; return retval;
			}
			set {
				PropertyManagerInternal.jwx = value;
				SetValue("Pool Min Size", value);
			}
		}
		/// <summary>
		/// The max seconds to wait for an available connection.
		/// </summary>
		[DisplayName("Pool Wait Time"), RefreshProperties(RefreshProperties.All), DefaultValue(60), Description("The max seconds to wait for an available connection."), Category("")]
		public int PoolWaitTime {
			get {
				int retval = PropertyManagerInternal.L; return retval;
			}
			set {
				PropertyManagerInternal.L = value;
				SetValue("Pool Wait Time", value);
			}
		}
		/// <summary>
		/// The authentication method the provider uses when authenticating to the proxy server specified in the ProxyServer connection property.
		/// </summary>
		[DisplayName("Proxy Auth Scheme"), RefreshProperties(RefreshProperties.All), TypeConverter(typeof(QuickBooksOnlineConnectionStringBuilderConverter)), DefaultValue("BASIC"), Description("The authentication method the provider uses when authenticating to the proxy server specified in the ProxyServer connection property."), Category("Proxy"), CandidateValue("BASIC,DIGEST,NONE,NEGOTIATE,NTLM,PROPRIETARY")]
		public string ProxyAuthScheme {
			get {
				string retval = PropertyManagerInternal.ds; return retval;
			}
			set {
				PropertyManagerInternal.ds = value;
				SetValue("Proxy Auth Scheme", value);
			}
		}
		/// <summary>
		/// When this connection property is set to True, the provider checks your system proxy settings for existing proxy server configurations (no need to manually supply proxy server details). Set to False if you want to manually configure the provider to connect to a specific proxy server.
		/// </summary>
		[DisplayName("Proxy Auto Detect"), RefreshProperties(RefreshProperties.All), DefaultValue(true), Description("When this connection property is set to True, the provider checks your system proxy settings for existing proxy server configurations (no need to manually supply proxy server details). Set to False if you want to manually configure the provider to connect to a specific proxy server."), Category("Proxy")]
		public bool ProxyAutoDetect {
			get {
				bool retval = PropertyManagerInternal.p; return retval;
			}
			set {
				PropertyManagerInternal.p = value;
				SetValue("Proxy Auto Detect", value);
			}
		}
		/// <summary>
		/// A semicolon separated list of destination hostnames or IPs that are exempt from connecting through the ProxyServer.
		/// </summary>
		[DisplayName("Proxy Exceptions"), RefreshProperties(RefreshProperties.All), DefaultValue(""), Description("A semicolon separated list of destination hostnames or IPs that are exempt from connecting through the ProxyServer ."), Category("Proxy")]
		public string ProxyExceptions {
			get {
				string retval = PropertyManagerInternal.dd; return retval;
			}
			set {
				PropertyManagerInternal.dd = value;
				SetValue("Proxy Exceptions", value);
			}
		}
		/// <summary>
		/// The password associated with the user specified in the ProxyUser connection property.
		/// </summary>
		[DisplayName("Proxy Password"), RefreshProperties(RefreshProperties.All), PasswordPropertyText(true), DefaultValue(""), Description("The password associated with the user specified in the ProxyUser connection property."), Category("Proxy")]
		public string ProxyPassword {
			get {
				string retval = PropertyManagerInternal.du; return retval;
			}
			set {
				PropertyManagerInternal.du = value;
				SetValue("Proxy Password", value);
			}
		}
		/// <summary>
		/// The TCP port that the proxy server (specified in the ProxyServer connection property) is running on.
		/// </summary>
		[DisplayName("Proxy Port"), RefreshProperties(RefreshProperties.All), DefaultValue(80), Description("The TCP port that the proxy server (specified in the ProxyServer connection property) is running on."), Category("Proxy")]
		public int ProxyPort {
			get {
				int retval = PropertyManagerInternal.jwy; return retval;
			}
			set {
				PropertyManagerInternal.jwy = value;
				SetValue("Proxy Port", value);
			}
		}
		/// <summary>
		/// The hostname or IP address of the proxy server that you want to route HTTP traffic through.
		/// </summary>
		[DisplayName("Proxy Server"), RefreshProperties(RefreshProperties.All), DefaultValue(""), Description("The hostname or IP address of the proxy server that you want to route HTTP traffic through."), Category("Proxy")]
		public string ProxyServer {
			get {
				string retval = PropertyManagerInternal.@do; return retval;
			}
			set {
				PropertyManagerInternal.@do = value;
				SetValue("Proxy Server", value);
			}
		}
		/// <summary>
		/// The SSL type to use when connecting to the ProxyServer proxy.
		/// </summary>
		[DisplayName("Proxy SSL Type"), TypeConverter(typeof(QuickBooksOnlineConnectionStringBuilderConverter)), RefreshProperties(RefreshProperties.All), DefaultValue("AUTO"), Description("The SSL type to use when connecting to the ProxyServer proxy."), Category("Proxy"), CandidateValue("AUTO,ALWAYS,NEVER,TUNNEL")]
		public string ProxySSLType {
			get {
				string retval = PropertyManagerInternal.df; return retval;
			}
			set {
				PropertyManagerInternal.df = value;
				SetValue("Proxy SSL Type", value);
			}
		}
		/// <summary>
		/// The username of a user account registered with the proxy server specified in the ProxyServer connnection property.
		/// </summary>
		[DisplayName("Proxy User"), RefreshProperties(RefreshProperties.All), DefaultValue(""), Description("The username of a user account registered with the proxy server specified in the ProxyServer connnection property."), Category("Proxy")]
		public string ProxyUser {
			get {
				string retval = PropertyManagerInternal.dm; return retval;
			}
			set {
				PropertyManagerInternal.dm = value;
				SetValue("Proxy User", value);
			}
		}
		/// <summary>
		/// Specify a set of pseudocolumns to expose as columns.
		/// </summary>
		[DisplayName("Pseudo Columns"), RefreshProperties(RefreshProperties.All), DefaultValue(""), Description("Specify a set of pseudocolumns to expose as columns."), Category("")]
		public string PseudoColumns {
			get {
				string retval = PropertyManagerInternal.dP; return retval;
			}
			set {
				PropertyManagerInternal.dP = value;
				SetValue("Pseudo Columns", value);
			}
		}
		/// <summary>
		/// You can use this property to enforce read-only access to QuickBooks Online from the provider.
		/// </summary>
		[DisplayName("Readonly"), RefreshProperties(RefreshProperties.All), DefaultValue(false), Description("You can use this property to enforce read-only access to QuickBooks Online from the provider."), Category("")]
		public bool Readonly {
			get {
				bool retval = PropertyManagerInternal.g; return retval;
			}
			set {
				PropertyManagerInternal.g = value;
				SetValue("Readonly", value);
			}
		}
		/// <summary>
		/// The runtime key used for licensing.
		/// </summary>
		[DisplayName("RTK"), RefreshProperties(RefreshProperties.All), DefaultValue(""), Description("The runtime key used for licensing."), Category("")]
		public string RTK {
			get {
				string retval = PropertyManagerInternal.dI; return retval;
			}
			set {
				PropertyManagerInternal.dI = value;
				SetValue("RTK", value);
			}
		}
		/// <summary>
		/// Identifies the QuickBooks API access that your application is requesting. Scopes are space-delimited.
		/// </summary>
		[DisplayName("Scope"), RefreshProperties(RefreshProperties.All), DefaultValue(""), Description("Identifies the QuickBooks API access that your application is requesting. Scopes are space-delimited."), Category("OAuth")]
		public string Scope {
			get {
				string retval = PropertyManagerInternal.da; return retval;
			}
			set {
				PropertyManagerInternal.da = value;
				SetValue("Scope", value);
			}
		}
		/// <summary>
		/// The certificate to be accepted from the server when connecting using TLS/SSL.
		/// </summary>
		[DisplayName("SSL Server Cert"), RefreshProperties(RefreshProperties.All), Editor(typeof(System.ComponentModel.Design.MultilineStringEditor), typeof(UITypeEditor)), DefaultValue(""), Description("The certificate to be accepted from the server when connecting using TLS/SSL."), Category("SSL")]
		public string SSLServerCert {
			get {
				string retval = PropertyManagerInternal.dH; return retval;
			}
			set {
				PropertyManagerInternal.dH = value;
				SetValue("SSL Server Cert", value);
			}
		}
		/// <summary>
		/// This property restricts the tables reported to a subset of the available tables. For example, Tables=TableA,TableB,TableC.
		/// </summary>
		[DisplayName("Tables"), RefreshProperties(RefreshProperties.All), DefaultValue(""), Description("This property restricts the tables reported to a subset of the available tables. For example, Tables=TableA,TableB,TableC."), Category("Schema")]
		public string Tables {
			get {
				string retval = PropertyManagerInternal.dY; return retval;
			}
			set {
				PropertyManagerInternal.dY = value;
				SetValue("Tables", value);
			}
		}
		/// <summary>
		/// The value in seconds until the timeout error is thrown, canceling the operation.
		/// </summary>
		[DisplayName("Timeout"), RefreshProperties(RefreshProperties.All), DefaultValue(60), Description("The value in seconds until the timeout error is thrown, canceling the operation."), Category("")]
		public int Timeout {
			get {
				int retval = PropertyManagerInternal.jwz; return retval;
			}
			set {
				PropertyManagerInternal.jwz = value;
				SetValue("Timeout", value);
			}
		}
		/// <summary>
		/// This property enables connection pooling.
		/// </summary>
		[DisplayName("Use Connection Pooling"), RefreshProperties(RefreshProperties.All), DefaultValue(false), Description("This property enables connection pooling."), Category("")]
		public bool UseConnectionPooling {
			get {
				bool retval = PropertyManagerInternal.C; return retval;
			}
			set {
				PropertyManagerInternal.C = value;
				SetValue("Use Connection Pooling", value);
			}
		}
		/// <summary>
		/// A filepath pointing to the JSON configuration file containing your custom views.
		/// </summary>
		[DisplayName("User Defined Views"), RefreshProperties(RefreshProperties.All), DefaultValue(""), Description("A filepath pointing to the JSON configuration file containing your custom views."), Category("")]
		public string UserDefinedViews {
			get {
				string retval = PropertyManagerInternal.dl; return retval;
			}
			set {
				PropertyManagerInternal.dl = value;
				SetValue("User Defined Views", value);
			}
		}
		/// <summary>
		/// A boolean indicating if you are using a Sandbox account.
		/// </summary>
		[DisplayName("Use Sandbox"), RefreshProperties(RefreshProperties.All), MyBrowsable, DefaultValue(false), Description("A boolean indicating if you are using a Sandbox account."), Category("Authentication")]
		public bool UseSandbox {
			get {
				bool retval = PropertyManagerInternal.jxa; return retval;
			}
			set {
				PropertyManagerInternal.jxa = value;
				SetValue("Use Sandbox", value);
			}
		}
		/// <summary>
		/// The verbosity level that determines the amount of detail included in the log file.
		/// </summary>
		[DisplayName("Verbosity"), RefreshProperties(RefreshProperties.All), DefaultValue("1"), Description("The verbosity level that determines the amount of detail included in the log file."), Category("Logging")]
		public string Verbosity {
			get {
				string retval = PropertyManagerInternal.dc; return retval;
			}
			set {
				PropertyManagerInternal.dc = value;
				SetValue("Verbosity", value);
			}
		}
		/// <summary>
		/// Restricts the views reported to a subset of the available tables. For example, Views=ViewA,ViewB,ViewC.
		/// </summary>
		[DisplayName("Views"), RefreshProperties(RefreshProperties.All), DefaultValue(""), Description("Restricts the views reported to a subset of the available tables. For example, Views=ViewA,ViewB,ViewC."), Category("Schema")]
		public string Views {
			get {
				string retval = PropertyManagerInternal.db; return retval;
			}
			set {
				PropertyManagerInternal.db = value;
				SetValue("Views", value);
			}
		}
		
		/// <summary>
		/// Unknown keys throw ArgumentException on both get and set instead of returning null.
		/// </summary>
		public override object this[string key] {
			get {
				object value = null;
				if (TryGetValue(key, out value)) {
					return value;
				}
				throw InvalidKeyword(key);
			}
			set {
				if (!TrySetValue(key, value)) { throw InvalidKeyword(key); }
			}
		}

        /// <summary>
        /// Resets the manager's values and drops the undocumented and user-input tables. The tables
        /// are recreated empty the next time they are used.
        /// </summary>
        public override void Clear() {
            PropertyManagerInternal.ResetDefaults(); _undocumentedProperties = null; _userInputProperties = null;
        }

        /// <summary>
        /// The key list is built once from the manager that is current on the first call. Neither a
        /// later change of platform through ConnectionString nor Clear rebuilds it.
        /// </summary>
        public override System.Collections.ICollection Keys {
            get {
                if (_validKeyWords == null) {
                    List<string> validKeyWords = PropertyManagerInternal.GetSettingNames();
                    _validKeyWords = new ReadOnlyCollection<string>(validKeyWords.ToArray());
                }
                return _validKeyWords;
            }
        }

        /// <summary>
        /// Returns true only when both the base dictionary and the property manager report a
        /// removal. The base entry is removed before the manager is asked.
        /// </summary>
        public override bool Remove(string key) {
            if (base.Remove(key) && PropertyManagerInternal.ResetSetting(key)) {
                return true;
            }
            return false;
        }

        /// <summary>
        /// The property manager is checked first, so known option names count as present even when
        /// the base dictionary holds no entry for them.
        /// </summary>
        public override bool ContainsKey(string keyword) {
            if (PropertyManagerInternal.IsKnownSetting(keyword)) {
                return true;
            }
            return base.ContainsKey(keyword);
        }
        
        /// <summary>
        /// Reads the platform name from the raw string before any parsing, so the property manager
        /// can be built for it. For "CDataApp=abc;Timeout=5" the parameter is "CDataApp=abc" and
        /// the result is "abc". For "CDataApp = abc" the result is " abc", because only text after
        /// '=' is taken and it is not trimmed.
        /// </summary>
        static string GetPlatform(string connString) {
            string pbPlat = "ado";
            int platPos = connString.IndexOf("CDataApp");
            int platLen = "CDataApp".Length;
            // The name must be followed directly by a space or '=' so that longer names that
            // merely start with "CDataApp" are ignored. The bounds check also means a string
            // ending in "CDataApp" keeps the "ado" default. The match is case-sensitive, so
            // "cdataapp" is not recognized.
            if (platPos > -1 && platPos + platLen < connString.Length && (connString[platPos + platLen].Equals(' ') || connString[platPos + platLen] == '=')) {
                int semicolonPos = connString.IndexOf(";", platPos);
                string pbPlatParam = String.Empty;
                if (semicolonPos > -1) {
                    pbPlatParam = connString.Substring(platPos, semicolonPos - platPos);
                } else {
                    pbPlatParam = connString.Substring(platPos);
                }
                int equalsPos = pbPlatParam.IndexOf("=");
                // A value of "CDataApp=" with nothing after the '=' fails this test, so the
                // default "ado" is kept.
                if (
                    equalsPos > -1 && 
                    equalsPos + 1 < pbPlatParam.Length
                ) {
                    pbPlat = pbPlatParam.Substring(equalsPos + 1);
                }
            }
            return pbPlat;
        }
        
		/// <summary>
		/// The message includes the key exactly as the caller passed it, before normalization.
		/// </summary>
		private Exception InvalidKeyword(string keyword) {
			return new ArgumentException(StringFormatter.GR("Keyword not supported: '{0}'", keyword));
		}
		
		/// <summary>
		/// Mirrors a value into two places: the base dictionary under the display name, and the
		/// user-input table under a key with whitespace removed and lowercased. For example, "Pool
		/// Max Size" becomes "poolmaxsize".
		/// </summary>
		private void SetValue(string key, object value) {
            // The base dictionary stores values as strings using the current culture, and null
            // stays null. The typed value is kept only in the property manager.
            base[key] = (value == null ? null : Convert.ToString(value));
			string cleansedKey = regex.Replace(key, string.Empty).ToLowerInvariant();
			UserInputProperties.Put(cleansedKey, value);
		}

		/// <summary>
		/// The key is normalized the same way as in SetValue, so "Archive Mode", "archivemode" and
		/// "ARCHIVE MODE" all match. Lookup order is the property manager, then the undocumented
		/// list, then the "_persist_" prefix.
		/// </summary>
		public override bool TryGetValue(string key, out object value) {
			key = regex.Replace(key, string.Empty).ToLowerInvariant();
			value = null;
			if (PropertyManagerInternal.TryGetSetting(key, out value)) {
				return true;
			} else if (ProviderUndocumentedPropertyList.Contains(key)) {
				if (UndocumentedProperties.ContainsKey(key)) {
					value = UndocumentedProperties[key];
				} else {
					value = null;
				}
				return true;
			} else if (key.StartsWith("_persist_")) {
				if (UndocumentedProperties.ContainsKey(key)) {
					value = UndocumentedProperties[key];
				}
				return true;
			}
			return false;
		}

		Dictionary<string, string> _undocumentedProperties;
		/// <summary>
		/// Created on first use. It holds undocumented values as strings, keyed by normalized name.
		/// </summary>
		internal Dictionary<string, string> UndocumentedProperties {
			get {
				if (_undocumentedProperties == null) {
					_undocumentedProperties = new Dictionary<string, string>();
				}
				return _undocumentedProperties;
			}
		}

		AttributeTable _userInputProperties;
		/// <summary>
		/// Created on first use and dropped by Clear. It records values under whitespace-free,
		/// lowercase keys as they are set.
		/// </summary>
		internal AttributeTable UserInputProperties {
			get {
				if (_userInputProperties == null) {
					_userInputProperties = new AttributeTable();
				}
				return _userInputProperties;
			}
		}

		List<string> _providerUndocumentedPropertyList;
		/// <summary>
		/// Built on first use. Membership in this list decides whether an unknown key is accepted
		/// as an undocumented option.
		/// </summary>
		List<string> ProviderUndocumentedPropertyList {
			get {
				if (_providerUndocumentedPropertyList == null) {
					_providerUndocumentedPropertyList = GetDefaultUndocumentedPropertyList();
				}
				return _providerUndocumentedPropertyList;
			}
		}

		/// <summary>
		/// Names are lowercase with no spaces so that they match keys after normalization. Only
		/// whitespace is stripped, so "serialization.format" keeps its dot. A new list is returned
		/// on each call, so each builder owns its own copy.
		/// </summary>
		static List<string> GetDefaultUndocumentedPropertyList() {
			List<string> retval = new List<string>(new string[] {"allownormalizebitasbool","allowreadonlycolumnsinupdate","alwaysselectall","appendzerosuffixtodecimal","booleanasbit","booleancolumnsize","cachecommandtimeout","cachedbhaspoolingenabled","cacheoptions","cacheschema","cachestatusconnection","cachestatusprovider","cachetransactionsize","charset","checkpromptmode","class","clientculture","connecttimeout","contentbidiformatstr","convertdatetimetogmt","culture","custombaseurl","customizeddefaultcatalogname","customizeddefaultschemaname","customizedlog","database","datestringformat","datetimestringformat","dbtable","defaultbinarysize","defaultcolumnsize","defaultdecimalprecision","defaultdecimalscale","defaultlongvarcharcolumnsize","defaulttimestampscale","disabletelemetry","driver","driverconfigonly","emptydatevalue","enabledscripttypes","enableexecspschemaonlyquery","enableloosecriteriaevaluation","enablemultipesyncs","enablepowerbicriteriamodifier","encalgo","enciv","enckey","enckeylen","excludeembeddedschemas","executestoredprocforschema","fetchsize","hideconnectionstringinlog","hidecustomerdatainexceptions","hideproperties","identifierquotestring","ignoretypeerrors","ignoretypes","includesynonyms","invariantdecimalstring","jar","javatruststorepassword","javatruststorepath","javatruststoreprovider","javatruststoretype","jdbcdriverclassname","jdbcurl","logprefix","maxbinarysize","maxkeycolumnsize","maxprecision","maxthreads","metadatabidiformatstr","minimumdatetime","oauthencryptkey","oauthrefreshcontext","odadriverclass","odajndiname","odapassword","odapropertyconfigid","odaurl","odauser","oemkey","password","pli","preferreddateformats","preferredtimeformats","preloaddatalocation","prompt","providerpermissions","pwd","query","querycache","remarksreporting","replaceinvaliddateswithnull","replaceinvalidtypeswithnull","replaceinvalidvalueswithnull","replicateignoredeletederrors","replicateinterval","replicatestartdate","reportmetadataexceptions","returncatalog","returnschema","returnviewsastables","schemacacheduration","selectmethod","serialization.format","setbigstringtryclob","sqldbmsname","sslcert","supportaccesslinkedmode","supportenhancedsql","supportnativedatatype","supportscatalogsintabledefinitions","supportsschemasintabledefinitions","testpooledconnection","throwskeynotfound","timestringformat","tokenstorecontext","transactionasbatch","uid","url","usecacheinaccesslinkedmode","usecolumnlabelascolumnname","useinternalsecurityapi","useplatformsslvalidator","user","useragent","username","userviewsschemaname","validatestoredprocedureparameters","webservertimeout"});
			return retval;
		}

		/// <summary>
		/// This is the write path for the indexer. A false result makes the indexer throw
		/// ArgumentException.
		/// </summary>
		private bool TrySetValue(string key, object value) {
			key = regex.Replace(key, string.Empty).ToLowerInvariant();
			if (PropertyManagerInternal.TrySetSetting(key, value)) {
				// The manager maps the normalized key to the name used for storage, and that name
				// is then passed to SetValue.
				string fixedKey = PropertyManagerInternal.GetCanonicalName(key);
				// If this check matches the mapped name, the value is not stored in the base
				// dictionary, even though the manager has already accepted it.
				if (ValueHelper.IsNullOrEmpty(fixedKey)) {
					return false;
				}
				SetValue(fixedKey, value);
				return true;
			} else if (ProviderUndocumentedPropertyList.Contains(key)) {
				if (UndocumentedProperties.ContainsKey(key)) {
					UndocumentedProperties[key] = Convert.ToString(value);
				} else {
					UndocumentedProperties.Add(key, Convert.ToString(value));
				}
				return true;
			} else {
				return false;
			}
		}
	}
}
