using System;
using System.Data;
using System.Data.Common;
using App.Channels;

namespace System.Data.CData.QuickBooksOnline {
	/// <summary>
	/// A connection to a QuickBooks Online company. The settings come from the connection string
	/// (read through QuickBooksOnlineConnectionStringBuilder); the OAuth tokens, once got or refreshed,
	/// are kept for the connection's life. Its statements run through the data-access chain that
	/// ConnectorSetup.CreateDataAccess builds over the connection's settings.
	/// </summary>
	public class QuickBooksOnlineConnection : DbConnection {
		private string _connectionString = "";
		private ConnectionState _state = ConnectionState.Closed;
		private QuickBooksOnlineConnectionStringBuilder _settings = new QuickBooksOnlineConnectionStringBuilder();
		private ProviderConnection _provider;
		private global::CData.Sql.IDataAccess _access;

		public QuickBooksOnlineConnection() { }

		public QuickBooksOnlineConnection(string connectionString) {
			ConnectionString = connectionString;
		}

		public override string ConnectionString {
			get { return _connectionString; }
			set {
				_settings = new QuickBooksOnlineConnectionStringBuilder(value ?? "");
				_connectionString = value ?? "";
				_provider = null;
				_access = null;
			}
		}

		public override string Database { get { return ""; } }
		public override string DataSource { get { return "QuickBooksOnline"; } }
		public override string ServerVersion { get { return "v3"; } }
		public override ConnectionState State { get { return _state; } }

		public override void Open() {
			if (_settings.Offline) {
				throw new QuickBooksOnlineException("Offline mode needs a cache, which this provider does not keep.");
			}
			DataAccess.Connect();
			_state = ConnectionState.Open;
		}

		public override void Close() {
			if (_access != null && _state == ConnectionState.Open) _access.Disconnect();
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

		/// <summary>
		/// The connection the operations read ("connection"): every setting of the connection string
		/// by its lower-case name. Without a CustomBaseURL in the connection string, the setting
		/// QBO_CUSTOMBASEURL (environment) gives it.
		/// </summary>
		internal ProviderConnection Provider {
			get {
				if (_provider == null) {
					var values = new Collections.Generic.List<Collections.Generic.KeyValuePair<string, string>>();
					foreach (string key in _settings.Keys) {
						object value;
						if (_settings.TryGetValue(key, out value) && value != null) {
							values.Add(new Collections.Generic.KeyValuePair<string, string>(key.Replace(" ", "").ToLowerInvariant(), Convert.ToString(value, Globalization.CultureInfo.InvariantCulture)));
						}
					}
					// The undocumented settings given (CustomBaseURL, ...).
					foreach (Collections.Generic.KeyValuePair<string, string> entry in _settings.UndocumentedProperties) {
						values.Add(entry);
					}
					_provider = new ProviderConnection(values);
					if (string.IsNullOrEmpty(_provider.GetConnectionProperty("custombaseurl"))) {
						_provider.SetConnectionProperty("custombaseurl", Environment.GetEnvironmentVariable("QBO_CUSTOMBASEURL"));
					}
				}
				return _provider;
			}
		}

		/// <summary>The data-access chain over Provider.</summary>
		internal global::CData.Sql.IDataAccess DataAccess {
			get {
				if (_access == null) {
					_access = ConnectorSetup.CreateDataAccess(Provider, DataAccessOptions.Default);
				}
				return _access;
			}
		}
	}

	/// <summary>An error reported by the provider or the service, as ADO.NET callers catch it.</summary>
	internal sealed class QuickBooksOnlineException : DbException {
		public QuickBooksOnlineException(string message) : base(message) { }
		public QuickBooksOnlineException(string message, Exception inner) : base(message, inner) { }
	}
}
