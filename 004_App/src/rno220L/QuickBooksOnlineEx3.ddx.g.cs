using System;
using System.Runtime.InteropServices;
using System.ComponentModel;
using System.Data;
using System.Data.SqlTypes;
using System.Data.Common;
using System.Data.CData.QuickBooksOnline;
using System.Security.Cryptography.X509Certificates;
namespace rno220L
{
      internal partial class EaT
      {
            public delegate bool gV(tO item);
            public delegate void fh(tO item);
           
            public delegate tO gX(int index);
           
            public delegate bool gm(tO item);
           
            public delegate void gW(object value);
           
            public delegate void gY(lW state, int count);
           
            public delegate int gn(lW state);
           
            public delegate void fm(ref lW state);

            public struct lB
            {
                  public JHF N; public bool v;
            }

            public struct lX
            {
                  public JHK G; public JHK q;
            }

             
            public struct lF  { 
                 public int R; 
                 public JHn K;
            } 
            public unsafe struct zQ
            {
                  public zB R; public int J; public string G;
            }

      }
      internal static class EaL
      {
              internal static bool C()
              {
                    return false;
              }

       }
}
namespace CData.Sql {
    public interface IResultSet {
		void Close();
		int GetColumnCount();
		ColumnInfo[] GetMetadata();
		object GetValue(int colIndex);
		object GetValue(int colIndex, int dataType);
		bool Next();
		bool Previous();
		bool Absolute(int row);
		int GetRowsAffected();
        void AddNextPageWatcher(INextPageWatcher watcher);
	}


    public interface IDataStatement {
		IDataConnection GetConnection();
		string GetUserStatementId();
		SQLQuery GetQuery();
		void SetQuery(SQLQuery query);
		int GetTimeout();
		void SetTimeout(int timeout);
		QueryParameterCollection GetQueryParameters();
		void SetQueryParameters(QueryParameterCollection parameters);
		bool GetQueryPassThrough();
		void SetQueryPassThrough(bool passThrough);
		void SetDisableThreading(bool disableThreading);
		bool GetDisableThreading();
        void Close();
	 }


    public interface IBatchOperationMgr {
        void AddBatch(IDataStatement dataStatement, SqlParser query);
        void AddBatch(IDataStatement dataStatement, SqlParser query,
            QueryParameterCollection parameters);
        void ClearBatch();
        int[] ExecuteBatch();
        int GetBatchAffectedRows(int index);
        Exception GetBatchError(int index);
        int GetBatchCount();
    }


    public interface IDataMetadata {
		ColumnInfo[] GetColumnMetadata(string catalog, string schema, string table);
		TableInfo[] GetTableMetadata(string catalog, string schema, string table);
		TableInfo[] GetViewMetadata(string catalog, string schema, string table);
		SpParameterInfo[] GetProcedureParameterMetadata(string catalog,
				string schema, string procedure);
		string GetDefaultCatalog();
		string GetDefaultSchema();
	}


    /// <summary>
    /// Represents an object that can convert itself to another data type.
    /// </summary>
    public interface IConvertibleObject {
        object ConvertTo(int dataType, int scale);
    }

    /// <summary>
    /// Represents an object that carries named extra information.
    /// </summary>
    public interface IExtraInfo {
        string GetExtraInfo(string infoName);
        string[] ListExtraInfoNames();
    }

    /// <summary>
    /// Represents a compiled formula that can be evaluated against a result set.
    /// </summary>
    public interface IFormula {
        object Evaluate(FormulaEvaluationContext ctx, IResultSet rs);
        ResultDataType GetResultDataType(FormulaEvaluationContext ctx);
        IFunction GetFunction(FormulaEvaluationContext ctx);
        bool ResultIsConstant();
    }

    /// <summary>
    /// Builds formulas from SQL expressions.
    /// </summary>
    public interface IFormulaBuilder {
        IFormula Build(SqlExpression expr);
    }

    /// <summary>
    /// Decides whether a query can be executed by the data source.
    /// </summary>
    public interface IQueryEvaluation {
        IQueryEvaluationResult CanExecute(SQLQuery query);
        IQueryEvaluationResult CanExecuteCUD(SQLQuery query);
        IDataConnection GetConnection();
        void SetConnection(IDataConnection connection);
    }

    /// <summary>
    /// Represents the outcome of a query evaluation.
    /// </summary>
    public interface IQueryEvaluationResult {
        ResultInfo GetResultInfo();
        SQLQuery GetExecutableQuery();
        rno220L.YaZ<object> GetUnsupportedElements();
        rno220L.CYK<OperationRank, rno220L.YaZ<object>> GetUnsupportedOperations();
        rno220L.CYK<object, object> GetExecutionTips();
    }

    /// <summary>
    /// Provides access to relational catalogs and users.
    /// </summary>
    public interface IRelationalDataAccess {
        IResultSet GetRelationalCatalogs(string catalogName);
        IResultSet GetRelationalUsers(string userName);
        void ChangeCatalog(string catalogName);
    }

    /// <summary>
    /// Represents the result of a stored procedure call.
    /// </summary>
    public interface ISPResultSet {
        SpParameterInfo[] GetOutputParameters();
        object GetOutputValue(string parameterName, int dataType);
        object GetReturnValue(int dataType);
    }

    public interface ISqlCloneable {
        object Clone();
    }

    public interface ISqlElement {
        void Accept(ISqlQueryVisitor visitor);
    }

    public interface ISqlElementComparable<T> where T : ISqlElement {
        int CompareTo(T o);
    }

    /// <summary>
    /// Visits the elements of a SQL query.
    /// </summary>
    public interface ISqlQueryVisitor {
        void Visit(SqlTable table);
        void Visit(SqlStatement stmt);
        void Visit(SqlColumn column);
        void Visit(SqlConditionNode criteria);
        void Visit(SqlCommonTableExpression commonTableExpr);
    }

    public interface ISubStatementSupport {
        IDataStatement GetOriginalStatement();
    }

    public interface ISupportClose {
        void Close();
    }

    public interface ISupportConnection {
        void SetConnection(IDataConnection conn);
        IDataConnection GetConnection();
    }

    /// <summary>
    /// Matches and rewrites tables of a query.
    /// </summary>
    public interface ITableMatch {
        SqlTable Create(SqlTable t, TablePartType type);
        bool Accept(SqlTable t, TablePartType type);
        bool Unwind(SqlTable t, TablePartType type);
    }

    /// <summary>
    /// Supplies the table and view types of a data source.
    /// </summary>
    public interface ITableTypeExtension {
        string[] GetTableTypes();
        string[] GetViewTypes();
    }

    /// <summary>
    /// Compares two values with a comparison operator.
    /// </summary>
    public interface IValueComparer {
        bool Compare(object left, object right, ComparisonType comparison);
    }

    /// <summary>
    /// Represents an object that collects SQL warnings.
    /// </summary>
    public interface IWarningsSupport {
        System.Collections.Generic.List<SQLWarning> GetWarnings();
        void ClearWarnings();
    }


    public enum JoinType {
		LEFT, 
		RIGHT, 
		FULL, 
		INNER, 
		CROSS, 
		NATURAL, 
		COMMA, 
		LEFT_SEMI, 
		LEFT_ANTI, 
		NONE
	}

	/// <summary>
	/// Represents a logical operation between two or more conditions
   /// </summary>
	public enum SqlLogicalOperator {
      /// <summary>
      /// Unknown type that may be used to describe general conditions in a later CData release
      /// </summary>
		Unknown,
		/// <summary>
		/// Logical ANDs two or more predicates
      /// </summary>
		And,
		/// <summary>
		/// Logical ORs two or more predicates
		/// </summary>
		Or
	}

	/// <summary>
	/// Represents a type of arithmetic and other operation on scalar values
	/// </summary>
	public enum SqlOperationType {
		/// <summary>
		/// Represents concatenating texts.
      /// </summary>
		CONCAT, 
		/// <summary>
		/// Represents adding numbers.
      /// </summary>
		PLUS, 
		/// <summary>
		/// Represents subtracting numerbers
      /// </summary>
		MINUS,
		/// <summary>
		/// Represents multiply numbers.
      /// </summary>
		MULTIPLY,
		/// <summary>
		/// Represents dividing numbers.
      /// </summary>
		DIVIDE,
		/// <summary>
		/// Represents modulus operation on numbers.
		/// </summary>
		MODULUS,
      /// <summary>
      /// Bitwise And.
      /// </summary>
		BitwiseAND
	}
	   

    /// <summary>
    /// Represents the options that can be configured via dynamic properties.
    /// </summary>
    public enum DbOptions {
    /// <summary>
    /// Use a fully qualified name for columns in joined tables.
    /// </summary>
    ADOOpsFullColumnNameForJoins,
    /// <summary>
    /// Use the table alias as prefix for columns in joined tables.
    /// </summary>
    ADOOpsTableAliasAsPrefix,
    /// <summary>
    /// Enables date literals.
    /// </summary>
    AllowDateLiterals,
    /// <summary>
    /// Allows listing columns not declared in table schema, this option is useful for data providers where the data may vary nondeterministically and be completely unmanaged.
    /// </summary>
    AllowListExtraColumns,
    /// <summary>
    /// Allow using source tables from multiple schemas in one query.
    /// </summary>
    AllowMultipleSchemas,

    AllowUpdatesWithoutKey,
    AllowUpdateKeys,
    /// <summary>
    /// Allow the update over view tables.
    /// </summary>
    AllowUpdateView,
    /// <summary>
    /// Enables normalization of SELECT statements.
    /// </summary>
    AllowNormalizeSQL,
    /// <summary>
    /// Enables to perform of a deterministic criterion at the engine level.
    /// </summary>
    AllowEvaluateCriteria,
    AllowScalarFunctions,
    /// <summary>
    /// Specify an alternative class that implements an SQL query processor.
    /// </summary>
    AltQueryProcessor,
    /// <summary>
    /// Indicates what the batch mode is supported.
    /// </summary>
    BatchOperationMode,
    BinaryDataFormat,
    BinaryDataOperation,
    /// <summary>
    /// Indicate what column will be used for caching program.
    /// </summary>
    CacheKeyProperties,
    /// <summary>
    /// Cache the meta data of schemas.
    /// </summary>
    CacheMetadataSchemas,
    /// <summary>
    /// Cache the meta data of tables.
    /// </summary>
    CacheMetadataTables,
    /// <summary>
    /// Cache the meta data of table columns.
    /// </summary>
    CacheMetadataTableColumns,
    /// <summary>
    /// Cache the meta data of procedures.
    /// </summary>
    CacheMetadataProcedures,
    /// <summary>
    /// Cache the meta data of procedure parameters.
    /// </summary>
    CacheMetadataProcedureParameters,
    /// <summary>
    /// Cache the meta data about index.
    /// </summary>
    CacheMetadataIndex,
    /// <summary>
    /// Enables case sensitivity of SQL clauses.
    /// </summary>
    CaseSensitive,
    
    CatalogProperty,
    /// <summary>
    /// Check if the columns of numeric types are also in the ranges of dates in criteria.
    /// </summary>
    CheckNumericDateRanges,
    ClusterManager,
    CultureName,
    CustomizedProviderFunctionFilter,
    CustomizedSysCatalogs,
    CustomizedSysTableColumns,
    CustomizedSysViewColumns,
    CustomizedSysTables,
    CustomizedSysViews,
    CustomizedProcedures,
    CustomizedProcedureParameters,
    CustomizedTableTypeExtension,
    CustomizedCapabilities,
    CustomTokenStores,
    CheckCacheUseParentId,
    /// <summary>
    /// Indicates whether client-side paging is required.
    /// </summary>
    ClientPagingMode,
    CreateSchemaProcedures,
    CriteriaDateFilter,
    DataTypeExtensionClass,
    DataContextChain,
    /// <summary>
    /// Indicate the default Catalog. If DefaultCatalog is null or empty, provider won't set the default catalog.
    /// </summary>
    DefaultCatalog,
    /// <summary>
    /// Indicate the SQL language dialect.
    /// </summary>
    Dialect,
    DisableAutoCommitInBatch,

    DisableEngineOptimization,
    EnableEFAdvancedQuery,
    EnableCachedQueryMetadata,
    ExpandAsteriskColumn,
    ExternalBulkInfoColumns,
    ExpandCatalogSchemas,
    /// <summary>
    /// Fix the page size of result set.
    /// </summary>
    FixedPageSize,
    FlexibleSchema,
    FunctionResolverExtension,
    HasDynamicProperty,
    HasEmbeddedOAuthToken,
    IdentifierCloseQuote,
    IdentifierOpenQuote,
    IdentifierPattern,

    InsertOptimizationBehavior,
    UpdateOptimizationBehavior,
    DeleteOptimizationBehavior,
    IsBulkModeSupport,
    DisplayJdbcDbUrlPattern,
    JdbcDbUrlPattern,
    KeyProperties,
    MaxCachePageCount,
    MaximumRequestRetries,
    /// <summary>
    /// Maximum length of the key columns.
    /// </summary>
    MaxKeyColumnSize,
    MergeAlways,
    /// <summary>
    /// Enable a new implementation of SQL predicate evaluator extension.
    /// </summary>
    NewGeneralEvaluation,
    NormalizationOptions,
    /// <summary>
    /// Indicate the numeric function that provider supports.
    /// </summary>
    NumericFunctions,
    OAuthGrantType,
    /// <summary>
    /// Specifies the percentage of the token lifetime after which a refresh should be performed.
    /// </summary>
    OAuthRefreshPercent,
    OptimizationEtc,
    PageSizeValueSource,
    /// <summary>
    /// Indicate how many statements can run concurrently.
    /// </summary>
    ParallelLevel,
    /// <summary>
    /// Get or set the queue size on the producer side for the parallel page provider, which can be useful to coordinate the speeds between producer and consumer.
    /// </summary>
    ParallelPageProviderQueueSize,
    /// <summary>
    /// Indicate the format of parameter markers.Valid options are Qmark, Numeric, and Named.
    /// </summary>
    ParameterMarkerFormat,
    ParameterNameMaxLength,
    ParseSql,
    PersistingInternalTables,
    PreferredCacheOptions,
    PreferredDateFormats,
    PreferNETDateFormat,
    ProviderOptionsExtensionClass,
    PseudoColumns,
    PseudoFunctions,
    PseudoTableProvider,
    /// <summary>
    /// Indicate the paging mode.
    /// </summary>
    PagingMode,
    PageBufferMaxPages,
    QueryEvaluation,
    QueryFullMetadata,
    /// <summary>
    /// Specifies the keyword the engine uses internally to support query passthrough.
    /// </summary>
    QueryPassthroughAlternativeName,
    QuerySlicer,
    ReplicateQueryIndividualRecords,
    ReplicationGetDeletedBuffer,
    ReplicationMaxDateQuery,
    ReplicationMaxFunction,
    ReplicationMinDateQuery,
    ReplicationMinFunction,
    ReplicationStartDate,
    ReplicationSkipGetDeleted,
    ReplicationSupportDeleted,
    ReplicationTimeCheckColumns,
    IgnoreIntervalsOnInitialReplicate,
    ReplicationReplaceInvalidDatesWithNull,
    ReplicationSkipTables,
    ReportsGMTTime,
    RequiresInputArgs,
    /// <summary>
    /// Indicate how long a statement waits for before retry.
    /// </summary>
    RetryWaitTime,
    ResetSchemaCacheOnDDL,
    RSBKnownOperations,
    ResultsIncludeSchema,
    SchemaProperty,
    ServerSideFunctions,
    SortProcedures,
    SortTables,
    SourceDatetimeStringFormat,
    SourceDateStringFormat,
    SourceTimeStringFormat,
    SourceResolvesAliases,
    SourceResolvesBatchSize,
    SourceResolvesConstantColumns,
    SourceResolvesFunctions,
    SQLDialectCustomCompareOp,
    SQLCapabilityCriteria,
    SSISSourceDefineClass,
    StatementFactory,
    StringFunctions,
    SupportsAccessMultipleIdSelect,
    SupportsDateLiterals,
    SupportDeleteAll,
    SupportEnhancedSql,
    SupportLastResultQuery,
    SupportIntervalExpressions,
    SupportInsertWithoutCreateTable,
    SupportMetaQueryFilter,
    SupportMetaSchemaFilter,
    SupportNoTableQuery,
    SupportPreparedQuerySchema,
    SupportSchemaOnlyQuery,
    SupportsMultipleCatalogs,
    SupportsMultipleSchemas,
    SupportsOnlyCatalogOrSchema,
    SupportTransaction,
    SupportsMetadataTableExactFilter,
    /// <summary>
    /// SupportIndexInProvider indicate that provider can provide index meta data.
    /// Provider perform the INDEX metadata retrieveing.
    /// </summary>
    SupportIndexInProvider,
    SupportServerFuncWithSeparateParams,
    /// <summary>
    /// Specify the system function in SQL92 that the provider supports.
    /// </summary>
    SystemFunctions,
    TestConnectionOp,
    /// <summary>
    /// Specify the date and time function in SQL92 that provider supports.
    /// </summary>
    TimeDateFunctions,
    UpdateQueryKeyColumnProvider,
    DeleteQueryKeyColumnProvider,
    /// <summary>
    /// Specify whether to use internal pools  first.
    /// </summary>
    UseConnectionPooling,
    /// <summary>
    /// Specify whether the dates use server's time or GMT.
    /// </summary>
    UseGMTForDates,
    UseInputCatAndScheInProcedures,
    UseInternalName,
    UseICoreConnectionInProvider,
    UseMappedInput,
    UseNewHttpApi,
    UseNewResultSetPolicy,
    UseOAuth,
    UseRSBTime,
    UseSSL,
    UseTimeZoneForTime,
    UseVectorItemsInBatch,
    UseNewBatch,
    UseStoredProcedureIdentifiers,
    /// <summary>
    /// Validate the columns in an inserted table.
    /// </summary>
    ValidateInsertColumns,
    ValidateColumnType,
    VerifyQueryTableQualifier,
    XAuthProperties,
    HttpInBufferSize,
    SQLKeywords,
    ThrowsTokenStoreException,
    AggregateMappingColumns,
    ExcludedCustomFields,
    ReadPreferenceTicks,
    SchemaCacheMetadataColumnName,
    StatementPerSchemaCollections,
    StaticBoundaryEntities,
    SuppressColumns
}

    /// <summary>
    /// Represents the normalizations that can be applied to a query.
    /// </summary>
    public enum NormalizationOptions {
        ImplicitCommaJoin,
        ImplicitNaturalJoin,
        ImplicitCrossJoin,
        ImplicitInnerJoin,
        TableExprWithQuery,
        CriteriaWithSubQuery,
        CriteriaWithNot,
        Criteria,
        ResolveTableAlias,
        FixUniqueAlias,
        UniqueAlias,
        CriteriaInJoin,
        OperationExpression,
        AppendNestedQueryTableName,
        RightJoin,
        MinimizeCriteria,
        ConstantColumn,
        FormulaAlias,
        NestedJoin,
        Distinct,
        Count_Distinct,
        PredictTrue,
        EquiInnerJoin,
        SemiAntiJoinIN,
        SemiAntiJoinEXISTS,
        FunctionSubstitute,
        CoreFunctionSubstitute,
        RemoveDistinctIfColumnUnique,
        StrExprOrderBy,
        WrapSubExpr,
        ConcatFlatten,
        ExpandAsterisk,
        AnonymousAlias,
        ReplaceAliasInGroupBy,
        ReplaceAliasInOrderBy,
        ReplaceByAliasInGroupBy,
        ReplaceByAliasInOrderBy,
        DummyTable,
        ResolveObjectNames,
        AnnotateTableName,
        EmptyGroupBy,
        FullOuterJoin,
        ReplaceAliasInProjection,
        ReplaceOrLogicalOperatorWithInClause
    }

    /// <summary>
    /// Represents the kinds of query operations.
    /// </summary>
    public enum OperationRank {
        None,
        Where,
        Join,
        Grouping,
        Having,
        OrderBy,
        Limit,
        Offset,
        SubSelect,
        Union,
        SelectListItem,
        Full
    }

    public enum PIVOTType {
        PIVOT,
        UNPIVOT
    }


    /// <summary>
    /// Represents indications retrieved along query evaluation
    /// </summary>
    public enum ResultInfo {
       /// <summary>
       /// Represents that a query can be satisfied
       /// </summary>
       Complete,
       /// <summary>
       /// Represents that a query can not be returned any results
       /// </summary>
       None,
       /// <summary>
       /// Represents that some expected result columns are eliminated
       /// </summary>
       Partial
	}

    /// <summary>
    /// Represent the sort order for projection columns.
    /// </summary>
    public enum SortOrder {
    /// <summary>
    /// Ascending order.
    /// </summary>
    Asc,
    /// <summary>
    /// Descending order.
    /// </summary>
    Desc,
    ASC = Asc,
    DESC = Desc
}

    /// <summary>
    /// Represent the kind of tokens during sql parser.
    /// </summary>
    public enum TokenKind
    {
        Identifier = 0,
        Keyword = 1,
        Parameter = 2,
        Str = 3,
        UnquotedStr = 4,
        Number = 5,
        Bool = 6,
        Operator = 7,
        Comment = 8,
        Open = 9,
        Close = 10,
        Dot = 11,
        Null = 12,
        ESCInitiator = 13,
        ESCTerminator = 14,
        Reference = 15,
    }




    public enum WinFrameOptionType
    {
        UNBOUNDED_PRECEDING,
        UNBOUNDED_FOLLOWING,
        CURRENT_ROW,
        PRECEDING,
        FOLLOWING,
    }

    public enum WinFrameType
    {
        ROWS,
        RANGE,
    }

    /// <summary>
    /// Represents a type of set union unary operation.
    /// </summary>
    public enum UnionType {
		/// <summary>
		/// Represents a UNION unary operation. duplicates should be eliminated from result sets
        /// </summary>
		UNION, 
		/// <summary>
		/// Represents a UNION ALL unary operation, which denotes a set union operation without duplicates eliminated
        /// </summary>
		UNION_ALL, 
		/// <summary>
		/// Represents an EXCEPT unary operation
        /// </summary>
		EXCEPT, 
		/// <summary>
		/// Represents an INTERSECT unary operation.
		/// </summary>
		INTERSECT
	}

    /// <summary>
    /// represents data types defined in SQL92
    /// </summary>
    public enum SqlValueType {
        /// <summary>
        /// Unknown type that is used to describe other data types in the later CData releases
        /// </summary>
        UNKNOWN,
        /// <summary>
        /// NULL type
        /// </summary>
        NULL,
        /// <summary>
        /// String type
        /// </summary>
        STRING,
        /// <summary>
        /// Boolean type
        /// </summary>
        BOOLEAN,
        /// <summary>
        /// Number type
        /// </summary>
        NUMBER,
        /// <summary>
        /// Date time type
        /// </summary>
        DATETIME,
        /// <summary>
        /// Binary objects type
        /// </summary>
        BINARY
    }

    /// <summary>
    /// Represents the comparison operators used in search conditions
    /// </summary>
    public enum ComparisonType {
        NONE,
		/// <summary>
		/// Represents the equality operator =
      /// </summary>
		EQUAL, 
		/// <summary>
		/// Represents the greater than or equal to operator >=
		/// </summary>
		BIGGER_EQUAL, 
		/// <summary>
		/// Represents the greater than operator >
		/// </summary>
        BIGGER, 
		/// <summary>
		/// Represents the smaller than or equal to operator &lt;=
		/// </summary>
        SMALLER_EQUAL, 
		/// <summary>
		/// Represents the smaller than operator &lt;
		/// </summary>
		SMALLER, 
		/// <summary>
		/// Represents the inequarlity operator &lt;>
		/// </summary>
		NOT_EQUAL, 
		/// <summary>
		/// Represents the inequality operator IS NOT.
		/// </summary>
		IS_NOT, 
		IS, 
        FALSE,
        TRUE,
		/// <summary>
		/// Represents the pattern match operator LIKE
      /// </summary>
		LIKE, 
		/// <summary>
		/// Represents the IN test predicate
		/// </summary>
		IN, 
		/// <summary>
		/// Represents the NOT IN test predicate
		/// </summary>
		NOT_IN, 
		/// <summary>
		/// Represents the contain predicate
		/// </summary>
		CONTAINS, 
		/// <summary>
		/// Represents a custom predicate indicating that a provider needs to provider its own custom filter
		/// </summary>
		CUSTOM
	}

    /// <summary>
    /// Represents the kinds of table constraints.
    /// </summary>
    public enum TableConstraintType {
        UNIQUE,
        PRIMARY_KEY,
        FOREIGN_KEY,
        CHECK
    }

    /// <summary>
    /// Represent the table type in source table.
    /// </summary>
    public enum TablePartType {
    /// <summary>
    /// Join part
    /// </summary>
    NestedJoin,
    /// <summary>
    /// Nested Query
    /// </summary>
    NestedQuery,
    /// <summary>
    /// Simple Table
    /// </summary>
    SimpleTable,
    /// <summary>
    /// Joint Part.
    /// </summary>
    JoinPart,
    /// <summary>
    /// CROSS APPLY
    /// </summary>
    CrossApply,
    /// <summary>
    /// PIVOT
    /// </summary>
    Pivot,
    /// <summary>
    /// Table Valued Function
    /// </summary>
    TVF
}


    public enum SqlMergeOpType
    {
        MERGE_UPDATE,
        MERGE_INSERT,
        MERGE_DELETE
    }

    /// <summary>
    /// Represents an enumeration about clause.
    /// </summary>
    public enum CLAUSE_TYPE
    {
        NONE,
        COLUMNS,
        TABLE,
        CRITERIA,
        GROUPBY,

        WITH,
        HAVING,
        ORDERBY,
        NESTED_QUERY,
        VALUES
    }

    /// <summary>
    /// Represents an enumeration of the ALTER TABLE options.
    /// </summary>
    public enum SqlAlterOptions
    {
        ADD_COLUMN,
        ALTER_COLUMN,
        DROP_COLUMN,
        RENAME_COLUMN,
        RENAME_TABLE,
        ADD_FOREIGN_KEY,
        DROP_CONSTRAINT,
        ADD_CONSTRAINT
    }

    /// <summary>
    /// Represents an enumeration of the possible values for intervals.
    /// </summary>
    public enum SqlIntervalFieldTypes
    {
        YEAR,
        QUARTER,
        MONTH,
        WEEK,
        DAY,
        HOUR,
        MINUTE,
        SECOND,
        MILLISECOND,
        MICROSECOND
    }

}
namespace System.Data.CData.QuickBooksOnline {
    public delegate void RowUpdatedEventHandler(object sender, global::System.Data.Common.RowUpdatedEventArgs e);
    public delegate void RowUpdatingEventHandler(object sender, global::System.Data.Common.RowUpdatingEventArgs e);

    internal delegate void TemplateRowUpdatedEventHandler(object sender, TemplateRowUpdatedEventArgs e);
    internal delegate void TemplateRowUpdatingEventHandler(object sender, TemplateRowUpdatingEventArgs e);
}
namespace System.Data.CData.QuickBooksOnline
{
    /// <summary> 
    ///Signature used for the SyncTransform event
    /// </summary>    
    public delegate void SyncTransformEventHandler(object sender, global::CData.Sql.TransformEventArgs e);

        #region TokenStore public class
    /// <summary>The TokenStore interface defines a storage mechanism for OAuth tokens. The developer may define their own token store.</summary>
    public interface ITokenStore
    {
        /// <summary>Reads the specified token from the store.</summary>
        string ReadToken(string TokenName);
        
        /// <summary>Stores the specified token in the store.</summary>
        void WriteToken(string TokenName, string Token);
        
        /// <summary>
        /// Used to lock tokens during shared access. This method may block until a lock can be acquired.
        /// CALLERS MUST EMPLOY TRY/CATCH IN CASE LOCKING FAILS!
        /// </summary>
        /// <param name="TokenName">Name of the token.</param>
        /// <param name="MaxWaitMs">If the lock cannot be acquired, an exception is thrown. This value sets the maximum wait time in milliseconds.</param>
        void AcquireLock(string TokenName, int MaxWaitMs);

        void ReleaseLock(string TokenName);
  
    }

    /// <summary>Creates token stores for a given context.</summary>
    public interface ITokenStoreFactory
    {
        ITokenStore GetStore(string context);
    }
	#endregion ITokenStore class

    #region ISchemaDefinition class
    public interface ISchemaDefinition
    {
        /// <summary>
        /// The names of schema revisions that are available
        /// </summary>
        /// <returns>New version number of schema, to be used as the "SchemaName" part specified in a connectionstring.</returns>
        System.Collections.Generic.List<string> ListSchemas();
        
        /// <summary>
        /// Returns a schema revision document for the specified schema name. Return null if not found.
        /// </summary>
        /// <param name="schemaName">The New version number of schema, to be used as the "SchemaName" part specified in a connectionstring.</param>
        /// <returns>Schema documents are strings containing the full markup of user-defined views.</returns>
        string GetSchema(string schemaName);
    }
    #endregion ISchemaDefinition

    #region IUserDefinedViewsStore class
		/// <summary>
		/// For specifying user defined views dynamically
		/// </summary>
		public interface IUserDefinedViewsStore
		{
			/// <summary>
			/// If you don't know the names of your UDV yet
			/// </summary>
			/// <returns>return a  list of view names</returns>
			System.Collections.Generic.List<string> ListViews();
			
			/// <summary>
			/// When you have the name of your UDV
			/// </summary>
			/// <param name="name">The name of your UDV which you retreived from the ListViews() method</param>
			/// <returns>the UDV definition</returns>
			string GetView(string name);
		}
	#endregion
}

namespace System.Data.CData.QuickBooksOnline
{
  /// <summary>
    /// Represent the exception type.
    /// </summary>
    public enum ExceptionKind {
    /// <summary>
    /// Represent the other errors.
    /// </summary>
    OtherError,
    /// <summary>
    /// Represent the configuration error.
    /// </summary>
    ConfigurationError,
    /// <summary>
    /// Represent the authentication error.
    /// </summary>
    AuthenticationError,
    /// <summary>
    /// Represent the SQL syntax error.
    /// </summary>
    SqlSyntaxError,
    /// <summary>
    /// Represent the network error.
    /// </summary>
    NetworkError,
    /// <summary>
    /// Error caused by insufficient permissions.
    /// </summary>
    PermissionsError,
    ApiLimitError,
    CertValidation = 7,
    /// <summary>
    /// If the query is malformed in DynamicsNAV.
    /// </summary>
    DynamicsSQL
}
}
namespace nsoftware.Sys.Internal.Public
{


	[EditorBrowsable(EditorBrowsableState.Never)]
	internal unsafe struct CERT_EXTENSION
	{
		public byte* pszObjId;

		public bool fCritical;

		public CRYPT_BLOB Value;
	}

	[EditorBrowsable(EditorBrowsableState.Never)]
	internal unsafe struct CERT_INFO
	{
		public uint dwVersion;

		public CRYPT_BLOB SerialNumber;

		public CRYPT_ALGORITHM_IDENTIFIER SignatureAlgorithm;

		public CRYPT_BLOB Issuer;

		public MYFILETIME NotBefore;

		public MYFILETIME NotAfter;

		public CRYPT_BLOB Subject;

		public CERT_PUBLIC_KEY_INFO SubjectPublicKeyInfo;

		public CRYPT_BIT_BLOB IssuerUniqueId;

		public CRYPT_BIT_BLOB SubjectUniqueId;

		public uint cExtension;

		public CERT_EXTENSION* rgExtension;
	}

	[EditorBrowsable(EditorBrowsableState.Never)]
	internal struct CERT_PUBLIC_KEY_INFO
	{
		public CRYPT_ALGORITHM_IDENTIFIER Algorithm;

		public CRYPT_BIT_BLOB PublicKey;
	}

	[EditorBrowsable(EditorBrowsableState.Never)]
	internal struct CERT_REQUEST_INFO
	{
		public int dwVersion;

		public CRYPT_BLOB Subject;

		public CERT_PUBLIC_KEY_INFO SubjectPublicKeyInfo;

		public int cAttribute;

		public unsafe void* rgAttribute;
	}

	[EditorBrowsable(EditorBrowsableState.Never)]
	internal enum EncryptionTypes
	{
		ET_None,
		ET_Require,
		ET_RequireMax,
		ET_Optional
	}

	internal unsafe struct CERT_CONTEXT
	{
		public int dwCertEncodingType;

		public byte* pbCertEncoded;

		public uint cbCertEncoded;

		public CERT_INFO* pCertInfo;

		public void* hCertStore;
	}

	internal struct CERT_TRUST_STATUS
	{
		public int dwErrorStatus;

		public int dwInfoStatus;
	}

	[EditorBrowsable(EditorBrowsableState.Never)]
	internal unsafe struct CERT_CHAIN_POLICY_STATUS
	{
		public int cbSize;

		public uint dwError;

		public uint lChainIndex;

		public uint lElementIndex;

		public void* pvExtraPolicyStatus;
	}

	[EditorBrowsable(EditorBrowsableState.Never)]
	internal unsafe struct CRYPT_ALGORITHM_IDENTIFIER
	{
		public byte* pszObjId;

		public CRYPT_BLOB Parameters;
	}

	[EditorBrowsable(EditorBrowsableState.Never)]
	internal unsafe struct CRYPT_BIT_BLOB
	{
		public int cbData;

		public byte* pbData;

		public int cUnusedBits;
	}

	[EditorBrowsable(EditorBrowsableState.Never)]
	internal struct CRYPT_BLOB
	{
		public int cbData;

		public IntPtr pbData;
	}


	internal unsafe struct CRYPT_SIGN_MESSAGE_PARA
	{
		public int cbSize;

		public int dwMsgEncodingType;

		public CERT_CONTEXT* pSigningCert;

		public CRYPT_ALGORITHM_IDENTIFIER HashAlgorithm;

		public void* pvHashAuxInfo;

		public int cMsgCert;

		public CERT_CONTEXT** rgpMsgCert;

		public int cMsgCrl;

		public void** rgpMsgCrl;

		public int cAuthAttr;

		public void* rgAuthAttr;

		public int cUnauthAttr;

		public void* rgUnauthAttr;

		public int dwFlags;

		public int dwInnerContentType;
	}

	internal struct CRYPT_VERIFY_MESSAGE_PARA
	{
		public int cbSize;

		public int dwMsgAndCertEncodingType;

		public IntPtr hCryptProv;

		public SystemCrypto.CryptGetSignerCertificateCallbackDelegate pfnGetSignerCertificate;

		public IntPtr pvGetArg;
	}

	[EditorBrowsable(EditorBrowsableState.Never)]
	internal struct BCryptBuffer
	{
		public uint cbBuffer;

		public uint BufferType;

		public IntPtr pvBuffer;
	}

	[EditorBrowsable(EditorBrowsableState.Never)]
	internal struct BLOBHEADER
	{
		internal byte bType;

		internal byte bVersion;

		internal short reserved;

		internal int aiKeyAlg;
	}

	[EditorBrowsable(EditorBrowsableState.Never)]
	internal enum EntryFramingProtocols : int
	{
		RASFP_Ppp = 1,
		RASFP_Slip = 2,
		RASFP_Ras = 4
	}
}

namespace CData.Sql {
    
    /// <summary>
    /// Represents an evaluator that performs a SQL expressions.
    /// </summary>
    public interface ISqlExprEvaluator {
        /// <summary>
        /// Evaluate SQL expressions
        /// </summary>
        /// <param name="expr">SQL expression to be evaluated</param>
        /// <returns>the evaluated object</returns>
        SqlValue Evaluate(SqlExpression expr);
    }

}
namespace CData.Sql {
    
    /// <summary>
    /// Represents an entity that provides the exact value for a dynamic function call
    /// </summary>
    public interface IFunctionArg {
        /// <summary>
        /// Retrieves the dynamic binding for this argumant
        /// </summary>
        /// <returns>Dynamic column value if this instance represents a dynamic binding, otherwise null</returns>
        ColumnInfo GetDynamicBinding();
        /// <summary>
        /// Retrieves constant value for this argument
        /// </summary>
        /// <returns>Constant value if this instance represents a constant value, otherwise null</returns>
        SqlValue GetStaticBinding();
    }
}

namespace CData.Sql {
    
    /// <summary>
    /// Represents an interface for a scalar function.
    /// </summary>
    public interface IFunction {
        /// <summary>
        /// Evaluates this function with the specified arguments
        /// </summary>
        object Evaluate(FunctionEvaluationContext ctx, object[] parameters);

        // converts the given function to a bound function, or to a constant if all parameters are constant
        IFunctionArg Prepare(IFunctionArg[] args);
        /// <summary>
        /// Retrieves the name for this function
        /// </summary>
        /// <returns>the function name</returns>
        string GetName();
        /// <summary>
        /// the return data type
        /// </summary>
        /// <returns>the function return type</returns>
        int GetReturnDataType();
        /// <summary>
        /// Retrieves the maximum number of arguments allowed by this function.
        /// </summary>
        /// <returns>the maximum numbert of arguments</returns>
        int GetMaxArgs();
        /// <summary>
        /// Retrieves the minimum number of arguments allowed by this function.
        /// </summary>
        /// <returns>the minimum of supported arguments</returns>
        int GetMinArgs();
        /// <summary>
        /// Tests whether this function is a server side function
        /// </summary>
        /// <returns>true if this is a server side function; false otherwise.</returns>
        bool IsServerSideFunction();
        /// <summary>
        /// Test whether this function is an aggregate function
        /// </summary>
        /// <returns>true if this is an aggretate function; false otherwise</returns>
        bool IsAggregateFunction();
        /// <summary>
        /// Test whether this function should be pre-evaluated before subsequent external evaluation
        /// </summary>
        /// <returns>true if pre-evaluation should be performed; false otherwise</returns>
        bool IsPreEvaluatable();
    }
}

namespace CData.Sql {
    
    /// <summary>
    /// Represents a resolver for a scalar function.
    /// </summary>
    public interface IFunctionResolver {
        /// <summary>
        /// Resolves a scalar function that matches the given formula definition.
        /// </summary>
        /// <param name="formula">the formula column which defines the fucntion call</param>
        /// <returns>the function</returns>
        IFunction ResolveFunction(SqlFormulaColumn formula);
        /// <summary>
        /// Retrieves a previously registered function that has the particluar name.
        /// </summary>
        /// <param name="name">the function name</param>
        /// <param name="searchOption">SupportedFunction collection to search</param>
        /// <returns>
        /// the function if a registered function with the given name is found,
        /// otherwise null</returns>
        IFunction Lookup(string name, int searchOption,
           string resolvesFunctionBehavior); 
        /// <summary>
        /// Registers a new function.
        /// </summary>
        /// <param name="function">the new function to be registered</param>
        void Register(IFunction function);
        /// <summary>
        /// Determines whether the given formula is a function call that should be pushed down to the
        /// provider for processing on the server side.
        /// </summary>
        /// <param name="table">table the formula column is defined against</param>
        /// <param name="formula">the formula column to be evaluated</param>
        /// <returns>
        /// true if the given formula is defined as a function call to a server-side function; false otherwise
        /// </returns>
        bool IsServerSideFunction(SqlTable table, SqlFormulaColumn formula);
    }
}

namespace CData.Sql {
    
    /// <summary>
    /// Represents an interface for a logging service.
    /// </summary>
    public interface ILogger {
        /// <summary>
        /// Logs the message with the given log parameters
        /// </summary>
        /// <param name="logLevel">log level</param>
        /// <param name="code">log code</param>
        /// <param name="message">log message</param>
        void Log(int logLevel, string code, string message);
        /// <summary>
        /// Logs the message with the given log paramters.
        /// </summary>
        /// <param name="logLevel">log level</param>
        /// <param name="code">log code</param>
        /// <param name="message">log message</param>
        /// <param name="module">the module this log entry is for</param>
        /// <param name="subModule">the sub-module this log entry is for</param>
        void Log(int logLevel, string code, string message,
            string module, string subModule);
        /// <summary>
        /// Logs the message with the given log paramters.
        /// 
        /// being logged is an array of bytes.
        /// </summary>
        /// <param name="logLevel">log level</param>
        /// <param name="code">log code</param>
        /// <param name="message">log message</param>
        void Log(int logLevel, string code, byte[] message);
        /// <summary>
        /// Logs the message with the given log paramters.
        /// </summary>
        /// <param name="logLevel">log level</param>
        /// <param name="code">log code</param>
        /// <param name="message">log message</param>
        /// <param name="module">the module this log entry is for</param>
        /// <param name="subModule">the sub-module this log entry is for</param>
        void Log(int logLevel, string code, byte[] message, string module,
            string subModule);
        /// <summary>
        /// Logs the message with the given log paramters.
        /// </summary>
        /// <param name="logLevel">log level</param>
        /// <param name="code">log code</param>
        /// <param name="message">log message</param>
        /// <param name="offset">offset into the given array of bytes</param>
        /// <param name="length">ending offset into the given array of bytes</param>
        void Log(int logLevel, string code, byte[] message,
            int offset, int length);
        /// <summary>
        /// Logs the message with the given log paramters.
        /// </summary>
        /// <param name="logLevel">log level</param>
        /// <param name="code">log code</param>
        /// <param name="message">log message</param>
        /// <param name="offset">offset into the given array of bytes</param>
        /// <param name="length">ending offset into the given array of bytes</param>
        /// <param name="module">the module this log entry is for</param>
        /// <param name="subModule">the sub-module this log entry is for</param>
        void Log(int logLevel, string code, byte[] message,
            int offset, int length, string module, string subModule);
        /// <summary>
        /// Logs the message with the given log paramters.
        /// </summary>
        /// <param name="logLevel">log level</param>
        /// <param name="code">log code</param>
        /// <param name="format">format string</param>
        /// <param name="args">arguments to message format</param>
        void Log(int logLevel, string code, string format, string[] args);
        /// <summary>
        /// Logs the message with the given log paramters.
        /// </summary>
        /// <param name="logLevel">log level</param>
        /// <param name="code">log code</param>
        /// <param name="format">format string</param>
        /// <param name="args">arguments to message format</param>
        /// <param name="module">the module this log entry is for</param>
        /// <param name="subModule">the sub-module this log entry is for</param>
        void Log(int logLevel, string code, string format, string[] args,
            string module, string subModule);
        /// <summary>
        /// Log the message of the given exception.
        /// </summary>
        /// <param name="verbosity">log level</param>
        /// <param name="code">log code</param>
        /// <param name="ex">the exception to be logged</param>
        void LogException(int verbosity, string code, Exception ex);
    }

}
namespace CData.Sql {
    
    /// <summary>
    /// Represents an intermediate result set that returns multiple results.
    /// </summary>
    public interface IMultipleResultSet {
        /// <summary>
        /// Advances to the next result. This method might be invoked as soon as the 
        /// possible return virtual cursors are generated.
        /// </summary>
        /// <returns>whether there exists another result in this result set</returns>
        /// <exception cref="CData.Sql.DataAccessException">an error has occurred</exception>
        bool NextResult();
        /// <summary>
        /// Tests whether there exists a next result to query. Invoking this method allows
        /// a caller to decide whether further operations should be taken on the return result
        /// set.
        /// </summary>
        /// <returns>true if the data provider support multiple results; false otherwise</returns>
        /// <exception cref="CData.Sql.DataAccessException">an error has occurred</exception>
        bool IsSPResult();
    }
}

namespace CData.Sql
{
    /// <summary>
    /// An interface for converting values to specific types.
    /// </summary>
    public interface IValueConverter {
        /// <summary>
        ///  Convert value to String.
        /// </summary>
        /// <param name="objVal">value to convert</param>
        /// <param name="nullValue">default value if objVal is null</param>
        /// <returns>the longestring value of the specified objVal</returns>
        string GetValueAsString(object objVal, string nullValue);
        /// <summary>
        /// Convert value to Long.
        /// </summary>
        /// <param name="objVal">value to convert</param>
        /// <param name="nullVal">default value if objVal is null</param>
        /// <returns>the long value of the specified objVal</returns>
        long GetValueAsLong(object objVal, long nullVal);
        /// <summary>
        /// Convert value to int.
        /// </summary>
        /// <param name="objVal">value to convert</param>
        /// <param name="nullVal">default value if objVal is null</param>
        /// <returns>the int value of the specified objVal</returns>
        int GetValueAsInt(object objVal, int nullVal);
        /// <summary>
        /// Convert value to byte.
        /// </summary>
        /// <param name="objVal">value to convert</param>
        /// <param name="nullVal">default value if objVal is null</param>
        /// <returns>the byte value of the specified objVal</returns>
        byte GetValueAsByte(object objVal, byte nullVal);
        /// <summary>
        /// Convert value to short.
        /// </summary>
        /// <param name="objVal">value to convert</param>
        /// <param name="nullVal">default value if objVal is null</param>
        /// <returns>the short value of the specified objVal</returns>
        short GetValueAsShort(object objVal, short nullVal);
        /// <summary>
        /// Convert value to Double.
        /// </summary>
        /// <param name="objVal">value to convert</param>
        /// <param name="nullVal">default value if objVal is null</param>
        /// <returns>the double value of the specified objVal</returns>
        double GetValueAsDouble(object objVal, double nullVal);
        /// <summary>
        /// Convert value to boolean
        /// </summary>
        /// <param name="objVal">value to convert</param>
        /// <param name="nullVal">default value if objVal is null</param>
        /// <returns>the boolean value of the specified objVal</returns> 
        bool GetValueAsBoolean(object objVal, bool nullVal);
        /// <summary>
        /// Convert value to float
        /// </summary>
        /// <param name="objVal">value to convert</param>
        /// <param name="nullVal">default value if objVal is null</param>
        /// <returns>the float value of the specified objVal</returns> 
        float GetValueAsFloat(object objVal, float nullVal);
        /// <summary>
        /// Convert value to decimal
        /// </summary>
        /// <param name="objVal">value to convert</param>
        /// <param name="nullVal">default value if objVal is null</param>
        /// <returns>the decimal value of the specified objVal</returns>
        decimal GetValueAsDecimal(object objVal, decimal nullVal);
        /// <summary>
        /// Convert value to netDateTime
        /// </summary>
        rno220L.Ei  GetValueAsRSBDateTime(object objVal, rno220L.Ei nullVal);

        /// <summary>
        /// Convert value to specific type with scale
        /// </summary>
        /// <param name="objVal">value to convert</param>
        /// <param name="dataType">java.sql.Types</param>
        /// <param name="scale">scale</param>
        /// <param name="nullValue">default value if objVal is null</param>
        /// <returns>the value of the specified type</returns>
        object GetValueAsObject(object objVal, int dataType, int scale, object nullValue);
    }
}

namespace CData.Sql {
    /// <summary>
    /// A metadata service that returns the metadata about the source tables.
    /// </summary>
    public interface IDataAccess {
        /// <summary>
        /// Retrieves the next IDataAccess if the connected data source supports multiple results.
        /// </summary>
        /// <returns>the next IDataAccess</returns>
        IDataAccess GetNext();
        /// <summary>
        /// Retreieves the SQL transaction (JDBC Connection) isolation level for this session.
        /// </summary>
        /// <returns>the SQL transaction isolation level</returns>
        int GetIsolationLevel();
        /// <summary>
        /// Retrieves the SQL transaction(JDBC Connection autocommit, 
        /// if one exists, being used for the current session.
        /// </summary>
        /// <returns>true if autocommit is true when in the current session's transaction</returns>
        /// <exception cref="DataAccessException"></exception>
        bool GetAutoCommit();
        /// <summary>
        /// Retrieves the existing source catalogs which this session has
        /// access. The resultant array might be empty if none of the source
        /// systems has registered catalog information.
        /// </summary>
        /// <returns>the metadata specification about the catalogs</returns>
        /// <exception cref="DataAccessException"></exception>
        CatalogInfo[] GetCatalogs();
        /// <summary>
        /// Retrieves the existing source schemas which this session has access.
        /// The resultant array might be empty if none of the source systems
        /// has registered a particular schema name.
        /// </summary>
        /// <param name="catalog">restricts the schemas to the particular catalog, or null if
        /// none</param>
        /// <returns>the metadata specification about the catalogs</returns>
        /// <exception cref="DataAccessException"></exception>
        SchemaInfo[] GetSchemas(string catalog);
        /// <summary>
        /// Retrieves tables that meet the given criteria. This allows developers to retrieve one or multiple <code> tables </code>
        /// that conforms to the specified names. In order to provide more flexibility on specification of table name,
        /// system usually allows a wildcard <code>%</code> which can be used in the searchable pattern. For example,
        /// a <code> table </code> declaration <code> Product% </code> denotes that we are searching for all tables
        /// starting with <code> Product </code>.
        /// </summary>
        /// <param name="catalog">restricts the searching to the particular
        ///           <code> catalog </code>; all the accessible catalogs will be searched for the table
        ///           specification if this column is <code> null </code></param>
        /// <param name="schema">restricts the searching to the particular
        ///       <code> schema </code>; all the accessible schemas will be searched for the table
        ///       specification if this column is <code> null </code></param>
        /// <param name="table">restricts the searching to the particular
        ///       <code> table </code> specification which can be specified in a searchable pattern;
        ///       all the accessible tables will be searched for the table specification
        ///       if this column is <code> null </code></param>
        /// <param name="types">lists types of table; <code> null </code> denotes all types of table
        ///       will be retrieved</param>
        /// <returns>the metadata specification for the tables</returns>
        /// <exception cref="DataAccessException"></exception>
        TableInfo[] GetTables(string catalog, string schema, string table, string[] types);
        /// <summary>
        /// Retrieves the specification of columns in a particular source
        /// <code> tables </code>. The actual set of data columns could be less than the one declared
        /// in the resultant <code> ColumnInfo </code> array if the underlying data table is unmanaged and varies
        /// on a per record basis. One possible usage of this function is to retrieve all available columns which
        /// are declared within a specified <code> catalog </code>, <code> schema </code> and <code> table </code>. For example,
        /// <code> Catalog = "Northwinds", Schema = null, Table = null </code> would retrieve all tables and columns within the
        /// <code> Northwinds </code> database. Such information can be used to populate any available columns on the viewing GUI.
        /// This function can also retrieve the information about columns that are available
        /// but are protected and are not accessible for normal viewing. For instance, given a table which has a hidden
        /// column named <code> InvisibleColumn </code>, this function still retrieve <code> InvisibleColumn </code> as a column.
        /// Like <code> GetTables </code>, wildcard % is allowed to retrieve columns that meet the given searchable patterns.
        /// </summary>
        /// <param name="catalog">restricts the searching to the particular
        ///                <code> catalog </code>; if it's <code> null </code>, all the accessible
        ///                catalogs will be searched for the table specification which has the particular attributes</param>
        /// <param name="schema">restricts the searching to the particular
        ///      <code> schema </code>; if it's <code> null </code>, all the accessible
        ///      schemas will be searched for the table specification which has the particular
        ///      attributes</param>
        /// <param name="table">restricts the searching to the particular
        ///      <code> table </code> name. if it's <code> null </code>, all the accessible
        ///      tables will be searched for the table specification which is bonded by
        ///      the name in columns <code> TableCatalog </code> and <code> TableSchema </code></param>
        /// <param name="column">restricts the searching to the particular
        ///       <code> column </code> name; if it's <code> null </code>, all the accessible
        ///       tables will be searched for the table specification which has the particular
        ///       attributes</param>
        /// <returns>a collection of column info objects that describe a target column</returns>
        /// <exception cref="DataAccessException"></exception>
        ColumnInfo[] GetColumns(string catalog, string schema, string table, string column);
        /// <summary>
        /// Retrieves the column(s) that comprise primary key(s) in the given table. This function should be
        /// run in a lazy mode as it allows the data source to overwhelm table space with those
        /// elements containing no primary keys. This function is very useful if the declaration
        /// of primary key is not sufficient from the result set metadata. For example,
        /// some systems may generate primary key pointing to a <code> non-unique index </code> 
        /// </summary>
        /// <param name="catalog">restricts the searching to the particular
        ///           <code> catalog </code>; if it's <code> null </code>, all the accessible
        ///           catalogs will be searched for the primary keys that have the particular attributes </param>
        /// <param name="schema">restricts the searching to the particular
        ///       <code> schema </code>; if it's <code> null </code>, all the accessible
        ///       schemas will be searched for the primary keys that have the particular
        ///       attributes </param>
        /// <param name="table">restricts the searching to the particular
        ///       <code> table </code> name. if it's <code> null </code>, all the accessible
        ///       tables will be searched for the primary keys  which are bonded by
        ///       particular name of columns <code> TableCatalog </code> and <code> TableSchema </code></param>
        /// <returns>a collection of primary key information objects which describe a column of 
        /// primary key of the given table
        /// </returns>
        /// <exception cref="DataAccessException"></exception>
        PrimaryKeyInfo[] GetPrimaryKeys(string catalog, string schema, string table);
        /// <summary>
        ///Retrieves a description of the foreign key columns that reference the given table's primary key columns
        ///(the foreign keys exported by a table). They are ordered by FKTABLE_CAT, FKTABLE_SCHEM, FKTABLE_NAME, and KEY_SEQ.
        /// </summary>
        /// <param name="catalog">restricts the searching to the particular
        ///           <code> catalog </code>;
        ///           if it's <code> null </code>, all the accessible
        ///           catalogs will be searched for the foreign keys that
        ///           have the particular attributes
        /// </param>
        /// <param name="schema">restricts the searching to the particular
        ///       <code> schema </code>;
        ///       if it's <code> null </code>, all the accessible
        ///       schemas will be searched for the foreign keys that
        ///       have the particular attributes
        /// </param>
        /// <param name="table">restricts the searching to the particular
        ///       <code> table </code> name. if it's <code> null </code>, all the accessible
        ///       tables will be searched for the foreign keys  which are bonded by
        ///       particular name of columns <code> TableCatalog </code> and <code> TableSchema </code></param>
        /// <returns>collections of foreign key information objects that
        /// describe columns of the foreign keys in the source table</returns>
        /// <exception cref="DataAccessException"></exception>
        ForeignKeyInfo[] GetForeignKeys(string catalog, string schema, string table, int keyType);
        /// <summary>
        /// Retrieves indexes in the given table.
        /// </summary>
        /// <param name="catalog">restricts the searching to the particular
        ///           <code> catalog </code>; if it's <code> null </code>, all the accessible
        ///           catalogs will be searched for the primary keys that have the particular attributes</param>
        /// <param name="schema">restricts the searching to the particular
        ///       <code> schema </code>; if it's <code> null </code>, all the accessible
        ///       schemas will be searched for the primary keys that have the particular
        ///       attributes</param>
        /// <param name="table">the name of the particular table</param>
        /// <exception cref="DataAccessException"></exception>
        IndexInfo[] GetIndexes(string catalog, string schema, string table);
        /// <summary>
        /// Retrieves the information about a stored procedure. A stored procedure
        /// might generate multiple sets of results. Each result set might contain
        /// multiple records. A result set might contain a declared non-unknown
        /// number of result returned by the stored procedure.
        /// </summary>
        /// <param name="catalog">restricts the searching to the particular
        ///           <code> catalog </code>; if it's <code> null </code>, all the accessible
        ///           catalogs will be searched for the primary keys that have the particular attributes </param>
        /// <param name="schema">restricts the searching to the particular
        ///       <code> schema </code>; if it's <code> null </code>, all the accessible
        ///       schemas will be searched for the primary keys that have the particular
        ///       attributes</param>
        /// <param name="procedure">restricts the searching to the particular
        ///        <code> proceduect name </code> name. if it's <code> null </code>, all the accessible
        ///        tables will be searched for the primary keys  which are bonded by
        ///        particular name of columns <code> TableCatalog </code> and <code> TableSchema </code></param>
        /// <returns>the information about the stored procedures which have
        /// orginzed in the given relational pattern</returns>
        /// <exception cref="DataAccessException"></exception>
        SpInfo[] GetProcedures(string catalog, string schema, string procedure);
        /// <summary>
        /// Retrieves the information about parameters in a stored procedure.
        /// </summary>
        /// <param name="catalog">restricts the searching to the particular
        ///           <code> catalog </code>; if it's <code> null </code>, all the accessible
        ///           catalogs will be searched for the primary keys that have the particular attributes </param>
        /// <param name="schema">restricts the searching to the particular
        ///       <code> schema </code>; if it's <code> null </code>, all the accessible
        ///       schemas will be searched for the primary keys that have the particular
        ///       attributes</param>
        /// <param name="procedure">restricts the searching to the particular
        ///        <code> proceduect name </code> name. if it's <code> null </code>, all the accessible
        ///        tables will be searched for the primary keys  which are bonded by
        ///        particular name of columns <code> TableCatalog </code> and <code> TableSchema </code></param>
        /// <returns>the information about the stored procedures which have
        /// orginzed in the given relational pattern</returns>
        /// <exception cref="DataAccessException"></exception>
        SpParameterInfo[] GetProcedureParameters
                (
                string catalog, string schema, string procedure);
        /// <summary>
        /// Create a new data statement
        /// </summary>
        IDataStatement CreateStatement(SQLQuery query);
        /// <summary>
        /// Prepares a statement for query.
        /// </summary>
        /// <param name="statement">a statement to be prepared</param>
        /// <returns>a prepared result which consists of various meta data</returns>
        /// <exception cref="DataAccessException"></exception>
        PreparedResult PrepareQuery(IDataStatement statement);
        /// <summary>
        /// Execute a statement.
        /// </summary>
        /// <param name="statement">prepared statement.</param>
        /// <param name="commandParameters">parameters to bind to the statement.</param>
        /// <param name="behavior"><see cref="CommandBehavior"/></param>
        /// <exception cref="DataAccessException"></exception>
        /// <returns>the result set data</returns>
        IResultSet ExecuteQuery(IDataStatement
            statement, QueryParameterCollection commandParameters,
            int behavior);
        /// <summary>
        /// Tests whether a connection is a valid one.
        /// </summary>
        /// <exception cref="DataAccessException"></exception>
        void TestConnection();
        /// <summary>
        /// Open a new connection to table 
        /// </summary>
        /// <exception cref="DataAccessException"></exception>
        void Connect();
        /// <summary>
        /// Closes the connection to the case source system without 
        /// releasing any resources at the CData Relational Bridge system.
        /// </summary>
        /// <exception cref="DataAccessException"></exception>
        void Disconnect();
        /// <summary>
        /// Reset all resources that are being used by the current session. Any open transactions will
        /// be rolled-back first if the SQL transaction has not yet been committed. Any outstanding
        /// result set will be closed before the reconnecting to the source system.
        /// </summary>
        void Reset();
        /// <summary>
        /// determines whether a SQL transaction should be committed by explicitly
        /// calling <see cref="RollbackTransaction()"/> or <see cref="CommitTransaction"/>
        /// </summary>
        /// <param name="commitOption">true to turn auto-commit on; otherwise false</param>
        /// <exception cref="DataAccessException"></exception>
        void SetAutoCommit(bool commitOption);
        /// <summary>
        /// Starts a SQL transaction
        /// </summary>
        /// <exception cref="DataAccessException"></exception>
        void BeginTransaction();
        /// <summary>
        /// Makes a SQL transaction effect permanent.
        /// </summary>
        /// <exception cref="DataAccessException"></exception>
        void CommitTransaction();
        /// <summary>
        /// End the transcation.
        /// </summary>
        /// <exception cref="DataAccessException"></exception>
        void RollbackTransaction();
        /// <summary>
        /// Sets the given SQL transaction isolation level.
        /// </summary>
        /// <param name="level">a new SQL transaction isolation level</param>
        /// <exception cref="DataAccessException"></exception>
        void SetIsolationLevel(int level);
        /// <summary>
        /// Cancel an executed statement.
        /// </summary>
        void CancelQuery(IDataStatement statement);
    }
}

namespace CData.Sql {
    /// <summary>
    /// A component that wraps a datasource connection and provides methods for
    /// quering source metadata (eg. GetCatalogs, GetSchemas, GetTables, GetColumns, etc.)
    /// </summary>
    public interface IDataConnection
    {
        /// <summary>
        /// Returns the name of the connected catalog (or null if none are appropriate)
        /// </summary>
        string GetCatalogName();

        /// <summary>
        /// Returns the name of the connected schema (or null if none are appropriate)
        /// </summary>
        string GetSchemaName();

        /// <summary>
        /// Lists the names of all connection properties which may be configured.
        /// </summary>
        global::rno220L.YaZ<string> ListConnectionPropertyNames();

        /// <summary>
        /// Retrieves the value of a connection property given the property name.
        /// </summary>
        /// <param name="name">Name of the property.</param>
        /// <returns>The value of the property (or null if a property with the given name is not found of is not set).</returns>
        string GetConnectionProperty(string name);

        /// <summary>
        /// Sets the value of a connection property.
        /// </summary>
        /// <param name="name">Name of the property.</param>
        /// <param name="value">Value to set. Null to clear.</param>
        void SetConnectionProperty(string name, string value);

        /// <summary>
        /// Get catalogs existing in the connected data source. If none are existing,
        /// the return is an empty array
        /// </summary>
        CatalogInfo[] GetCatalogs();

        /// <summary>
        /// Get the schemas existing in the connected data source. If non are existing,
        /// the return is an empty array.
        /// </summary>
        /// <param name="catalog">a given catalog from which to retrieve the schemas</param>

        SchemaInfo[] GetSchemas(string catalog);

        /// <summary>
        /// Retrieves a table and/or searches for a table with a given expression. This method
        /// allows passing null to either catalog name or schema name (or both), with an interpretation that all
        /// accessible schemas will be searched against a string <code>table</code>. Similar to this,
        /// the role of <code>tableName</code> and <code>should not</code> be compromised, wherein
        /// the catalog name is denoted by <code>catalog</code> and the schema name as <code>schema</code>.
        /// Unlike accessing table's metadata, this method allows a (non-null) expression to access
        /// to all searchable pattern accepted by the data source.
        /// </summary>
        /// <param name="catalog">a given catalog from which to consider the scope</param>
        /// <param name="schema">a given schema from which to consider the scope</param>
        /// <param name="table">a expression matching the intended table</param>
        TableInfo[] GetTables(string catalog, string schema, string table);

        /// <summary>
        /// Retrieves a table and/or searches for a table with a given expression. This method
        /// allows passing null to either catalog name or schema name (or both), with an interpretation that all
        /// accessible schemas will be searched against a string <code>view</code>. Similar to this,
        /// the role of <code>tableName</code> and <code>should not</code> be compromised, wherein
        /// the catalog name is denoted by <code>catalog</code> and the schema name as <code>schema</code>.
        /// Unlike accessing table's metadata, this method allows a (non-null) expression to access
        /// to all searchable pattern accepted by the data source.
        /// </summary>
        /// <param name="catalog">a given catalog from which to consider the scope</param>
        /// <param name="schema">a given schema from which to consider the scope</param>
        /// <param name="view">a expression matching the intended view</param>
        TableInfo[] GetViews(string catalog, string schema, string view);

        /// <summary>
        /// Retrieves a column and/or searches for a column with a given expression. This method
        /// allows passing null to either catalog name or schema name (or both), with an interpretation that all
        /// accessible schemas will be searched. Similar to this,
        /// the role of <code>tableName</code> and <code>should not</code> be compromised, wherein
        /// the catalog name is denoted by <code>catalog</code> and the schema name as <code>schema</code>.
        /// Unlike accessing table's metadata, this method allows a (non-null) expression to access
        /// to all searchable pattern accepted by the data source.
        /// </summary>
        /// <param name="catalog">a given catalog from which to consider the scope</param>
        /// <param name="schema">a given schema from which to consider the scope</param>
        /// <param name="table">a given table from which to consider the scope</param>
        ColumnInfo[] GetColumns(string catalog, string schema, string table);

        /// <summary>
        /// Retrieves a stored procedure and/or searches for one with a given expression.
        /// </summary>
        /// <param name="catalog">a given catalog from which to consider the scope</param>
        /// <param name="schema">a given schema from which to consider the scope</param>
        /// <param name="procedure">a expression matching the intended stored procedure</param>
        SpInfo[] GetProcedures(string catalog, string schema, string procedure);

        /// <summary>
        /// Retrieves input/output parameters for a given stored procedure, passing in null
        /// to catalog name or schema name (or both) would allow an search to be perfomred
        /// against parameters in all accessible schemas.
        /// </summary>
        /// <param name="catalog">a given catalog from which to consider the scope</param>
        /// <param name="schema">a given schema from which to consider the scope</param>
        /// <param name="procedure">the stored procdure whose parameters should be retrieved</param>
        SpParameterInfo[] GetProcedureParameters(string catalog, string schema, string procedure);

        /// <summary>
        /// Retrieve option configured via a dynamic property.
        /// </summary>
        /// <param name="option">option designation</param>
        /// <returns>option value</returns>
        object GetDbOption(DbOptions option);

        /// <summary>
        /// Register a function.
        /// </summary>
        /// <param name="function">function to register</param>
        void RegisterFunction(IFunction function);

        /// <summary>
        /// Retrieve IFunctionResolver for the given statement.
        /// </summary>
        /// <param name="statement"><see cref="CData.Sql.SqlStatement"/></param>
        /// <returns><see cref="CData.Sql.IFunctionResolver"/></returns>
        IFunctionResolver GetFunctionResolver(SqlStatement statement);

        /// <summary>
        /// Retrieve logger
        /// </summary>
        /// <returns><see cref="CData.Sql.ILogger"/></returns>
        ILogger GetLogger();
    }
}

namespace CData.Sql {
    public interface INextPageWatcher {
        void OnNextPage(object sender);
        void OnPageEnd(PageInfo nextPage);
    }
}

namespace CData.Sql {
   
    /// <summary>
    /// Represents a result set that can switch between pages.
    /// </summary>
    public interface IPageResult {
        /// <summary>
        /// Locate a particular row within to the current page.
        /// </summary>
        /// <param name="idx">index of row within the current page (offset-one)</param>
        /// <returns>true if row is successfully located; false otherwise</returns>
        bool SetIndexWithinPage(int idx);
        /// <summary>
        /// Retrieve the number of rows in the current page.
        /// </summary>
        /// <returns>the number of rows in the current page</returns>
        int GetRowsInPage();
        /// <summary>
        /// Set the cache size of this page result
        /// </summary>
        /// <param name="size">the cache size</param>
        void SetCacheSize(int size);
        /// <summary>
        /// Retrieve the cache size of this page result
        /// </summary>
        /// <returns>the page cache size</returns>
        int GetCacheSize();
        /// <summary>
        /// Move to the first page.
        /// </summary>
        /// <returns>true if the page switching is successful; false otherwise</returns>
        bool MoveToFirstPage();
        /// <summary>
        /// Move to the next page. This method will block until the data provider determines
        /// that a user-selectable number of rows have been delivered at the user's end.
        /// This feature enables the data provider to isson another query in case there are
        /// lots of rows to be delivered.
        /// </summary>
        /// <returns>true if the page switching is successful; false otherwise</returns>
        bool NextPage();
        /// <summary>
        /// Check whether paging is supported by the provider.
        /// </summary>
        /// <returns>true if this result set can read the page by page; false otherwise</returns>
        bool IsPagingSupport();
    }
}

namespace CData.Sql
{
    /// <summary>
    /// Represents an extension that supplies provider options.
    /// </summary>
    public interface IProviderOptionsExtension {
        /// <summary>
        /// Intialize provider extension.
        /// </summary>
        void Initialize();
        
        IDataConnection GetDataConnection();

        object GetConfig(DbOptions dboption);
    }
}

namespace CData.Sql {
    /// <summary>
    /// Connection pool interface.
    /// </summary>
    public interface IConnectionPool {

        /// <summary>
        /// Acquire a connection with unspecified timeout.
        /// </summary>
        IDataConnection Acquire(string edition, string connectionString);
        
        /// <summary>
        /// Acquire a connection with the specified properties.
        /// </summary>
        IDataConnection Acquire(string edition, string connectionString, global::rno220L.CBu properties);
        
        /// <summary>
        /// Release a connection to connectionpool.
        /// </summary>
        void ReleaseConn(IDataConnection conn);
        
        /// <summary>
        /// Clear connections from the pool based on the specified connection string.
        /// </summary>
        void ClearPool(string connectionString);

        /// <summary>
        /// Clear all existing connections from the pool.
        /// </summary>
        void ClearAll();
    }
}

namespace CData.Sql
{
  
	#region IDataTypeExtension interface
	/// <summary>
	/// A service for interpreting customized info about date types and functions.
	/// </summary>
	public interface IDataTypeExtension {
	    /// <summary>
	    /// Sets the platform the extension is being used on.
	    /// </summary>
	    /// <param name="value">platform name</param>
	    /// <example><example>
	    /// void SetPlatform(String platform) { 	_platform = platform; 
	    /// }
	    /// </example></example>
	    void SetPlatform(string value);
	    /// <summary>
	    /// Retrieves a collection of data types supported by the underlying provider that
	    /// this extension requests to recognize.
	    /// </summary>
	    /// <returns>collection of <see cref="CData.Sql.DataTypeInfo">supported types</see></returns>
	    /// <example><example>
	    /// DataTypeInfo[] GetSupportedDataTypes() {
	    /// return dts;
	    /// }
	    /// </example></example>
	    DataTypeInfo[] GetSupportedDataTypes();
	    /// <summary>
	    /// Retrieves the exact data type name that is associated with a given column.
	    /// Base data type itself is reserved and cannot be overwritten by implementation.
	    /// </summary>
	    /// <param name="info">a column to be evaluated</param>
	    /// <returns>exact data type of the given column</returns>
	    /// <example><example>
	    /// String GetDataTypeName(ColumnInfo info) { return "Network Address"; }
	    /// </example></example>
	    string GetDataTypeName(ColumnInfo info);
	    /// <summary>
	    /// Test whether a column can be converted from its original data type to
	    /// another type.
	    /// </summary>
	    /// <param name="info">a column to be evaluated</param>
	    /// <param name="type">the target data type specified by <c>java.sql.Types</c></param>
	    /// <returns>true if the original data type to type is valid; false otherwise</returns>
	    bool CanConvertTo(ColumnInfo info, int type);
	    /// <summary>
	    /// Converts a value from a column to another data type
	    /// </summary>
	    /// <param name="orgValue">the value to be converted</param>
	    /// <param name="info">the column whose actual data type is the original</param>
	    /// <param name="dataType">the target data type</param>
	    /// <returns>the update value objects that conforms to the desired SQL/92 type.
	    /// undefined if cannot convert to the target type</returns>
	    object ConvertTo(object orgValue, ColumnInfo info, int dataType);
	}
	#endregion
}
