using System;
using System.IO;
using System.Linq;
using System.Xml.Linq;

namespace IxraRa.Tests
{
	/// <summary>A company file of the QuickBooks Desktop stand-in in a fresh folder, and the connection string naming it.</summary>
	public sealed class CompanyFile : IDisposable
	{
		public readonly string Dir = Path.Combine(Path.GetTempPath(), "ixrara-" + Guid.NewGuid().ToString("N"));
		public string QbwPath { get { return Path.Combine(Dir, "company.qbw"); } }
		public string XmlPath { get { return QbwPath + ".xml"; } }
		public string ConnectionString { get { return "ApplicationName=\"IxraRa Tests\" CompanyFile=\"" + QbwPath + "\""; } }

		public CompanyFile(params XElement[] records)
		{
			Directory.CreateDirectory(Dir);
			new XDocument(new XElement("Company", new XAttribute("nextId", 100), records)).Save(XmlPath);
			// The stand-in's assembly is loaded so that creation by ProgId finds it.
			GC.KeepAlive(typeof(QuickBooksDesktop.RequestProcessor));
		}

		/// <summary>A stored record of the given type and id, as the stand-in keeps it.</summary>
		public XElement Record(string type, string id)
		{
			return XDocument.Load(XmlPath).Root.Elements(type + "Ret").Single(r => (string)r.Element("TxnID") == id || (string)r.Element("ListID") == id);
		}

		public void Dispose() { try { Directory.Delete(Dir, true); } catch (IOException) { } }
	}
}
