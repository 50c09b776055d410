// The XML response reader of the entity queries (IntuitResponse/QueryResponse/<Entity>...).
using System;
using System.Collections.Generic;
using System.Xml;
using System.Xml.Linq;

namespace App.Channels {
  /// <summary>
  /// Reads an XML response into rows: one a row element, or, with push paths, one a line element
  /// below it (a transaction's Line) holding the transaction's own columns as well. Elements are
  /// matched by local name, without regard to case or namespace; an attribute is named after its
  /// element with "@" (CurrencyRef@name gives currencyref@name).
  /// </summary>
  internal partial class LineItemReader : ResponseRowReader {
    /// <summary>The format this reader reads.</summary>
    public const string alq = "xml";

    private string format = alq;
    private bool skipEmptyElements;
    private bool includeRowAttributes;

    public LineItemReader(OperationContext context) : base(context) { }

    public void SetFormat(string value) { format = value ?? alq; }
    /// <summary>Leaves out elements with neither text nor attributes.</summary>
    public void SetSkipEmptyElements(bool value) { skipEmptyElements = value; }
    /// <summary>Puts the row element's own attributes in its row (as @name).</summary>
    public void SetIncludeRowAttributes(bool value) { includeRowAttributes = value; }

    public void SetPushPaths(ItemList<string> paths) {
      pushPaths.Clear();
      for (int i = 0; paths != null && i < paths.Count(); i++) {
        AddPushPath(paths.Get(i));
      }
    }

    protected override void ReadText(string text) {
      if (string.IsNullOrEmpty(text) || text.Trim().Length == 0) {
        return;
      }
      XDocument document;
      try {
        document = XDocument.Parse(text, LoadOptions.None);
      } catch (XmlException ex) {
        throw new LoggingException("500", "The response is not valid XML: " + ex.Message);
      }
      List<string> steps = Steps(rowPath);
      if (document.Root == null || steps.Count == 0 || !Same(document.Root.Name.LocalName, steps[0])) {
        return;
      }
      List<XElement> rows = new List<XElement> { document.Root };
      for (int i = 1; i < steps.Count; i++) {
        List<XElement> next = new List<XElement>();
        foreach (XElement row in rows) {
          foreach (XElement child in row.Elements()) {
            if (Same(child.Name.LocalName, steps[i])) {
              next.Add(child);
            }
          }
        }
        rows = next;
      }
      foreach (XElement row in rows) {
        ReadRow(document, row);
      }
    }

    private void ReadRow(XDocument document, XElement row) {
      List<KeyValuePair<string, object>> page = PageValues(document, row);
      string absolute = PathOf(row);
      if (includeRowAttributes) {
        foreach (XAttribute attribute in row.Attributes()) {
          if (!attribute.IsNamespaceDeclaration) {
            page.Add(new KeyValuePair<string, object>("@" + attribute.Name.LocalName.ToLowerInvariant(), attribute.Value));
          }
        }
      }
      if (pushPaths.Count == 0) {
        List<KeyValuePair<string, object>> fields = new List<KeyValuePair<string, object>>(page);
        Flatten(row, absolute, "", new List<XElement>(), fields);
        EmitRow(fields);
        return;
      }
      List<List<XElement>> chains = new List<List<XElement>>();
      FindPushElements(row, absolute, new List<XElement>(), chains);
      foreach (List<XElement> chain in chains) {
        List<KeyValuePair<string, object>> fields = new List<KeyValuePair<string, object>>(page);
        Flatten(row, absolute, "", chain, fields);
        EmitRow(fields);
      }
    }

    /// <summary>Every element at a push path below a row, with the push elements it lies in.</summary>
    private void FindPushElements(XElement element, string absolute, List<XElement> chain, List<List<XElement>> found) {
      foreach (XElement child in element.Elements()) {
        string path = absolute + "/" + child.Name.LocalName;
        List<XElement> inner = chain;
        if (IsPushPath(path)) {
          inner = new List<XElement>(chain);
          inner.Add(child);
          found.Add(inner);
        }
        FindPushElements(child, path, inner, found);
      }
    }

    /// <summary>The columns below an element: push elements outside the chain are left out, an
    /// aggregate is kept whole as its XML.</summary>
    private void Flatten(XElement element, string absolute, string prefix, List<XElement> chain, List<KeyValuePair<string, object>> fields) {
      foreach (XElement child in element.Elements()) {
        string path = absolute + "/" + child.Name.LocalName;
        string name = JoinName(prefix, child.Name.LocalName);
        string aggregate = AggregateName(path);
        if (aggregate != null) {
          fields.Add(new KeyValuePair<string, object>(aggregate, child.ToString(SaveOptions.DisableFormatting)));
          continue;
        }
        if (IsPushPath(path) && !chain.Contains(child)) {
          continue;
        }
        bool hasAttributes = false;
        foreach (XAttribute attribute in child.Attributes()) {
          if (!attribute.IsNamespaceDeclaration) {
            hasAttributes = true;
            fields.Add(new KeyValuePair<string, object>(name + "@" + attribute.Name.LocalName.ToLowerInvariant(), attribute.Value));
          }
        }
        if (child.HasElements) {
          Flatten(child, path, name, chain, fields);
        } else if (!(skipEmptyElements && child.IsEmpty && !hasAttributes)) {
          fields.Add(new KeyValuePair<string, object>(name, child.Value));
        }
      }
    }

    /// <summary>The values of the page paths (QueryResponse@maxResults): those below the row path
    /// are read from the row, the others from the first element of the document that has them.</summary>
    private List<KeyValuePair<string, object>> PageValues(XDocument document, XElement row) {
      List<KeyValuePair<string, object>> values = new List<KeyValuePair<string, object>>();
      string rowAbsolute = TrimPath(rowPath);
      foreach (KeyValuePair<string, string> entry in pagePaths) {
        string path = entry.Key;
        string attribute = null;
        int at = path.LastIndexOf('@');
        if (at > path.LastIndexOf('/')) {
          attribute = path.Substring(at + 1);
          path = path.Substring(0, at);
        }
        List<XElement> elements;
        if (SamePath(path, rowAbsolute) || path.StartsWith(rowAbsolute + "/", StringComparison.OrdinalIgnoreCase)) {
          elements = new List<XElement> { row };
          foreach (string step in Steps(path.Substring(Math.Min(path.Length, rowAbsolute.Length)))) {
            elements = Children(elements, step);
          }
        } else {
          List<string> steps = Steps(path);
          elements = new List<XElement>();
          if (steps.Count > 0 && Same(document.Root.Name.LocalName, steps[0])) {
            elements.Add(document.Root);
            for (int i = 1; i < steps.Count; i++) {
              elements = Children(elements, steps[i]);
            }
          }
        }
        foreach (XElement element in elements) {
          string value = null;
          if (attribute == null) {
            value = element.Value;
          } else {
            foreach (XAttribute a in element.Attributes()) {
              if (Same(a.Name.LocalName, attribute)) {
                value = a.Value;
              }
            }
          }
          if (value != null) {
            values.Add(new KeyValuePair<string, object>(entry.Value.ToLowerInvariant(), value));
            break;
          }
        }
      }
      return values;
    }

    private static List<XElement> Children(List<XElement> elements, string name) {
      List<XElement> children = new List<XElement>();
      foreach (XElement element in elements) {
        foreach (XElement child in element.Elements()) {
          if (Same(child.Name.LocalName, name)) {
            children.Add(child);
          }
        }
      }
      return children;
    }

    private static string PathOf(XElement element) {
      string path = "";
      for (XElement e = element; e != null; e = e.Parent) {
        path = "/" + e.Name.LocalName + path;
      }
      return path;
    }

    private static bool Same(string a, string b) {
      return string.Equals(a, b, StringComparison.OrdinalIgnoreCase);
    }
  }
}
