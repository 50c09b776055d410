// Stand-in for the QuickBooks Desktop program's qbXML request processor (a host program: plain
// stand-in). It is created by the request processor's ProgId and answers qbXML Add, Mod, Query
// and Del requests of any object type from a company file on disk (an XML file), giving each new
// record its TxnID or ListID, TimeCreated/TimeModified and an EditSequence, and keeping what it is
// sent. It applies no business rules.
using System;
using System.Collections.Generic;
using System.IO;
using Path = System.IO.Path;
using System.Linq;
using System.Runtime.InteropServices;
using System.Xml;
using System.Xml.Linq;

namespace QuickBooksDesktop
{
	/// <summary>The preferences a connection asks for; kept, not acted on.</summary>
	[ComVisible(true)]
	public class AuthPreferences
	{
		public int UnattendedModePref, PersonalDataPref, AuthFlags;
		public bool IsReadOnly;
		public void PutUnattendedModePref(int value) { UnattendedModePref = value; }
		public void PutPersonalDataPref(int value) { PersonalDataPref = value; }
		public void PutIsReadOnly(bool value) { IsReadOnly = value; }
		public void PutAuthFlags(int value) { AuthFlags = value; }
		/// <summary>
		/// Always true in this stub, while QuickBooks reports whether the preferences were
		/// honoured; none of the stored preferences is acted on here.
		/// </summary>
		public bool WasAuthPreferencesObeyed(string ticket) { return true; }
	}

	[ComVisible(true)]
	[ProgId("QBXMLRP2.RequestProcessor")]
	[ClassInterface(ClassInterfaceType.AutoDispatch)]
	public class RequestProcessor
	{
		/// <summary>Environment variable naming the company file used when a session names none.</summary>
		public const string CompanyFileVariable = "QBDESKTOP_COMPANY_FILE";

		private static readonly string[] ListTypes = { "Account", "Customer", "Vendor", "Employee", "OtherName", "Class", "CustomerType", "VendorType", "JobType", "PaymentMethod", "ShipMethod", "SalesRep", "SalesTaxCode", "StandardTerms", "DateDrivenTerms", "PriceLevel", "Currency", "DataExt", "Vehicle", "PayrollItemWage", "Template", "ToDo", "InventorySite" };
		private static readonly object FileLock = new object();
		private readonly Dictionary<string, string> sessions = new Dictionary<string, string>();
		private bool connected;
		private readonly AuthPreferences preferences = new AuthPreferences();

		/// <summary>
		/// Fixed at 13.0 here, where QuickBooks reports the version of the installed request
		/// processor.
		/// </summary>
		public int MajorVersion { get { return 13; } }
		public int MinorVersion { get { return 0; } }
		public AuthPreferences AuthPreferences { get { return preferences; } }

		/// <summary>
		/// Only sets a flag: the application ID and name are ignored, and no QuickBooks program is
		/// started or asked for authorization.
		/// </summary>
		public void OpenConnection(string appId, string appName) { connected = true; }
		public void OpenConnection2(string appId, string appName, int connectionType) { connected = true; }
		public void CloseConnection() { connected = false; sessions.Clear(); }

		/// <summary>Opens the company file (an empty name means the one the environment names) and returns a ticket.</summary>
		public string BeginSession(string qbFile, int mode)
		{
			if (!connected) throw new COMException("Could not start QuickBooks: no connection is open.", unchecked((int)0x80040408));
			// The mode is ignored and ".xml" is appended, so company.qbw is kept as
			// company.qbw.xml; a missing file is created as an empty company, while QuickBooks
			// opens a real company file, or the one already open when the name is empty, and fails
			// when it cannot.
			string path = string.IsNullOrEmpty(qbFile) ? Environment.GetEnvironmentVariable(CompanyFileVariable) : qbFile;
			if (string.IsNullOrEmpty(path)) path = Path.Combine(Path.GetTempPath(), "QuickBooksDesktop", "company.qbw");
			path = Path.GetFullPath(path);
			if (!path.EndsWith(".xml", StringComparison.OrdinalIgnoreCase)) path += ".xml";
			lock (FileLock) if (!File.Exists(path)) { Directory.CreateDirectory(Path.GetDirectoryName(path)); new XDocument(new XElement("Company", new XAttribute("nextId", 1))).Save(path); }
			string ticket = Guid.NewGuid().ToString("B");
			sessions[ticket] = path;
			return ticket;
		}

		public void EndSession(string ticket) { sessions.Remove(ticket); }

		public string GetCurrentCompanyFileName(string ticket)
		{
			string path = SessionFile(ticket);
			return path.EndsWith(".qbw.xml", StringComparison.OrdinalIgnoreCase) ? path.Substring(0, path.Length - 4) : path;
		}

		public string[] QBXMLVersionsForSession(string ticket)
		{
			SessionFile(ticket);
			// The same fixed list up to 13.0 for every session, rather than the versions the
			// installed QuickBooks supports.
			return new[] { "1.0", "1.1", "2.0", "2.1", "3.0", "4.0", "4.1", "5.0", "6.0", "7.0", "8.0", "9.0", "10.0", "11.0", "12.0", "13.0" };
		}

		private string SessionFile(string ticket)
		{
			string path;
			if (ticket == null || !sessions.TryGetValue(ticket, out path)) throw new COMException("The ticket parameter is invalid.", unchecked((int)0x80040400));
			return path;
		}

		/// <summary>Answers each request of the message set in turn.</summary>
		public string ProcessRequest(string ticket, string qbXml)
		{
			string path = SessionFile(ticket);
			XDocument request;
			try { request = XDocument.Load(XmlReader.Create(new StringReader(qbXml), new XmlReaderSettings { DtdProcessing = DtdProcessing.Ignore })); }
			catch (XmlException ex) { throw new COMException("QuickBooks found an error when parsing the provided XML text stream: " + ex.Message, unchecked((int)0x80040400)); }
			XElement messages = request.Root == null ? null : request.Root.Element("QBXMLMsgsRq");
			if (messages == null) throw new COMException("QuickBooks found an error when parsing the provided XML text stream.", unchecked((int)0x80040400));
			bool stopOnError = (string)messages.Attribute("onError") != "continueOnError";
			XElement responses = new XElement("QBXMLMsgsRs");
			lock (FileLock)
			{
				XDocument company = XDocument.Load(path);
				bool changed = false;
				foreach (XElement rq in messages.Elements())
				{
					XElement rs = Answer(company.Root, rq, ref changed);
					XAttribute id = rq.Attribute("requestID");
					if (id != null) rs.Add(new XAttribute("requestID", id.Value));
					responses.Add(rs);
					if (stopOnError && (string)rs.Attribute("statusSeverity") == "Error") break;
				}
				if (changed) company.Save(path);
			}
			return new XDocument(new XDeclaration("1.0", null, null), new XElement("QBXML", responses)).ToString(SaveOptions.DisableFormatting).Insert(0, "<?xml version=\"1.0\" ?>\n");
		}

		private static XElement Status(string name, int code, string severity, string message)
		{
			return new XElement(name, new XAttribute("statusCode", code), new XAttribute("statusSeverity", severity), new XAttribute("statusMessage", message));
		}

		private static bool IsList(string type) { return type.StartsWith("Item", StringComparison.Ordinal) || ListTypes.Contains(type); }

		private XElement Answer(XElement company, XElement rq, ref bool changed)
		{
			string name = rq.Name.LocalName;
			if (!name.EndsWith("Rq", StringComparison.Ordinal)) return Status(name + "Rs", -1, "Error", "Unknown request.");
			string op = name.Substring(0, name.Length - 2);
			string rsName = op + "Rs";
			if (op == "ListDel" || op == "TxnDel") return Delete(company, rq, op == "ListDel", rsName, ref changed);
			if (op.EndsWith("Add", StringComparison.Ordinal)) return Add(company, op.Substring(0, op.Length - 3), rq, rsName, ref changed);
			if (op.EndsWith("Mod", StringComparison.Ordinal)) return Modify(company, op.Substring(0, op.Length - 3), rq, rsName, ref changed);
			if (op.EndsWith("Query", StringComparison.Ordinal)) return Query(company, op.Substring(0, op.Length - 5), rq, rsName);
			return Status(rsName, -1, "Error", "The request " + name + " is not supported by this stand-in.");
		}

		private static string Now() { return DateTime.Now.ToString("yyyy-MM-ddTHH:mm:sszzz"); }

		private static string NewId(XElement company)
		{
			int next = (int)company.Attribute("nextId");
			company.SetAttributeValue("nextId", next + 1);
			return next.ToString("X") + "-" + (DateTimeOffset.UtcNow.ToUnixTimeSeconds() % 10000000000L);
		}

		/// <summary>Sent child elements become returned ones: "ItemLineAdd" is kept as "ItemLineRet".</summary>
		private static XElement AsRet(XElement sent)
		{
			string n = sent.Name.LocalName;
			if (sent.HasElements && (n.EndsWith("Add", StringComparison.Ordinal) || n.EndsWith("Mod", StringComparison.Ordinal))) n = n.Substring(0, n.Length - 3) + "Ret";
			XElement e = new XElement(n, sent.Attributes());
			foreach (XNode node in sent.Nodes()) e.Add(node is XElement ? AsRet((XElement)node) : node);
			return e;
		}

		/// <summary>
		/// Stores the sent fields as given, with child aggregates renamed by AsRet (ItemLineAdd
		/// becomes ItemLineRet), and checks no required fields, references, totals or duplicate
		/// names, as QuickBooks does.
		/// </summary>
		private XElement Add(XElement company, string type, XElement rq, string rsName, ref bool changed)
		{
			XElement sent = rq.Element(type + "Add");
			if (sent == null) return Status(rsName, -1, "Error", "The request has no " + type + "Add element.");
			bool list = IsList(type);
			string now = Now();
			XElement ret = new XElement(type + "Ret",
				new XElement(list ? "ListID" : "TxnID", NewId(company)),
				new XElement("TimeCreated", now), new XElement("TimeModified", now),
				new XElement("EditSequence", DateTimeOffset.UtcNow.ToUnixTimeSeconds().ToString()));
			foreach (XElement child in sent.Elements()) ret.Add(AsRet(child));
			company.Add(ret);
			changed = true;
			XElement rs = Status(rsName, 0, "Info", "Status OK");
			rs.Add(new XElement(ret));
			return rs;
		}

		private static XElement Find(XElement company, string type, string id)
		{
			return company.Elements(type + "Ret").FirstOrDefault(r => (string)r.Element("TxnID") == id || (string)r.Element("ListID") == id);
		}

		private XElement Modify(XElement company, string type, XElement rq, string rsName, ref bool changed)
		{
			XElement sent = rq.Element(type + "Mod");
			if (sent == null) return Status(rsName, -1, "Error", "The request has no " + type + "Mod element.");
			string id = (string)sent.Element("TxnID") ?? (string)sent.Element("ListID");
			XElement ret = Find(company, type, id);
			if (ret == null) return Status(rsName, 3120, "Error", "Object \"" + id + "\" specified in the request cannot be found.");
			if ((string)sent.Element("EditSequence") != (string)ret.Element("EditSequence"))
				return Status(rsName, 3200, "Error", "The provided edit sequence \"" + (string)sent.Element("EditSequence") + "\" is out-of-date.");
			HashSet<string> replacedLines = new HashSet<string>();
			foreach (XElement child in sent.Elements())
			{
				string n = child.Name.LocalName;
				if (n == "TxnID" || n == "ListID" || n == "EditSequence") continue;
				XElement value = AsRet(child);
				string vn = value.Name.LocalName;
				if (vn.EndsWith("Ret", StringComparison.Ordinal))
				{
					// Lines sent with a change replace all lines of that kind.
					if (replacedLines.Add(vn)) ret.Elements(vn).Remove();
					ret.Add(value);
				}
				else
				{
					XElement old = ret.Element(vn);
					if (old != null) old.ReplaceWith(value); else ret.Add(value);
				}
			}
			ret.SetElementValue("TimeModified", Now());
			long seq;
			long.TryParse((string)ret.Element("EditSequence"), out seq);
			ret.SetElementValue("EditSequence", Math.Max(seq + 1, DateTimeOffset.UtcNow.ToUnixTimeSeconds()).ToString());
			changed = true;
			XElement rs = Status(rsName, 0, "Info", "Status OK");
			rs.Add(new XElement(ret));
			return rs;
		}

		private XElement Query(XElement company, string type, XElement rq, string rsName)
		{
			// Only TxnID, ListID, FullName, RefNumber and MaxReturned filter the result here;
			// other qbXML query filters, such as date ranges or active status, are ignored, though
			// QuickBooks applies them.
			IEnumerable<XElement> found = company.Elements().Where(r => type == "Item" ? r.Name.LocalName.StartsWith("Item", StringComparison.Ordinal) && r.Name.LocalName.EndsWith("Ret", StringComparison.Ordinal) : r.Name.LocalName == type + "Ret");
			string[] ids = rq.Elements().Where(e => e.Name.LocalName == "TxnID" || e.Name.LocalName == "ListID").Select(e => e.Value.Trim()).ToArray();
			if (ids.Length > 0) found = found.Where(r => ids.Contains((string)r.Element("TxnID")) || ids.Contains((string)r.Element("ListID")));
			string[] names = rq.Elements("FullName").Select(e => e.Value.Trim()).ToArray();
			if (names.Length > 0) found = found.Where(r => names.Contains((string)r.Element("FullName") ?? (string)r.Element("Name")));
			string[] refs = rq.Elements("RefNumber").Select(e => e.Value.Trim()).ToArray();
			if (refs.Length > 0) found = found.Where(r => refs.Contains((string)r.Element("RefNumber")));
			int max;
			if (int.TryParse((string)rq.Element("MaxReturned"), out max) && max > 0) found = found.Take(max);
			List<XElement> list = found.ToList();
			if (list.Count == 0) return Status(rsName, 1, "Info", "A query request did not find a matching object in QuickBooks");
			XElement rs = Status(rsName, 0, "Info", "Status OK");
			foreach (XElement r in list) rs.Add(new XElement(r));
			return rs;
		}

		private XElement Delete(XElement company, XElement rq, bool list, string rsName, ref bool changed)
		{
			string typeTag = list ? "ListDelType" : "TxnDelType";
			string type = (string)rq.Element(typeTag);
			string id = (string)rq.Element(list ? "ListID" : "TxnID");
			XElement ret = type == null ? null : Find(company, type, id);
			if (ret == null) return Status(rsName, 3120, "Error", "Object \"" + id + "\" specified in the request cannot be found.");
			ret.Remove();
			changed = true;
			XElement rs = Status(rsName, 0, "Info", "Status OK");
			rs.Add(new XElement(typeTag, type), new XElement(list ? "ListID" : "TxnID", id), new XElement("TimeDeleted", Now()));
			return rs;
		}
	}
}
