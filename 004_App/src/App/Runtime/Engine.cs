// The operations' runtime: the context every operation runs with (OperationContext), the records it
// reads and emits (DataRecord over a name table and a value list, IRowValues), running one operation
// from another (BatchSink, IBatchContext), paging (IPageProvider, IPageControl), the connection's
// temp tables (ErrorHandler2), the logging pieces ForwardingLogger writes through (LogTarget,
// LogSink, LogFilter, LogModuleInfo) and the ONLINEADD operation (QuickBooksBatchWriter).
//
// How the data-access layer runs an operation:
//
//   DataRecord input = ReportFactory.CreateRecord();          // the operation's input values
//   input.Set("entityname", "Account");                        // (names are matched in any case)
//   OperationContext context = new OperationContext(input);
//   context.SetObject("connection", connection);               // IConnection + CData.Sql.IDataConnection
//   context.SetObject("query", parser);                        // the parsed statement (SqlParser), or null
//   context.SetObject("PageProvider", pager);                  // optional: IPageProvider (+ IPageControl)
//   context.SetProperty("tableName", "Accounts");              // statement properties (GetProperty)
//   context.Run(operation);                                    // operation.Execute(context)
//   List<DataRecord> rows = context.GetOutputRows();           // every row the operation emitted
//
// An operation reads its inputs with GetValue (the input record: GetInput/GetParameters), its objects
// with Get, fills the current output row (GetCurrentRow, SetAttribute) and emits it with CommitRow;
// after each emit the current row starts empty again (no names, no values). One operation runs another through the
// BatchSink members: ExecuteNext (the other's rows go to an IBatchContext, one ProcessRecord call a
// row, while it runs), ExecuteDirect/RunInlineOnOwnInput (its rows are emitted as this operation's own) and
// ExecuteSubquery (its rows are returned). A sub-operation sees the objects and properties of the
// context it was started from, and the given record as its input. Complete ends an operation with
// a message (GetMessages on the outermost context) and emits the outputs set before it.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Text;
using CData.Sql;

namespace App.Channels {
  /// <summary>An operation: runs with the context it is given and emits its rows through it.</summary>
  internal partial interface IExecutable {
    void Execute(OperationContext context);
  }

  /// <summary>Receives the rows of an operation another operation runs for it (BatchSink.RunWith), one at a time.</summary>
  internal partial interface IBatchContext {
    void ProcessRecord(DataRecord record);
  }

  /// <summary>Runs one operation from another (the members the operations call on their context).</summary>
  internal abstract class BatchSink {
    /// <summary>Runs the operation with parameters as its input; each row it emits goes to receiver.</summary>
    public abstract void RunWith(IExecutable operation, DataRecord parameters, IBatchContext receiver);

    /// <summary>Runs the operation with parameters as its input; the rows it emits are emitted as this context's own.</summary>
    public abstract void RunInline(IExecutable operation, DataRecord parameters);

    /// <summary>Runs the operation with parameters as its input and returns the rows it emitted.</summary>
    public abstract DataRecord[] RunAndCollect(IExecutable operation, DataRecord parameters);

    /// <summary>As RunWith; callerInput is the calling operation's own input the parameters were made from.</summary>
    public void Execute(IExecutable operation, DataRecord parameters, IBatchContext receiver, DataRecord callerInput) { RunWith(operation, parameters, receiver); }

    public void ExecuteNext(IExecutable operation, DataRecord parameters, IBatchContext receiver) { RunWith(operation, parameters, receiver); }

    public void ExecuteDirect(IExecutable operation, DataRecord parameters) { RunInline(operation, parameters); }
  }

  /// <summary>
  /// The context of one operation run: its input record, the objects it is handed ("connection",
  /// "query", "PageProvider", "stream:..."), the statement's properties, the current output row and
  /// where emitted rows go (the outermost context keeps them: GetOutputRows).
  /// </summary>
  internal partial class OperationContext : BatchSink {
    private readonly OperationContext parent;
    private readonly DataRecord input;
    private readonly DataRecord properties;
    private readonly Dictionary<string, object> objects = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
    private readonly Action<DataRecord> emit;
    private readonly List<DataRecord> output = new List<DataRecord>();
    private readonly List<string> messages = new List<string>();
    private DataRecord current = new DataRecord();

    /// <summary>An outermost context over the input values (a new empty record when null); emitted rows are kept.</summary>
    public OperationContext(DataRecord input) {
      this.input = input ?? new DataRecord();
      properties = new DataRecord();
      emit = output.Add;
    }

    /// <summary>A sub-operation's context: the parent's objects and properties, its own input, rows to emit.</summary>
    private OperationContext(OperationContext parent, DataRecord input, Action<DataRecord> emit) {
      this.parent = parent;
      this.input = input ?? new DataRecord();
      properties = parent.properties;
      this.emit = emit;
    }

    // ---- set up by the caller

    public void SetObject(string name, object value) { objects[name] = value; }

    public void SetProperty(string name, string value) { properties.Set(name, value); }

    /// <summary>Runs the operation with this context.</summary>
    public void Run(IExecutable operation) { operation.Execute(this); }

    /// <summary>The rows emitted so far (outermost context).</summary>
    public List<DataRecord> GetOutputRows() { return output; }

    /// <summary>The messages operations added (Complete), on the outermost context.</summary>
    public List<string> GetMessages() { return parent != null ? parent.GetMessages() : messages; }

    // ---- read by the operation

    /// <summary>An object handed to the operation (own first, then the contexts it was started from), or null.</summary>
    public object Get(string name) {
      object value;
      if (name != null && objects.TryGetValue(name, out value)) return value;
      return parent != null ? parent.Get(name) : null;
    }

    /// <summary>The operation's input record.</summary>
    public DataRecord GetParameters() { return input; }

    public DataRecord GetInput() { return input; }

    /// <summary>An input value (the first when it has several), or null.</summary>
    public string GetValue(string name) { return input.Get(name); }

    /// <summary>How many values an input has.</summary>
    public int GetValueCount(string name) { return input.GetCount(name); }

    /// <summary>The index-th value of an input.</summary>
    public string GetValueAt(string name, int index) { return input.GetAt(name, index); }

    /// <summary>The statement's properties (e.g. "tableName").</summary>
    public DataRecord GetProperties() { return properties; }

    public string GetProperty(string name) { return properties.Get(name); }

    /// <summary>A new empty record.</summary>
    public DataRecord CreateRecord() { return new DataRecord(); }

    // ---- output

    /// <summary>The row being filled; emitted by CommitRow.</summary>
    public DataRecord GetCurrentRow() { return current; }

    /// <summary>Sets a value of the current output row; a name ending in '#' adds one more value to that name.</summary>
    public void SetAttribute(string name, string value) {
      if (name.EndsWith("#")) {
        name = name.Substring(0, name.Length - 1);
        current.SetAt(name, value, current.GetCount(name));
      } else current.Set(name, value);
    }

    /// <summary>Emits the current row and starts an empty one (detached as the emitted one was).</summary>
    public void CommitRow() {
      DataRecord row = current;
      current = new DataRecord();
      current.SetDetached(row.IsDetached());
      emit(row);
    }

    /// <summary>
    /// Ends the operation's output with a message for the caller (e.g. "Schema: X.rsd", "The schema ...
    /// was created."): the message is added and the current row, when it holds values (the outputs
    /// set before), is emitted.
    /// </summary>
    public void Complete(string title, string text) {
      GetMessages().Add(string.IsNullOrEmpty(title) ? text : title + ": " + text);
      if (current.GetNames().Length > 0) CommitRow();
    }

    // ---- running other operations

    public override void RunWith(IExecutable operation, DataRecord parameters, IBatchContext receiver) {
      new OperationContext(this, parameters, receiver.ProcessRecord).Run(operation);
    }

    public override void RunInline(IExecutable operation, DataRecord parameters) {
      new OperationContext(this, parameters, emit).Run(operation);
    }

    public override DataRecord[] RunAndCollect(IExecutable operation, DataRecord parameters) {
      List<DataRecord> rows = new List<DataRecord>();
      new OperationContext(this, parameters, rows.Add).Run(operation);
      return rows.ToArray();
    }

    public DataRecord[] ExecuteSubquery(IExecutable operation, DataRecord parameters) { return RunAndCollect(operation, parameters); }

    /// <summary>Runs the operation with this context's own input; its rows are emitted as this context's.</summary>
    public void RunInlineOnOwnInput(IExecutable operation) { RunInline(operation, input); }
  }

  /// <summary>
  /// A row or a set of named values: a name table (AttributeTable: name, any case, to value index;
  /// rows read from one response share one table) over a value list (IRowValues). A slot holds one
  /// value, or an IRowValues when the name has several values. "name#2" reads the second value of a
  /// name when no value is called so itself. Names whose slot is empty are not listed.
  /// </summary>
  internal partial class DataRecord {
    private AttributeTable attributes = new AttributeTable();
    private IRowValues values = new IRowValues();
    private bool detached;

    // ---- names

    /// <summary>The value index of a name, -1 when it has none.</summary>
    public int IndexOf(string name) {
      if (name == null || !attributes.ContainsKey(name)) return -1;
      object index = attributes.Get(name);
      return index is int ? (int)index : -1;
    }

    /// <summary>The names that hold a value, in the table's order.</summary>
    public string[] GetNames() {
      List<string> names = new List<string>();
      IDictionaryEnumerator e = attributes.GetEnumerator();
      while (e.MoveNext()) {
        DictionaryEntry entry = (DictionaryEntry)e.Current;
        if (entry.Value is int && Slot((int)entry.Value) != null) names.Add(Convert.ToString(entry.Key));
      }
      return names.ToArray();
    }

    public string[] GetColumnNames() { return GetNames(); }

    /// <summary>The names matching a pattern where "*" stands for any text (any case).</summary>
    public string[] GetNames(string pattern) {
      List<string> names = new List<string>();
      foreach (string name in GetNames()) {
        if (Like(name, pattern)) names.Add(name);
      }
      return names.ToArray();
    }

    static bool Like(string text, string pattern) {
      string[] parts = (pattern ?? "").Split('*');
      if (parts.Length == 1) return string.Equals(text, pattern, StringComparison.OrdinalIgnoreCase);
      int pos = 0;
      for (int i = 0; i < parts.Length; i++) {
        string part = parts[i];
        if (i == 0) {
          if (!text.StartsWith(part, StringComparison.OrdinalIgnoreCase)) return false;
          pos = part.Length;
        } else if (i == parts.Length - 1) {
          return text.Length - part.Length >= pos && text.EndsWith(part, StringComparison.OrdinalIgnoreCase);
        } else {
          int at = text.IndexOf(part, pos, StringComparison.OrdinalIgnoreCase);
          if (at < 0) return false;
          pos = at + part.Length;
        }
      }
      return true;
    }

    // ---- reading

    /// <summary>The (first) value of a name as text, or null; "name#n" gives the n-th value of name.</summary>
    public string Get(string name) {
      int index = IndexOf(name);
      if (index < 0 && name != null) {
        int hash = name.LastIndexOf('#');
        int n;
        if (hash > 0 && int.TryParse(name.Substring(hash + 1), out n) && n > 0) return GetAt(name.Substring(0, hash), n - 1);
      }
      return GetAt(index, 0);
    }

    public string GetValue(string name) { return Get(name); }

    /// <summary>The (first) value at a value index as text, or null.</summary>
    public string Get(int index) { return GetAt(index, 0); }

    /// <summary>The index-th value of a name as text, or null.</summary>
    public string GetAt(string name, int index) { return GetAt(IndexOf(name), index); }

    /// <summary>How many values a name has (0 when it has none).</summary>
    public int GetCount(string name) {
      object slot = Slot(IndexOf(name));
      if (slot == null) return 0;
      IRowValues list = slot as IRowValues;
      return list != null ? list.Count() : 1;
    }

    string GetAt(int slotIndex, int index) {
      object slot = Slot(slotIndex);
      IRowValues list = slot as IRowValues;
      object value = list != null ? (index < list.Count() ? list.Get(index) : null) : (index == 0 ? slot : null);
      return value == null ? null : value as string ?? Convert.ToString(value, System.Globalization.CultureInfo.InvariantCulture);
    }

    object Slot(int index) {
      return index >= 0 && index < values.Count() ? values.Get(index) : null;
    }

    // ---- writing

    /// <summary>Sets a name to this one value (added at the end when new).</summary>
    public void Set(string name, string value) { SetSlot(Allocate(name), value); }

    public void SetValue(string name, string value) { Set(name, value); }

    /// <summary>Sets the index-th value of a name; index equal to the count adds one more value.</summary>
    public void SetAt(string name, string value, int index) {
      int slotIndex = Allocate(name);
      object slot = Slot(slotIndex);
      IRowValues list = slot as IRowValues;
      if (list == null) {
        if (index == 0) { SetSlot(slotIndex, value); return; }
        list = new IRowValues();
        if (slot != null) list.Add(slot);
        SetSlot(slotIndex, list);
      }
      while (list.Count() <= index) list.Add(null);
      list.Set(value, index);
    }

    /// <summary>Removes a name's values (null: all names); a shared name table is not changed.</summary>
    public void Remove(string name) {
      if (name == null) {
        attributes = new AttributeTable();
        values = new IRowValues();
        return;
      }
      int index = IndexOf(name);
      if (index < 0) return;
      AttributeTable own = new AttributeTable();
      IDictionaryEnumerator e = attributes.GetEnumerator();
      while (e.MoveNext()) {
        DictionaryEntry entry = (DictionaryEntry)e.Current;
        if (!string.Equals(Convert.ToString(entry.Key), name, StringComparison.OrdinalIgnoreCase)) own.Put(entry.Key, entry.Value);
      }
      attributes = own;
      SetSlot(index, null);
    }

    int Allocate(string name) {
      int index = IndexOf(name);
      if (index >= 0) return index;
      index = values.Count();
      IDictionaryEnumerator e = attributes.GetEnumerator();
      while (e.MoveNext()) {
        object v = ((DictionaryEntry)e.Current).Value;
        if (v is int && (int)v >= index) index = (int)v + 1;
      }
      attributes.Put(name, index);
      return index;
    }

    void SetSlot(int index, object value) {
      while (values.Count() <= index) values.Add(null);
      values.Set(value, index);
    }

    // ---- the parts

    /// <summary>The name table (name to value index).</summary>
    public AttributeTable GetAttributes() { return attributes; }

    public void SetAttributes(AttributeTable table) { attributes = table ?? new AttributeTable(); }

    /// <summary>The value list.</summary>
    public IRowValues GetValues() { return values; }

    public void SetValues(IRowValues list) { values = list ?? new IRowValues(); }

    /// <summary>Whether the record holds a row of its own (not the reader's current row).</summary>
    public bool IsDetached() { return detached; }

    public void SetDetached(bool value) { detached = value; }
  }

  /// <summary>The values of a row, or the several values of one name (a list of objects).</summary>
  internal partial class IRowValues : IEnumerable {
    private readonly List<object> items = new List<object>();

    public void Add(object value) { items.Add(value); }

    public void Clear() { items.Clear(); }

    public int Count() { return items.Count; }

    public object Get(int index) { return items[index]; }

    public void Set(object value, int index) { items[index] = value; }

    public void Insert(int index, object value) { items.Insert(index, value); }

    public void RemoveAt(int index) { items.RemoveAt(index); }

    /// <summary>The last value, or null.</summary>
    public object Last() { return items.Count == 0 ? null : items[items.Count - 1]; }

    public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
  }

  /// <summary>What a paging operation hands on: the next start position (SetNextStart) and that it pages in order.</summary>
  internal partial interface IPageProvider {
    /// <summary>Asks for the page starting at this position next.</summary>
    void SetNextStart(string nextStart);
    void SetOrder(string order);
  }

  /// <summary>The first page of a paging operation: page size, start position and row limit.</summary>
  internal abstract partial class IPageControl {
    public abstract void SetPageSize(int size);
    public abstract void SetStartPage(int page);
    public abstract void SetLimit(int limit);

    /// <summary>
    /// The start position a next-page token names ("501", or "501:480" with the page size, which goes to
    /// info[0]); 1 when the token is unreadable.
    /// </summary>
    public static int ParsePageToken(string token, int[] info) {
      string[] parts = (token ?? "").Split(':');
      int start, size;
      if (info != null && info.Length > 0 && parts.Length > 1 && int.TryParse(parts[1].Trim(), out size)) info[0] = size;
      return int.TryParse(parts[0].Trim(), out start) && start > 0 ? start : 1;
    }
  }

  /// <summary>The bulk operations a table supports (DbOptions.CustomizedCapabilities).</summary>
  internal partial interface ICapabilities {
    string[] GetBulkOperations(string table, string catalog, string schema);
  }

  /// <summary>
  /// The connection's temp tables (#TEMP...), which the statements that take their rows from one read.
  /// No statement this provider runs writes one, so a temp table has no rows.
  /// </summary>
  internal partial class ErrorHandler2 {
    /// <summary>A reader over a temp table's rows.</summary>
    public DataReader Open(SqlTable table) {
      return new DataReader(new DataTable(table.GetName()));
    }
  }

  // ---- logging (ForwardingLogger writes through a LogTarget)

  /// <summary>Where log lines end up besides the target's file: a writer.</summary>
  internal partial class LogSink {
    private readonly TextWriter writer;
    public LogSink(TextWriter writer) { this.writer = writer; }
    public void Write(string line) { lock (writer) { writer.WriteLine(line); writer.Flush(); } }
  }

  /// <summary>Which levels a target writes: from MinLevel to MaxLevel.</summary>
  internal partial class LogFilter {
    public int MinLevel;
    public int MaxLevel = int.MaxValue;
    public LogFilter(int minLevel, int maxLevel) { MinLevel = minLevel; MaxLevel = maxLevel; }
    public bool Allows(int level) { return level >= MinLevel && level <= MaxLevel; }
  }

  /// <summary>
  /// A log file (Logfile) written up to a verbosity (Verbosity), plus any sinks attached; each line
  /// carries the time, the source and the title set on it.
  /// </summary>
  internal partial class LogTarget {
    static readonly Dictionary<int, LogTarget> open = new Dictionary<int, LogTarget>();
    static int lastId;

    private readonly string path;
    private readonly int verbosity;
    private readonly int id;
    private readonly List<LogSink> sinks = new List<LogSink>();
    private LogFilter filter;
    private string modules = "";
    private string source = "";
    private string title = "";

    public LogTarget(string path, int verbosity) {
      this.path = path;
      this.verbosity = verbosity;
      lock (open) { id = ++lastId; open[id] = this; }
    }

    /// <summary>The highest level written.</summary>
    public int GetVerbosity() { return verbosity; }

    public void AddSink(LogSink sink) { if (sink != null) sinks.Add(sink); }

    public void SetFilter(LogFilter value) { filter = value; }

    /// <summary>The modules written, ";"-separated (empty: all).</summary>
    public void SetModules(string value) { modules = value ?? ""; }
    public string GetModules() { return modules; }

    public void SetSource(string value) { source = value ?? ""; }

    public void SetTitle(string value) { title = value ?? ""; }

    /// <summary>Writes a line at a level.</summary>
    public void Write(int level, string text) {
      if (level > verbosity || (filter != null && !filter.Allows(level))) return;
      string line = DateTime.Now.ToString("yyyy-MM-dd'T'HH:mm:ss.fff") + " [" + level + "] " + (source.Length > 0 ? "[" + source + "] " : "") + (title.Length > 0 ? "[" + title + "] " : "") + text;
      if (!string.IsNullOrEmpty(path)) {
        lock (open) { File.AppendAllText(path, line + Environment.NewLine); }
      }
      foreach (LogSink sink in sinks) sink.Write(line);
    }

    public int GetId() { return id; }

    /// <summary>Releases a target by its id: nothing more is written to its sinks.</summary>
    public static void Release(int targetId) {
      LogTarget t;
      lock (open) {
        if (!open.TryGetValue(targetId, out t)) return;
        open.Remove(targetId);
      }
      t.sinks.Clear();
    }
  }

  /// <summary>A log line's module: its name, a title and the id of the object that logs.</summary>
  internal partial class LogModuleInfo : ILogModule {
    private readonly string name;
    private string title;
    private readonly string objectId;

    public LogModuleInfo(string name, string title) : this(name, title, null) { }

    private LogModuleInfo(string name, string title, string objectId) {
      this.name = name;
      this.title = title;
      this.objectId = objectId;
    }

    public string Name() { return name; }

    public string GetObjectId() { return objectId; }

    /// <summary>The same module stamped with an object id.</summary>
    public ILogModule WithObjectId(string id) { return new LogModuleInfo(name, title, id); }

    public string GetTitle() { return title; }
    public void SetTitle(string value) { title = value; }

    /// <summary>"[name] [id] title: " before the message.</summary>
    public void Build(StringBuilder sb) {
      sb.Append('[').Append(name).Append("] ");
      if (!string.IsNullOrEmpty(objectId)) sb.Append('[').Append(objectId).Append("] ");
      if (!string.IsNullOrEmpty(title)) sb.Append(title).Append(": ");
    }
  }

  /// <summary>
  /// ONLINEADD: an INSERT sent as the entity's XML (qbippAddObject), one result row an inserted
  /// record, the columns a batch reports by added to each.
  /// </summary>
  internal class QuickBooksBatchWriter : QueryProcessorBase, IExecutable, IBatchContext {
    public void Execute(OperationContext context) {
      Initialize(context);
      if (ValueHelper.IsNullOrEmpty(Parameters.Get("companyid"))) {
        throw ErrorMessages.CreateError("500", "The CompanyID must be specified in order to communicate with QuickBooks Online.", new object[0]);
      }
      string tableName = Parser.GetStatement().GetTableName();
      SqlQueryTranslator translator = new SqlQueryTranslator();
      translator.SetTableInfo(TableInfo);
      translator.SetSchema(GetTable(context, tableName));
      translator.SetCountryCode(Connection.GetConnectionProperty("CountryCode"));
      ErrorSink = Connection.GetTempTables();
      if (ObjectType.Equals("IPPEntity")) {
        translator.SetContext(ErrorSink);
      }
      translator.ExecuteStatement(Parser, Parameters, context, false);
      Parameters.Set("isInsert", "true");
      Items.Clear();
      context.RunWith(Cache.Get("qbippAddObject"), Parameters, this);
      ProcessCounts(false);
    }

    /// <summary>Each returned row stands for one inserted record.</summary>
    public void ProcessRecord(DataRecord row) {
      row.Set("@affectedrows", "1");
      Items.Add(row);
    }
  }

  internal partial class QueryEvaluatorBase {}
  internal partial class QboSettingsBase {}
}
