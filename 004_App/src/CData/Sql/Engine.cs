// The small CData.Sql result types the data-access interfaces name (QuickBooksOnlineEx3.ddx.g.cs):
// a prepared statement's shape, warnings, the next page of a result, a formula's result type, and the
// module a log line belongs to. SQLQuery: a statement's text; QueryParameterCollection: its
// parameter values by name.
using System;
using System.Collections.Generic;
using System.Text;

namespace CData.Sql {
  /// <summary>What preparing a statement tells: its result columns and the parameters it takes.</summary>
  public partial class PreparedResult {
    private readonly ColumnInfo[] columns;
    private readonly string[] parameterNames;

    public PreparedResult(ColumnInfo[] columns, string[] parameterNames) {
      this.columns = columns ?? new ColumnInfo[0];
      this.parameterNames = parameterNames ?? new string[0];
    }

    public ColumnInfo[] GetColumns() { return columns; }
    public string[] GetParameterNames() { return parameterNames; }
  }



  /// <summary>A warning a statement gave besides its result.</summary>
  public partial class SQLWarning {
    private readonly string code;
    private readonly string message;

    public SQLWarning(string code, string message) {
      this.code = code;
      this.message = message;
    }

    public string GetCode() { return code; }
    public string GetMessage() { return message; }
    public override string ToString() { return string.IsNullOrEmpty(code) ? message : code + ": " + message; }
  }

  /// <summary>Where the next page of a result starts (null token: there is none).</summary>
  public partial class PageInfo {
    private readonly string token;

    public PageInfo(string token) { this.token = token; }

    public string GetToken() { return token; }
    public bool HasNext() { return !string.IsNullOrEmpty(token); }
  }

  /// <summary>The type of a formula's result: a data type code and size.</summary>
  public partial class ResultDataType {
    private readonly int dataType;
    private readonly int size;

    public ResultDataType(int dataType, int size) {
      this.dataType = dataType;
      this.size = size;
    }

    public int GetDataType() { return dataType; }
    public int GetSize() { return size; }
  }

  /// <summary>The module a log line belongs to: its name, and what it writes before the message.</summary>
  public partial interface ILogModule {
    string Name();
    void Build(StringBuilder sb);
  }
  public partial class SQLQuery {
    private readonly string queryText;

    public SQLQuery(string queryText) { this.queryText = queryText ?? ""; }

    public string GetQueryText() { return queryText; }

    public override string ToString() { return queryText; }
  }

  /// <summary>Parameter values by name (without '@', any case), in the order added.</summary>
  public partial class QueryParameterCollection {
    private readonly List<KeyValuePair<string, object>> items = new List<KeyValuePair<string, object>>();

    public void Add(string name, object value) {
      items.Add(new KeyValuePair<string, object>(Bare(name), value));
    }

    public int Count { get { return items.Count; } }

    public bool TryGetValue(string name, out object value) {
      string bare = Bare(name);
      foreach (KeyValuePair<string, object> item in items) {
        if (string.Equals(item.Key, bare, StringComparison.OrdinalIgnoreCase)) { value = item.Value; return true; }
      }
      value = null;
      return false;
    }

    static string Bare(string name) {
      return (name ?? "").TrimStart('@', ':');
    }
  }
}
