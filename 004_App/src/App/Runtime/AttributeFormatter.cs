// AttributeFormatter's schema members: the operations' lookups of a table's TableInfo, columns and
// TableSchema (App/Runtime/Schema.cs) through their context or connection, column type codes for
// request bodies, and the small per-connection store of values one operation leaves for another.
// The criteria members are in App/Runtime/Criteria.cs.
using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using CData.Sql;

namespace App.Channels {
  internal static partial class AttributeFormatter {
    // ---- tables and columns through an operation's context, its connection or the query evaluator's

    /// <summary>A table's TableInfo; when required, a LoggingException if there is no such table, else null.</summary>
    public static TableInfo GetTableInfo(OperationContext context, string tableName, bool required) {
      TableSchema t = required ? TableSchema.Get(context, tableName) : TableSchema.Find(context, tableName);
      return t == null ? null : t.Info;
    }

    /// <summary>The same through the connection (the query evaluator's Schema); catalog and schema are the connection's own.</summary>
    public static TableInfo GetTableInfo(IDataConnection connection, string catalog, string schema, string tableName, bool required, bool viewsOnly) {
      TableSchema t = required ? TableSchema.Get(connection, tableName) : TableSchema.Find(connection, tableName);
      if (t == null || (viewsOnly && !t.Info.IsView())) return null;
      return t.Info;
    }

    /// <summary>A table's TableSchema through the connection; a LoggingException if there is none.</summary>
    public static TableSchema GetEntityType(IDataConnection connection, string tableName) {
      return TableSchema.Get(connection, tableName);
    }

    /// <summary>A table's TableSchema through an operation's context; a LoggingException if there is none.</summary>
    public static TableSchema GetTableSchema(OperationContext context, string tableName) {
      return TableSchema.Get(context, tableName);
    }

    /// <summary>A table's columns through an operation's context.</summary>
    public static ColumnInfo[] GetTableColumns(OperationContext context, string tableName) {
      return TableSchema.Get(context, tableName).GetColumns();
    }

    /// <summary>A table's columns through the connection.</summary>
    public static ColumnInfo[] GetEntityColumns(IConnection connection, string tableName) {
      return TableSchema.Get(connection, tableName).GetColumns();
    }

    /// <summary>The column (or input) of that name in a schema, any case; null when there is none or no schema.</summary>
    public static ColumnInfo GetColumnInfo(string columnName, TableSchema schema) {
      return schema == null ? null : schema.GetColumn(columnName);
    }

    /// <summary>
    /// Whether the table registry lists its tables: when the context asks for the whole table list,
    /// i.e. names no one table ("tableName" empty).
    /// </summary>
    public static bool ShouldListTables(OperationContext context) {
      return ValueHelper.IsNullOrEmpty(context.GetProperty("tableName"));
    }

    /// <summary>
    /// For an aggregate column: adds its path (the column's extra info pathInfo) under pathName and
    /// its name under nameName to the parameters; both names end in "#", so each call adds one more
    /// value to them.
    /// </summary>
    public static void SetAggregatePath(ColumnInfo column, DataRecord parameters, string pathInfo, string pathName, string nameName) {
      string path = column.GetExtraInfo(pathInfo);
      if (ValueHelper.IsNullOrEmpty(path)) return;
      Append(parameters, pathName, path);
      Append(parameters, nameName, column.GetColumnName());
    }

    /// <summary>"name#" adds one more value to name; any other name is set.</summary>
    static void Append(DataRecord record, string name, string value) {
      if (!name.EndsWith("#")) { record.Set(name, value); return; }
      name = name.Substring(0, name.Length - 1);
      record.SetAt(name, value, record.GetCount(name));
    }

    /// <summary>
    /// Gives each row the pseudo columns a batch reports by (BatchNumber, ErrorStatusElement, the
    /// keys), empty where the row has no value, so that the rows written to the error handler's
    /// table all carry them.
    /// </summary>
    public static void FillPseudoColumns(ColumnInfo[] pseudoColumns, ErrorHandler2 errorHandler, ColumnList<DataRecord> rows) {
      if (pseudoColumns == null || rows == null) return;
      for (int i = 0; i < rows.Count(); i++) {
        DataRecord row = rows.Get(i);
        foreach (ColumnInfo c in pseudoColumns) {
          if (row.Get(c.GetColumnName()) == null) row.Set(c.GetColumnName(), "");
        }
      }
    }

    // ---- value kinds of request bodies (ColumnTypes<ColumnType>)

    /// <summary>How JsonWriter writes a value of a column data type: numbers and booleans bare, anything else as fallback says.</summary>
    public static int ToColumnType(int dataType, int fallback) {
      switch (dataType) {
        case ColumnTypeResolver.BOOLEAN:
          return ColumnTypes<ColumnType>.Boolean;
        case ColumnTypeResolver.DECIMAL: case ColumnTypeResolver.DOUBLE: case ColumnTypeResolver.FLOAT:
        case ColumnTypeResolver.INT: case ColumnTypeResolver.LONG: case ColumnTypeResolver.SMALLINT: case ColumnTypeResolver.TINYINT:
          return ColumnTypes<ColumnType>.Number;
        default:
          return fallback;
      }
    }

    // ---- the values one operation leaves for another on the same connection (e.g. "inactiveids")

    static readonly ConditionalWeakTable<object, Dictionary<string, object>> stores = new ConditionalWeakTable<object, Dictionary<string, object>>();

    /// <summary>The store of the context's connection (of the context itself when it has none).</summary>
    public static Dictionary<string, object> GetSharedValues(OperationContext context) {
      object owner = context.Get("connection") ?? context;
      return stores.GetValue(owner, k => new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase));
    }

    /// <summary>A stored value, or null.</summary>
    public static object GetSharedValue(Dictionary<string, object> store, string name) {
      object value;
      lock (store) return store.TryGetValue(name, out value) ? value : null;
    }

    /// <summary>Stores a value; null removes it.</summary>
    public static void SetSharedValue(Dictionary<string, object> store, string name, object value) {
      lock (store) {
        if (value == null) store.Remove(name); else store[name] = value;
      }
    }

    /// <summary>The connection an operation's HTTP request takes its proxy, firewall and timeout settings from.</summary>
    public static IConnection GetRequestConnection(OperationContext context) {
      return context.Get("connection") as IConnection;
    }
  }
}
