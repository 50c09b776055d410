/*
 * Builds the shared connector configuration and the chain of data-access layers. CreateDataAccess
 * stacks layers so that each wraps the one created before it, with the base layer innermost. The
 * static constructor fills OptionBuilder with option values and fills OperationTypes, which maps
 * an operation key to the type that handles it. Static field initializers run before the static
 * constructor body, so OptionBuilder and OperationTypes already exist when Config and Put are
 * called. The constructor runs once, before the first use of any static member, so
 * CreateDataAccess and every reader of the static fields see the finished configuration.
 */
using System;
using CData.Sql;
namespace App.Channels
{
	internal class ConnectorSetup
	{
		public static SafeDictionary<string, Type> OperationTypes = new SafeDictionary<string, Type>();
		public static SafeDictionary<string, Type> FallbackTypes = null;
		public static DbOptionBuilder OptionBuilder = new DbOptionBuilder();
		/// <summary>
		/// Each layer receives the connection and the layer below it, and the innermost base layer
		/// gets null as its inner layer. Any option value other than EnhancedQuery takes the
		/// shorter chain: base, caching, metadata, then the outermost enhanced layer.
		/// </summary>
		public static IDataAccess CreateDataAccess(IDataConnection connection, DataAccessOptions options)
		{
			IDataAccess result;
			bool enhanced = options == DataAccessOptions.EnhancedQuery;
			if (enhanced)
			{
				IDataAccess baseAccess = new BaseDataAccess(connection, null);
				IDataAccess cachingAccess = new CachingDataAccess2(connection, baseAccess);
				IDataAccess metaAccess = new MetaDataAccess(connection, cachingAccess);
				// Only the EnhancedQuery chain has this replication layer, placed between the
				// metadata layer and the outermost layer.
				IDataAccess replicationAccess = new ReplicationDataAccess(connection, metaAccess);
				result = new EnhancedDataAccess(connection, replicationAccess);
			}
			else
			{
				IDataAccess baseAccess = new BaseDataAccess(connection, null);
				IDataAccess cachingAccess = new CachingDataAccess2(connection, baseAccess);
				IDataAccess metaAccess = new MetaDataAccess(connection, cachingAccess);
				result = new EnhancedDataAccess(connection, metaAccess);
			}
			return result;
		}
		static ConnectorSetup()
		{
			OptionBuilder.Config(DbOptions.ReadPreferenceTicks, new string[] {"yyyy-MM-dd'T'HH:mm:sszzz", "yyyy-MM-dd"});
			OptionBuilder.Config(DbOptions.UseOAuth, "*");
			OptionBuilder.Config(DbOptions.HasEmbeddedOAuthToken, true);
			// The whole list is passed as one option value, so a new report script name has to be
			// added to this array.
			OptionBuilder.Config(DbOptions.StatementPerSchemaCollections, new string[] {"CreateAccountListReport.RSB", "CreateAPAgingDetailReport.RSB", "CreateAPAgingSummaryReport.RSB", "CreateARAgingDetailReport.RSB", "CreateARAgingSummaryReport.RSB", "CreateBalanceSheetSummaryReport.RSB", "CreateCustomerBalanceDetailReport.RSB", "CreateCustomerBalanceReport.RSB", "CreateCustomerIncomeReport.RSB", "CreateCustomerSalesReport.RSB", "CreateExpensesByVendorReport.RSB", "CreateGeneralLedgerDetailReport.RSB", "CreateInventoryValuationSummaryReport.RSB", "CreateJournalReport.RSB", "CreateProfitAndLossDetailReport.RSB", "CreateProfitAndLossSummaryReport.RSB", "CreateSalesByClassReport.RSB", "CreateSalesByDepartmentReport.RSB", "CreateSalesByProductReport.RSB", "CreateStatementOfCashFlowReport.RSB", "CreateTransactionListReport.RSB", "CreateTrialBalanceReport.RSB", "CreateVendorBalanceDetailReport.RSB", "CreateVendorBalanceReport.RSB", "CreateTransactionListWithSplitsReport.RSB"});
			OptionBuilder.Config(DbOptions.SchemaCacheMetadataColumnName, new string[] {"MetaData_LastUpdatedTime"});
			OptionBuilder.Config(DbOptions.StaticBoundaryEntities, new string[] {"CompanyInfo", "Preferences"});
			OptionBuilder.Config(DbOptions.ReplicationSupportDeleted, true);
			OptionBuilder.Config(DbOptions.ReplicationGetDeletedBuffer, false);
			OptionBuilder.Config(DbOptions.AggregateMappingColumns, new string[] {"COUNT"});
			// Registered as Type objects rather than instances, as are the slicer and the
			// capabilities class below.
			OptionBuilder.Config(DbOptions.QueryEvaluation, typeof(QboQueryEvaluator));
			OptionBuilder.Config(DbOptions.QuerySlicer, typeof(QboDefaultKeys));
			OptionBuilder.Config(DbOptions.NormalizationOptions, NormalizationOption.DEFAULT_NORMALIZATIONS);
			OptionBuilder.Config(DbOptions.ClientPagingMode, true);
			OptionBuilder.Config(DbOptions.ExcludedCustomFields, new string[] {"CompanyId"});
			OptionBuilder.Config(DbOptions.SuppressColumns, new string[] {"SupportGetDeleted=SupportGetDeleted"});
			// Ties in BulkCapabilities, which reports the same three bulk operations for every
			// table.
			OptionBuilder.Config(DbOptions.CustomizedCapabilities, typeof(BulkCapabilities));
			// All keys share one upper-case prefix and differ only in their last segment. Each key
			// maps an operation name to its handler type.
			OperationTypes.Put("MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINEADD", typeof(QuickBooksBatchWriter));
			OperationTypes.Put("MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINEJSONADD", typeof(InsertCommand));
			OperationTypes.Put("MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINECREATEREPORTSCHEMA", typeof(ReportSchemaBuilder));
			OperationTypes.Put("MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINEDELETE", typeof(BatchRequestCommand));
			OperationTypes.Put("MELMETRO.QUICKBOOKSONLINEADOOPS.GETDELETED", typeof(ChangeDataHandler));
			OperationTypes.Put("MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINEEXECUTEREPORT", typeof(ReportCommand));
			OperationTypes.Put("MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINESEARCH", typeof(QboQueryExecutor));
			OperationTypes.Put("MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINETESTCONNECTION", typeof(QboCompanyInfoQuery));
			OperationTypes.Put("MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINEUPDATE", typeof(UpdateOperation));
			OperationTypes.Put("MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINEEXECUTESTOREDPROCEDURE", typeof(PassThroughCommand));
			OperationTypes.Put("MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINEEXECUTEOAUTHOP", typeof(ScopedRequestCommand));
			OperationTypes.Put("MELMETRO.QUICKBOOKSONLINEADOOPS.GETDELETEDASVIEW", typeof(EntityChangeHandler));
			OperationTypes.Put("MELMETRO.QUICKBOOKSONLINEADOOPS.LISTTABLES", typeof(QuickBooksTableRegistry));
			OperationTypes.Put("MELMETRO.QUICKBOOKSONLINEADOOPS.LISTCOLUMNS", typeof(EntitySchemaLoader));
		}
	}
}
