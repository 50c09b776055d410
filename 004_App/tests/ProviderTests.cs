/*
 * xUnit tests that run the provider end to end against a local QuickBooksOnlineStandIn.Server.
 * ServiceFixture is shared by the ProviderTests class through IClassFixture. It picks a free
 * loopback port, copies the test company data into a new temp folder, starts the server on that
 * copy, and builds connection strings whose CustomBaseURL points at the server; Dispose stops the
 * server and deletes the folder. Each test opens its own connections, mostly through Fill, and
 * checks row counts and values against that company data.
 */
using System;
using System.Data;
using System.Globalization;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Data.CData.QuickBooksOnline;
using Xunit;

namespace App.Tests
{
	/// <summary>Starts the QuickBooks Online stand-in in this process on a free loopback port, over a copy of the test company.</summary>
	public sealed class ServiceFixture : IDisposable
	{
		public readonly QuickBooksOnlineStandIn.Server Server;
		public readonly string BaseUrl;
		public readonly string SchemaFolder;
		readonly string folder;

		public ServiceFixture()
		{
			// Binding to port 0 lets the OS pick a free port; the probe stops so the server can
			// bind that port itself.
			var probe = new TcpListener(IPAddress.Loopback, 0);
			probe.Start();
			int port = ((IPEndPoint)probe.LocalEndpoint).Port;
			probe.Stop();
			// The GUID gives each fixture its own folder, and the server works on the copy, so the
			// file next to the test binaries stays as it was.
			string dir = Path.Combine(Path.GetTempPath(), "qbo-tests-" + Guid.NewGuid().ToString("N"));
			Directory.CreateDirectory(dir);
			folder = dir;
			string data = Path.Combine(dir, "company.json");
			File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "qbo-company.json"), data);
			SchemaFolder = Path.Combine(dir, "Schema");
			Server = new QuickBooksOnlineStandIn.Server(port, data);
			Server.Start();
			BaseUrl = "http://127.0.0.1:" + port;
		}

		/// <summary>
		/// A null argument leaves that setting out; for example, (null, null, null) gives a string
		/// with no tokens and no company, which the APP-mode token test needs.
		/// </summary>
		public string ConnectionString(string accessToken = "at-valid", string refreshToken = null, string companyId = "9130357")
		{
			var b = new QuickBooksOnlineConnectionStringBuilder();
			b.OAuthClientId = "client-1";
			b.OAuthClientSecret = "secret-1";
			// Offline must be false, because Open throws for an offline connection.
			b.Offline = false;
			b.Location = SchemaFolder;
			if (companyId != null) b.CompanyId = companyId;
			if (accessToken != null) b.OAuthAccessToken = accessToken;
			if (refreshToken != null) b.OAuthRefreshToken = refreshToken;
			b.CallbackURL = "http://localhost:33333";
			// The connection passes this on to the provider as custombaseurl, so it takes
			// precedence over the QBO_CUSTOMBASEURL environment variable.
			b["CustomBaseURL"] = BaseUrl;
			return b.ToString();
		}

		public void Dispose()
		{
			// The server stops before its data folder is deleted.
			Server.Dispose();
			Directory.Delete(folder, true);
		}
	}

	public class ProviderTests : IClassFixture<ServiceFixture>
	{
		readonly ServiceFixture svc;

		public ProviderTests(ServiceFixture svc)
		{
			this.svc = svc;
		}

		/// <summary>
		/// The parameters are added to the adapter's select command, and Fill opens the closed
		/// connection and closes it again.
		/// </summary>
		static DataTable Fill(QuickBooksOnlineConnection cn, string sql, params QuickBooksOnlineParameter[] ps)
		{
			var dt = new DataTable();
			using (var da = new QuickBooksOnlineDataAdapter(sql, cn)) {
				foreach (var p in ps) da.SelectCommand.Parameters.Add(p);
				da.Fill(dt);
			}
			return dt;
		}

		[Fact]
		public void GetOAuthAccessToken_AppMode_ReturnsCompanyAndBothTokensThatWork()
		{
			string company, access, refresh;
			using (var cn = new QuickBooksOnlineConnection(svc.ConnectionString(null, null, null))) {
				cn.Open();
				// With StoredProcedure this runs as "EXECUTE [GetOAuthAccessToken] [Authmode] =
				// @Authmode", and the value "APP" is passed under the name Authmode.
				var cmd = new QuickBooksOnlineCommand("GetOAuthAccessToken", cn);
				cmd.Parameters.Add(new QuickBooksOnlineParameter("@Authmode", "APP"));
				cmd.CommandType = CommandType.StoredProcedure;
				using (QuickBooksOnlineDataReader r = cmd.ExecuteReader()) {
					Assert.True(r.Read());
					company = (string)r["CompanyId"];
					access = (string)r["OAuthAccessToken"];
					refresh = (string)r["OAuthRefreshToken"];
				}
			}
			Assert.Equal("9130357", company);
			Assert.False(string.IsNullOrEmpty(refresh));
			// A fresh connection that uses only the returned token and company reads the three
			// accounts, which shows the token works.
			using (var cn = new QuickBooksOnlineConnection(svc.ConnectionString(access, null, company))) {
				Assert.Equal(3, Fill(cn, "SELECT * FROM Accounts").Rows.Count);
			}
		}

		[Fact]
		public void SelectAccounts_FillsTypedDataTable()
		{
			using (var cn = new QuickBooksOnlineConnection(svc.ConnectionString())) {
				DataTable dt = Fill(cn, "SELECT * FROM Accounts");
				Assert.Equal(3, dt.Rows.Count);
				DataRow checking = dt.Select("Id = '35'")[0];
				Assert.Equal("Checking", checking["Name"]);
				Assert.Equal("Bank", checking["AccountType"]);
				Assert.Equal("1010", checking["AcctNum"]);
				// This passes only if the column's CLR type is decimal, because a boxed double
				// would not equal 1201.50m.
				Assert.Equal(1201.50m, checking["CurrentBalance"]);
			}
		}

		[Fact]
		public void SelectAccounts_PageSmallerThanTable_ReadsEveryPage()
		{
			var b = new QuickBooksOnlineConnectionStringBuilder(svc.ConnectionString());
			// Three accounts with a page size of 2 take two requests, so a third row means the
			// second page was read.
			b.Pagesize = 2;
			using (var cn = new QuickBooksOnlineConnection(b.ToString())) {
				Assert.Equal(3, Fill(cn, "SELECT * FROM Accounts").Rows.Count);
			}
		}

		[Fact]
		public void Purchases_DateRangeInCultureFormAndAccountRef_KeepsOnlyMatchingRows()
		{
			// The dates are written in the machine's culture, so the test covers parsing that
			// form; only purchase 101, dated 2 March and on account 35, matches.
			string from = new DateTime(2024, 3, 1).ToString("d", CultureInfo.CurrentCulture);
			string to = new DateTime(2024, 3, 31).ToString("d", CultureInfo.CurrentCulture);
			using (var cn = new QuickBooksOnlineConnection(svc.ConnectionString())) {
				DataTable dt = Fill(cn, "SELECT * FROM Purchases WHERE (TxnDate >= '" + from + "' and TxnDate <= '" + to + "') AND (AccountRef = @AccountRef)",
					new QuickBooksOnlineParameter("@AccountRef", "35"));
				Assert.Single(dt.Rows);
				Assert.Equal("101", dt.Rows[0]["Id"]);
				Assert.Equal("Checking", dt.Rows[0]["AccountRef_Name"]);
				Assert.Equal("Bob's Burger Joint", dt.Rows[0]["EntityRef_Name"]);
				Assert.Equal(new DateTime(2024, 3, 2), dt.Rows[0]["TxnDate"]);
			}
		}

		[Fact]
		public void BillPaymentLineItems_LeftJoinBills_KeepsLinesWithoutABill()
		{
			const string sql = "SELECT BillPaymentLineItems.BillPaymentID, BillPaymentLineItems.TxnDate, BillPaymentLineItems.Line_Amount, BillPaymentLineItems.Line_LinkedTxn_TxnType, Bills.DocNumber, Bills.PrivateNote FROM BillPaymentLineItems LEFT Join Bills On BillPaymentLineItems.LineID = Bills.Id WHERE (BillPaymentLineItems.TxnDate >= @DateFrom and BillPaymentLineItems.TxnDate <= @DateThru)";
			using (var cn = new QuickBooksOnlineConnection(svc.ConnectionString())) {
				DataTable dt = Fill(cn, sql,
					new QuickBooksOnlineParameter("@DateFrom", new DateTime(2024, 3, 1).ToString("d", CultureInfo.CurrentCulture)),
					new QuickBooksOnlineParameter("@DateThru", new DateTime(2024, 3, 31).ToString("d", CultureInfo.CurrentCulture)));
				// The LEFT join keeps the 50 line even though it has no bill, and its Bills
				// columns are DBNull.
				Assert.Equal(2, dt.Rows.Count);
				DataRow linked = dt.Select("Line_Amount = 300")[0];
				// DataRow lookup by name falls back to a case-insensitive match, so
				// "BillPaymentId" finds the BillPaymentID column.
				Assert.Equal("201", linked["BillPaymentId"]);
				Assert.Equal("INV-77", linked["DocNumber"]);
				Assert.Equal("Paper", linked["PrivateNote"]);
				Assert.Equal(DBNull.Value, dt.Select("Line_Amount = 50")[0]["DocNumber"]);
			}
		}

		[Fact]
		public void Vendors_ActiveTrueOrderById_KeepsTheActiveOnesInOrderWithTheListedColumns()
		{
			using (var cn = new QuickBooksOnlineConnection(svc.ConnectionString())) {
				DataTable dt = Fill(cn, "SELECT Id, DisplayName, CompanyName, PrintOnCheckName, Active FROM Vendors WHERE Active = True Order by Id");
				var names = new string[dt.Columns.Count];
				for (int i = 0; i < names.Length; i++) names[i] = dt.Columns[i].ColumnName;
				// The column order follows the select list, and "Order by Id" puts 12 before 56.
				Assert.Equal(new[] { "Id", "DisplayName", "CompanyName", "PrintOnCheckName", "Active" }, names);
				Assert.Equal(2, dt.Rows.Count);
				Assert.Equal(new[] { "12", "56" }, new[] { (string)dt.Rows[0]["Id"], (string)dt.Rows[1]["Id"] });
			}
		}

		[Fact]
		public void CreateTransactionListReport_ThenSelect_ReturnsTheRangesTransactions()
		{
			using (var cn = new QuickBooksOnlineConnection(svc.ConnectionString())) {
				cn.Open();
				var cmd = new QuickBooksOnlineCommand("CreateTransactionListReport", cn);
				cmd.CommandType = CommandType.StoredProcedure;
				cmd.Parameters.Add(new QuickBooksOnlineParameter("@ReportName", "TransactionListReport"));
				// The dates are passed as DateTime values rather than text.
				cmd.Parameters.Add(new QuickBooksOnlineParameter("@StartDate", new DateTime(2024, 3, 1)));
				cmd.Parameters.Add(new QuickBooksOnlineParameter("@EndDate", new DateTime(2024, 3, 10)));
				cmd.ExecuteNonQuery();
				new QuickBooksOnlineCommand("RESET SCHEMA CACHE", cn).ExecuteNonQuery();
				var dt = new DataTable();
				// DataTable.Load reads through QuickBooksOnlineDataReader directly, not through
				// the adapter.
				dt.Load(new QuickBooksOnlineCommand("SELECT * FROM TransactionListReport", cn).ExecuteReader());
				// Purchase 101, bill payment 201 and sales receipt 301 fall in 1-10 March; 102 and 401 do not.
				Assert.Equal(3, dt.Rows.Count);
				DataRow check = dt.Select("Num = '1001'")[0];
				Assert.Equal("Check", check["Transaction_Type"]);
				Assert.Equal("Checking", check["Account"]);
				Assert.Equal("Bob's Burger Joint", check["Name"]);
				Assert.Equal(120m, check["Amount"]);
			}
		}

		[Fact]
		public void DisconnectOAuthAccessToken_RevokesTheToken()
		{
			// Only a refresh token is given, so the first query has to get an access token from it
			// before the procedure revokes it.
			using (var cn = new QuickBooksOnlineConnection(svc.ConnectionString(null, "rt-disconnect"))) {
				Assert.Equal(2, Fill(cn, "SELECT Id FROM Vendors WHERE Active = True Order by Id").Rows.Count);
				var cmd = new QuickBooksOnlineCommand("DisconnectOAuthAccessToken", cn);
				cmd.CommandType = CommandType.StoredProcedure;
				cmd.ExecuteNonQuery();
			}
			using (var cn = new QuickBooksOnlineConnection(svc.ConnectionString(null, "rt-disconnect"))) {
				// Run wraps any error that is not a DbException in QuickBooksOnlineException, so
				// ThrowsAny<DbException> catches the server's rejection.
				Assert.ThrowsAny<System.Data.Common.DbException>(() => Fill(cn, "SELECT * FROM Vendors"));
			}
		}

		[Fact]
		public void UnknownTable_FailsWithItsName()
		{
			using (var cn = new QuickBooksOnlineConnection(svc.ConnectionString())) {
				var e = Assert.ThrowsAny<System.Data.Common.DbException>(() => Fill(cn, "SELECT * FROM NoSuchTable"));
				Assert.Contains("NoSuchTable", e.Message);
			}
		}

		[Fact]
		public void ExpiredAccessToken_IsRefreshedOnce()
		{
			using (var cn = new QuickBooksOnlineConnection(svc.ConnectionString("at-expired", "rt-refresh-once"))) {
				Assert.Equal(3, Fill(cn, "SELECT * FROM Accounts").Rows.Count);
			}
			// The refresh token is used up: a second expired start cannot refresh and fails instead of looping.
			using (var cn = new QuickBooksOnlineConnection(svc.ConnectionString("at-expired", "rt-refresh-once"))) {
				var e = Assert.ThrowsAny<System.Data.Common.DbException>(() => Fill(cn, "SELECT * FROM Accounts"));
				// The failed refresh is expected to come back as a DbException whose message
				// contains the HTTP status 400.
				Assert.Contains("400", e.Message);
			}
		}
	}
}
