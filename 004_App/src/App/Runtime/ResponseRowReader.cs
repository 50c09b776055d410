// What the JSON reader (RowWriter) and the XML reader (LineItemReader) share: the row path and
// the paths read into every row, where the rows go (a sink, the context's output, or a list),
// and the one column table all rows of a response share.
using System;
using System.Collections;
using System.Collections.Generic;

namespace App.Channels {
  /// <summary>
  /// Turns the nodes of a response found at a row path into rows. A row's columns are named after
  /// their path below the row element, steps joined by "_" and lower-cased (MetaData/CreateTime
  /// gives metadata_createtime, an attribute gives currencyref@name); a name met twice in one row
  /// holds a list of values. All rows share one attribute table (name to value index), so a
  /// rename the receiver makes in it holds for the rows that follow.
  /// </summary>
  internal abstract class ResponseRowReader {
    protected readonly OperationContext context;
    private IReportSink sink;
    private int batchSize;
    private bool pushToContext;
    private bool collectOnly;
    private object responseSource;
    private ItemList<DataRecord> records = new ItemList<DataRecord>();
    private ItemList<DataRecord> batch = new ItemList<DataRecord>();
    private readonly AttributeTable columns = new AttributeTable();
    private int nextIndex;

    /// <summary>The path of the row nodes (/IntuitResponse/QueryResponse/Account).</summary>
    protected string rowPath = "";
    /// <summary>Paths read once a response and put in every row: path to column name.</summary>
    protected readonly List<KeyValuePair<string, string>> pagePaths = new List<KeyValuePair<string, string>>();
    /// <summary>Paths whose nodes are kept whole (their XML or JSON text): path to column name.</summary>
    protected readonly List<KeyValuePair<string, string>> aggregatePaths = new List<KeyValuePair<string, string>>();
    /// <summary>Paths below the row whose nodes each make a row of their own (the lines of a transaction).</summary>
    protected readonly List<string> pushPaths = new List<string>();
    /// <summary>The text received so far by chunks, read at Finish.</summary>
    private string pending;

    protected ResponseRowReader(OperationContext context) {
      this.context = context;
    }

    public void SetSink(IReportSink sink) { this.sink = sink; }
    /// <summary>With no sink, rows go to the context's output (unless CollectOnly).</summary>
    public void SetPushToContext(bool value) { pushToContext = value; }
    /// <summary>Rows are kept for GetRecords only, never pushed.</summary>
    public void SetCollectOnly(bool value) { collectOnly = value; }
    /// <summary>A sink gets its rows in lists of this many (0: one row at a time).</summary>
    public void SetBatchSize(int size) { batchSize = size; }
    /// <summary>What the response came from (the executor's response information).</summary>
    public void SetResponseSource(object source) { responseSource = source; }

    /// <summary>Paths read into every row (path to name) and the path of the row nodes.</summary>
    public void Start(AttributeTable rowColumns, string path, bool push) {
      pagePaths.Clear();
      foreach (KeyValuePair<string, string> entry in Entries(rowColumns)) {
        pagePaths.Add(entry);
      }
      rowPath = path ?? "";
      if (push) {
        pushToContext = true;
      }
    }

    public void SetAggregates(AttributeTable aggregates) {
      aggregatePaths.Clear();
      aggregatePaths.AddRange(Entries(aggregates));
    }

    public void AddPushPath(string path) {
      if (!string.IsNullOrEmpty(path)) {
        pushPaths.Add(TrimPath(path));
      }
    }

    /// <summary>The whole response received so far (chunks arrive cumulatively); it is read at
    /// Finish or GetRecords, once it is complete.</summary>
    public void Receive(string textSoFar) {
      pending = textSoFar;
    }

    /// <summary>Reads a whole response at once with the given row path, then finishes.</summary>
    public void Read(string text, string path) {
      rowPath = path ?? "";
      pending = null;
      ReadText(text);
      Finish();
    }

    /// <summary>Reads what was received by chunks and hands on the last rows of a batch.</summary>
    public void Finish() {
      ReadPending();
      if (sink != null && batch.Count() > 0) {
        ItemList<DataRecord> done = batch;
        batch = new ItemList<DataRecord>();
        sink.ProcessResults(done);
      }
    }

    /// <summary>The rows kept when there is no sink and they were not pushed (what was received
    /// by chunks is read first).</summary>
    public ItemList<DataRecord> GetRecords() {
      ReadPending();
      return records;
    }

    private void ReadPending() {
      if (pending != null) {
        string text = pending;
        pending = null;
        ReadText(text);
      }
    }

    protected abstract void ReadText(string text);

    /// <summary>Makes one row from its fields (in order; a name may come more than once) and sends it on.</summary>
    protected void EmitRow(List<KeyValuePair<string, object>> fields) {
      Dictionary<int, object> slots = new Dictionary<int, object>();
      int width = 0;
      foreach (KeyValuePair<string, object> field in fields) {
        int index = IndexOf(field.Key);
        object existing;
        if (slots.TryGetValue(index, out existing)) {
          // Field values are text (or null), so a list in a slot is the one made here.
          IRowValues list = existing as IRowValues;
          if (list == null) {
            list = new IRowValues();
            list.Add(existing);
            slots[index] = list;
          }
          list.Add(field.Value);
        } else {
          slots[index] = field.Value;
        }
        if (index + 1 > width) {
          width = index + 1;
        }
      }
      IRowValues values = new IRowValues();
      for (int i = 0; i < width; i++) {
        object value;
        slots.TryGetValue(i, out value);
        values.Add(value);
      }
      Send(values);
    }

    private void Send(IRowValues values) {
      if (sink != null) {
        if (batchSize > 0) {
          batch.Add(NewRecord(values));
          if (batch.Count() >= batchSize) {
            ItemList<DataRecord> done = batch;
            batch = new ItemList<DataRecord>();
            sink.ProcessResults(done);
          }
        } else {
          Fill(context.GetCurrentRow(), values);
          sink.ProcessRow(context);
        }
      } else if (pushToContext && !collectOnly) {
        Fill(context.GetCurrentRow(), values);
        context.CommitRow();
      } else {
        records.Add(NewRecord(values));
      }
    }

    private DataRecord NewRecord(IRowValues values) {
      DataRecord record = ReportFactory.CreateRecord();
      Fill(record, values);
      return record;
    }

    private void Fill(DataRecord record, IRowValues values) {
      record.SetDetached(true);
      record.SetAttributes(columns);
      record.SetValues(values);
    }

    /// <summary>The value index of a column name in the shared table, added at the end when new.</summary>
    private int IndexOf(string name) {
      if (columns.ContainsKey((object)name)) {
        object index = columns.Get((object)name);
        if (index is int) {
          return (int)index;
        }
      }
      // A receiver may have added names of its own to the shared table: new ones go past them.
      IDictionaryEnumerator entries = columns.GetEnumerator();
      while (entries.MoveNext()) {
        object index = ((DictionaryEntry)entries.Current).Value;
        if (index is int && (int)index >= nextIndex) {
          nextIndex = (int)index + 1;
        }
      }
      columns.Put(name, (object)nextIndex);
      return nextIndex++;
    }

    /// <summary>The name of a column below the row: its path steps joined by "_", lower-cased.</summary>
    protected static string JoinName(string prefix, string step) {
      string name = step.ToLowerInvariant();
      return string.IsNullOrEmpty(prefix) ? name : prefix + "_" + name;
    }

    protected static string TrimPath(string path) {
      path = path ?? "";
      while (path.Length > 1 && path.EndsWith("/")) {
        path = path.Substring(0, path.Length - 1);
      }
      return path;
    }

    /// <summary>The steps of a path, without empty ones: /json/QueryResponse/ gives json, QueryResponse.</summary>
    protected static List<string> Steps(string path) {
      List<string> steps = new List<string>();
      foreach (string step in (path ?? "").Split('/')) {
        if (step.Length > 0) {
          steps.Add(step);
        }
      }
      return steps;
    }

    protected static bool SamePath(string a, string b) {
      return string.Equals(TrimPath(a), TrimPath(b), StringComparison.OrdinalIgnoreCase);
    }

    protected string AggregateName(string absolutePath) {
      foreach (KeyValuePair<string, string> entry in aggregatePaths) {
        if (SamePath(entry.Key, absolutePath)) {
          return entry.Value.ToLowerInvariant();
        }
      }
      return null;
    }

    protected bool IsPushPath(string absolutePath) {
      foreach (string path in pushPaths) {
        if (SamePath(path, absolutePath)) {
          return true;
        }
      }
      return false;
    }

    private static List<KeyValuePair<string, string>> Entries(AttributeTable table) {
      List<KeyValuePair<string, string>> list = new List<KeyValuePair<string, string>>();
      if (table == null) {
        return list;
      }
      IDictionaryEnumerator entries = table.GetEnumerator();
      while (entries.MoveNext()) {
        DictionaryEntry entry = (DictionaryEntry)entries.Current;
        list.Add(new KeyValuePair<string, string>(Convert.ToString(entry.Key), Convert.ToString(entry.Value)));
      }
      return list;
    }
  }
}
