/*
 * Exposes connector metadata as read-only system tables and judges how much of a parsed query can
 * be handled. Each table class names itself through its base constructor and fixes its column
 * layout in InitializeColumns by index constants. Its ExecuteQuery builds rows by filling an
 * IRowValues and wrapping it in a ResultEntry that shares one attribute table per call. Product
 * information is one row of stored info strings, schema files come from the connection's table
 * listing, hierarchy definitions come from embedded resources, and the last-result table replays
 * what the connection kept from its previous query. QueryEvaluationResult walks the parsed
 * statement once, at construction, and records the clauses it cannot handle, grouped by operation
 * rank.
 */
using System;
using CData.Sql;
using Exception = System.Exception;
using Version = System.Version;

namespace App.Channels
{
    /// <summary>
    /// Serves exactly one row describing the product, with each value read from Strings.GetInfo
    /// under a key equal to the column's name.
    /// </summary>
    internal sealed class ProductInformationTable : SystemTableBase
    {
        // Column index constants...
        public static readonly int ProductColumn = 0;
        /// <summary>
        /// The index constants serve both as positions in Columns and as slots in the row values,
        /// so they must stay contiguous from zero and fit the array size set in InitializeColumns.
        /// </summary>
        public static readonly int VersionColumn = 1;
        public static readonly int DatasourceColumn = 2;
        public static readonly int NodeIdColumn = 3;
        public static readonly int HelpUrlColumn = 4;
        public static readonly int LicenseColumn = 5;
        public static readonly int LocationColumn = 6;
        public static readonly int EnvironmentColumn = 7;
        public static readonly int DataSyncVersionColumn = 8;
        public static readonly int DataSyncCategoryColumn = 9;

        // ------------------------------------------------------------------------
        public ProductInformationTable(): base("sys_information")
        {
        }

        // ------------------------------------------------------------------------
        public override void InitializeColumns()
        {
            // Size 10 covers indexes 0 through 9; a new column needs both a larger array and a new
            // constant, or its assignment throws IndexOutOfRangeException.
            Columns = new ColumnInfo[10];
            Columns[ProductColumn] = CreateColumn(ProductColumn, "Product", 255);
            Columns[VersionColumn] = CreateColumn(VersionColumn, "Version", 2000);
            Columns[DatasourceColumn] = CreateColumn(DatasourceColumn, "Datasource", 255);
            Columns[NodeIdColumn] = CreateColumn(NodeIdColumn, "NodeId", 2000);
            Columns[HelpUrlColumn] = CreateColumn(HelpUrlColumn, "HelpURL", 2000);
            Columns[LicenseColumn] = CreateColumn(LicenseColumn, "License", 255);
            Columns[LocationColumn] = CreateColumn(LocationColumn, "Location", 4096);
            Columns[EnvironmentColumn] = CreateColumn(EnvironmentColumn, "Environment", 255);
            Columns[DataSyncVersionColumn] = CreateColumn(DataSyncVersionColumn, "DataSyncVersion", 255);
            Columns[DataSyncCategoryColumn] = CreateColumn(DataSyncCategoryColumn, "DataSyncCategory", 255);
            // The base call comes after every slot is filled, so the base class sees the complete
            // layout.
            base.InitializeColumns();
        }

        // ------------------------------------------------------------------------
        public override ItemList<DataRecord> ExecuteQuery(IDataAccess dataAccess, SqlQueryStatement statement, QueryParameterCollection parameters)
        {
            ItemList<DataRecord> rows = new ItemList<DataRecord>();
            // Values below are placed by the fixed index constants, so this relies on the returned
            // array keeping all ten columns at their declared positions.
            ColumnInfo[] columns = FilterColumns(Columns, null);
            AttributeTable attributes = CreateAttributeTable(columns);
            IRowValues values = new IRowValues(columns.Length);
            values.SetSize(columns.Length);
            values.SetValue(ProductColumn, Strings.GetInfo("Product"));
            values.SetValue(VersionColumn, Strings.GetInfo("Version"));
            values.SetValue(DatasourceColumn, Strings.GetInfo("Datasource"));
            values.SetValue(NodeIdColumn, Strings.GetInfo("NodeId"));
            values.SetValue(HelpUrlColumn, Strings.GetInfo("HelpURL"));
            values.SetValue(LicenseColumn, Strings.GetInfo("License"));
            values.SetValue(LocationColumn, Strings.GetInfo("Location"));
            values.SetValue(EnvironmentColumn, Strings.GetInfo("Environment"));
            values.SetValue(DataSyncVersionColumn, Strings.GetInfo("DataSyncVersion"));
            values.SetValue(DataSyncCategoryColumn, Strings.GetInfo("DataSyncCategory"));
            // The single row gets an empty item name; this method never reads the statement or
            // parameters, so it returns the same one row whatever the query's criteria are.
            rows.Add(new ResultEntry(new RsbItem("", new IndexedRsbItem(false, attributes, values, null)), true));
            return rows;
        }
    }
    
    // ------------------------------------------------------------------------
    internal sealed class SchemaFilesTable : SystemTableBase
    {
        // Column index constants...
        public static readonly int CatalogNameColumn = 0;
        public static readonly int SchemaNameColumn = 1;
        public static readonly int NameColumn = 2;
        public static readonly int TypeColumn = 3;
        public static readonly int LocationColumn = 4;

        // ------------------------------------------------------------------------
        public SchemaFilesTable() : base("sys_schema_files")
        {
        }

        // ------------------------------------------------------------------------
        public override void InitializeColumns()
        {
            // Five columns at indexes 0 to 4; Location is given 2000 characters while the other
            // columns get 255.
            Columns = new ColumnInfo[5];
            Columns[CatalogNameColumn] = CreateColumn(CatalogNameColumn, "CatalogName", 255);
            Columns[SchemaNameColumn] = CreateColumn(SchemaNameColumn, "SchemaName", 255);
            Columns[NameColumn] = CreateColumn(NameColumn, "Name", 255);
            Columns[TypeColumn] = CreateColumn(TypeColumn, "Type", 255);
            Columns[LocationColumn] = CreateColumn(LocationColumn, "Location", 2000);
            base.InitializeColumns();
        }

        // ------------------------------------------------------------------------
        public override ItemList<DataRecord> ExecuteQuery(IDataAccess dataAccess, SqlQueryStatement statement, QueryParameterCollection parameters)
        {
            // The cast requires the data access to be a ConnectionProvider; any other
            // implementation throws InvalidCastException here.
            IConnection connection = (IConnection)((ConnectionProvider) dataAccess).GetConnection();
            // Criteria are looked up by column name in the statement and its parameters, and
            // whatever comes back for a column the query does not restrict is passed straight to
            // GetTables.
            string catalogName = GetCriteriaValue(statement, "CatalogName", parameters);
            string schemaName = GetCriteriaValue(statement, "SchemaName", parameters);
            string tableName = GetCriteriaValue(statement, "Name", parameters);
            TableQueryOptions options = new TableQueryOptions();
            // Catalog schema expansion follows the connection's option, with true passed as the
            // default.
            options.ExpandCatalogSchemas = connection.GetBooleanOption(DbOptions.ExpandCatalogSchemas, true);
            // Column details are not requested because rows hold only table-level facts; the
            // Location read below comes from the extra info that the next two options ask for.
            options.IncludeColumns = false;
            options.IncludeExtraInfo = true;
            options.IncludeSchemaFiles = true;
            // Sorting is read from the global connector configuration rather than from the
            // connection, again with true as the default.
            options.SortTables = ConnectorSetup.ConfigurationSource.GetConfigAsBoolean(DbOptions.SortTables, true);
            TableInfo[] tables;
            try
            {
                tables = connection.GetTables(catalogName, schemaName, tableName, null, options);
            }
            catch (Exception ex)
            {
                // Any failure in the listing is rethrown as a LoggingException that keeps the
                // original as its inner exception, with the message derived from it by
                // ValueHelper.
                throw new LoggingException("", ValueHelper.GetExceptionMessage(ex), ex);
            }
            if (tables == null)
            {
                // A null listing yields an empty result rather than an error.
                return new ItemList<DataRecord>();
            }
            else
            {
                ItemList<DataRecord> rows = new ItemList<DataRecord>();
                // The filtered columns and their attribute table are built once and shared by
                // every row.
                ColumnInfo[] columns = FilterColumns(Columns, null);
                AttributeTable attributes = CreateAttributeTable(columns);
                for (int index = 0; index < tables.Length; index++)
                {
                    TableInfo table = tables[index];
                    string location = table.GetExtraInfo("Location");
                    // Tables without a location produce no row, so the result can be shorter than
                    // the listing or empty; for example, three tables of which one has a Location
                    // give one row.
                    if (!ValueHelper.HasValue(location))
                    {
                        continue;
                    }
                    IRowValues values = new IRowValues(columns.Length);
                    values.SetSize(columns.Length);
                    values.SetValue(CatalogNameColumn, table.GetCatalogName());
                    values.SetValue(SchemaNameColumn, table.GetSchemaName());
                    values.SetValue(NameColumn, table.GetTableName());
                    values.SetValue(TypeColumn, table.GetTableType());
                    // Reuses the location already read for the filter rather than reading the
                    // extra info again.
                    values.SetValue(LocationColumn, location);
                    DataRecord row = new ResultEntry(new RsbItem("", new IndexedRsbItem(false, attributes, values, null)), true);
                    rows.Add(row);
                }
                return rows;
            }
        }
    }

    // ------------------------------------------------------------------------
    internal sealed class ConnectionHierarchyTable : SystemTableBase
    {
        // Column index constants...
        public static readonly int ContextColumn = 0;
        /// <summary>
        /// Serves one row per hierarchy context key, pairing the key with a definition text read
        /// from the HierarchyData resources; a Context criterion narrows the output to the matching
        /// key.
        /// </summary>
        public static readonly int DefinitionColumn = 1;
        /// <summary>
        /// Holds the same array reference as Strings.HierarchyContexts, captured when the class
        /// initializes; its order is the order of the rows.
        /// </summary>
        public static readonly string[] HierarchyKeys = Strings.HierarchyContexts;

        // ------------------------------------------------------------------------
        public ConnectionHierarchyTable() : base("sys_connection_hierarchy")
        {
        }

        // ------------------------------------------------------------------------
        public override void InitializeColumns()
        {
            Columns = new ColumnInfo[2];
            Columns[ContextColumn] = CreateColumn(ContextColumn, "Context", 255);
            // Definition is sized at 20000 characters because it carries a whole resource text.
            Columns[DefinitionColumn] = CreateColumn(DefinitionColumn, "Definition", 20000);
            base.InitializeColumns();
        }

        // ------------------------------------------------------------------------
        public override ItemList<DataRecord> ExecuteQuery(IDataAccess dataAccess, SqlQueryStatement statement, QueryParameterCollection parameters)
        {
            // A null context means the query sets no Context criterion, and every key then gets a
            // row.
            string context = GetCriteriaValue(statement, "Context", parameters);
            ItemList<DataRecord> rows = new ItemList<DataRecord>();
            ColumnInfo[] columns = FilterColumns(Columns, null);
            AttributeTable attributes = CreateAttributeTable(columns);
            DataRecord row;
            for (int index = 0; index < HierarchyKeys.Length; index++)
            {
                string key = HierarchyKeys[index];
                // The match ignores case, so a context "abc" selects a key "ABC"; a context that
                // matches no key gives an empty list.
                if ((context != null) && !ValueHelper.EqualsIgnoreCase(context, key))
                {
                    continue;
                }
                // The resource name drops the key's first character, so a key "Xyz" reads the
                // resource "yz"; a zero-length key would make Substring throw
                // ArgumentOutOfRangeException.
                string resourceName = key.Substring(1);
                string definition;
                try
                {
                    definition = (string) ValueHelper.ReadResource("HierarchyData", resourceName);
                }
                catch (Exception ex)
                {
                    // The failure is rethrown with the resource name, which ends the loop, so rows
                    // gathered for earlier keys are not returned.
                    throw StringFormatter.CreateException("Core", "Error reading the resource file : '{0}'", ex, resourceName);
                }
                IRowValues values = new IRowValues(columns.Length);
                values.SetSize(columns.Length);
                values.SetValue(ContextColumn, key);
                values.SetValue(DefinitionColumn, definition);
                row = new ResultEntry(new RsbItem("", new IndexedRsbItem(false, attributes, values, null)), true);
                rows.Add(row);
            }

            return rows;
        }
    }

    // ------------------------------------------------------------------------
    internal sealed class LastResultInfoTable : SystemTableBase
    {
        // ------------------------------------------------------------------------
        public LastResultInfoTable(): base("sys_lastresultinfo")
        {
        }

        // ------------------------------------------------------------------------
        public override void InitializeColumns()
        {
        }

        // ------------------------------------------------------------------------
        public override ColumnInfo[] GetColumnInfo(IDataAccess dataAccess)
        {
            // This table has no fixed layout: InitializeColumns leaves Columns unset and the
            // columns are taken from the connection's last result on each request, so the shape
            // follows whatever ran before on that connection.
            IConnection connection = (IConnection)((ConnectionProvider) dataAccess).GetConnection();
            ItemList<ColumnInfo> columns = connection.GetLastResult().GetColumns();
            ColumnInfo[] result = columns.ToArray();
            return result;
        }

        // ------------------------------------------------------------------------
        public override ItemList<DataRecord> ExecuteQuery(IDataAccess dataAccess, SqlQueryStatement statement, QueryParameterCollection parameters)
        {
            // Rows come from the last result source, a separate call from the GetLastResult used
            // for the columns, so the two must describe the same result.
            IConnection connection = (IConnection)((ConnectionProvider) dataAccess).GetConnection();
            QueryResultSource source = connection.GetLastResultSource();
            ItemList<DataRecord> rows = source.GetRows();
            // A null row list is turned into an empty list so callers always get a list.
            if (ReferenceEquals(rows, null))
            {
                return new ItemList<DataRecord>();
            }
            else
            {
                return rows;
            }
        }
    }

    // ------------------------------------------------------------------------
    internal sealed class QueryEvaluationResult : IQueryEvaluationResult
    {
        /// <summary>
        /// Starts at Partial, and Evaluate only ever passes None, so callers see Partial when
        /// nothing unsupported was found and None otherwise.
        /// </summary>
        private ResultInfo resultInfo = ResultInfo.Partial;
        /// <summary>
        /// Maps each operation rank to the elements that triggered it; a rank can be present with
        /// an empty list when the offending part is recorded without an element, as with WHERE and
        /// HAVING.
        /// </summary>
        internal SafeDictionary<OperationRank, ItemList<object>> UnsupportedOperations = new SafeDictionary<OperationRank, ItemList<object>>();

        // ------------------------------------------------------------------------
        public QueryEvaluationResult(SQLQuery query)
        {
            // All evaluation happens here, so the getters only report what the constructor found.
            Evaluate(query);
        }

        // ------------------------------------------------------------------------
        public ResultInfo GetResultInfo()
        {
            ResultInfo result = resultInfo;
            return result;
        }
        
        // ------------------------------------------------------------------------
        public SQLQuery GetExecutableQuery()
        {
            // Returns null; this class builds no executable query.
            SQLQuery result = null;
            return result;
        }

        // ------------------------------------------------------------------------
        public ItemList<object> GetUnsupportedElements()
        {
            // Returns null; unsupported parts are reported only through GetUnsupportedOperations,
            // grouped by rank.
            ItemList<object> result = null;
            return result;
        }

        // ------------------------------------------------------------------------
        public SafeDictionary<object, object> GetExecutionTips()
        {
            SafeDictionary<object, object> result = null;
            return result;
        }

        // ------------------------------------------------------------------------
        public SafeDictionary<OperationRank, ItemList<object>> GetUnsupportedOperations()
        {
            // Returns the live dictionary rather than a copy, so changes made by a caller affect
            // this object.
            SafeDictionary<OperationRank, ItemList<object>> result = UnsupportedOperations;
            return result;
        }

        // ------------------------------------------------------------------------
        private void Evaluate(SQLQuery query)
        {
            SqlParser parser = query.GetQuery();

            if (query != null && parser.GetSelect() != null)
            {
                SqlQueryStatement statement = parser.GetSelect();
                
                // For a SELECT every table in its table list is checked; for any other statement
                // only its single table is checked, and a nested query or function-valued table is
                // recorded under SubSelect.
                if (statement is SqlSelectStatement)
                {
                    SqlSelectStatement select = (SqlSelectStatement) statement;
                    foreach (SqlTable table in select.GetTables())
                    {
                        if (!IsSimpleTable(table))
                        {
                            UpdateResultInfo(ResultInfo.None);
                            AddUnsupported(table, OperationRank.SubSelect);
                        }
                    }
                }
                else if (!IsSimpleTable(statement.GetTable()))
                {
                    UpdateResultInfo(ResultInfo.None);
                    AddUnsupported(statement.GetTable(), OperationRank.SubSelect);
                }

                // Every join is unsupported whatever its kind; for example, two joins give a Join
                // list with two entries and a result of None.
                SqlCollection<SqlJoin> joins = statement.GetJoins();
                foreach (SqlJoin join in joins)
                {
                    UpdateResultInfo(ResultInfo.None);
                    AddUnsupported(join, OperationRank.Join);
                }

                // WHERE is flagged only when IsSupportedCriteria rejects it; the null element just
                // makes sure the Where rank exists, while a rejected IN has already been added by
                // IsSupportedCriteria.
                if (statement.GetCriteria() != null && !IsSupportedCriteria(statement.GetCriteria()))
                {
                    UpdateResultInfo(ResultInfo.None);
                    AddUnsupported(null, OperationRank.Where);
                }

                if (statement.GetGroupBy() != null)
                {
                    // Each grouping expression is recorded on its own, so the Grouping list has
                    // one entry per GROUP BY expression.
                    foreach (SqlExpression groupBy in statement.GetGroupBy())
                    {
                        UpdateResultInfo(ResultInfo.None);
                        AddUnsupported(groupBy, OperationRank.Grouping);
                    }
                }

                // Only SqlSelectStatement exposes a HAVING clause, hence the type check; it is
                // recorded without an element.
                if (statement is SqlSelectStatement && ((SqlSelectStatement) statement).GetHavingClause() != null)
                {
                    UpdateResultInfo(ResultInfo.None);
                    AddUnsupported(null, OperationRank.Having);
                }

                if (statement.GetOrderBy() != null)
                {
                    // Each ordering spec is recorded on its own; two ORDER BY specs give an
                    // OrderBy list with two entries.
                    foreach (SqlOrderSpec orderBy in statement.GetOrderBy())
                    {
                        UpdateResultInfo(ResultInfo.None);
                        AddUnsupported(orderBy, OperationRank.OrderBy);
                    }
                }

                if (statement.GetLimitExpr() != null)
                {
                    // LIMIT and OFFSET are each recorded with their own expression under their own
                    // rank.
                    UpdateResultInfo(ResultInfo.None);
                    AddUnsupported(statement.GetLimitExpr(), OperationRank.Limit);
                }

                if (statement.GetOffsetExpr() != null)
                {
                    UpdateResultInfo(ResultInfo.None);
                    AddUnsupported(statement.GetOffsetExpr(), OperationRank.Offset);
                }
            }
        }

        // ------------------------------------------------------------------------
        private bool IsSimpleTable(SqlTable table)
        {
            bool result;
            // A table counts as simple unless it is a nested query or a function-valued table.
            if (table.IsNestedQueryTable())
            {
                result = false;
            }
            else if (table.IsFunctionValueTable())
            {
                result = false;
            }
            else
            {
                result = true;
            }
            return result;
        }

        // ------------------------------------------------------------------------
        private bool IsSupportedCriteria(SqlConditionNode node)
        {
            // Walks the condition tree: a condition node is accepted only if each side that is
            // itself a condition node is accepted, and a leaf criteria must use EQUAL, LIKE, the
            // custom operator "PREDICT TRUE", or an IN whose right side is a single value or a
            // value list.
            if (node is SqlCondition)
            {
                SqlCondition condition = (SqlCondition) node;
                SqlExpression left = condition.GetLeft();
                if (left is SqlConditionNode)
                {
                    if (!IsSupportedCriteria((SqlConditionNode) left))
                    {
                        return false;
                    }
                }

                SqlExpression right = condition.GetRight();
                if (right is SqlConditionNode)
                {
                    if (!IsSupportedCriteria((SqlConditionNode) right))
                    {
                        return false;
                    }
                }
            }
            else if (node is SqlCriteria)
            {
                SqlCriteria criteria = (SqlCriteria) node;
                // An IN whose right side is neither a SqlValueExpression nor a SqlExpressionList
                // is recorded under Where before returning false, so in that case the Where list
                // carries the criteria itself.
                if (CData.Sql.ComparisonType.IN == criteria.GetOperator())
                {
                    SqlExpression inValues = criteria.GetRight();

                    if (inValues is SqlValueExpression || inValues is SqlExpressionList)
                    {
                        return true;
                    }

                    AddUnsupported(criteria, OperationRank.Where);
                    
                    return false;
                }

                // For a > 5 the operator is neither EQUAL nor LIKE and the custom operator is not
                // "PREDICT TRUE", so false is returned without recording anything; Evaluate then
                // registers Where with no element.
                if (CData.Sql.ComparisonType.EQUAL != criteria.GetOperator() &&
                    CData.Sql.ComparisonType.LIKE != criteria.GetOperator() && !"PREDICT TRUE".Equals(criteria.GetCustomOp()))
                {
                    return false;
                }
            }

            // Also reached for nodes that are neither SqlCondition nor SqlCriteria, which are
            // treated as supported.
            return true;
        }

        // ------------------------------------------------------------------------
        private void UpdateResultInfo(ResultInfo info)
        {
            // Ranks None above Partial above Complete, so a weaker value never overwrites a
            // stronger one; from Partial, a Complete is ignored while a None is stored.
            if (info == ResultInfo.Partial)
            {
                if (resultInfo == ResultInfo.None)
                {
                    return;
                }
            }
            else if (info == ResultInfo.Complete)
            {
                if (resultInfo == ResultInfo.None || resultInfo == ResultInfo.Partial)
                {
                    return;
                }
            }

            resultInfo = info;
        }

        // ------------------------------------------------------------------------
        private void AddUnsupported(object element, OperationRank rank)
        {
            // Creates the rank's list on first use so later calls append to the same list.
            ItemList<object> elements;
            if (!UnsupportedOperations.ContainsKey(rank))
            {
                elements = new ItemList<object>();
                UnsupportedOperations.Put(rank, elements);
            }
            else
            {
                elements = UnsupportedOperations.Get(rank);
            }

            // A null element still registers the rank, leaving its list empty.
            if (element != null)
            {
                elements.Add(element);
            }
        }
    }
}
