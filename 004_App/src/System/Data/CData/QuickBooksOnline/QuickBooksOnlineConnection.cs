using System;
using System.Data;
using System.Data.Common;
using App.Channels;

namespace System.Data.CData.QuickBooksOnline {
	/// <summary>
	/// A connection to a QuickBooks Online company. The settings come from the connection string
	/// (read through QuickBooksOnlineConnectionStringBuilder); the OAuth tokens, once got or refreshed,
	/// are kept for the connection's life.
	/// </summary>
	public class QuickBooksOnlineConnection : DbConnection {
		private string _connectionString = "";
		private ConnectionState _state = ConnectionState.Closed;
		private QuickBooksOnlineConnectionStringBuilder _settings = new QuickBooksOnlineConnectionStringBuilder();
		private QboService _service;

		public QuickBooksOnlineConnection() { }

		public QuickBooksOnlineConnection(string connectionString) {
			ConnectionString = connectionString;
		}

		public override string ConnectionString {
			get { return _connectionString; }
			set {
				_settings = new QuickBooksOnlineConnectionStringBuilder(value ?? "");
				_connectionString = value ?? "";
				_service = null;
			}
		}

		public override string Database { get { return ""; } }
		public override string DataSource { get { return "QuickBooksOnline"; } }
		public override string ServerVersion { get { return "v3"; } }
		public override ConnectionState State { get { return _state; } }

		public override void Open() {
			if (_settings.Offline) {
				throw new QboException("Offline mode needs a cache, which this provider does not keep.");
			}
			_state = ConnectionState.Open;
		}

		public override void Close() {
			_state = ConnectionState.Closed;
		}

		public override void ChangeDatabase(string databaseName) {
			throw new NotSupportedException("A QuickBooks Online connection has no databases to change between.");
		}

		protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel) {
			throw new NotSupportedException("Transactions are not supported.");
		}

		protected override DbCommand CreateDbCommand() {
			return new QuickBooksOnlineCommand("", this);
		}

		public new QuickBooksOnlineCommand CreateCommand() {
			return (QuickBooksOnlineCommand)CreateDbCommand();
		}

		internal QuickBooksOnlineConnectionStringBuilder Settings { get { return _settings; } }

		/// <summary>The service session: addresses, client and tokens from the settings.</summary>
		internal QboService Service {
			get {
				if (_service == null) {
					object custom;
					_settings.TryGetValue("custombaseurl", out custom);
					// Without one in the connection string, the setting QBO_CUSTOMBASEURL (environment) gives it.
					if (string.IsNullOrEmpty(custom as string)) custom = Environment.GetEnvironmentVariable("QBO_CUSTOMBASEURL");
					_service = new QboService {
						ClientId = _settings.OAuthClientId,
						ClientSecret = _settings.OAuthClientSecret,
						CallbackUrl = _settings.CallbackURL,
						CompanyId = _settings.CompanyId,
						AccessToken = _settings.OAuthAccessToken,
						RefreshToken = _settings.OAuthRefreshToken,
						UseSandbox = _settings.UseSandbox,
						CustomBaseUrl = custom as string,
						Timeout = _settings.Timeout > 0 ? _settings.Timeout : 60
					};
					if (!string.IsNullOrEmpty(_settings.MinorVersion)) {
						_service.MinorVersion = _settings.MinorVersion;
					}
				}
				return _service;
			}
		}
	}
}
