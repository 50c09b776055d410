// Schemas: where the library finds a table's, a view's or a stored procedure's definition, and the
// small settings types around them (provider options, column type codes, connection settings the
// operations read).
//
// A table or view is a .rsd file and a stored procedure a .rsb file, named after it. A file in the
// folder named by the connection property Location takes the place of the one embedded in the
// assembly (Schemas/*), and the report procedures write their views there. The form is the one
// ReportSchemaBuilder writes (prefixes need no namespace declaration):
//
//   <api:script xmlns:api="http://apiscript.com/ns?v1">
//     <api:info title="Accounts" desc="..." other:entityname="Account" other:objecttype="IPPEntity">
//       <attr name="Id" xs:type="string" key="true" readonly="true" desc="..." other:filtername="Id"/>   a column
//       <input name="StartDate" default="2024-01-01" values="A,B" required="true"/>   an input: procedure parameter or pseudo column
//       <output name="CompanyId" xs:type="string"/>                                  a column of a procedure's result
//     </api:info>
//     <api:set attr="reporttype" value="TransactionList"/>                          an input of every operation of the file
//     <api:script method="GET">                GET (SELECT), POST (INSERT), MERGE (UPDATE), DELETE, EXECUTE (procedure)
//       <api:set attr="_input.Columns" value="..."/>                                an input of this operation
//       <api:call op="quickbooksonlineadoOnlineSearch">                             the operation that runs it
//         <api:set attr="Date" value="[ColumnValue1 | def()]"/>                     a result column from what the operation emits
//         <api:push/>
//       </api:call>
//     </api:script>
//   </api:script>
//
// The "other:*" attributes of api:info are the table's extra info (TableInfo.GetExtraInfo), those of a
// column its column extra info. Values: "[name]" is the value of name (inputs, or the emitted row for
// result columns; "_input.name" an input), "[name | def()]" the same or "" when absent, "[name |
// def(x)]" or x, "[name | allownull()]" or null; anything else is literal ("\[" "\]" "\\" escaped).
//
// The lookup for the data-access layer (App/Runtime/DataAccess.cs):
//   TableSchema s = TableSchema.Find(connection, name)   null when there is no such table, view or procedure
//   TableSchema s = TableSchema.Get(connection, name)    the same, throwing LoggingException when there is none
//                   (connection: IConnection, IDataConnection, OperationContext or the Location text)
//   s.Info                   CData.Sql.TableInfo: name, description, "other:*" extra info; TABLE or VIEW
//   s.GetColumns()           ColumnInfo[]: the attr (and, for a procedure, output) elements, in order
//   s.GetInputs()            ColumnInfo[]: the input elements (extra info "default", "values", "required")
//   s.IsProcedure            a .rsb file; s.GetProcedureInfo() / s.GetParameterInfo() as SpInfo / SpParameterInfo[]
//   s.GetOperation("GET")    (or "EXECUTE" for a procedure) the SchemaOperation: Name as the file writes it
//                            ("quickbooksonlineadoOnlineSearch"), Key as ConnectorSetup.OperationTypes holds it
//                            ("MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINESEARCH"); op.GetInputs(given) the operation's
//                            input values (input defaults, file and operation settings; given(name) = the
//                            statement's value or null); op.MapRow(emitted) a result row from an emitted one, or
//                            null when the operation's rows are the table's columns as they are (tables)
//   TableSchema.ListNames(connection, procedures)   the tables/views (false) or procedures (true) there are
//   TableSchema.Reset()      RESET SCHEMA CACHE: files are read again on their next use
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml;
using CData.Sql;

namespace App.Channels {
  /// <summary>One element of a schema file: its name, attributes in order and child elements.</summary>
  internal sealed class SchemaNode {
    public string Name;
    public readonly List<KeyValuePair<string, string>> Attributes = new List<KeyValuePair<string, string>>();
    public readonly List<SchemaNode> Children = new List<SchemaNode>();

    /// <summary>The element name without its prefix ("api:info" is "info").</summary>
    public string Kind { get { int i = Name.LastIndexOf(':'); return i < 0 ? Name : Name.Substring(i + 1); } }

    public string Attr(string name) {
      foreach (var a in Attributes) if (string.Equals(a.Key, name, StringComparison.OrdinalIgnoreCase)) return a.Value;
      return null;
    }

    public IEnumerable<SchemaNode> Elements(string kind) {
      return Children.Where(c => string.Equals(c.Kind, kind, StringComparison.OrdinalIgnoreCase));
    }

    /// <summary>Reads a schema file's text; prefixed names need no namespace declaration.</summary>
    public static SchemaNode Parse(string text) {
      var reader = new XmlTextReader(new StringReader(text)) { Namespaces = false, DtdProcessing = DtdProcessing.Prohibit };
      var stack = new Stack<SchemaNode>();
      SchemaNode root = null;
      while (reader.Read()) {
        if (reader.NodeType == XmlNodeType.Element) {
          var node = new SchemaNode { Name = reader.Name };
          bool empty = reader.IsEmptyElement;
          if (reader.MoveToFirstAttribute()) {
            do node.Attributes.Add(new KeyValuePair<string, string>(reader.Name, reader.Value)); while (reader.MoveToNextAttribute());
            reader.MoveToElement();
          }
          if (stack.Count > 0) stack.Peek().Children.Add(node); else root = node;
          if (!empty) stack.Push(node);
        } else if (reader.NodeType == XmlNodeType.EndElement) {
          stack.Pop();
        }
      }
      return root;
    }

    /// <summary>
    /// An attr, input or output element as the named values of one metadata row: info:type ("data",
    /// "input" or "output"), info:name, info:datatype, info:iskey, info:isreadonly, info:required,
    /// info:columnsize, info:precision, info:scale, info:description, info:references, info:values,
    /// info:default, info:filterable, and every "other:*" attribute as it is.
    /// </summary>
    public List<KeyValuePair<string, string>> ToInfoRow() {
      var row = new List<KeyValuePair<string, string>>();
      string kind = Kind.ToLowerInvariant();
      row.Add(new KeyValuePair<string, string>("info:type", kind == "attr" ? "data" : kind));
      foreach (var a in Attributes) {
        string key = a.Key, lower = key.ToLowerInvariant();
        if (lower.StartsWith("other:")) { row.Add(a); continue; }
        if (lower.StartsWith("xmlns")) continue;
        switch (lower) {
          case "xs:type": case "type": case "datatype": key = "info:datatype"; break;
          case "key": case "iskey": key = "info:iskey"; break;
          case "readonly": case "isreadonly": key = "info:isreadonly"; break;
          case "desc": case "description": key = "info:description"; break;
          default: key = "info:" + lower; break;
        }
        row.Add(new KeyValuePair<string, string>(key, a.Value));
      }
      return row;
    }
  }

  /// <summary>One operation of a schema file: what runs a statement of one kind (GET, POST, MERGE, DELETE, EXECUTE).</summary>
  internal sealed class SchemaOperation {
    public const string KeyPrefix = "MELMETRO.QUICKBOOKSONLINEADOOPS.";
    const string ShortPrefix = "quickbooksonlineado";

    public string Method;
    /// <summary>The operation's name as the file writes it, e.g. quickbooksonlineadoOnlineSearch.</summary>
    public string Name;
    /// <summary>The values set before the call: inputs of this operation ("_input." removed from the names).</summary>
    public readonly List<KeyValuePair<string, string>> Settings = new List<KeyValuePair<string, string>>();
    /// <summary>The values set inside the call: result columns from what the operation emits.</summary>
    public readonly List<KeyValuePair<string, string>> Outputs = new List<KeyValuePair<string, string>>();
    internal TableSchema Schema;

    /// <summary>The name ConnectorSetup.OperationTypes holds the operation under.</summary>
    public string Key { get { return OperationKey(Name); } }

    /// <summary>
    /// quickbooksonlineadoOnlineSearch and MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINESEARCH both give
    /// MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINESEARCH.
    /// </summary>
    public static string OperationKey(string name) {
      if (string.IsNullOrEmpty(name)) return name;
      if (name.StartsWith(ShortPrefix, StringComparison.OrdinalIgnoreCase) && name.IndexOf('.') < 0)
        return KeyPrefix + name.Substring(ShortPrefix.Length).ToUpperInvariant();
      return name.ToUpperInvariant();
    }

    /// <summary>
    /// The operation's input: each input element's given value or default, then the file's
    /// settings, then this operation's; a later value of a name takes the place of an earlier one.
    /// given(name) is the statement's value for an input, or null.
    /// </summary>
    public List<KeyValuePair<string, string>> GetInputs(Func<string, string> given) {
      var values = new List<KeyValuePair<string, string>>();
      Func<string, string> lookup = n => {
        for (int i = values.Count - 1; i >= 0; i--) if (string.Equals(values[i].Key, n, StringComparison.OrdinalIgnoreCase)) return values[i].Value;
        return given == null ? null : given(n);
      };
      foreach (ColumnInfo input in Schema.GetInputs()) {
        string value = given == null ? null : given(input.GetColumnName());
        if (value == null) value = input.GetExtraInfo("info:default");
        if (value != null) values.Add(new KeyValuePair<string, string>(input.GetColumnName(), value));
      }
      foreach (var s in Schema.Settings.Concat(Settings)) {
        values.Add(new KeyValuePair<string, string>(s.Key, TableSchema.Evaluate(s.Value, lookup)));
      }
      return values;
    }

    /// <summary>
    /// A result row (column name, value) from a row the operation emitted, read by emitted(name); null
    /// when the operation sets no result columns, i.e. its rows carry the table's columns by name.
    /// </summary>
    public List<KeyValuePair<string, string>> MapRow(Func<string, string> emitted) {
      if (Outputs.Count == 0) return null;
      var row = new List<KeyValuePair<string, string>>();
      foreach (var o in Outputs) row.Add(new KeyValuePair<string, string>(o.Key, TableSchema.Evaluate(o.Value, emitted)));
      return row;
    }
  }

  internal sealed partial class TableSchema {
    public string Name;
    public bool IsProcedure;
    public TableInfo Info;
    /// <summary>The file's own settings (api:set outside any script): inputs of every operation.</summary>
    public readonly List<KeyValuePair<string, string>> Settings = new List<KeyValuePair<string, string>>();
    readonly List<ColumnInfo> columns = new List<ColumnInfo>();
    readonly List<ColumnInfo> inputs = new List<ColumnInfo>();
    readonly Dictionary<string, SchemaOperation> operations = new Dictionary<string, SchemaOperation>(StringComparer.OrdinalIgnoreCase);

    public ColumnInfo[] GetColumns() { return columns.ToArray(); }
    public ColumnInfo[] GetInputs() { return inputs.ToArray(); }

    /// <summary>The column of that name (any case), else the input of that name, else null.</summary>
    public ColumnInfo GetColumn(string name) {
      if (name == null) return null;
      foreach (ColumnInfo c in columns) if (string.Equals(c.GetColumnName(), name, StringComparison.OrdinalIgnoreCase)) return c;
      foreach (ColumnInfo c in inputs) if (string.Equals(c.GetColumnName(), name, StringComparison.OrdinalIgnoreCase)) return c;
      return null;
    }

    public bool HasColumn(string name) { return GetColumn(name) != null; }
    public int GetColumnCount() { return columns.Count; }
    public ColumnInfo GetColumnAt(int index) { return columns[index]; }

    public string GetColumnNameAt(int index) { return GetColumnAt(index).GetColumnName(); }

    /// <summary>The operation for a statement of that kind (GET, POST, MERGE, DELETE, EXECUTE), or null.</summary>
    public SchemaOperation GetOperation(string method) {
      SchemaOperation op;
      if (method != null && operations.TryGetValue(method, out op)) return op;
      // A procedure file has one operation, whatever method it names.
      if (IsProcedure && operations.Count > 0) return operations.Values.First();
      return null;
    }

    public SpInfo GetProcedureInfo() {
      return new SpInfo(Info.GetCatalogName(), Info.GetSchemaName(), Name, Info.GetDescription());
    }

    /// <summary>The inputs, then the result columns (outputs), of a procedure.</summary>
    public SpParameterInfo[] GetParameterInfo() {
      var list = new List<SpParameterInfo>();
      foreach (ColumnInfo c in inputs)
        list.Add(new SpParameterInfo(Name, c.GetColumnName(), c.GetDataType(), list.Count, false, ValueHelper.ToBool(c.GetExtraInfo("info:required"), false), c.GetExtraInfo("info:default"), c.GetDescription()));
      foreach (ColumnInfo c in columns)
        list.Add(new SpParameterInfo(Name, c.GetColumnName(), c.GetDataType(), list.Count, true, false, null, c.GetDescription()));
      return list.ToArray();
    }

    /// <summary>Reads a schema file's text; catalog and schema name the connection's.</summary>
    public static TableSchema Load(string name, string text, bool procedure, string catalog, string schema) {
      SchemaNode root = SchemaNode.Parse(text);
      if (root == null) throw new LoggingException("500", "The schema of '" + name + "' is empty.");
      SchemaNode info = root.Elements("info").FirstOrDefault() ?? new SchemaNode { Name = "api:info" };
      var t = new TableSchema { Name = info.Attr("title") ?? name, IsProcedure = procedure };
      foreach (SchemaNode e in info.Children) {
        string kind = e.Kind.ToLowerInvariant();
        if (kind != "attr" && kind != "input" && kind != "output") continue;
        ColumnInfo c = ToColumn(e.ToInfoRow(), catalog, schema, t.Name);
        if (kind == "input") { c.SetOrdinal(t.inputs.Count); t.inputs.Add(c); }
        else { c.SetOrdinal(t.columns.Count); t.columns.Add(c); }
      }
      foreach (SchemaNode e in root.Children) {
        if (e.Kind.Equals("set", StringComparison.OrdinalIgnoreCase)) t.Settings.Add(Setting(e));
        else if (e.Kind.Equals("script", StringComparison.OrdinalIgnoreCase)) {
          var op = new SchemaOperation { Method = e.Attr("method") ?? (procedure ? "EXECUTE" : "GET"), Schema = t };
          foreach (SchemaNode s in e.Children) {
            if (s.Kind.Equals("set", StringComparison.OrdinalIgnoreCase)) op.Settings.Add(Setting(s));
            else if (s.Kind.Equals("call", StringComparison.OrdinalIgnoreCase)) {
              op.Name = s.Attr("op");
              foreach (SchemaNode o in s.Elements("set")) op.Outputs.Add(Setting(o));
            }
          }
          if (op.Name != null) t.operations[op.Method] = op;
        }
      }
      // A report's view is a VIEW, any other file a TABLE.
      SchemaOperation get = t.GetOperation("GET");
      bool view = !procedure && get != null && get.Key == SchemaOperation.KeyPrefix + "ONLINEEXECUTEREPORT";
      t.Info = new TableInfo(catalog, schema, t.Name, view ? "VIEW" : "TABLE", info.Attr("description") ?? info.Attr("desc"));
      foreach (var a in info.Attributes)
        if (a.Key.StartsWith("other:", StringComparison.OrdinalIgnoreCase)) t.Info.SetExtraInfo(a.Key, a.Value);
      return t;
    }

    static KeyValuePair<string, string> Setting(SchemaNode set) {
      string attr = set.Attr("attr") ?? "";
      if (attr.StartsWith("_input.", StringComparison.OrdinalIgnoreCase)) attr = attr.Substring(7);
      return new KeyValuePair<string, string>(attr, set.Attr("value") ?? "");
    }

    /// <summary>A column from a metadata row of SchemaNode.ToInfoRow.</summary>
    static ColumnInfo ToColumn(List<KeyValuePair<string, string>> row, string catalog, string schema, string table) {
      Func<string, string> get = k => row.Where(p => string.Equals(p.Key, k, StringComparison.OrdinalIgnoreCase)).Select(p => p.Value).FirstOrDefault();
      string typeName = get("info:datatype") ?? "string";
      int dataType = ColumnTypeResolver.GetDataType(typeName);
      var c = new ColumnInfo(catalog, schema, table, get("info:name"), dataType, 0);
      c.SetIsKey(ValueHelper.ToBool(get("info:iskey"), false));
      c.SetIsReadonly(ValueHelper.ToBool(get("info:isreadonly"), false));
      c.SetIsNullable(!ValueHelper.ToBool(get("info:required"), false));
      c.SetDescription(get("info:description"));
      c.SetReference(get("info:references"));
      int[] size = ColumnTypeResolver.GetTypeSize(dataType);
      c.SetColumnSize(ValueHelper.ToInt(get("info:columnsize"), size[0]));
      c.SetPrecision(ValueHelper.ToInt(get("info:precision"), size[1]));
      c.SetScale(ValueHelper.ToInt(get("info:scale"), size[2]));
      foreach (var p in row) c.SetExtraInfo(p.Key, p.Value);
      return c;
    }

    /// <summary>The value of a setting: see the top of this file.</summary>
    public static string Evaluate(string expression, Func<string, string> lookup) {
      if (expression == null) return null;
      string e = expression.Trim();
      if (e.Length > 1 && e[0] == '[' && e[e.Length - 1] == ']' && (e.Length < 3 || e[e.Length - 2] != '\\')) {
        string[] parts = e.Substring(1, e.Length - 2).Split('|');
        string name = parts[0].Trim();
        if (name.StartsWith("_input.", StringComparison.OrdinalIgnoreCase)) name = name.Substring(7);
        string value = lookup == null ? null : lookup(name);
        if (parts.Length == 1) return value ?? "";
        for (int i = 1; i < parts.Length; i++) {
          string f = parts[i].Trim();
          if (f.StartsWith("def(", StringComparison.OrdinalIgnoreCase) && f.EndsWith(")")) {
            string def = f.Substring(4, f.Length - 5).Trim().Trim('"', '\'');
            if (string.IsNullOrEmpty(value)) value = def;
          } else if (!f.StartsWith("allownull", StringComparison.OrdinalIgnoreCase)) {
            throw new LoggingException("500", "The schema formatter '" + f + "' is not known.");
          }
        }
        return value;
      }
      var sb = new StringBuilder();
      for (int i = 0; i < expression.Length; i++) {
        if (expression[i] == '\\' && i + 1 < expression.Length) i++;
        sb.Append(expression[i]);
      }
      return sb.ToString();
    }

    // ---- the store: files in the Location folder, then the embedded ones, read once until Reset

    static readonly Dictionary<string, TableSchema> cache = new Dictionary<string, TableSchema>(StringComparer.OrdinalIgnoreCase);
    static readonly object sync = new object();

    /// <summary>The schema folder named by a Location setting, with %APPDATA% and separators resolved.</summary>
    public static string ResolveLocation(string location) {
      if (string.IsNullOrEmpty(location)) return null;
      string path = location.Replace("%APPDATA%", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData));
      path = Environment.ExpandEnvironmentVariables(path);
      if (Path.DirectorySeparatorChar == '/') path = path.Replace('\\', '/');
      return path;
    }

    /// <summary>The Location of a connection (IConnection, IDataConnection), an OperationContext's connection, or the text itself.</summary>
    internal static string LocationOf(object source) {
      var ctx = source as OperationContext;
      if (ctx != null) source = ctx.Get("connection");
      var c = source as IConnection;
      if (c != null) return c.GetConnectionProperty("Location");
      var d = source as IDataConnection;
      if (d != null) return d.GetConnectionProperty("Location");
      return source as string;
    }

    static void NamesOf(object source, out string catalog, out string schema) {
      var ctx = source as OperationContext;
      if (ctx != null) source = ctx.Get("connection");
      catalog = null; schema = null;
      var c = source as IConnection;
      if (c != null) { catalog = c.GetCatalogName(); schema = c.GetSchemaName(); return; }
      var d = source as IDataConnection;
      if (d != null) { catalog = d.GetCatalogName(); schema = d.GetSchemaName(); }
    }

    /// <summary>The text of a schema file by its file name, from the Location folder or else embedded; null when none.</summary>
    public static string ReadFile(string location, string fileName) {
      string folder = ResolveLocation(location);
      if (folder != null && Directory.Exists(folder)) {
        string file = Directory.GetFiles(folder).FirstOrDefault(f => string.Equals(Path.GetFileName(f), fileName, StringComparison.OrdinalIgnoreCase));
        if (file != null) return File.ReadAllText(file);
      }
      var asm = typeof(TableSchema).Assembly;
      string res = asm.GetManifestResourceNames().FirstOrDefault(n => string.Equals(n, fileName, StringComparison.OrdinalIgnoreCase));
      if (res == null) return null;
      using (var r = new StreamReader(asm.GetManifestResourceStream(res))) return r.ReadToEnd();
    }

    /// <summary>The table, view or procedure of that name, or null when there is none.</summary>
    public static TableSchema Find(object connection, string name) {
      if (string.IsNullOrEmpty(name)) return null;
      string location = LocationOf(connection);
      string key = (ResolveLocation(location) ?? "") + "|" + name;
      lock (sync) {
        TableSchema t;
        if (cache.TryGetValue(key, out t)) return t;
        bool procedure = false;
        string text = ReadFile(location, name + ".rsd");
        if (text == null) { text = ReadFile(location, name + ".rsb"); procedure = text != null; }
        if (text == null) return null;
        string catalog, schema;
        NamesOf(connection, out catalog, out schema);
        t = Load(name, text, procedure, catalog, schema);
        cache[key] = t;
        return t;
      }
    }

    /// <summary>The table, view or procedure of that name; a LoggingException when there is none.</summary>
    public static TableSchema Get(object connection, string name) {
      TableSchema t = Find(connection, name);
      if (t == null) throw new LoggingException("500", "Could not find a table, view or stored procedure named '" + name + "'.");
      return t;
    }

    /// <summary>The names of the tables and views (procedures false) or of the procedures (true).</summary>
    public static string[] ListNames(object connection, bool procedures) {
      string ext = procedures ? ".rsb" : ".rsd";
      var names = new SortedSet<string>(StringComparer.OrdinalIgnoreCase);
      string folder = ResolveLocation(LocationOf(connection));
      if (folder != null && Directory.Exists(folder))
        foreach (string f in Directory.GetFiles(folder)) if (f.EndsWith(ext, StringComparison.OrdinalIgnoreCase)) names.Add(Path.GetFileNameWithoutExtension(f));
      foreach (string n in typeof(TableSchema).Assembly.GetManifestResourceNames())
        if (n.EndsWith(ext, StringComparison.OrdinalIgnoreCase)) names.Add(n.Substring(0, n.Length - ext.Length));
      return names.ToArray();
    }

    /// <summary>RESET SCHEMA CACHE: every schema is read again on its next use.</summary>
    public static void Reset() {
      lock (sync) cache.Clear();
    }
  }

  /// <summary>
  /// Reads the metadata rows of a schema file (EntitySchemaLoader): one DataRecord per attr, input or
  /// output element, named as SchemaNode.ToInfoRow names them.
  /// </summary>
  internal sealed class SchemaQuery {
    private readonly IConnection connection;
    private readonly string location;

    /// <summary>location: the schema folder; null takes the connection's Location.</summary>
    public SchemaQuery(IConnection connection, string location) {
      this.connection = connection;
      this.location = location;
    }

    /// <summary>
    /// The text of a schema file. "XInternal.rsd" (the column files EntitySchemaLoader names) is the
    /// file of table X when no file of that name exists.
    /// </summary>
    public string LoadResource(string fileName) {
      string loc = location ?? (connection == null ? null : connection.GetConnectionProperty("Location"));
      string text = TableSchema.ReadFile(loc, fileName);
      const string Internal = "Internal.rsd";
      if (text == null && fileName.EndsWith(Internal, StringComparison.OrdinalIgnoreCase))
        text = TableSchema.ReadFile(loc, fileName.Substring(0, fileName.Length - Internal.Length) + ".rsd");
      if (text == null) throw new LoggingException("500", "Could not find the schema file '" + fileName + "'.");
      return text;
    }

    public ItemList<DataRecord> GetRows(string text) {
      var rows = new ItemList<DataRecord>();
      SchemaNode root = SchemaNode.Parse(text);
      SchemaNode info = root == null ? null : root.Elements("info").FirstOrDefault();
      if (info == null) return rows;
      foreach (SchemaNode e in info.Children) {
        string kind = e.Kind.ToLowerInvariant();
        if (kind != "attr" && kind != "input" && kind != "output") continue;
        var record = new DataRecord();
        foreach (var p in e.ToInfoRow()) record.Set(p.Key, p.Value);
        rows.Add(record);
      }
      return rows;
    }
  }

  /// <summary>The provider options (DbOptions) ConnectorSetup configures; the connection reads them.</summary>
  internal partial class DbOptionBuilder {
    private readonly Dictionary<DbOptions, object> options = new Dictionary<DbOptions, object>();

    public void Config(DbOptions option, object value) {
      lock (options) options[option] = value;
    }

    /// <summary>The value configured for an option, or null.</summary>
    public object Get(DbOptions option) {
      object value;
      lock (options) return options.TryGetValue(option, out value) ? value : null;
    }
  }

  /// <summary>The query normalizations the provider asks for (DbOptions.NormalizationOptions).</summary>
  internal static class NormalizationOption {
    public static readonly NormalizationOptions[] DEFAULT_NORMALIZATIONS = {
      NormalizationOptions.ResolveTableAlias, NormalizationOptions.Criteria, NormalizationOptions.CriteriaWithNot,
      NormalizationOptions.ExpandAsterisk, NormalizationOptions.MinimizeCriteria
    };
  }

  /// <summary>
  /// The operation parameters that come from the connection: the OAuth client and tokens, the
  /// company, the service address and the proxy/firewall settings, under the names the operations
  /// read them by. A value the parameters already hold (e.g. a procedure input) stays.
  /// </summary>
  internal static partial class OAuthSettingsBuilder {
    static readonly string[,] Names = {
      { "client_id", "OAuthClientId" }, { "client_secret", "OAuthClientSecret" }, { "callback_url", "CallbackURL" },
      { "token", "OAuthAccessToken" }, { "refresh_token", "OAuthRefreshToken" }, { "verifier", "OAuthVerifier" },
      { "companyid", "CompanyId" }, { "realmid", "CompanyId" }, { "CustomBaseURL", "CustomBaseURL" }, { "usesandbox", "UseSandbox" },
      { "minorversion", "MinorVersion" }, { "logfile", "Logfile" }, { "verbosity", "Verbosity" }, { "SSLCert", "SSLServerCert" },
      { "firewall_type", "FirewallType" }, { "firewall_server", "FirewallServer" }, { "firewall_port", "FirewallPort" },
      { "firewall_user", "FirewallUser" }, { "firewall_password", "FirewallPassword" },
      { "proxy_auto", "ProxyAutoDetect" }, { "proxy_server", "ProxyServer" }, { "proxy_port", "ProxyPort" },
      { "proxy_user", "ProxyUser" }, { "proxy_password", "ProxyPassword" }, { "proxy_ssltype", "ProxySSLType" }
    };

    public static void ApplyConnectionSettings(DataRecord parameters, IConnection connection) {
      if (parameters == null || connection == null) return;
      for (int i = 0; i < Names.GetLength(0); i++) {
        if (!ValueHelper.IsNullOrEmpty(parameters.Get(Names[i, 0]))) continue;
        string value = connection.GetConnectionProperty(Names[i, 1]);
        if (!ValueHelper.IsNullOrEmpty(value)) parameters.Set(Names[i, 0], value);
      }
    }
  }

  /// <summary>The type argument of ColumnTypes: the kinds of value a JSON request body is written with.</summary>
  internal sealed class ColumnType { }

  /// <summary>
  /// How JsonWriter writes a value: Default as its text (a JSON string), Number and Boolean bare,
  /// Aggregate as JSON text already (an object or array given whole).
  /// </summary>
  internal static partial class ColumnTypes<T> {
    public const int Default = 0;
    public const int String = 1;
    public const int Number = 2;
    public const int Boolean = 3;
    public const int Aggregate = 4;
    public const int ahp = Default;
    public const int x = Aggregate;
  }

  /// <summary>
  /// The data type codes of ColumnInfo.GetDataType and their schema names: 2 tinyint, 3 boolean,
  /// 5 date, 6 datetime, 7 decimal, 8 double, 9 time, 10 smallint, 11 int, 12 long, 15 float,
  /// 16 string, 17 binary.
  /// </summary>
  internal static partial class ColumnTypeResolver {
    public const int TINYINT = 2, BOOLEAN = 3, DATE = 5, DATETIME = 6, DECIMAL = 7, DOUBLE = 8, TIME = 9,
      SMALLINT = 10, INT = 11, LONG = 12, FLOAT = 15, STRING = 16, BINARY = 17;

    /// <summary>The code of a schema type name; an unknown name is a string.</summary>
    public static int GetDataType(string typeName) {
      switch ((typeName ?? "").Trim().ToLowerInvariant()) {
        case "bool": case "boolean": case "bit": return BOOLEAN;
        case "date": return DATE;
        case "datetime": case "timestamp": return DATETIME;
        case "time": return TIME;
        case "decimal": case "money": case "numeric": return DECIMAL;
        case "double": return DOUBLE;
        case "float": case "real": return FLOAT;
        case "int": case "integer": return INT;
        case "long": case "bigint": return LONG;
        case "short": case "smallint": return SMALLINT;
        case "byte": case "tinyint": return TINYINT;
        case "binary": case "varbinary": case "blob": return BINARY;
        default: return STRING;
      }
    }

    /// <summary>The default column size, precision and scale of a code.</summary>
    public static int[] GetTypeSize(int dataType) {
      switch (dataType) {
        case STRING: return new[] { 2000, 0, 0 };
        case DECIMAL: return new[] { 0, 38, 10 };
        case DOUBLE: return new[] { 0, 15, 0 };
        case FLOAT: return new[] { 0, 7, 0 };
        case LONG: return new[] { 0, 19, 0 };
        case INT: return new[] { 0, 10, 0 };
        case SMALLINT: return new[] { 0, 5, 0 };
        case TINYINT: return new[] { 0, 3, 0 };
        default: return new[] { 0, 0, 0 };
      }
    }

    /// <summary>Column size, precision and scale of a code (the type names and flag are not needed here).</summary>
    public static int[] H(IConnection connection, int dataType, string typeName, string nativeTypeName, bool unsigned) {
      return GetTypeSize(dataType);
    }
  }

  /// <summary>The permissions the operations demand of the connection (IConnection.DemandPermission) before doing something.</summary>
  internal sealed partial class ConnectionSetting {
    /// <summary>Running an operation that makes a schema or sends a request (e.g. "CreateReport").</summary>
    public static readonly ConnectionSetting Execute = new ConnectionSetting("Execute");
    /// <summary>Reading or writing a file on this machine.</summary>
    public static readonly ConnectionSetting FileAccess = new ConnectionSetting("FileAccess");

    private readonly string name;
    private ConnectionSetting(string name) { this.name = name; }
    public override string ToString() { return name; }
  }
}
