/*
 * Runs requests through the connector server instead of opening the company file directly. The
 * first test starts a QuickBooksServer on loopback with one user entry. It points CheckTransaction
 * components at the server's URL and checks three logins: a correct one, a wrong password, and the
 * local user. A finally block stops listening even when an assert fails. The second test feeds one
 * SOAP authenticate envelope through WebConnectorServer using in-memory streams and reads the
 * reply text.
 */
using System.Xml.Linq;
using QuickBooksInterop;
using Xunit;

namespace IxraRa.Tests
{
	/// <summary>The remote path: a request posted over HTTP to the connector server on this machine, which relays it to the program.</summary>
	public class ConnectorTests
	{
		[Fact]
		public void CheckGetThroughConnectorServerOnLoopback()
		{
			using (CompanyFile file = new CompanyFile(new XElement("CheckRet",
				new XElement("TxnID", "C-7"), new XElement("EditSequence", "1"), new XElement("Amount", "42.00"))))
			{
				QuickBooksServer server = new QuickBooksServer(null, new object());
				server.SetLocalHost("127.0.0.1");
				// Port 0 is set before listening, and every URL below reads GetLocalPort after
				// listening starts, so the requests go to whatever port the server actually bound.
				server.SetLocalPort(0);
				server.AddConnection("clerk", "secret", file.ConnectionString, 0);
				server.SetListening(true);
				try
				{
					CheckTransaction check = new CheckTransaction(null, new object());
					check.SetConnectionString("URL=\"http://127.0.0.1:" + server.GetLocalPort() + "\" User=\"clerk\" Password=\"secret\" ApplicationName=\"IxraRa Tests\"");
					check.SetQbXmlVersion("13.0");
					check.GetById("C-7");
					Assert.Equal("42.00", check.ExportOverWeb());

					CheckTransaction stranger = new CheckTransaction(null, new object());
					stranger.SetConnectionString("URL=\"http://127.0.0.1:" + server.GetLocalPort() + "\" User=\"clerk\" Password=\"wrong\"");
					stranger.SetQbXmlVersion("13.0");
					// This login uses the same user name with the wrong password, so the Get must
					// fail with an EngineException. The server stays up for the local-user step
					// that follows.
					Assert.ThrowsAny<EngineException>(() => stranger.GetById("C-7"));

					// A request as the local user is checked against localhost only; the allowed clients stay as set.
					server.SetAllowedClients("127.0.0.1");
					server.SetLocalAuth("local-secret");
					server.Config("DefaultConnectionString=" + file.ConnectionString);
					CheckTransaction local = new CheckTransaction(null, new object());
					// The escaped literal yields the user name \localuser\, which has no
					// AddConnection entry. Before this request the test sets only SetLocalAuth's
					// secret and a DefaultConnectionString naming the same company file.
					local.SetConnectionString("URL=\"http://127.0.0.1:" + server.GetLocalPort() + "\" User=\"\\localuser\\\" Password=\"local-secret\"");
					local.SetQbXmlVersion("13.0");
					local.GetById("C-7");
					Assert.Equal("42.00", local.ExportOverWeb());
					Assert.Equal("127.0.0.1", server.GetAllowedClients());
				}
				finally { server.SetListening(false); }
			}
		}


		[Fact]
		public void WebConnectorAnswersSoapAuthenticateWithTicket()
		{
			string soap = "<?xml version=\"1.0\"?><soap:Envelope xmlns:soap=\"http://schemas.xmlsoap.org/soap/envelope/\"><soap:Body>"
				+ "<authenticate xmlns=\"http://developer.intuit.com/\"><strUserName>clerk</strUserName><strPassword>secret</strPassword></authenticate></soap:Body></soap:Envelope>";
			System.IO.MemoryStream output = new System.IO.MemoryStream();
			WebConnectorServer server = new WebConnectorServer(null, new object());
			server.SetRequestStream((ProxyStream)new System.IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(soap)));
			server.SetResponseStream((ProxyStream)(System.IO.Stream)output);
			server.ProcessRequest();
			string response = System.Text.Encoding.UTF8.GetString(output.ToArray());
			Assert.Contains("<authenticateResponse", response);
			// The reply must carry a 36-character run of hex digits and dashes, which is the
			// length of a formatted GUID.
			Assert.Matches("<string>[0-9a-fA-F-]{36}</string>", response);
		}
	}
}
