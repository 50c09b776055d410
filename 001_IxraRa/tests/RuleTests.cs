using System.Xml.Linq;
using QuickBooksInterop;
using Xunit;

namespace IxraRa.Tests
{
	/// <summary>The rules and error paths the write-back jobs rest on.</summary>
	public class RuleTests
	{
		private static XElement Check(string id, string editSequence)
		{
			return new XElement("CheckRet", new XElement("TxnID", id), new XElement("EditSequence", editSequence), new XElement("RefNumber", "1"), new XElement("Amount", "1.00"));
		}

		private static CheckTransaction Open(CompanyFile file)
		{
			CheckTransaction check = new CheckTransaction(null, new object());
			check.SetConnectionString(file.ConnectionString);
			check.SetQbXmlVersion(check.Config("GetHighestVersion"));
			check.Connect();
			return check;
		}

		[Fact]
		public void GetOfUnknownIdIsNoErrorAndLoadsNothing()
		{
			// QuickBooks reports "no matching object" with status 1, below the error codes.
			using (CompanyFile file = new CompanyFile(Check("C-1", "1")))
			{
				CheckTransaction check = Open(file);
				check.GetById("C-1");
				check.ResetRequestState();
				check.GetById("NO-SUCH");
				Assert.Equal("", check.ExportOverWeb());
				Assert.Equal("", ((TransactionBase2)check).Cancel());
				check.CloseConnection();
			}
		}

		[Fact]
		public void UpdateWithStaleEditSequenceIsRejected()
		{
			using (CompanyFile file = new CompanyFile(Check("C-1", "1")))
			{
				CheckTransaction check = Open(file);
				check.GetById("C-1");
				// Another user changes the check after it was read.
				XDocument doc = XDocument.Load(file.XmlPath);
				doc.Root.Element("CheckRet").Element("EditSequence").Value = "2";
				doc.Save(file.XmlPath);
				check.SetMemo("late");
				QbStatusException ex = Assert.Throws<QbStatusException>(() => check.Modify());
				Assert.Equal(811, ex.GetCode());   // QuickBooks status 3200
				Assert.Contains("edit sequence", ex.Message);
				check.CloseConnection();
				Assert.Null(file.Record("Check", "C-1").Element("Memo"));
			}
		}

		[Fact]
		public void CheckUpdateNeedsQbXml6()
		{
			using (CompanyFile file = new CompanyFile(Check("C-1", "1")))
			{
				CheckTransaction check = Open(file);
				check.GetById("C-1");
				check.SetQbXmlVersion("5.0");
				Assert.Equal(752, Assert.Throws<QbStatusException>(() => check.Modify()).GetCode());
				check.CloseConnection();
			}
		}

		[Fact]
		public void ConnectionTicketCannotBeSetAndUnknownSettingIsRefused()
		{
			CheckTransaction check = new CheckTransaction(null, new object());
			Assert.Equal(871, Assert.Throws<QbStatusException>(() => check.SetConnectionString("QBConnectionTicket='x'")).GetCode());
			Assert.Throws<EngineException>(() => check.Config("NoSuchSetting"));
		}

		[Fact]
		public void EditingACopiedLineLeavesTheOriginal()
		{
			IxraRa.ZenviRio.InvoiceItem line = new IxraRa.ZenviRio.InvoiceItem();
			line.Description = "freight";
			line.Amount = "10.00";
			IxraRa.ZenviRio.InvoiceItem copy = (IxraRa.ZenviRio.InvoiceItem)line.Clone();
			copy.Description = "handling";
			copy.Amount = "12.50";
			Assert.Equal("freight", line.Description);
			Assert.Equal("10.00", line.Amount);
			Assert.Equal("handling", copy.Description);
		}

		[Fact]
		public void WithoutTheRequestProcessorTheConnectionFails()
		{
			// A session with the older request processor, which no program here provides.
			CheckTransaction check = new CheckTransaction(null, new object());
			check.SetQbXmlVersion("2.0");
			Assert.Throws<QbStatusException>(() => check.Connect());
		}
	}
}
