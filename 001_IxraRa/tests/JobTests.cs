/*
 * Drives each write-back job end to end against a temporary company file. Each test writes the
 * record XML, then opens a component with the file's connection string at the highest qbXML
 * version that Config reports. It then runs Connect, ResetRequestState and GetById, reads fields,
 * sets new values, and calls Modify and CloseConnection. Finally it reloads the file with Record
 * to check what was stored. The asserts fix which call returns or sets which stored field.
 * Customer2 covers Add instead of Modify, ListQuery covers a lookup by full name, and the last
 * test checks that ZenviRio.Check refuses to work without a licence.
 */
using System.Xml.Linq;
using QuickBooksInterop;
using Xunit;

namespace IxraRa.Tests
{
	/// <summary>
	/// The write-back jobs of the program (frmMainNET.27/.28): each drives the engine object the
	/// way its component does (named per call), from behind the component's licence check.
	/// </summary>
	public class JobTests
	{
		[Fact]
		public void Check_GetReadsAmountsThenUpdateWritesBack()
		{
			using (CompanyFile file = new CompanyFile(new XElement("CheckRet",
				new XElement("TxnID", "C-1"), new XElement("EditSequence", "7"), new XElement("RefNumber", "1001"),
				new XElement("Amount", "150.00"), new XElement("AmountInHomeCurrency", "202.50"), new XElement("ExchangeRate", "1.35"),
				new XElement("Memo", "rent"), new XElement("IsToBePrinted", "true"))))
			{
				// The first constructor argument is the event sink; passing null means no status
				// or error events are observed here (RuleTests passes a real sink).
				CheckTransaction check = new CheckTransaction(null, new object());
				check.SetConnectionString(file.ConnectionString);         // QBConnectionString
				check.SetQbXmlVersion(check.Config("GetHighestVersion"));  // QBXMLVersion = Config("GetHighestVersion")
				check.Connect();                                           // OpenQBConnection
				check.ResetRequestState();                                 // Reset
				check.GetById("C-1");                                      // Get
				Assert.Equal("150.00", check.ExportOverWeb());             // Amount
				// The home-currency amount and the exchange rate are read by passing the field
				// name to Config, the same call that answers GetHighestVersion.
				Assert.Equal("202.50", check.Config("AmountInHomeCurrency"));
				Assert.Equal("1.35", check.Config("ExchangeRate"));
				Assert.Equal("1001", ((TransactionBase2)check).Cancel());  // RefNumber
				Assert.Equal("rent", check.GetConnectionString());         // Memo
				Assert.True(check.IsExtendedRegion());                     // IsToBePrinted
				// These setters change three fields in the loaded record. RuleTests shows that
				// Modify is refused if the file's EditSequence changes between GetById and Modify.
				check.SetIsToBePrinted(false);
				check.SetRefNumber("1001-WB");
				check.SetMemo("rent cleared");
				check.Modify();                                            // Update
				check.CloseConnection();                                 // CloseQBConnection

				// Record reloads the XML from disk, so these asserts see what Modify wrote rather
				// than values cached in the component. The type is given without the Ret suffix,
				// which Record appends itself.
				XElement stored = file.Record("Check", "C-1");
				Assert.Equal("1001-WB", (string)stored.Element("RefNumber"));
				Assert.Equal("rent cleared", (string)stored.Element("Memo"));
				Assert.Equal("0", (string)stored.Element("IsToBePrinted"));   // the engine writes booleans as 0/1
			}
		}
	
		[Fact]
		public void Billpayment_GetReadsAmountThenUpdateWritesBack()
		{
			using (CompanyFile file = new CompanyFile(new XElement("BillPaymentCheckRet",
				new XElement("TxnID", "B-1"), new XElement("EditSequence", "3"), new XElement("RefNumber", "2002"),
				new XElement("Amount", "75.25"), new XElement("AmountInHomeCurrency", "75.25"), new XElement("Memo", ""), new XElement("IsToBePrinted", "true"))))
			{
				BillPaymentTransaction bill = new BillPaymentTransaction(null, new object());
				bill.SetConnectionString(file.ConnectionString);
				bill.SetQbXmlVersion(bill.Config("GetHighestVersion"));
				bill.Connect();
				bill.ResetRequestState();
				bill.GetById("B-1");
				Assert.Equal("75.25", bill.GetAmount());                   // Amount
				Assert.Equal("75.25", bill.Config("AmountInHomeCurrency"));
				bill.SetIsToBePrinted(false);
				bill.SetRefNumber("2002-WB");
				bill.AddDataExt("paid");                                   // Memo
				bill.Modify();
				bill.CloseConnection();

				XElement stored = file.Record("BillPaymentCheck", "B-1");
				Assert.Equal("2002-WB", (string)stored.Element("RefNumber"));
				Assert.Equal("paid", (string)stored.Element("Memo"));
			}
		}

		[Fact]
		public void Receivepayment_GetReadsAmountAndRateThenUpdateWritesBack()
		{
			using (CompanyFile file = new CompanyFile(new XElement("ReceivePaymentRet",
				new XElement("TxnID", "R-1"), new XElement("EditSequence", "5"), new XElement("RefNumber", "3003"),
				new XElement("TotalAmount", "99.00"), new XElement("ExchangeRate", "1.1"), new XElement("Memo", "deposit"))))
			{
				// A receive payment stores TotalAmount rather than Amount, and the test expects
				// GetDebugTrace to return it.
				ReceivePayment payment = new ReceivePayment(null, new object());
				payment.SetConnectionString(file.ConnectionString);
				payment.SetQbXmlVersion(payment.Config("GetHighestVersion"));
				payment.Connect();
				payment.ResetRequestState();
				payment.GetById("R-1");
				Assert.Equal("99.00", payment.GetDebugTrace());            // Amount
				Assert.Equal("1.1", payment.Config("ExchangeRate"));
				payment.SetRefNumber("3003-WB");
				payment.SetMemo("deposit matched");
				payment.Modify();
				payment.CloseConnection();

				XElement stored = file.Record("ReceivePayment", "R-1");
				Assert.Equal("3003-WB", (string)stored.Element("RefNumber"));
				Assert.Equal("deposit matched", (string)stored.Element("Memo"));
			}
		}

		[Fact]
		public void Salesreceipt_GetReadsTotalAndRateThenUpdateWritesBack()
		{
			// A sales receipt also keeps TotalAmount, which the test reads back through ModOpen.
			using (CompanyFile file = new CompanyFile(new XElement("SalesReceiptRet",
				new XElement("TxnID", "S-1"), new XElement("EditSequence", "9"), new XElement("RefNumber", "4004"),
				new XElement("TotalAmount", "310.40"), new XElement("ExchangeRate", "0.9"), new XElement("Memo", "cash"))))
			{
				SalesReceipt receipt = new SalesReceipt(null, new object());
				receipt.SetConnectionString(file.ConnectionString);
				receipt.SetQbXmlVersion(receipt.Config("GetHighestVersion"));
				receipt.Connect();
				receipt.ResetRequestState();
				receipt.GetById("S-1");
				Assert.Equal("310.40", receipt.ModOpen());                 // TotalAmount
				Assert.Equal("0.9", receipt.Config("ExchangeRate"));
				// The stored RefNumber asserted below is exactly the value passed here, so this
				// call is what sets it.
				receipt.FindFieldIndex("4004-WB");                         // RefNumber
				receipt.SetMemo("cash banked");
				receipt.Modify();
				receipt.CloseConnection();

				XElement stored = file.Record("SalesReceipt", "S-1");
				Assert.Equal("4004-WB", (string)stored.Element("RefNumber"));
				Assert.Equal("cash banked", (string)stored.Element("Memo"));
			}
		}


		[Fact]
		public void Customer_AddIsStoredWithNewListId()
		{
			// No records are given, so Add below creates the only Customer in the file.
			using (CompanyFile file = new CompanyFile())
			{
				Customer2 customer = new Customer2(null, new object());
				customer.SetConnectionString(file.ConnectionString);
				customer.SetQbXmlVersion(customer.Config("GetHighestVersion"));
				customer.Connect();
				customer.SetCustomerName("Acme Supplies");                 // CustomerName
				customer.SetPhone("555-0100");                             // Phone
				customer.Add();
				// The id is read from the component after Add. It must be non-empty and must match
				// exactly one stored record, because Record uses Single over TxnID or ListID and
				// throws on zero or several matches.
				string id = customer.GetListId();                     // RefId
				customer.CloseConnection();

				Assert.NotEqual("", id);
				XElement stored = file.Record("Customer", id);
				Assert.Equal("Acme Supplies", (string)stored.Element("Name"));
				Assert.Equal("555-0100", (string)stored.Element("Phone"));
				// An EditSequence is present although the test never set one, so Add assigns it.
				Assert.NotNull(stored.Element("EditSequence"));
			}
		}

		[Fact]
		public void Qblists_GetByNameReadsListRecord()
		{
			using (CompanyFile file = new CompanyFile(new XElement("ClassRet",
				new XElement("ListID", "80000001-1"), new XElement("EditSequence", "1"), new XElement("Name", "Retail"), new XElement("FullName", "Retail"))))
			{
				ListQuery list = new ListQuery(null, new object());
				list.SetConnectionString(file.ConnectionString);
				list.SetListType(1);                                       // ListType = ltClass
				// Unlike the transaction tests, no qbXML version is set before Connect; only the
				// list type is chosen.
				list.Connect();
				list.QueryByFullName("Retail");                            // GetByName
				Assert.Equal("80000001-1", list.GetListId());              // RefId
				Assert.Equal("Retail", list.GetDisplayName());             // QBName
				list.CloseConnection();
			}
		}

		[Fact]
		public void PublicOperationsRefuseWithoutRuntimeLicense()
		{
			// The default constructor is used with no runtime licence in this test process, so
			// each public call checked must throw LicenseException.
			IxraRa.ZenviRio.Check check = new IxraRa.ZenviRio.Check();
			Assert.Throws<System.ComponentModel.LicenseException>(() => check.OpenQBConnection());
			Assert.Throws<System.ComponentModel.LicenseException>(() => check.Config("GetHighestVersion"));
			// keyed is declared outside the lambda so the lambda can assign it. The constructor
			// itself must throw for an arbitrary key string.
			IxraRa.ZenviRio.Check keyed = null;
			Assert.Throws<System.ComponentModel.LicenseException>(() => keyed = new IxraRa.ZenviRio.Check("made-up-key"));
		}
	}
}
