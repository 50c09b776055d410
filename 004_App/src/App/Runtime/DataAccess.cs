// The data-access chain that ConnectorSetup.CreateDataAccess builds (each layer wraps the one built
// before it; BaseDataAccess, the innermost, does the work), the connection the operations see as
// "connection" (IConnection and CData.Sql.IDataConnection in one object), and the statement and
// result-set objects the chain hands to the ADO.NET classes.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text.RegularExpressions;
using CData.Sql;

namespace App.Channels {
  /// <summary>
  /// The connection as the operations read it: a CData.Sql.IDataConnection (its properties, catalog,
  /// schema, logger) with the readings and permission checks the operations add.
  /// </summary>
  internal partial interface IConnection : IDataConnection {
    /// <summary>A connection property read as a boolean; defaultValue when it is empty or unreadable.</summary>
    bool GetBoolProperty(string name, bool defaultValue);
    /// <summary>Demands a permission for the named operation; throws when the connection refuses it.</summary>
    void DemandPermission(ConnectionSetting permission, string operation);
    /// <summary>The connection's temp tables for batch rows, or null when it keeps none.</summary>
    ErrorHandler2 GetTempTables();
  }

  internal enum DataAccessOptions { Default, EnhancedQuery }

  /// <summary>
  /// The one connection object of a QuickBooksOnlineConnection: its properties (from the connection
  /// string; tokens the OAuth operations get or refresh are written back here for the connection's
  /// life), its temp tables, and its metadata: the tables, views and procedures of the schemas
  /// (TableSchema: the Location folder's and the provider's own).
  /// </summary>
  internal sealed class ProviderConnection : IConnection {
    private readonly Dictionary<string, string> properties = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
    private readonly ErrorHandler2 tempTables = new ErrorHandler2();

    public ProviderConnection(IEnumerable<KeyValuePair<string, string>> values) {
      foreach (KeyValuePair<string, string> v in values) {
        if (v.Value != null) properties[v.Key] = v.Value;
      }
    }

    public string GetConnectionProperty(string name) {
      string value;
      return name != null && properties.TryGetValue(name, out value) ? value : null;
    }

    public void SetConnectionProperty(string name, string value) {
      if (value == null) properties.Remove(name); else properties[name] = value;
    }

    public bool GetBoolProperty(string name, bool defaultValue) {
      string value = GetConnectionProperty(name);
      if (string.IsNullOrEmpty(value)) return defaultValue;
      value = value.Trim();
      if (value == "1" || value.Equals("true", StringComparison.OrdinalIgnoreCase) || value.Equals("yes", StringComparison.OrdinalIgnoreCase)) return true;
      if (value == "0" || value.Equals("false", StringComparison.OrdinalIgnoreCase) || value.Equals("no", StringComparison.OrdinalIgnoreCase)) return false;
      return defaultValue;
    }

    public string GetCatalogName() { return "CData"; }
    public string GetSchemaName() { return "QuickBooksOnline"; }

    /// <summary>
    /// Demands the permission an operation needs before it runs (reading or writing a file on this
    /// machine, or running an operation) from the code calling the provider.
    /// </summary>
    public void DemandPermission(ConnectionSetting permission, string operation) {
      System.Security.IPermission demanded = permission == ConnectionSetting.FileAccess
        ? (System.Security.IPermission)new System.Security.Permissions.FileIOPermission(System.Security.Permissions.PermissionState.Unrestricted)
        : new System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityPermissionFlag.Execution);
      demanded.Demand();
    }

    public ErrorHandler2 GetTempTables() { return tempTables; }

    public global::rno220L.YaZ<string> ListConnectionPropertyNames() {
      var names = new global::rno220L.YaZ<string>();
      foreach (string name in properties.Keys) names.Add(name);
      return names;
    }

    public CatalogInfo[] GetCatalogs() { return new CatalogInfo[] { new CatalogInfo(GetCatalogName()) }; }
    public SchemaInfo[] GetSchemas(string catalog) { return new SchemaInfo[] { new SchemaInfo(GetCatalogName(), GetSchemaName()) }; }
    public TableInfo[] GetTables(string catalog, string schema, string table) { return ListTables(table, "TABLE"); }
    public TableInfo[] GetViews(string catalog, string schema, string view) { return ListTables(view, "VIEW"); }

    public ColumnInfo[] GetColumns(string catalog, string schema, string table) {
      var columns = new List<ColumnInfo>();
      foreach (string name in TableSchema.ListNames(this, false)) {
        if (table == null || Like(name, table)) columns.AddRange(TableSchema.Get(this, name).GetColumns());
      }
      return columns.ToArray();
    }

    public SpInfo[] GetProcedures(string catalog, string schema, string procedure) {
      var procedures = new List<SpInfo>();
      foreach (string name in TableSchema.ListNames(this, true)) {
        if (procedure == null || Like(name, procedure)) procedures.Add(TableSchema.Get(this, name).GetProcedureInfo());
      }
      return procedures.ToArray();
    }

    public SpParameterInfo[] GetProcedureParameters(string catalog, string schema, string procedure) {
      TableSchema t = TableSchema.Find(this, procedure);
      return t == null || !t.IsProcedure ? new SpParameterInfo[0] : t.GetParameterInfo();
    }

    /// <summary>The tables or views (kind TABLE or VIEW) whose names match the pattern (null: all).</summary>
    TableInfo[] ListTables(string pattern, string kind) {
      var tables = new List<TableInfo>();
      foreach (string name in TableSchema.ListNames(this, false)) {
        if (pattern != null && !Like(name, pattern)) continue;
        TableInfo info = TableSchema.Get(this, name).Info;
        if (string.Equals(info.GetTableType(), kind, StringComparison.OrdinalIgnoreCase)) tables.Add(info);
      }
      return tables.ToArray();
    }

    /// <summary>A name against a pattern where % stands for any run of characters, without regard to case.</summary>
    internal static bool Like(string name, string pattern) {
      return Regex.IsMatch(name, "^" + Regex.Escape(pattern).Replace("%", ".*") + "$", RegexOptions.IgnoreCase);
    }

    public object GetDbOption(DbOptions option) {
      return ConnectorSetup.OptionBuilder.Get(option);
    }

    public void RegisterFunction(IFunction function) { }
    public IFunctionResolver GetFunctionResolver(SqlStatement statement) { return null; }
    public ILogger GetLogger() { return null; }
  }

  /// <summary>A statement of the chain: its SQL and parameters.</summary>
  internal sealed class DataStatement : IDataStatement {
    private readonly IDataConnection connection;
    private SQLQuery query;
    private QueryParameterCollection parameters;
    private int timeout;
    private bool passThrough;
    private bool disableThreading;

    public DataStatement(IDataConnection connection, SQLQuery query) {
      this.connection = connection;
      this.query = query;
    }

    public IDataConnection GetConnection() { return connection; }
    public string GetUserStatementId() { return null; }
    public SQLQuery GetQuery() { return query; }
    public void SetQuery(SQLQuery value) { query = value; }
    public int GetTimeout() { return timeout; }
    public void SetTimeout(int value) { timeout = value; }
    public QueryParameterCollection GetQueryParameters() { return parameters; }
    public void SetQueryParameters(QueryParameterCollection value) { parameters = value; }
    public bool GetQueryPassThrough() { return passThrough; }
    public void SetQueryPassThrough(bool value) { passThrough = value; }
    public void SetDisableThreading(bool value) { disableThreading = value; }
    public bool GetDisableThreading() { return disableThreading; }
    public void Close() { }
  }

  /// <summary>Rows held in memory; columns are counted from 0, rows are read with Next.</summary>
  internal sealed class ListResultSet : IResultSet {
    private readonly ColumnInfo[] columns;
    private readonly List<object[]> rows;
    private readonly int rowsAffected;
    private int position = -1;

    public ListResultSet(ColumnInfo[] columns, List<object[]> rows, int rowsAffected) {
      this.columns = columns ?? new ColumnInfo[0];
      this.rows = rows ?? new List<object[]>();
      this.rowsAffected = rowsAffected;
    }

    public void Close() { position = rows.Count; }
    public int GetColumnCount() { return columns.Length; }
    public ColumnInfo[] GetMetadata() { return columns; }
    public object GetValue(int colIndex) { return rows[position][colIndex]; }
    public object GetValue(int colIndex, int dataType) { return GetValue(colIndex); }
    public bool Next() { if (position < rows.Count) position++; return position < rows.Count; }
    public bool Previous() { if (position >= 0) position--; return position >= 0; }
    public bool Absolute(int row) { position = row < 0 ? rows.Count + row : row; return position >= 0 && position < rows.Count; }
    public int GetRowsAffected() { return rowsAffected; }
    public void AddNextPageWatcher(INextPageWatcher watcher) { }
  }

  /// <summary>
  /// The innermost layer does the work of a statement: it parses it (SqlParser, parameters bound),
  /// finds the operation its table's or procedure's schema script calls, creates that operation from
  /// ConnectorSetup.OperationTypes and runs it with an OperationContext ("connection", "query",
  /// "PageProvider") as a TokenRequest (renewing an expired token once), gathers the rows it emits
  /// (page by page while the operation asks for another page), lets the query evaluator finish what
  /// the service query could not express, and returns the rows as an IResultSet. A layer built
  /// over another ("next") hands on every call it adds nothing to.
  /// </summary>
  internal class BaseDataAccess : IDataAccess {
    protected readonly IDataConnection connection;
    protected readonly IDataAccess next;

    public BaseDataAccess(IDataConnection connection, IDataAccess next) {
      this.connection = connection;
      this.next = next;
    }

    public virtual IDataAccess GetNext() { return next; }
    public virtual int GetIsolationLevel() { return next != null ? next.GetIsolationLevel() : 0; }
    public virtual bool GetAutoCommit() { return next == null || next.GetAutoCommit(); }

    public virtual CatalogInfo[] GetCatalogs() {
      return next != null ? next.GetCatalogs() : connection.GetCatalogs();
    }

    public virtual SchemaInfo[] GetSchemas(string catalog) {
      return next != null ? next.GetSchemas(catalog) : connection.GetSchemas(catalog);
    }

    public virtual TableInfo[] GetTables(string catalog, string schema, string table, string[] types) {
      return next != null ? next.GetTables(catalog, schema, table, types) : new TableInfo[0];
    }

    public virtual ColumnInfo[] GetColumns(string catalog, string schema, string table, string column) {
      return next != null ? next.GetColumns(catalog, schema, table, column) : new ColumnInfo[0];
    }

    public virtual PrimaryKeyInfo[] GetPrimaryKeys(string catalog, string schema, string table) {
      return next != null ? next.GetPrimaryKeys(catalog, schema, table) : new PrimaryKeyInfo[0];
    }

    public virtual ForeignKeyInfo[] GetForeignKeys(string catalog, string schema, string table, int keyType) {
      return next != null ? next.GetForeignKeys(catalog, schema, table, keyType) : new ForeignKeyInfo[0];
    }

    public virtual IndexInfo[] GetIndexes(string catalog, string schema, string table) {
      return next != null ? next.GetIndexes(catalog, schema, table) : new IndexInfo[0];
    }

    public virtual SpInfo[] GetProcedures(string catalog, string schema, string procedure) {
      return next != null ? next.GetProcedures(catalog, schema, procedure) : new SpInfo[0];
    }

    public virtual SpParameterInfo[] GetProcedureParameters(string catalog, string schema, string procedure) {
      return next != null ? next.GetProcedureParameters(catalog, schema, procedure) : new SpParameterInfo[0];
    }

    public virtual IDataStatement CreateStatement(SQLQuery query) {
      return next != null ? next.CreateStatement(query) : new DataStatement(connection, query);
    }

    public virtual PreparedResult PrepareQuery(IDataStatement statement) {
      return next != null ? next.PrepareQuery(statement) : null;
    }

    /// <summary>Checks the connection by reading the company's information (ONLINETESTCONNECTION).</summary>
    public virtual void TestConnection() {
      if (next != null) { next.TestConnection(); return; }
      RunOperation(SchemaOperation.KeyPrefix + "ONLINETESTCONNECTION", null, new List<KeyValuePair<string, string>>(), null);
    }

    public virtual void Connect() { if (next != null) next.Connect(); }
    public virtual void Disconnect() { if (next != null) next.Disconnect(); }
    public virtual void Reset() { if (next != null) next.Reset(); else TableSchema.Reset(); }
    public virtual void SetAutoCommit(bool commitOption) { if (next != null) next.SetAutoCommit(commitOption); }

    public virtual void BeginTransaction() {
      if (next != null) { next.BeginTransaction(); return; }
      throw new LoggingException("500", "Transactions are not supported.");
    }

    public virtual void CommitTransaction() { if (next != null) next.CommitTransaction(); }
    public virtual void RollbackTransaction() { if (next != null) next.RollbackTransaction(); }
    public virtual void SetIsolationLevel(int level) { if (next != null) next.SetIsolationLevel(level); }
    public virtual void CancelQuery(IDataStatement statement) { if (next != null) next.CancelQuery(statement); }

    public virtual IResultSet ExecuteQuery(IDataStatement statement, QueryParameterCollection commandParameters, int behavior) {
      if (next != null) return next.ExecuteQuery(statement, commandParameters, behavior);
      SqlParser parser = Parse(statement, commandParameters);
      switch (parser.GetStatementType()) {
        case StatementType.RESETSCHEMACACHE:
          TableSchema.Reset();
          return new ListResultSet(null, null, 0);
        case StatementType.EXEC:
          return ExecuteProcedure(parser);
        case StatementType.SELECT:
          return ExecuteSelect(parser);
        default:
          throw ErrorMessages.CreateError("500", "Attempted to execute an unsupported query: {0}", new object[] { parser.GetOriginal() });
      }
    }

    /// <summary>The statement parsed, every @parameter bound to the value of the same name.</summary>
    protected static SqlParser Parse(IDataStatement statement, QueryParameterCollection parameters) {
      SqlParser parser = new SqlParser(statement.GetQuery().GetQueryText());
      foreach (string name in parser.GetParameterNames()) {
        object value;
        if (parameters == null || !parameters.TryGetValue(name, out value)) {
          throw new LoggingException("500", "The parameter @" + name + " was not given a value.");
        }
        parser.SetParameter(name, value);
      }
      return parser;
    }

    // ---------------- SELECT ----------------

    IResultSet ExecuteSelect(SqlParser parser) {
      QueryEvaluation plan = QueryEvaluatorBase.Create(connection).Plan(parser.GetSelect());
      EvaluationSource first = Fetch(plan.GetSourceQuery());
      EvaluationSource second = null;
      if (plan.HasJoin()) {
        foreach (SqlParser query in plan.GetJoinQueries(first)) {
          EvaluationSource part = Fetch(query);
          if (second == null) second = part; else second.Rows.AddRange(part.Rows);
        }
      }
      EvaluationResult result = plan.Finish(first, second);
      // MaxRows, when positive, caps the rows a SELECT returns.
      int maxRows;
      if (int.TryParse(connection.GetConnectionProperty("maxrows"), NumberStyles.Integer, CultureInfo.InvariantCulture, out maxRows) && maxRows > 0 && result.Rows.Count > maxRows) {
        result.Rows.RemoveRange(maxRows, result.Rows.Count - maxRows);
      }
      var columns = new ColumnInfo[result.Names.Length];
      for (int i = 0; i < columns.Length; i++) columns[i] = new ColumnInfo(result.Names[i], result.DataTypes[i], i + 1);
      return new ListResultSet(columns, result.Rows, -1);
    }

    /// <summary>
    /// The rows of the one table a query names: the operation of its schema's GET script run with the
    /// query, each emitted row read by the table's columns (through the script's result columns when it
    /// sets them).
    /// </summary>
    EvaluationSource Fetch(SqlParser query) {
      string table = query.GetStatement().GetTableName();
      TableSchema schema = TableSchema.Find(connection, table);
      SchemaOperation operation = schema == null || schema.IsProcedure ? null : schema.GetOperation("GET");
      if (operation == null) {
        throw ErrorMessages.CreateError("500", "The table or view '{0}' does not exist.", new object[] { table });
      }
      List<DataRecord> records = RunOperation(operation.Key, query, operation.GetInputs(null), schema.Name);
      ColumnInfo[] columns = schema.GetColumns();
      var names = new string[columns.Length];
      var types = new int[columns.Length];
      for (int i = 0; i < columns.Length; i++) {
        names[i] = columns[i].GetColumnName();
        types[i] = columns[i].GetDataType();
      }
      return new EvaluationSource(names, types, ReadRows(operation, records, names));
    }

    /// <summary>The emitted rows as rows of the named columns: mapped by the operation's result columns, else by name.</summary>
    static List<object[]> ReadRows(SchemaOperation operation, List<DataRecord> records, IList<string> names) {
      var rows = new List<object[]>();
      foreach (DataRecord record in records) {
        List<KeyValuePair<string, string>> mapped = operation.MapRow(n => Emitted(record, n));
        var row = new object[names.Count];
        for (int i = 0; i < row.Length; i++) {
          if (mapped == null) {
            row[i] = Emitted(record, names[i]);
          } else {
            KeyValuePair<string, string> m = mapped.Find(x => string.Equals(x.Key, names[i], StringComparison.OrdinalIgnoreCase));
            row[i] = m.Key == null ? null : m.Value;
          }
        }
        rows.Add(row);
      }
      return rows;
    }

    /// <summary>An emitted row's value of a name (the readers name values in lower case).</summary>
    static string Emitted(DataRecord record, string name) {
      return record.Get(name) ?? record.Get(name.ToLowerInvariant());
    }

    // ---------------- EXECUTE ----------------

    /// <summary>
    /// A stored procedure: the operation of its schema's EXECUTE script run with the procedure's
    /// arguments; the result's columns are the schema's outputs (else the names of the values the
    /// operation emitted, as strings).
    /// </summary>
    IResultSet ExecuteProcedure(SqlParser parser) {
      SqlExecStatement exec = parser.GetExec();
      string name = exec.GetProcedureName();
      TableSchema schema = TableSchema.Find(connection, name);
      SchemaOperation operation = schema == null || !schema.IsProcedure ? null : schema.GetOperation("EXECUTE");
      if (operation == null) {
        throw ErrorMessages.CreateError("500", "The stored procedure '{0}' does not exist.", new object[] { name });
      }
      var arguments = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
      foreach (KeyValuePair<string, SqlExpression> argument in exec.GetArguments()) {
        object value = argument.Value.Evaluate().GetValue();
        arguments[argument.Key] = value == null ? null : value is DateTime ? ((DateTime)value).ToString("yyyy-MM-dd'T'HH:mm:ss", CultureInfo.InvariantCulture) : Convert.ToString(value, CultureInfo.InvariantCulture);
      }
      // Arguments the schema declares no input for are handed on too; the declared inputs, defaults
      // and the script's settings follow them and take their place where they name the same value.
      var inputs = new List<KeyValuePair<string, string>>();
      foreach (KeyValuePair<string, string> argument in arguments) {
        if (argument.Value != null && schema.GetColumn(argument.Key) == null) inputs.Add(argument);
      }
      inputs.AddRange(operation.GetInputs(n => { string v; return arguments.TryGetValue(n, out v) ? v : null; }));
      List<DataRecord> records = RunOperation(operation.Key, parser, inputs, schema.Name);
      var names = new List<string>();
      var types = new List<int>();
      foreach (ColumnInfo column in schema.GetColumns()) {
        names.Add(column.GetColumnName());
        types.Add(column.GetDataType());
      }
      if (names.Count == 0) {
        foreach (DataRecord record in records) {
          foreach (string attribute in record.GetNames()) {
            if (attribute.StartsWith("@") || names.Exists(n => n.Equals(attribute, StringComparison.OrdinalIgnoreCase))) continue;
            names.Add(attribute);
            types.Add(ColumnTypeResolver.STRING);
          }
        }
      }
      var columns = new ColumnInfo[names.Count];
      for (int i = 0; i < columns.Length; i++) columns[i] = new ColumnInfo(names[i], types[i], i + 1);
      return new ListResultSet(columns, ReadRows(operation, records, names), -1);
    }

    // ---------------- operations ----------------

    /// <summary>The type ConnectorSetup.OperationTypes holds under an operation's key (any case), or null.</summary>
    internal static Type FindOperationType(string key) {
      KeyEnumerator keys = ConnectorSetup.OperationTypes.Keys();
      while (keys.MoveNext()) {
        string k = (string)keys.GetCurrent();
        if (string.Equals(k, key, StringComparison.OrdinalIgnoreCase)) return ConnectorSetup.OperationTypes.Get(k);
      }
      return null;
    }

    /// <summary>
    /// Runs the named operation with a new context over the connection, the parsed statement and the
    /// inputs, and returns the rows it emitted. When the operation hands its paging to the page
    /// provider, it is run again for each page, starting where the provider was told to start and
    /// going on while a page asks for the next one.
    /// </summary>
    protected List<DataRecord> RunOperation(string operation, SqlParser query, List<KeyValuePair<string, string>> inputs, string tableName) {
      Type type = FindOperationType(operation);
      if (type == null) {
        throw new OperationNotFoundException("Unable to resolve an operation for " + operation + ".");
      }
      var pager = new QueryPager();
      List<DataRecord> rows = RunOnce(type, query, inputs, tableName, pager, null);
      string token = pager.StartToken();
      while (token != null) {
        pager.ClearNext();
        rows.AddRange(RunOnce(type, query, inputs, tableName, pager, token));
        token = pager.NextToken();
      }
      return rows;
    }

    /// <summary>
    /// One run of the operation, as a TokenRequest: a run refused for an expired or missing access
    /// token is tried once more (with a fresh operation) after the connection's token is renewed.
    /// </summary>
    List<DataRecord> RunOnce(Type type, SqlParser query, List<KeyValuePair<string, string>> inputs, string tableName, QueryPager pager, string pageToken) {
      DataRecord input = ReportFactory.CreateRecord();
      foreach (KeyValuePair<string, string> entry in inputs) input.Set(entry.Key, entry.Value);
      if (pageToken != null) input.Set("rows@next", pageToken);
      OperationContext context = new OperationContext(input);
      context.SetObject("connection", connection);
      context.SetObject("query", query);
      context.SetObject("PageProvider", pager);
      if (tableName != null) context.SetProperty("tableName", tableName);
      var run = new FreshRun(type);
      new QueryProcessorBase.TokenRequest(context, run, input, run).Execute();
      return run.Rows;
    }

    /// <summary>
    /// Runs a new instance of the operation type each time and keeps the rows of the last run, so a
    /// repeated run starts clean.
    /// </summary>
    sealed class FreshRun : IExecutable, IBatchContext {
      readonly Type type;
      public readonly List<DataRecord> Rows = new List<DataRecord>();
      public FreshRun(Type type) { this.type = type; }

      public void Execute(OperationContext context) {
        Rows.Clear();
        ((IExecutable)Activator.CreateInstance(type, true)).Execute(context);
      }

      public void ProcessRecord(DataRecord record) { Rows.Add(record); }
    }
  }

  /// <summary>
  /// The page provider an operation that pages is handed ("PageProvider"): the operation sets the page
  /// size, first start position and limit, and a page that came back full names the next start
  /// position (AK).
  /// </summary>
  internal sealed class QueryPager : IPageControl, IPageProvider {
    private bool configured;
    private int startPage = 1;
    private string next;

    /// <summary>The page size and limit are the operation's own (its "chunksize" and "limit" inputs).</summary>
    public override void SetPageSize(int size) { configured = true; }
    public override void SetStartPage(int page) { startPage = page < 1 ? 1 : page; configured = true; }
    public override void SetLimit(int value) { }
    public void SetOrder(string order) { configured = true; }
    public void SetNextStart(string token) { next = token; }

    /// <summary>The first page's token when the operation handed its paging here, else null.</summary>
    public string StartToken() {
      return configured ? startPage.ToString(CultureInfo.InvariantCulture) : null;
    }

    public void ClearNext() { next = null; }
    public string NextToken() { return string.IsNullOrEmpty(next) ? null : next; }
  }

  /// <summary>The metadata layer: the connection's tables, views, columns and procedures, by type and column name too.</summary>
  internal class MetaDataAccess : BaseDataAccess {
    public MetaDataAccess(IDataConnection connection, IDataAccess next) : base(connection, next) { }

    public override TableInfo[] GetTables(string catalog, string schema, string table, string[] types) {
      var tables = new List<TableInfo>();
      foreach (TableInfo t in connection.GetTables(catalog, schema, table)) {
        if (types == null || Array.IndexOf(types, "TABLE") >= 0) tables.Add(t);
      }
      foreach (TableInfo t in connection.GetViews(catalog, schema, table)) {
        if (types == null || Array.IndexOf(types, "VIEW") >= 0) tables.Add(t);
      }
      return tables.ToArray();
    }

    public override ColumnInfo[] GetColumns(string catalog, string schema, string table, string column) {
      var columns = new List<ColumnInfo>();
      foreach (ColumnInfo c in connection.GetColumns(catalog, schema, table)) {
        if (column == null || ProviderConnection.Like(c.GetColumnName(), column)) columns.Add(c);
      }
      return columns.ToArray();
    }

    public override SpInfo[] GetProcedures(string catalog, string schema, string procedure) {
      return connection.GetProcedures(catalog, schema, procedure);
    }

    public override SpParameterInfo[] GetProcedureParameters(string catalog, string schema, string procedure) {
      return connection.GetProcedureParameters(catalog, schema, procedure);
    }
  }

  /// <summary>
  /// The caching layer: the schemas read are kept (TableSchema) until RESET SCHEMA CACHE or Reset
  /// drops them, so that a view written since is read afresh.
  /// </summary>
  internal class CachingDataAccess2 : BaseDataAccess {
    public CachingDataAccess2(IDataConnection connection, IDataAccess next) : base(connection, next) { }

    public override void Reset() {
      TableSchema.Reset();
      base.Reset();
    }
  }

  /// <summary>The replication layer of the EnhancedQuery chain: it adds nothing the provider's statements use.</summary>
  internal class ReplicationDataAccess : BaseDataAccess {
    public ReplicationDataAccess(IDataConnection connection, IDataAccess next) : base(connection, next) { }
  }

  /// <summary>The outermost layer; the provider's statements need nothing of it beyond the layers below.</summary>
  internal class EnhancedDataAccess : BaseDataAccess {
    public EnhancedDataAccess(IDataConnection connection, IDataAccess next) : base(connection, next) { }
  }
}
