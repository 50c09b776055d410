/*
 * Builds, once per process, two shared static values and provides a factory for data-access
 * chains. The static constructor fills the option builder P with settings such as date formats,
 * bulk mode, report procedures, replication of deleted rows and client paging. It also fills C
 * with fourteen pairs of upper-case operation keys and handler types, all passed through y. r then
 * wraps several layers around a connection, each new layer taking the connection and the layer
 * built before it. Because a static constructor runs before any static member is used, P and C are
 * complete before r or any other reader touches them.
 */
using System;

namespace rno220L {
	internal class uET {
		public static CYK<string, System.Type> C;
		/// <summary>
		/// The static constructor sets M to null, and nothing in this file assigns it again.
		/// </summary>
		public static CYK<string, System.Type> M;
		public static EvdeFen.Sql.DbOptionBuilder P;
		static uET() {
			uET.C = new CYK<string, System.Type>();
			uET.M = null; 
			uET.P = new EvdeFen.Sql.DbOptionBuilder();
			// Two accepted date formats: a full timestamp with a time-zone offset, and a date on
			// its own.
			uET.P.Config(EvdeFen.Sql.DbOptions.DateTimeFormats, new string[] { "yyyy-MM-dd'T'HH:mm:sszzz", "yyyy-MM-dd" });
			uET.P.Config(EvdeFen.Sql.DbOptions.UseOAuth, "*");
			uET.P.Config(EvdeFen.Sql.DbOptions.IsBulkModeSupport, true);
			uET.P.Config(EvdeFen.Sql.DbOptions.HasEmbeddedOAuthToken, true);
			// The report procedure names given for call-by-schema support; every entry ends in
			// .RSB.
			uET.P.Config(EvdeFen.Sql.DbOptions.IsCallBySchemaSupport, new string[] { "CreateAccountListReport.RSB", "CreateAPAgingDetailReport.RSB", "CreateAPAgingSummaryReport.RSB", "CreateARAgingDetailReport.RSB", "CreateARAgingSummaryReport.RSB", "CreateBalanceSheetSummaryReport.RSB",
					"CreateCustomerBalanceDetailReport.RSB", "CreateCustomerBalanceReport.RSB", "CreateCustomerIncomeReport.RSB", "CreateCustomerSalesReport.RSB", "CreateExpensesByVendorReport.RSB", "CreateGeneralLedgerDetailReport.RSB", 
					"CreateInventoryValuationSummaryReport.RSB", "CreateJournalReport.RSB", "CreateProfitAndLossDetailReport.RSB", "CreateProfitAndLossSummaryReport.RSB", "CreateSalesByClassReport.RSB", "CreateSalesByDepartmentReport.RSB", 
					"CreateSalesByProductReport.RSB", "CreateStatementOfCashFlowReport.RSB", "CreateTransactionListReport.RSB", "CreateTrialBalanceReport.RSB", "CreateVendorBalanceDetailReport.RSB", "CreateVendorBalanceReport.RSB", 
					"CreateTransactionListWithSplitsReport.RSB" });
			uET.P.Config(EvdeFen.Sql.DbOptions.ServerADOLastUpdatedTable, new string[] { "MetaData_LastUpdatedTime" });
			uET.P.Config(EvdeFen.Sql.DbOptions.DataModelUnknowns, new string[] { "CompanyInfo", "Preferences" });
			uET.P.Config(EvdeFen.Sql.DbOptions.ReplicationSupportDeleted, true);
			uET.P.Config(EvdeFen.Sql.DbOptions.ReplicationGetDeletedBuffer, false);
			uET.P.Config(EvdeFen.Sql.DbOptions.SchemaOptionTables, new string[] { "COUNT" });
			// Query evaluation and slicing are configured with types rather than instances.
			uET.P.Config(EvdeFen.Sql.DbOptions.QueryEvaluation, typeof(uEP));
			uET.P.Config(EvdeFen.Sql.DbOptions.QuerySlicer, typeof(uEd));
			uET.P.Config(EvdeFen.Sql.DbOptions.NormalizationOptions, EvdeFen.Sql.NormalizationOption.DEFAULT_NORMALIZATIONS);
			uET.P.Config(EvdeFen.Sql.DbOptions.ClientPagingMode, true);
			uET.P.Config(EvdeFen.Sql.DbOptions.MandatoryProperties, new string[] { "CompanyId" });
			uET.P.Config(EvdeFen.Sql.DbOptions.TableQueryRules, new string[] { "SupportGetDeleted=SupportGetDeleted" });
			// Points capabilities at uEL, whose lz returns the three bulk names, in line with bulk
			// mode being switched on above.
			uET.P.Config(EvdeFen.Sql.DbOptions.CustomizedCapabilities, typeof(uEL));
			// Every key shares the same dotted prefix; only the last segment differs from pair to
			// pair.
			uET.C.y("MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINEADD", typeof(uEE));
			uET.C.y("MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINEJSONADD", typeof(uEK));
			uET.C.y("MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINECREATEREPORTSCHEMA", typeof(uEh));
			uET.C.y("MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINEDELETE", typeof(uEN));
			uET.C.y("MELMETRO.QUICKBOOKSONLINEADOOPS.GETDELETED", typeof(uEF));
			uET.C.y("MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINEEXECUTEREPORT", typeof(uEj));
			uET.C.y("MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINESEARCH", typeof(uEB));
			uET.C.y("MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINETESTCONNECTION", typeof(uEm));
			uET.C.y("MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINEUPDATE", typeof(uEg));
			uET.C.y("MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINEEXECUTESTOREDPROCEDURE", typeof(uEw));
			uET.C.y("MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINEEXECUTEOAUTHOP", typeof(uEq));
			uET.C.y("MELMETRO.QUICKBOOKSONLINEADOOPS.GETDELETEDASVIEW", typeof(uEY));
			uET.C.y("MELMETRO.QUICKBOOKSONLINEADOOPS.LISTTABLES", typeof(uEu));
			uET.C.y("MELMETRO.QUICKBOOKSONLINEADOOPS.LISTCOLUMNS", typeof(uEC));
		}
		/// <summary>
		/// The outermost layer, iO, is what the caller receives, and it wraps all the others.
		/// </summary>
		public static EvdeFen.Sql.IDataAccess r(EvdeFen.Sql.IDataConnection conn, EvdeFen.Sql.DataAccessOptions options) {
			EvdeFen.Sql.IDataAccess baseLayer;
			EvdeFen.Sql.IDataAccess secondLayer;
			EvdeFen.Sql.IDataAccess thirdLayer;
			EvdeFen.Sql.IDataAccess enhancedLayer;
			EvdeFen.Sql.IDataAccess outerLayer;
			
			// The test compares references, so only the exact EnhancedQuery instance takes this
			// branch; any other value, null included, builds the shorter chain.
			if ((object)options == (object)EvdeFen.Sql.DataAccessOptions.EnhancedQuery) {
				// The innermost layer is given null as its inner layer because it ends the chain.
				baseLayer = new Yaa(conn, null);
				secondLayer = new YaS(conn, baseLayer);
				thirdLayer = new Ld(conn, secondLayer);
				// CuK exists only in the enhanced chain, sitting between Ld and iO.
				enhancedLayer = new CuK(conn, thirdLayer);
				outerLayer = new iO(conn, enhancedLayer);
			} else {
				baseLayer = new Yaa(conn, null);
				secondLayer = new YaS(conn, baseLayer);
				thirdLayer = new Ld(conn, secondLayer);
				outerLayer = new iO(conn, thirdLayer);
			}
			return outerLayer;
		}
	}
}
