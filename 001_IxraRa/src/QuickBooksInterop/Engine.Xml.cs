// The engine's XML reader: parses a document into nodes that keep their place in the source
// text, and walks it by paths such as "/QBXML/QBXMLMsgsRs/[1]" ("[n]" is the n-th child
// element, "Name[n]" the n-th child of that name).
using System;
using System.Collections;
using System.Text;

namespace QuickBooksInterop
{
	/// <summary>
	/// Name and value are kept exactly as written in the source; entities in values are not
	/// decoded.
	/// </summary>
	internal sealed class XmlAttribute
	{
		private string name, value;
		public XmlAttribute(string name, string value) { this.name = name; this.value = value; }
		public string GetName() { return name; }
		public string GetValue() { return value; }
	}

	/// <summary>An element: its name, attributes, children and the spans of its content and whole text.</summary>
	internal sealed class QbRequestItem
	{
		internal string Name = "";
		internal ItemList Attributes = new ItemList();
		internal ItemList Children = new ItemList();
		internal QbRequestItem Parent;
		/// <summary>
		/// All offsets index into Source. TailStart is the start tag's '&lt;' and TailEnd follows
		/// the end tag's '&gt;'; ContentStart follows the start tag and ContentEnd is the end tag's
		/// '&lt;'. Example: "&lt;A&gt;x&lt;/A&gt;" gives 0, 3, 4 and 8. For a self-closing tag,
		/// ContentStart, ContentEnd and TailEnd are all just past its '&gt;'.
		/// </summary>
		internal int ContentStart, ContentEnd, TailStart, TailEnd;
		internal string Source = "";
		public string GetTagName() { return Name; }
		public string GetName() { return Name; }
		public int GetChildCount() { return Children.Count; }
		public int GetNodeType() { return 0; }
		/// <summary>The content: decoded text for a leaf, the inner XML otherwise.</summary>
		public string GetText() { string inner = Source.Substring(ContentStart, ContentEnd - ContentStart); return Children.Count == 0 ? XmlTextCodec.DecodeXmlEntities(inner) : inner; }
		public string GetInnerText() { return GetText(); }
		/// <summary>
		/// Only direct children with an exact name match are searched, prefix included; null when
		/// none matches.
		/// </summary>
		public QbRequestItem FindChild(string name) { foreach (QbRequestItem c in Children) if (c.Name == name) return c; return null; }
	}

	internal class XmlDocumentReader
	{
		protected internal string source;
		/// <summary>The document node: its children are the top-level elements.</summary>
		public QbRequestItem bcf;
		private QbRequestItem current;
		private string currentPath = "/";
		private bool throwErrors = true;
		/// <summary>
		/// Set only when the owner is a ResponseHandlerBase; otherwise Parse builds the tree
		/// without any callbacks.
		/// </summary>
		private ResponseHandlerBase handler;
		public XmlDocumentReader(object owner, object syncRoot) { handler = owner as ResponseHandlerBase; }

		public void Reset() { source = null; bcf = null; current = null; currentPath = "/"; }
		public void SetBuildDom(bool value) { }
		public void SetBuildTree(bool value) { }
		public void Dq(bool value) { }
		public void SetStrict(bool value) { }
		public void SetValidation(bool value) { }
		public void SetThrowErrors(bool value) { throwErrors = value; }

		/// <summary>Parses a whole document; a malformed one throws.</summary>
		public void Parse(string text)
		{
			// Null is treated as empty, which gives a document node with no children.
			source = text ?? "";
			bcf = new QbRequestItem();
			bcf.Source = source;
			bcf.ContentStart = 0; bcf.ContentEnd = source.Length; bcf.TailStart = 0; bcf.TailEnd = source.Length;
			// The innermost element still open; end tags pop back up through Parent.
			QbRequestItem open = bcf;
			int i = 0;
			while (i < source.Length)
			{
				int lt = source.IndexOf('<', i);
				if (lt < 0) break;
				// "<!--" and "<![CDATA[" are tested before the plain "<!" that all three share.
				// Skipped sections create no node, so their text stays in the enclosing content
				// span as written.
				if (string.CompareOrdinal(source, lt, "<?", 0, 2) == 0) { i = Find(source, "?>", lt) + 2; continue; }
				if (string.CompareOrdinal(source, lt, "<!--", 0, 4) == 0) { i = Find(source, "-->", lt) + 3; continue; }
				if (string.CompareOrdinal(source, lt, "<![CDATA[", 0, 9) == 0) { i = Find(source, "]]>", lt) + 3; continue; }
				if (string.CompareOrdinal(source, lt, "<!", 0, 2) == 0) { i = Find(source, ">", lt) + 1; continue; }
				// A '<' with no later '>' throws error 101 through Find.
				int gt = Find(source, ">", lt);
				if (source[lt + 1] == '/')
				{
					string name = source.Substring(lt + 2, gt - lt - 2).Trim();
					// An end tag must close the innermost open element exactly; one found at top
					// level is also error 101.
					if (open == bcf || open.Name != name) throw new EngineException(101, "XML error: unexpected end tag </" + name + ">.");
					open.ContentEnd = lt; open.TailEnd = gt + 1;
					open = open.Parent;
				}
				else
				{
					// The '/' just before '>' marks a self-closing tag and is cut from the tag's
					// inner text.
					bool selfClosing = source[gt - 1] == '/';
					string inside = source.Substring(lt + 1, gt - lt - 1 - (selfClosing ? 1 : 0));
					QbRequestItem node = new QbRequestItem();
					node.Source = source;
					int sp = 0;
					while (sp < inside.Length && !char.IsWhiteSpace(inside[sp])) sp++;
					node.Name = inside.Substring(0, sp);
					ParseAttributes(inside.Substring(sp), node.Attributes);
					node.Parent = open; node.TailStart = lt; node.ContentStart = gt + 1;
					open.Children.Add(node);
					// A self-closing element never becomes the open one, and its content span is
					// empty.
					if (selfClosing) { node.ContentEnd = gt + 1; node.TailEnd = gt + 1; }
					else open = node;
				}
				i = gt + 1;
			}
			// Any element still open at the end of the text is error 101.
			if (open != bcf) throw new EngineException(101, "XML error: element <" + open.Name + "> is not closed.");
			current = bcf; currentPath = "/";
			// Callbacks are replayed only after the whole tree has parsed, so a malformed document
			// produces none; the cursor goes back to the document node afterwards.
			if (handler != null)
			{
				handler.OnDocumentStart("");
				foreach (QbRequestItem node in bcf.Children) Walk(node);
				handler.OnDocumentEnd("");
				current = bcf;
			}
		}
		public void Input(string text) { Parse(text); }
		public void PutDataBuffer(string text) { Parse(text); }

		/// <summary>Hands an element to the handler: its start, attributes, text (still encoded) and end.</summary>
		private void Walk(QbRequestItem node)
		{
			current = node;
			handler.OnStartElement("", node.Name, node.Name, node.Attributes.Count > 0);
			foreach (XmlAttribute a in node.Attributes) handler.OnAttribute(a.GetName(), a.GetValue());
			int at = node.ContentStart;
			foreach (QbRequestItem child in node.Children)
			{
				Text(at, child.TailStart);
				Walk(child);
				current = node;
				at = child.TailEnd;
			}
			Text(at, node.ContentEnd);
			// The last argument is true when the element has no content, as in "<A/>" or
			// "<A></A>".
			handler.OnEndElement("", node.Name, node.Name, node.ContentEnd == node.ContentStart);
		}

		private void Text(int start, int end)
		{
			if (end <= start) return;
			string text = source.Substring(start, end - start);
			// Whitespace-only runs go to OnIgnorableText; any other text goes to OnText, still
			// entity-encoded.
			if (text.Trim().Length == 0) handler.OnIgnorableText(text); else handler.OnText(text);
		}

		private static int Find(string s, string what, int from)
		{
			int i = s.IndexOf(what, from, StringComparison.Ordinal);
			if (i < 0) throw new EngineException(101, "XML error: unexpected end of document.");
			return i;
		}

		/// <summary>
		/// Each name is the text before '=', and each value runs between a pair of the same quote
		/// character, so ' a="1" b='x'' yields a=1 and b=x. Scanning stops at the first attribute
		/// without '=' or a closing quote.
		/// </summary>
		private static void ParseAttributes(string text, ItemList list)
		{
			int i = 0;
			while (i < text.Length)
			{
				int eq = text.IndexOf('=', i);
				if (eq < 0) break;
				string name = text.Substring(i, eq - i).Trim();
				int q1 = eq + 1;
				while (q1 < text.Length && char.IsWhiteSpace(text[q1])) q1++;
				if (q1 >= text.Length) break;
				char quote = text[q1];
				int q2 = text.IndexOf(quote, q1 + 1);
				if (q2 < 0) break;
				list.Add(new XmlAttribute(name, text.Substring(q1 + 1, q2 - q1 - 1)));
				i = q2 + 1;
			}
		}

		/// <summary>
		/// Empty parts are skipped, so "" and "/" resolve to the document node. "[n]" counts from
		/// 1, an empty name matches any element, and an unprefixed name also matches "ns:name". An
		/// unparsable index leaves nth at 0, as does "[0]", and neither matches anything.
		/// </summary>
		private QbRequestItem Resolve(string path)
		{
			if (bcf == null) return null;
			QbRequestItem node = bcf;
			foreach (string part in (path ?? "").Split('/'))
			{
				if (part.Length == 0) continue;
				string name = part; int nth = 1;
				int b = part.IndexOf('[');
				// Takes everything between '[' and the final character as the index.
				if (b >= 0) { name = part.Substring(0, b); int.TryParse(part.Substring(b + 1, part.Length - b - 2), out nth); }
				QbRequestItem found = null; int seen = 0;
				foreach (QbRequestItem c in node.Children)
					if (name.Length == 0 || c.Name == name || (name.IndexOf(':') < 0 && c.Name.EndsWith(":" + name, StringComparison.Ordinal))) { if (++seen == nth) { found = c; break; } }
				if (found == null) return null;
				node = found;
			}
			return node;
		}

		/// <summary>Moves to the element the path names; throws if there is none.</summary>
		public void SetXPath(string path)
		{
			QbRequestItem node = Resolve(path);
			if (node == null) throw new EngineException(102, "XPath not found: " + path);
			current = node; currentPath = path;
		}
		public bool XPathExists(string path) { return Resolve(path) != null; }
		public bool CheckElementExists(string path) { return XPathExists(path); }
		/// <summary>Moves to the path when it exists and tells whether it did.</summary>
		public bool TryXPath(string path) { QbRequestItem node = Resolve(path); if (node == null) return false; current = node; currentPath = path; return true; }
		public bool SelectPath(string path) { return TryXPath(path); }
		public void FindElement(string path) { SetXPath(path); }
		public QbRequestItem FindNode(string path) { return Resolve(path); }

		/// <summary>
		/// Throws error 102 before any Parse or after Reset.
		/// </summary>
		private QbRequestItem Current { get { if (current == null) throw new EngineException(102, "No XML document."); return current; } }
		public string GetXPath() { return currentPath; }
		/// <summary>The current element's local name (without a namespace prefix).</summary>
		public string GetXElement() { string n = Current.Name; int c = n.IndexOf(':'); return c < 0 ? n : n.Substring(c + 1); }
		/// <summary>
		/// At the document node, returns the whole source text.
		/// </summary>
		public string GetXText() { return Current == bcf ? source : Current.GetText(); }
		/// <summary>The inner XML of the current element.</summary>
		public string GetInnerXml() { QbRequestItem c = Current; return source.Substring(c.ContentStart, c.ContentEnd - c.ContentStart); }
		public ItemList GetXChildren() { return Current.Children; }
		public ItemList GetChildren() { return Current.Children; }
		public ItemList GetChildElements() { return Current.Children; }
		public ItemList GetItems() { return Current.Children; }
		public int GetChildCount() { return Current.Children.Count; }
		public int GetXAttrCount() { return Current.Attributes.Count; }
		public string GetXAttrName(int i) { return ((XmlAttribute)Current.Attributes[i]).GetName(); }
		public string GetXAttrValue(int i) { return ((XmlAttribute)Current.Attributes[i]).GetValue(); }
		/// <summary>The value of the current element's attribute; "" when it has none of that name.</summary>
		public string GetAttribute(string name) { foreach (XmlAttribute a in Current.Attributes) if (a.GetName() == name) return a.GetValue(); return ""; }
		protected string Slice(int start, int end) { return source.Substring(start, end - start); }
	}
}
