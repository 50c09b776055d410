// The request-body writers: values set by path into a JSON object or an XML fragment.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using System.Xml.Linq;

namespace App.Channels {
  /// <summary>
  /// Builds a JSON body from values set by path: "JSON/SyncToken", "JSON/Line[0]/Amount",
  /// "/Row[2]/Description". A leading "JSON" step is the body itself; "name[n]" is item n of an
  /// array of objects.
  /// </summary>
  internal partial class JsonWriter {
    /// <summary>
    /// The body as ordered name/value pairs: a nested object is another list of this type and an
    /// array is a List&lt;object&gt;, so serialization follows insertion order.
    /// </summary>
    private readonly List<KeyValuePair<string, object>> root = new List<KeyValuePair<string, object>>();

    /// <summary>Sets a value. type is a ColumnTypes value: Aggregate (x) puts the value in as JSON
    /// text, Number and Boolean write it bare, the others (ahp) as a string.</summary>
    public void Write(string path, string value, int type) {
      // Empty steps are dropped, so a leading "/", a trailing "/" or a doubled slash changes
      // nothing; a null or all-slash path leaves no steps and the method returns without writing.
      List<string> steps = new List<string>();
      foreach (string step in (path ?? "").Split('/')) {
        if (step.Length > 0) {
          steps.Add(step);
        }
      }
      // "JSON/Line[0]/Amount" becomes the steps "Line[0]" and "Amount", the same as
      // "/Line[0]/Amount".
      if (steps.Count > 0 && string.Equals(steps[0], "JSON", StringComparison.OrdinalIgnoreCase)) {
        steps.RemoveAt(0);
      }
      if (steps.Count == 0) {
        return;
      }
      List<KeyValuePair<string, object>> node = root;
      for (int i = 0; i < steps.Count; i++) {
        string name = steps[i];
        int index = -1;
        int bracket = name.IndexOf('[');
        // A "[" at position 0 has no name before it, so "[0]" is taken as a plain name; a
        // non-numeric index such as "Line[x]" makes int.Parse throw.
        if (bracket > 0 && name.EndsWith("]")) {
          index = int.Parse(name.Substring(bracket + 1, name.Length - bracket - 2), CultureInfo.InvariantCulture);
          name = name.Substring(0, bracket);
        }
        bool last = i == steps.Count - 1;
        // A last step without an index is a property of the current object and takes the value
        // directly.
        if (last && index < 0) {
          Set(node, name, ValueOf(value, type));
          return;
        }
        if (index < 0) {
          // Anything under this name that is not an object, including a value written earlier, is
          // replaced by a new empty object.
          List<KeyValuePair<string, object>> child = JsonText.Property(node, name) as List<KeyValuePair<string, object>>;
          if (child == null) {
            child = new List<KeyValuePair<string, object>>();
            Set(node, name, child);
          }
          node = child;
          continue;
        }
        List<object> array = JsonText.Property(node, name) as List<object>;
        if (array == null) {
          array = new List<object>();
          Set(node, name, array);
        }
        // This pads the array up to the index. Writing "Line[2]/Amount" into an empty array adds
        // three objects and descends into the third. A last-step index pads with nulls instead.
        while (array.Count <= index) {
          array.Add(last ? null : new List<KeyValuePair<string, object>>());
        }
        if (last) {
          array[index] = ValueOf(value, type);
          return;
        }
        // An item that is null or a plain value becomes an object when a later path goes through
        // it.
        node = array[index] as List<KeyValuePair<string, object>>;
        if (node == null) {
          node = new List<KeyValuePair<string, object>>();
          array[index] = node;
        }
      }
    }

    public override string ToString() {
      return JsonText.Serialize(root);
    }

    /// <summary>
    /// Keys match case-insensitively. A match keeps its first spelling and its place in the order,
    /// and only the value changes.
    /// </summary>
    private static void Set(List<KeyValuePair<string, object>> node, string name, object value) {
      for (int i = 0; i < node.Count; i++) {
        if (string.Equals(node[i].Key, name, StringComparison.OrdinalIgnoreCase)) {
          node[i] = new KeyValuePair<string, object>(node[i].Key, value);
          return;
        }
      }
      node.Add(new KeyValuePair<string, object>(name, value));
    }

    private static object ValueOf(string value, int type) {
      if (value == null) {
        return null;
      }
      // Only the Number and Boolean checks use the trimmed text; Aggregate parsing and the string
      // fallback keep the value as given.
      string trimmed = value.Trim();
      if (type == ColumnTypes<ColumnType>.Aggregate) {
        try {
          // Text that fails to parse with a FormatException is kept as a plain string; other
          // exceptions propagate.
          return JsonText.Parse(value);
        } catch (FormatException) {
          return value;
        }
      }
      if (type == ColumnTypes<ColumnType>.Number) {
        double number;
        if (double.TryParse(trimmed, NumberStyles.Float, CultureInfo.InvariantCulture, out number)) {
          // The number is written with the caller's own digits, not reformatted from the double,
          // so " 12.50 " gives 12.50.
          return new JsonLiteral(trimmed);
        }
      } else if (type == ColumnTypes<ColumnType>.Boolean) {
        bool flag;
        // bool.TryParse ignores case, so "TRUE" becomes true; text that parses as neither type
        // falls through to a string.
        if (bool.TryParse(trimmed, out flag)) {
          return new JsonLiteral(flag ? "true" : "false");
        }
      }
      return value;
    }
  }

  /// <summary>
  /// Builds an XML fragment from values set by path: "/Row[0]/Amount", "/Line[1]/DetailType",
  /// "/Attachable/FileName", "/Attachable@xmlns". "name[n]" is the n-th element of that name under
  /// its parent; "@name" at the end sets an attribute. ToString gives the top-level elements in order.
  /// </summary>
  internal partial class XmlPathWriter {
    /// <summary>
    /// An unnamed root whose children are the top-level elements; it never appears in the output.
    /// </summary>
    private readonly XElement holder = new XElement("holder");

    public void Write(string path, string value) {
      path = path ?? "";
      string attribute = null;
      // "@" counts as an attribute only after the last "/": "/Attachable@xmlns" sets xmlns on
      // Attachable.
      int at = path.LastIndexOf('@');
      if (at > path.LastIndexOf('/')) {
        attribute = path.Substring(at + 1);
        path = path.Substring(0, at);
      }
      XElement element = holder;
      foreach (string step in path.Split('/')) {
        if (step.Length == 0) {
          continue;
        }
        string name = step;
        // A step without an index means the first element of that name, which is created if there
        // is none.
        int index = 0;
        int bracket = step.IndexOf('[');
        if (bracket > 0 && step.EndsWith("]")) {
          index = int.Parse(step.Substring(bracket + 1, step.Length - bracket - 2), CultureInfo.InvariantCulture);
          name = step.Substring(0, bracket);
        }
        // "/Row[2]" under a parent with no Row elements adds three, then uses the third.
        List<XElement> same = new List<XElement>(element.Elements(name));
        while (same.Count <= index) {
          XElement added = new XElement(name);
          element.Add(added);
          same.Add(added);
        }
        element = same[index];
      }
      // A path with no element steps, such as "" or "@x", writes nothing.
      if (element == holder) {
        return;
      }
      if (attribute != null) {
        element.SetAttributeValue(attribute, value ?? "");
      } else {
        // Setting Value replaces the element's children with the text.
        element.Value = value ?? "";
      }
    }

    public override string ToString() {
      StringBuilder text = new StringBuilder();
      // The elements are joined with no enclosing root and no XML declaration.
      foreach (XElement element in holder.Elements()) {
        text.Append(Render(element));
      }
      return text.ToString();
    }

    /// <summary>An element as text; an "xmlns" attribute is written as given.</summary>
    private static string Render(XElement element) {
      StringBuilder text = new StringBuilder();
      text.Append('<').Append(element.Name.LocalName);
      foreach (XAttribute attribute in element.Attributes()) {
        text.Append(' ').Append(attribute.Name.LocalName).Append("=\"").Append(Escape(attribute.Value, true)).Append('"');
      }
      // An element with no children and no text is written self-closed, as "<Amount/>".
      if (!element.HasElements && element.Value.Length == 0) {
        return text.Append("/>").ToString();
      }
      text.Append('>');
      // When child elements exist, only they are written, and text nodes beside them are left out.
      if (element.HasElements) {
        foreach (XElement child in element.Elements()) {
          text.Append(Render(child));
        }
      } else {
        text.Append(Escape(element.Value, false));
      }
      return text.Append("</").Append(element.Name.LocalName).Append('>').ToString();
    }

    private static string Escape(string value, bool attribute) {
      // "&" is replaced first so the entities added next are not escaped again; quotes need
      // escaping only inside the double-quoted attribute values.
      string escaped = value.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;");
      return attribute ? escaped.Replace("\"", "&quot;") : escaped;
    }
  }
}
