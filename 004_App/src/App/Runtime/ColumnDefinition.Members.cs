// More of ColumnDefinition (App/Channels/ReportRequestHandler.cs): the column EntitySchemaLoader builds from a
// schema row or a custom field and writes as one metadata row. The report reader uses only the
// ColumnName and ColumnType fields of the other part.
using System;

namespace App.Channels {
  internal sealed partial class ColumnDefinition {
    private string tableName = "", schemaName = "", catalogName = "";
    private readonly AttributeTable attributes = new AttributeTable();

    public string DataType = "string";
    public string Description = "";
    /// <summary>-1: no size.</summary>
    public int ColumnSize = -1;
    public bool ReadOnly;
    public bool Key;
    public bool Filterable;
    public bool Required;
    /// <summary>An input (pseudo) column rather than a data column.</summary>
    public bool Pseudo;
    public string InternalName = "";
    public string FilterName = "";
    public string Aggregate = "";
    public string References = "";
    public string Values = "";

    public ColumnDefinition() { }

    public ColumnDefinition(string columnName, string tableName, string schemaName, string catalogName) {
      ColumnName = columnName ?? "";
      this.tableName = tableName ?? "";
      this.schemaName = schemaName ?? "";
      this.catalogName = catalogName ?? "";
    }

    /// <summary>Keeps a raw "other:*" value, written after the standard ones.</summary>
    public void SetAttribute(string name, string value) { attributes.Put(name, value); }
    public AttributeTable GetAttributes() { return attributes; }

    public string GetColumnName() { return ColumnName; }
    public string GetTableName() { return tableName; }
    public string GetSchemaName() { return schemaName; }
    public string GetCatalogName() { return catalogName; }
    public string GetDataTypeName() { return DataType; }
    public string GetDescription() { return Description; }
    public int GetColumnSize() { return ColumnSize; }
    public bool IsKey() { return Key; }
    public bool IsReadOnly() { return ReadOnly; }
    public bool IsRequired() { return Required; }
    /// <summary>Schema columns are never hidden.</summary>
    public bool IsHidden() { return false; }
    public bool IsPseudoColumn() { return Pseudo; }
    public bool IsFilterable() { return Filterable; }
    public string GetInternalName() { return InternalName; }
    public string GetFilterName() { return FilterName; }
    public string GetAggregate() { return Aggregate; }
    public string GetReferences() { return References; }
    public string GetValues() { return Values; }
  }
}
