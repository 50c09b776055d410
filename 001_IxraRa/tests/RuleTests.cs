/*
 * Pins the rules and error paths the write-back jobs rest on. These are an unknown id, a stale
 * edit sequence, a too-low qbXML version, a refused setting and an unknown one, copied invoice
 * lines, repeated linked-transaction ids, a session without the request processor, SSL on the
 * connector server, and an interrupted request. The Check helper builds a minimal CheckRet, and
 * Open returns a connected CheckTransaction at the highest version; most tests start from these
 * two. Status failures surface as QbStatusException, whose GetCode the tests compare; other
 * failures surface as EngineException.
 */
using System;
using System.Security.Cryptography.X509Certificates;
using System.Xml.Linq;
using QuickBooksInterop;
using Xunit;

namespace IxraRa.Tests
{
	/// <summary>The rules and error paths the write-back jobs rest on.</summary>
	public class RuleTests
	{
		/// <summary>
		/// Only TxnID, EditSequence, RefNumber "1" and Amount "1.00" are set, so later asserts such
		/// as the "1.00" in the SSL test rest on these values.
		/// </summary>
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
				// After C-1 has been loaded, a reset followed by a Get of an unknown id must not
				// throw. It must also leave neither C-1's Amount nor its RefNumber readable.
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
				// Memo is still absent, which shows that the rejected Modify wrote nothing to the
				// record.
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
				// The version is lowered only after Open and GetById have succeeded, so only
				// Modify is checked against it.
				check.SetQbXmlVersion("5.0");
				Assert.Equal(752, Assert.Throws<QbStatusException>(() => check.Modify()).GetCode());
				check.CloseConnection();
			}
		}

		[Fact]
		public void ConnectionTicketCannotBeSetAndUnknownSettingIsRefused()
		{
			CheckTransaction check = new CheckTransaction(null, new object());
			// A connection ticket set through the connection string is refused with a status code
			// before any connection exists. An unknown Config name throws EngineException instead.
			Assert.Equal(871, Assert.Throws<QbStatusException>(() => check.SetConnectionString("QBConnectionTicket='x'")).GetCode());
			Assert.Throws<EngineException>(() => check.Config("NoSuchSetting"));
		}

		[Fact]
		public void EditingACopiedLineLeavesTheOriginal()
		{
			IxraRa.ZenviRio.InvoiceItem line = new IxraRa.ZenviRio.InvoiceItem();
			line.Description = "freight";
			line.Amount = "10.00";
			// After Clone, Description and Amount on the copy change without touching the source
			// line.
			IxraRa.ZenviRio.InvoiceItem copy = (IxraRa.ZenviRio.InvoiceItem)line.Clone();
			copy.Description = "handling";
			copy.Amount = "12.50";
			Assert.Equal("freight", line.Description);
			Assert.Equal("10.00", line.Amount);
			Assert.Equal("handling", copy.Description);
		}

		[Fact]
		public void InvoiceKeepsEveryLinkedTransactionIdAdded()
		{
			Invoice2 invoice = new Invoice2(null, new object());
			// Each "LinkToTxnID=" call appends rather than replaces. After two calls
			// LinkToTxnIdCount is "2", and reading LinkToTxnID returns both fragments joined in
			// the order they were added.
			invoice.Config("LinkToTxnID=<LinkToTxnID>T-1</LinkToTxnID>");
			invoice.Config("LinkToTxnID=<LinkToTxnID>T-2</LinkToTxnID>");
			Assert.Equal("2", invoice.Config("LinkToTxnIdCount"));
			Assert.Equal("<LinkToTxnID>T-1</LinkToTxnID><LinkToTxnID>T-2</LinkToTxnID>", invoice.Config("LinkToTxnID"));
		}

		[Fact]
		public void WithoutTheRequestProcessorTheConnectionFails()
		{
			// A session with the older request processor, which no program here provides.
			CheckTransaction check = new CheckTransaction(null, new object());
			// No connection string is set; the version "2.0" alone makes Connect throw.
			check.SetQbXmlVersion("2.0");
			Assert.Throws<QbStatusException>(() => check.Connect());
		}

		/// <summary>A self-signed certificate for localhost (its public part).</summary>
		private const string LocalhostCertificate = "MIIBfzCCASWgAwIBAgIURfLszBUr77pxqmiL0pGcFXU6sWUwCgYIKoZIzj0EAwIwFDESMBAGA1UEAwwJbG9jYWxob3N0MCAXDTI2MTIxNzEzMjcxMVoYDzIxMjYxMTIzMTMyNzExWjAUMRIwEAYDVQQDDAlsb2NhbGhvc3QwWTATBgcqhkjOPQIBBggqhkjOPQMBBwNCAASVbNe81V0avLHk+vdQ+yj4EWXLxEEn205B1oWb+MJuee9ibmvQDKBTHj+ciKIG2LWXIHYXPM4h6/48K2WqBfKHo1MwUTAdBgNVHQ4EFgQUCb1lnftTASdO5jyGRLjsG0K52wIwHwYDVR0jBBgwFoAUCb1lnftTASdO5jyGRLjsG0K52wIwDwYDVR0TAQH/BAUwAwEB/zAKBggqhkjOPQQDAgNIADBFAiEAtF+wx/dbffK8FYBslXSan4+blZDJAqWM5wbr8m0cHzACIC5NPmPy3JlgovyfzkkxS59IjpPe71o+ufLlxfAzsW/L";

		[Fact]
		public void ConnectorServerUsesSslOnlyWhenEnabled()
		{
			using (CompanyFile file = new CompanyFile(Check("C-1", "1")))
			{
				QuickBooksServer server = new QuickBooksServer(null, new object());
				server.SetLocalHost("127.0.0.1");
				server.SetLocalPort(0);
				server.AddConnection("clerk", "secret", file.ConnectionString, 0);
				// The certificate is configured once, and SSLEnabled is then toggled while the
				// server keeps listening, so both outcomes come from the same running server.
				server.SetSSLCert(new CertificateData(new X509Certificate2(Convert.FromBase64String(LocalhostCertificate))));
				server.SetListening(true);
				try
				{
					CheckTransaction check = new CheckTransaction(null, new object());
					check.SetConnectionString("URL=\"http://127.0.0.1:" + server.GetLocalPort() + "\" User=\"clerk\" Password=\"secret\"");
					check.SetQbXmlVersion("13.0");
					server.SetSSLEnabled(true);                                // EnableSSL = True: a plain request is refused
					// A plain http URL sent to an SSL-enabled listener must fail.
					Assert.ThrowsAny<EngineException>(() => check.GetById("C-1"));
					server.SetSSLEnabled(false);                               // EnableSSL = False: it is answered
					check.GetById("C-1");
					Assert.Equal("1.00", check.ExportOverWeb());
				}
				finally { server.SetListening(false); }
			}
		}

		/// <summary>Interrupts the component's request while the request processor is being posted to.</summary>
		private sealed class Interrupter : IConnectionComponent2
		{
			/// <summary>
			/// This field must point at the component that was given this object as its event sink.
			/// </summary>
			public CheckTransaction Check;
			/// <summary>
			/// FireStatus is the only handler that acts. When the posting status arrives, meaning
			/// the request is under way, it calls SetConnectionString("interrupt") on that same
			/// component; all other events are ignored.
			/// </summary>
			public void FireStatus(string message) { if (message == "Posting data to QuickBooks request processor.") Check.SetConnectionString("interrupt"); }
			public void FireError(int errorCode, string description) { }
			public void FireSSLStatus(string message) { }
			public void FireSSLServerAuthentication(byte[] certEncoded, string certSubject, string certIssuer, string status, bool[] accept) { }
			public void FireWarning(int code, string description) { }
		}

		[Fact]
		public void InterruptedRequestFailsAsInterrupted()
		{
			using (CompanyFile file = new CompanyFile(Check("C-1", "1")))
			{
				Interrupter interrupter = new Interrupter();
				// The chained assignment sets Check before GetById runs, because FireStatus
				// dereferences it. It also passes the interrupter as the sink in the same step.
				CheckTransaction check = interrupter.Check = new CheckTransaction(interrupter, new object());
				check.SetConnectionString(file.ConnectionString);
				check.SetQbXmlVersion("13.0");
				QbStatusException error = Assert.Throws<QbStatusException>(() => check.GetById("C-1"));
				// The Get ends in QbStatusException code 880 rather than completing.
				Assert.Equal(880, error.GetCode());
			}
		}
	}
}
