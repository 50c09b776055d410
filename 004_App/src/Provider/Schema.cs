// Table schemas: one .rsd file per table or view. The provider's own schemas are embedded in the
// assembly (Schemas/*.rsd); a file of the same name in the Location folder takes their place, and the
// report procedures write their views there. Read schemas are cached per process until
// RESET SCHEMA CACHE.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;

namespace App.Channels
{
	internal sealed class ColumnSchema
	{
		public string Name;
		public string Type = "string";   // string, date, datetime, decimal, int, bool
		public string XPath;             // A/B/C, A/B@attr; Line/... is read from each line; a number is a report column
		public string FilterName;        // the field name the service query accepts, or null
		public bool Key;

		public Type ClrType
		{
			get
			{
				switch (Type) {
					case "date": case "datetime": return typeof(DateTime);
					case "decimal": return typeof(decimal);
					case "int": return typeof(int);
					case "bool": return typeof(bool);
					default: return typeof(string);
				}
			}
		}
	}

	internal sealed class TableSchema
	{
		public string Name;
		public string EntityName;
		public string ObjectType;         // IPPEntity, IPPTransaction, IPPLineItem, Report
		public string LineKey;            // IPPLineItem: the repeated element each row comes from
		public string ReportName;         // Report: the service report
		public Dictionary<string, string> ReportParameters = new Dictionary<string, string>();
		public List<ColumnSchema> Columns = new List<ColumnSchema>();

		public ColumnSchema Find(string name)
		{
			return Columns.FirstOrDefault(c => string.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase));
		}

		static readonly XNamespace Api = "http://apiscript.com/ns?v1";

		public static TableSchema Load(string name, string text)
		{
			XElement root = XElement.Parse(text);
			XElement info = root.Elements().First(e => e.Name.LocalName == "info");
			Func<XElement, string, string> attr = (e, n) => e.Attributes().Where(a => a.Name.LocalName == n).Select(a => a.Value).FirstOrDefault();
			var t = new TableSchema {
				Name = attr(info, "title") ?? name,
				EntityName = attr(info, "entityname"),
				ObjectType = attr(info, "objecttype") ?? "IPPEntity",
				LineKey = attr(info, "linekey"),
				ReportName = attr(info, "reportname")
			};
			foreach (XElement p in info.Elements().Where(e => e.Name.LocalName == "param")) {
				t.ReportParameters[attr(p, "name")] = attr(p, "default") ?? "";
			}
			foreach (XElement a in info.Elements().Where(e => e.Name.LocalName == "attr")) {
				t.Columns.Add(new ColumnSchema {
					Name = attr(a, "name"),
					Type = attr(a, "type") ?? "string",
					XPath = attr(a, "xpath") ?? attr(a, "name"),
					FilterName = attr(a, "filtername"),
					Key = string.Equals(attr(a, "key"), "true", StringComparison.OrdinalIgnoreCase)
				});
			}
			return t;
		}

		/// <summary>The .rsd text of this schema.</summary>
		public string ToRsd()
		{
			XNamespace other = "http://apiscript.com/ns?v1#other", xs = "http://apiscript.com/ns?v1#xs";
			var info = new XElement(Api + "info", new XAttribute("title", Name), new XAttribute(other + "objecttype", ObjectType));
			if (EntityName != null) info.Add(new XAttribute(other + "entityname", EntityName));
			if (ReportName != null) info.Add(new XAttribute(other + "reportname", ReportName));
			foreach (var c in Columns) {
				info.Add(new XElement("attr", new XAttribute("name", c.Name), new XAttribute(xs + "type", c.Type), new XAttribute(other + "xpath", c.XPath)));
			}
			foreach (var p in ReportParameters) {
				info.Add(new XElement(Api + "param", new XAttribute("name", p.Key), new XAttribute("default", p.Value)));
			}
			return new XElement(Api + "script", new XAttribute(XNamespace.Xmlns + "api", Api.NamespaceName),
				new XAttribute(XNamespace.Xmlns + "other", other.NamespaceName), new XAttribute(XNamespace.Xmlns + "xs", xs.NamespaceName), info).ToString();
		}
	}

	internal static class SchemaStore
	{
		static readonly Dictionary<string, TableSchema> cache = new Dictionary<string, TableSchema>(StringComparer.OrdinalIgnoreCase);
		static readonly object sync = new object();

		/// <summary>The schema folder named by the Location setting, with %APPDATA% and backslashes resolved.</summary>
		public static string ResolveLocation(string location)
		{
			if (string.IsNullOrEmpty(location)) return null;
			string appData = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
			string path = location.Replace("%APPDATA%", appData);
			path = Environment.ExpandEnvironmentVariables(path);
			if (Path.DirectorySeparatorChar == '/') path = path.Replace('\\', '/');
			return path;
		}

		public static TableSchema Get(string location, string table)
		{
			string folder = ResolveLocation(location);
			string key = (folder ?? "") + "|" + table;
			lock (sync) {
				TableSchema t;
				if (cache.TryGetValue(key, out t)) return t;
				string text = null;
				if (folder != null && Directory.Exists(folder)) {
					string file = Directory.GetFiles(folder, "*.rsd").FirstOrDefault(f => string.Equals(Path.GetFileNameWithoutExtension(f), table, StringComparison.OrdinalIgnoreCase));
					if (file != null) text = File.ReadAllText(file);
				}
				if (text == null) {
					var asm = typeof(SchemaStore).Assembly;
					string res = asm.GetManifestResourceNames().FirstOrDefault(n => string.Equals(n, table + ".rsd", StringComparison.OrdinalIgnoreCase));
					if (res != null) using (var r = new StreamReader(asm.GetManifestResourceStream(res))) text = r.ReadToEnd();
				}
				if (text == null) throw new QboException("Could not find a table or view named '" + table + "'.");
				t = TableSchema.Load(table, text);
				cache[key] = t;
				return t;
			}
		}

		/// <summary>Writes a schema into the Location folder; the cache keeps what it has until reset.</summary>
		public static void Write(string location, TableSchema t)
		{
			string folder = ResolveLocation(location);
			Directory.CreateDirectory(folder);
			File.WriteAllText(Path.Combine(folder, t.Name + ".rsd"), t.ToRsd());
		}

		public static void Reset()
		{
			lock (sync) cache.Clear();
		}
	}

	/// <summary>An error reported by the provider or the service.</summary>
	internal sealed class QboException : System.Data.Common.DbException
	{
		public readonly int StatusCode;

		public QboException(string message) : base(message) { }

		public QboException(string message, int statusCode) : base(message)
		{
			StatusCode = statusCode;
		}
	}
}
