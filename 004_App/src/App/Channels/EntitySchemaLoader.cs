/*
 * Builds the column list for one table and writes each column as a metadata row. Execute copies
 * the table's extra info into Parameters and loads fixed columns from an .rsd resource chosen by
 * BuildSchemaFileMap. When custom fields are enabled, it also runs a one-record subquery against
 * the entity and turns each non-empty customfield_*name value into an extra read-only string
 * column. Both sources append to the shared columns list, which WriteColumnMetadata then emits in
 * order, schema columns first. Execute must set tableName before LoadColumnsFromSchema runs,
 * because the schema lookup keys on it.
 */
using System;
using System.Data;
using System.Data.Common;

using App.Channels;

namespace App.Channels
{	
    /// <summary>
    /// Execute is the entry point and the public virtual methods are its steps, so a subclass can
    /// override one step and keep the rest of the sequence.
    /// </summary>
    internal class EntitySchemaLoader : QueryProcessorBase, IExecutable
    {
        #region IExecutable Members
        /// <summary>
        /// Collects columns from the schema file and then from custom fields, in the order they are
        /// found; WriteColumnMetadata writes one row per entry in this order.
        /// </summary>
        protected internal ItemList<ColumnDefinition> columns = new ItemList<ColumnDefinition>();
        /// <summary>
        /// Set from the tableName property at the start of Execute; LoadColumnsFromSchema and the
        /// custom-field columns read it, so they depend on Execute having run first.
        /// </summary>
        private string tableName;


        public string GetProviderName()
        {
            string result = null;
            return result;
        }

        public virtual void Execute(OperationContext dbAccess)
        {
            Initialize(dbAccess);
            tableName = dbAccess.GetProperty("tableName");
            TableInfo = AttributeFormatter.GetTableInfo(dbAccess, tableName, true);
            // Each extra-info name is copied into Parameters with the other: prefix removed, so an
            // other:entityname entry becomes entityname, which is read below, and
            // other:customfieldxpath becomes customfieldxpath.
            for (int index = 0; index < TableInfo.ListExtraInfoNames().Length; index++)
            {
                Parameters.SetValue(ValueHelper.Replace(TableInfo.ListExtraInfoNames()[index], "other:", ""), TableInfo.GetExtraInfo(TableInfo.ListExtraInfoNames()[index]));
            }
            LoadColumnsFromSchema();

            string entityName = Parameters.GetValue("entityname");
            if (base.IncludeCustomFields)
            {
                // Recurring transactions share one entity, so the query filters by type. The type
                // is the custom-field xpath with its fixed prefix removed:
                // /IntuitResponse/QueryResponse/RecurringTransaction/Invoice gives type='Invoice'.
                if (ValueHelper.EqualsIgnoreCase(entityName, "RecurringTransaction"))
                {
                    Parameters.SetValue("query", "SELECT * FROM " + entityName + " where type='" + ValueHelper.Replace(TableInfo.GetExtraInfo("other:customfieldxpath"), "/IntuitResponse/QueryResponse/RecurringTransaction/", "") + "' STARTPOSITION 1 MAXRESULTS 1");
                }
                else
                {
                    // Other entities fetch only the first record, e.g. SELECT * FROM Invoice
                    // STARTPOSITION 1 MAXRESULTS 1; only that record's custom-field names are read
                    // below.
                    Parameters.SetValue("query", "SELECT * FROM " + entityName + " STARTPOSITION 1 MAXRESULTS 1");
                }
                // These parameters configure the QueryOperation subquery: a GET request whose
                // results are read at the custom-field xpath.
                Parameters.SetValue("requesttype", "GET");
                Parameters.SetValue("xpath", TableInfo.GetExtraInfo("other:customfieldxpath"));
                // Cleared so that a pushonaggregate value copied from the table info by the loop
                // above does not reach the subquery.
                Parameters.SetValue("pushonaggregate", "");
                IExecutable subcomplete = new QueryOperation();
                // A LoggingException from the subquery is swallowed, so no custom-field columns
                // are added, but WriteColumnMetadata still writes the schema columns.
                try
                {
                    DataRecord[] results = dbAccess.ExecuteSubquery((IExecutable)subcomplete, Parameters);
                    if (results != null && results.Length > 0)
                    {
                        // Only the first record is inspected; each attribute whose name matches
                        // customfield_*name holds a custom field's display name, which becomes the
                        // column name.
                        String[] names = results[0].GetNames(@"customfield_*name");
                        foreach (var item in names)
                        {
                            String name = item;
                            String fieldName = results[0].GetValue(name);
                            // An empty or missing name adds no column.
                            if (!ValueHelper.IsNullOrEmpty(fieldName))
                            {
                                ColumnDefinition column = new ColumnDefinition(fieldName, this.tableName, Connection.GetSchemaName(), Connection.GetCatalogName());
                                // Custom columns have no schema row, so their type, size and
                                // read-only flag are fixed here; the Custom Field prefix of the
                                // description is what WriteColumnMetadata checks to add
                                // other:datasourcedatatype.
                                column.DataType = "String";
                                column.Description = "Custom Field " + fieldName;
                                column.ColumnSize = 2000;
                                column.ReadOnly = true;
                                columns.Add(column);
                            }
                        }
                    }
                }
                catch (LoggingException)
                {
                    //ignore 
                }

            }
            // Runs whether or not custom fields were loaded, so a table with neither a schema file
            // nor custom fields writes no rows.
            WriteColumnMetadata();
        }

        /// <summary>
        /// Looks up this table's .rsd resource and adds one column per row of type data or input; a
        /// table without a map entry adds nothing. Any exception while loading or reading the
        /// resource is caught, which keeps the columns added before the failure and lets Execute
        /// continue.
        /// </summary>
        public virtual void LoadColumnsFromSchema()
        {
            AttributeTable schemaFiles = BuildSchemaFileMap();
            // The map is keyed in lower case, so tableName Invoices looks up invoices and resolves
            // to InvoicesInternal.rsd.
            String schemaFile = (String)schemaFiles.Get((object)ValueHelper.ToLower(this.tableName));
            if (!ValueHelper.IsNullOrEmpty(schemaFile))
            {
                try
                {
                    SchemaQuery schemaQuery = new SchemaQuery(Connection, null);
                    ItemList<DataRecord> rows = schemaQuery.GetRows(schemaQuery.LoadResource(schemaFile));
                    foreach (var row in rows)
                    {
                        string type = row.GetValue("info:type");
                        // Rows with no info:type, or with any type other than data or input
                        // (compared ignoring case), are not columns and are skipped.
                        if ((type == null || (!StringUtil.EqualsIgnoreCase(type, "data") && !StringUtil.EqualsIgnoreCase(type, "input"))))
                        {
                            continue;
                        }

                        ColumnDefinition column = new ColumnDefinition(row.GetValue("info:name"), this.tableName, Connection.GetSchemaName(), Connection.GetCatalogName());
                        ApplyColumnInfo(row, column);
                        columns.Add(column);
                    }
                }
                catch (System.Exception exc)
                {
                }
            }
        }

        /// <summary>
        /// Copies one schema row onto the column and returns the same instance. Missing values fall
        /// back to defaults: string for the data type, empty text for the text fields and false for
        /// the flags.
        /// </summary>
        public virtual ColumnDefinition ApplyColumnInfo(DataRecord record, ColumnDefinition column)
        {
            column.Key = ValueHelper.ToBool(record.GetValue("info:iskey"), false);
            column.DataType = ValueHelper.Coalesce(record.GetValue("info:datatype"), "string");
            column.Description = ValueHelper.Coalesce(record.GetValue("info:description"), "");
            column.Filterable = ValueHelper.ToBool(record.GetValue("info:filterable"), false);
            column.InternalName = ValueHelper.Coalesce(record.GetValue("other:internalname"), "");
            column.FilterName = ValueHelper.Coalesce(record.GetValue("other:filtername"), "");
            column.Aggregate = ValueHelper.Coalesce(record.GetValue("other:aggregate"), "");
            // -1 is the fallback passed in for the size; WriteColumnMetadata writes ColumnSize
            // only when it is above -1.
            column.ColumnSize = ValueHelper.ToInt(record.GetValue("info:columnsize"), -1);
            column.ReadOnly = ValueHelper.ToBool(record.GetValue("info:isreadonly"), false);
            column.Required = ValueHelper.ToBool(record.GetValue("info:required"), false);
            column.References = ValueHelper.Coalesce(record.GetValue("info:references"), "");
            column.Values = ValueHelper.Coalesce(record.GetValue("info:values"), "");
            // A row of type input becomes a pseudo column; data rows get false.
            column.Pseudo = ValueHelper.EqualsIgnoreCase(record.GetValue("info:type"), "input");
            // Every other:* attribute is also kept on the column. WriteColumnMetadata writes these
            // after the fixed attributes, so other:internalname, other:filtername and
            // other:aggregate from the row are set a second time.
            foreach (string name in record.GetNames("other:*"))
            {
                column.SetAttribute(name, record.GetValue(name));
            }
            return column;
        }

        /// <summary>
        /// Maps lower-case table names to their .rsd resource names; a table gets schema columns
        /// only once its lower-case name is added here.
        /// </summary>
        public virtual AttributeTable BuildSchemaFileMap()
        {
            AttributeTable map = new AttributeTable();
            map.Put("companycurrency", "CompanyCurrencyInternal.rsd");
            map.Put("creditmemolineitems", "CreditMemoLineItemsInternal.rsd");
            map.Put("creditmemos", "CreditMemosInternal.rsd");
            map.Put("estimatelineitems", "EstimateLineItemsInternal.rsd");
            map.Put("estimatelinkedtransactions", "EstimateLinkedTransactionsInternal.rsd");
            map.Put("estimates", "EstimatesInternal.rsd");
            map.Put("invoicelineitems", "InvoiceLineItemsInternal.rsd");
            map.Put("invoicelinkedtransactions", "InvoiceLinkedTransactionsInternal.rsd");
            map.Put("invoices", "InvoicesInternal.rsd");
            map.Put("journalcode", "JournalCodeInternal.rsd");
            map.Put("purchaseorderlinkedtransactions", "PurchaseOrderLinkedTransactionsInternal.rsd");
            map.Put("purchaseorders", "PurchaseOrdersInternal.rsd");
            map.Put("recurringinvoicetransactions", "RecurringInvoiceTransactionsInternal.rsd");
            map.Put("recurringinvoicetransactionslineitems", "RecurringInvoiceTransactionsLineItemsInternal.rsd");
            map.Put("recurringestimatetransactions", "RecurringEstimateTransactionsInternal.rsd");
            map.Put("recurringestimatetransactionslineitems", "RecurringEstimateTransactionsLineItemsInternal.rsd");
            map.Put("refundreceiptlineitems", "RefundReceiptLineItemsInternal.rsd");
            map.Put("refundreceipts", "RefundReceiptsInternal.rsd");
            map.Put("salesreceiptlineitems", "SalesReceiptLineItemsInternal.rsd");
            map.Put("salesreceipts", "SalesReceiptsInternal.rsd");
            
            
            map.Put("recurringsalesreceipttransactions", "RecurringSalesReceiptTransactionsInternal.rsd");
            map.Put("recurringsalesreceipttransactionslineitems", "RecurringSalesReceiptTransactionsLineItemsInternal.rsd");
            map.Put("recurringcreditmemotransactions", "RecurringCreditMemoTransactionsInternal.rsd");
            map.Put("recurringcreditmemotransactionslineitems", "RecurringCreditMemoTransactionsLineItemsInternal.rsd"); 
            map.Put("recurringrefundreceipttransactions", "RecurringRefundReceiptTransactionsInternal.rsd");
            map.Put("recurringrefundreceipttransactionslineitems", "RecurringRefundReceiptTransactionsLineItemsInternal.rsd");

            return map;
        }

        /// <summary>
        /// Writes one committed Request row per column, in list order, with the fixed attributes
        /// first and then the column's own attributes.
        /// </summary>
        public virtual void WriteColumnMetadata()
        {
            foreach (var column in columns)
            {
                Request.SetAttribute("TableName", column.GetTableName());
                Request.SetAttribute("BaseSchemaName", column.GetSchemaName());
                Request.SetAttribute("BaseCatalogName", column.GetCatalogName());
                // Concatenating a bool with an empty string gives True or False, so each flag is
                // written as one of those strings.
                Request.SetAttribute("IsKey", @"" + column.IsKey());
                Request.SetAttribute("IsReadOnly", @"" + column.IsReadOnly());
                Request.SetAttribute("IsRequired", @"" + column.IsRequired());
                Request.SetAttribute("IsHidden", @"" + column.IsHidden());
                Request.SetAttribute("ColumnName", column.GetColumnName());
                Request.SetAttribute("DataTypeName", column.GetDataTypeName());
                Request.SetAttribute("IsPseudoColumn", @"" + column.IsPseudoColumn());
                Request.SetAttribute("other:internalname", column.GetInternalName());
                Request.SetAttribute("other:filterable", @"" + column.IsFilterable());
                Request.SetAttribute("other:filtername", column.GetFilterName());
                Request.SetAttribute("other:aggregate", column.GetAggregate());
                Request.SetAttribute("Description", column.GetDescription());
                Request.SetAttribute("Values", column.GetValues());
                Request.SetAttribute("References", column.GetReferences());
                // ColumnSize is left out for -1, the fallback size ApplyColumnInfo uses;
                // custom-field columns always have 2000.
                if (column.GetColumnSize() > -1)
                {
                    Request.SetAttribute("ColumnSize", @"" + column.GetColumnSize());
                }
                // The description prefix is matched ignoring case. Every custom-field column has
                // it, and a schema column whose description starts the same way gets the attribute
                // too.
                if (ValueHelper.StartsWith(column.GetDescription(), @"Custom Field", true))
                {
                    Request.SetAttribute("other:datasourcedatatype", column.GetDataTypeName());
                }
                // Copies the other:* attributes that ApplyColumnInfo kept on the column.
                KeyEnumerator keys = column.GetAttributes().GetKeys();
                while (keys.MoveNext())
                {
                    String key = (String)keys.GetCurrent();
                    Request.SetAttribute(key, (String)column.GetAttributes().Get((object)key));
                }
                // Commits the attributes set above as one metadata row before the next column
                // starts.
                Request.CommitRow();
            }
        }
        #endregion
    }
}
