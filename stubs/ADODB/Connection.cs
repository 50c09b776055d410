// Stand-in for ADODB.Connection (ActiveX Data Objects) as PRINEREX uses it: a connection string given
// whole to Open, or Provider plus Properties("Data Source" / "Initial Catalog" / "User Id" / "Password" /
// "Integrated Security"), then Open, State and Close. The work is done by ADO.NET:
//   Provider=SQLNCLI11 (or another SQL Server provider)  -> System.Data.SqlClient.SqlConnection
//   Provider=Microsoft.Jet.OLEDB.4.0 on a .brd/.mdb file -> that file opened as a SQLite database
//                                                           (Mono.Data.Sqlite; the Jet password is not used)
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.Data.SqlClient;
using System.IO;
using Mono.Data.Sqlite;

namespace ADODB
{
    public class Connection
    {
        private readonly Properties _properties;
        private string _provider = "", _connectionString = "";
        private int _changes, _stringChange, _propertyChange;

        public Connection() { _properties = new Properties(() => _propertyChange = ++_changes); }

        public string Provider
        {
            get => _provider;
            set { _provider = value ?? ""; _propertyChange = ++_changes; }
        }

        public string ConnectionString
        {
            get => _connectionString;
            set { _connectionString = value ?? ""; _stringChange = ++_changes; }
        }

        public Properties Properties => _properties;

        public int State => Db != null && Db.State == System.Data.ConnectionState.Open ? (int)ObjectStateEnum.adStateOpen : (int)ObjectStateEnum.adStateClosed;

        /// <summary>The ADO.NET connection doing the work while open.</summary>
        internal DbConnection Db { get; private set; }

        /// <summary>True when the database behind is a SQLite file (the Jet provider's file).</summary>
        internal bool IsSqlite => Db is SqliteConnection;

        /// <summary>
        /// Options is ignored, so an asynchronous open (adAsyncConnect) still connects
        /// synchronously here before Open returns, unlike ADO, which returns at once and finishes
        /// connecting in the background.
        /// </summary>
        public void Open(string ConnectionString = "", string UserID = "", string Password = "", int Options = -1)
        {
            if (State != 0)
                throw new InvalidOperationException("Operation is not allowed when the object is open.");
            if (!string.IsNullOrEmpty(ConnectionString))
                this.ConnectionString = ConnectionString;

            // Whichever was set last counts: a connection string, or Provider with Properties.
            var given = new DbConnectionStringBuilder();
            if (!string.IsNullOrEmpty(_connectionString) && _stringChange > _propertyChange)
                given.ConnectionString = _connectionString;
            else
                foreach (var p in _properties.All)
                    if (p.Value != null && p.Value != DBNull.Value)
                        given[p.Name] = Convert.ToString(p.Value);
            if (!string.IsNullOrEmpty(_provider) && !given.ContainsKey("Provider"))
                given["Provider"] = _provider;
            if (!string.IsNullOrEmpty(UserID)) given["User Id"] = UserID;
            if (!string.IsNullOrEmpty(Password)) given["Password"] = Password;

            string provider = Get(given, "Provider") ?? "";
            if (provider.IndexOf("Jet", StringComparison.OrdinalIgnoreCase) >= 0 || provider.IndexOf("ACE.OLEDB", StringComparison.OrdinalIgnoreCase) >= 0)
                Db = OpenSqliteFile(Get(given, "Data Source"));
            else
                Db = OpenSqlServer(given);
            _provider = provider;
        }

        public void Close()
        {
            if (Db == null)
                throw new InvalidOperationException("Operation is not allowed when the object is closed.");
            Db.Dispose();
            Db = null;
        }

        private static DbConnection OpenSqliteFile(string path)
        {
            if (string.IsNullOrEmpty(path))
                throw new ArgumentException("No Data Source was given for the database file.");
            if (Path.DirectorySeparatorChar != '\\')
                path = path.Replace('\\', Path.DirectorySeparatorChar);
            if (!File.Exists(path))
                throw new FileNotFoundException("Could not find file '" + path + "'.", path);
            var b = new SqliteConnectionStringBuilder { DataSource = path, FailIfMissing = true };
            var cn = new SqliteConnection(b.ConnectionString);
            cn.Open();
            return cn;
        }

        private static DbConnection OpenSqlServer(DbConnectionStringBuilder given)
        {
            var b = new SqlConnectionStringBuilder();
            string v;
            if ((v = Get(given, "Data Source", "Server", "Address")) != null) b.DataSource = v;
            if ((v = Get(given, "Initial Catalog", "Database")) != null) b.InitialCatalog = v;
            if ((v = Get(given, "User Id", "UID", "User")) != null) b.UserID = v;
            if ((v = Get(given, "Password", "PWD")) != null) b.Password = v;
            if ((v = Get(given, "Integrated Security", "Trusted_Connection")) != null)
                b.IntegratedSecurity = v.Equals("SSPI", StringComparison.OrdinalIgnoreCase) || v.Equals("true", StringComparison.OrdinalIgnoreCase) || v.Equals("yes", StringComparison.OrdinalIgnoreCase);
            if ((v = Get(given, "Connect Timeout", "Connection Timeout")) != null) b.ConnectTimeout = int.Parse(v);
            var cn = new SqlConnection(b.ConnectionString);
            cn.Open();
            return cn;
        }

        private static string Get(DbConnectionStringBuilder b, params string[] keys)
        {
            foreach (var k in keys)
                if (b.TryGetValue(k, out object o) && o != null)
                    return Convert.ToString(o);
            return null;
        }
    }

    /// <summary>Connection.Properties: provider settings by name, read when the connection opens.</summary>
    public class Properties
    {
        private readonly List<Property> _items = new List<Property>();
        private readonly Action _changed;

        internal Properties(Action changed) { _changed = changed; }

        internal IEnumerable<Property> All => _items;

        public Property this[object Index]
        {
            get
            {
                string name = Convert.ToString(Index);
                foreach (var p in _items)
                    if (string.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase))
                        return p;
                // A name not yet in the collection is added here as a new empty property, unlike
                // ADO, which raises an error for a property name the provider does not define.
                var added = new Property(name, _changed);
                _items.Add(added);
                return added;
            }
        }
    }

    public class Property
    {
        private readonly Action _changed;
        private object _value;

        internal Property(string name, Action changed) { Name = name; _changed = changed; }

        public string Name { get; }

        public object Value
        {
            get => _value;
            set { _value = value; _changed(); }
        }
    }
}
