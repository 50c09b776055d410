// The metadata objects of the CData.Sql interfaces (IDataAccess, IDataConnection, IResultSet):
// catalogs, schemas, tables and views, columns, procedures and their parameters. A table's or a
// column's "extra info" is the set of named values its schema file carries beyond the standard
// ones (the "other:*" attributes of a .rsd file, e.g. other:entityname, other:filtername).
// Data type codes are those of App.Channels.ColumnTypeResolver (3 boolean, 5 date, 6 datetime,
// 7 decimal, 8 double, 11 int, 12 long, 16 string, ...).
using System;
using System.Collections.Generic;

namespace CData.Sql {
  /// <summary>Named extra information, kept in the order it was given; names compare without regard to case.</summary>
  public class ExtraInfoSet : IExtraInfo {
    /// <summary>
    /// Names in the order they were first set. Dictionary enumeration order is not specified, so
    /// ListExtraInfoNames reads this list instead of the dictionary's keys.
    /// </summary>
    private readonly List<string> names = new List<string>();
    /// <summary>
    /// The keys compare without regard to case, so "other:EntityName" and "OTHER:entityname" are
    /// one entry. SetExtraInfo relies on this when it decides whether a name is new.
    /// </summary>
    private readonly Dictionary<string, string> values = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);

    /// <summary>
    /// The value of a name, or null when there is none. A name asked for without its "other:"
    /// prefix finds the value given with it, and the other way round.
    /// </summary>
    public string GetExtraInfo(string infoName) {
      // A null name gives null before any lookup, because a Dictionary throws on a null key.
      if (infoName == null) return null;
      string value;
      // A value stored under exactly the asked-for name (ignoring case) takes precedence over one
      // stored under the prefixed or unprefixed form.
      if (values.TryGetValue(infoName, out value)) return value;
      const string Prefix = "other:";
      // The prefix is toggled once, with no further retry. For example, "EntityName" is next tried
      // as "other:EntityName", and "Other:filtername" drops its first six characters and is tried
      // as "filtername". An empty name is tried as "other:".
      string other = infoName.StartsWith(Prefix, StringComparison.OrdinalIgnoreCase) ? infoName.Substring(Prefix.Length) : Prefix + infoName;
      return values.TryGetValue(other, out value) ? value : null;
    }

    /// <summary>
    /// List.ToArray returns a new array, so a caller changing the result does not change this set.
    /// </summary>
    public string[] ListExtraInfoNames() {
      return names.ToArray();
    }

    /// <summary>
    /// Setting a name already present in any case replaces only its value. The first spelling and
    /// its position in the list stay. "x" and "other:x" are stored as separate entries, and
    /// GetExtraInfo then prefers whichever matches the asked-for name exactly. A null name throws
    /// from ContainsKey.
    /// </summary>
    public void SetExtraInfo(string infoName, string value) {
      if (!values.ContainsKey(infoName)) names.Add(infoName);
      values[infoName] = value;
    }
  }

  public partial class ColumnInfo : ExtraInfoSet {
    /// <summary>
    /// The location parts start as "", so their getters return non-null when a constructor that
    /// omits them is used. columnName is kept as given and may be null.
    /// </summary>
    private string catalogName = "", schemaName = "", tableName = "", columnName, columnLabel;
    /// <summary>
    /// dataType starts at 16, the string code, until a constructor or SetDataType sets it. The
    /// size, precision, scale and ordinal all start at 0.
    /// </summary>
    private int dataType = 16, ordinal, columnSize, precision, scale;
    /// <summary>
    /// A column counts as nullable unless SetIsNullable(false) is called. The other flags start
    /// false.
    /// </summary>
    private bool isKey, isReadonly, isNullable = true, isHidden;
    private string description = "", reference = "";

    /// <summary>
    /// Only a null label falls back to the column name. An empty label is kept as "".
    /// </summary>
    public ColumnInfo(string columnName, string columnLabel) {
      this.columnName = columnName;
      this.columnLabel = columnLabel ?? columnName;
    }

    /// <summary>
    /// This chains to the two-string constructor, so the label always equals the column name here.
    /// </summary>
    public ColumnInfo(string columnName, int dataType, int ordinal) : this(columnName, columnName) {
      this.dataType = dataType;
      this.ordinal = ordinal;
    }

    /// <summary>
    /// This runs both earlier constructors first, then turns null catalog, schema or table names
    /// into "".
    /// </summary>
    public ColumnInfo(string catalogName, string schemaName, string tableName, string columnName, int dataType, int ordinal)
      : this(columnName, dataType, ordinal) {
      this.catalogName = catalogName ?? "";
      this.schemaName = schemaName ?? "";
      this.tableName = tableName ?? "";
    }

    public string GetCatalogName() { return catalogName; }
    public string GetSchemaName() { return schemaName; }
    public string GetTableName() { return tableName; }
    public string GetColumnName() { return columnName; }
    public string GetColumnLabel() { return columnLabel; }
    public int GetDataType() { return dataType; }
    public int GetOrdinal() { return ordinal; }
    public int GetColumnSize() { return columnSize; }
    public int GetPrecision() { return precision; }
    public int GetScale() { return scale; }
    public bool GetIsKey() { return isKey; }
    public bool GetIsReadonly() { return isReadonly; }
    public bool GetIsNullable() { return isNullable; }
    public bool GetIsHidden() { return isHidden; }
    public string GetDescription() { return description; }
    public string GetReference() { return reference; }

    /// <summary>
    /// The setters do not check their values, so any int is accepted as a data type code or size.
    /// </summary>
    public void SetDataType(int value) { dataType = value; }
    public void SetOrdinal(int value) { ordinal = value; }
    public void SetColumnSize(int value) { columnSize = value; }
    public void SetPrecision(int value) { precision = value; }
    public void SetScale(int value) { scale = value; }
    public void SetIsKey(bool value) { isKey = value; }
    public void SetIsReadonly(bool value) { isReadonly = value; }
    public void SetIsNullable(bool value) { isNullable = value; }
    public void SetIsHidden(bool value) { isHidden = value; }
    /// <summary>
    /// Null becomes "", matching the initial values, so GetDescription and GetReference never
    /// return null.
    /// </summary>
    public void SetDescription(string value) { description = value ?? ""; }
    public void SetReference(string value) { reference = value ?? ""; }

    /// <summary>
    /// This returns the bare column name, which is null if the column was built with a null name.
    /// </summary>
    public override string ToString() { return columnName; }
  }

  public partial class TableInfo : ExtraInfoSet {
    /// <summary>
    /// All fields are fixed at construction. Unlike the others, tableName is not turned from null
    /// into "".
    /// </summary>
    private readonly string catalogName, schemaName, tableName, tableType, description;

    /// <summary>tableType is "TABLE" or "VIEW".</summary>
    public TableInfo(string catalogName, string schemaName, string tableName, string tableType, string description) {
      // Null catalog, schema and description become "". A null table type becomes "TABLE", so
      // IsView is false for it.
      this.catalogName = catalogName ?? "";
      this.schemaName = schemaName ?? "";
      this.tableName = tableName;
      this.tableType = tableType ?? "TABLE";
      this.description = description ?? "";
    }

    public string GetCatalogName() { return catalogName; }
    public string GetSchemaName() { return schemaName; }
    public string GetTableName() { return tableName; }
    public string GetTableType() { return tableType; }
    public string GetDescription() { return description; }
    /// <summary>
    /// The comparison ignores case, so "view" and "View" count as views. Every other type string,
    /// including "", gives false.
    /// </summary>
    public bool IsView() { return string.Equals(tableType, "VIEW", StringComparison.OrdinalIgnoreCase); }

    /// <summary>
    /// ToString is the bare table name and may be null.
    /// </summary>
    public override string ToString() { return tableName; }
  }

  public partial class CatalogInfo {
    private readonly string catalogName;
    public CatalogInfo(string catalogName) { this.catalogName = catalogName; }
    public string GetCatalogName() { return catalogName; }
  }

  public partial class SchemaInfo {
    private readonly string catalogName, schemaName;
    /// <summary>
    /// Both names are kept exactly as given, including null. This differs from TableInfo and
    /// ColumnInfo, which turn null into "".
    /// </summary>
    public SchemaInfo(string catalogName, string schemaName) { this.catalogName = catalogName; this.schemaName = schemaName; }
    public string GetCatalogName() { return catalogName; }
    public string GetSchemaName() { return schemaName; }
  }

  public partial class PrimaryKeyInfo {
    private readonly string tableName, columnName;
    /// <summary>
    /// This describes one column of a table's primary key. A key over several columns needs one
    /// instance per column.
    /// </summary>
    public PrimaryKeyInfo(string tableName, string columnName) { this.tableName = tableName; this.columnName = columnName; }
    public string GetTableName() { return tableName; }
    public string GetColumnName() { return columnName; }
  }

  public partial class ForeignKeyInfo {
    private readonly string tableName, columnName, referencedTable, referencedColumn;
    /// <summary>
    /// This pairs a single column with the single column it refers to. No value is normalized, so
    /// the getters return whatever was passed, null included.
    /// </summary>
    public ForeignKeyInfo(string tableName, string columnName, string referencedTable, string referencedColumn) {
      this.tableName = tableName; this.columnName = columnName; this.referencedTable = referencedTable; this.referencedColumn = referencedColumn;
    }
    public string GetTableName() { return tableName; }
    public string GetColumnName() { return columnName; }
    public string GetReferencedTableName() { return referencedTable; }
    public string GetReferencedColumnName() { return referencedColumn; }
  }

  public partial class IndexInfo {
    private readonly string tableName, indexName, columnName;
    /// <summary>
    /// Each instance names one column of an index. An index over several columns is described by
    /// several instances sharing indexName.
    /// </summary>
    public IndexInfo(string tableName, string indexName, string columnName) { this.tableName = tableName; this.indexName = indexName; this.columnName = columnName; }
    public string GetTableName() { return tableName; }
    public string GetIndexName() { return indexName; }
    public string GetColumnName() { return columnName; }
  }

  /// <summary>A stored procedure.</summary>
  public partial class SpInfo : ExtraInfoSet {
    private readonly string catalogName, schemaName, procedureName, description;
    public SpInfo(string catalogName, string schemaName, string procedureName, string description) {
      // Null catalog, schema and description become "". procedureName is kept as given.
      this.catalogName = catalogName ?? ""; this.schemaName = schemaName ?? ""; this.procedureName = procedureName; this.description = description ?? "";
    }
    public string GetCatalogName() { return catalogName; }
    public string GetSchemaName() { return schemaName; }
    public string GetProcedureName() { return procedureName; }
    public string GetDescription() { return description; }
  }

  /// <summary>A parameter of a stored procedure: an input, or a column of its result (output).</summary>
  public partial class SpParameterInfo : ExtraInfoSet {
    private readonly string procedureName, parameterName, defaultValue, description;
    private readonly int dataType, ordinal;
    private readonly bool isOutput, isRequired;
    /// <summary>
    /// isOutput marks a column of the procedure's result rather than an input. defaultValue is kept
    /// as given and may be null, while description becomes "" when null.
    /// </summary>
    public SpParameterInfo(string procedureName, string parameterName, int dataType, int ordinal, bool isOutput, bool isRequired, string defaultValue, string description) {
      this.procedureName = procedureName; this.parameterName = parameterName; this.dataType = dataType; this.ordinal = ordinal;
      this.isOutput = isOutput; this.isRequired = isRequired; this.defaultValue = defaultValue; this.description = description ?? "";
    }
    public string GetProcedureName() { return procedureName; }
    public string GetParameterName() { return parameterName; }
    public int GetDataType() { return dataType; }
    public int GetOrdinal() { return ordinal; }
    public bool GetIsOutput() { return isOutput; }
    public bool GetIsRequired() { return isRequired; }
    public string GetDefaultValue() { return defaultValue; }
    public string GetDescription() { return description; }
  }

  public partial class DataTypeInfo {
    private readonly string typeName;
    private readonly int dataType;
    /// <summary>
    /// dataType uses the same codes as ColumnInfo.GetDataType, so a type name can be matched to a
    /// column's code.
    /// </summary>
    public DataTypeInfo(string typeName, int dataType) { this.typeName = typeName; this.dataType = dataType; }
    public string GetTypeName() { return typeName; }
    public int GetDataType() { return dataType; }
  }
}
