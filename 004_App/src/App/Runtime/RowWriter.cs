// The JSON response reader (reports, change data, attachments, token errors, JSON queries) and
// the small JSON text model it and JsonWriter share.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;

namespace App.Channels {
  /// <summary>
  /// Reads a JSON response into rows. The document's root is the step "json" of a path
  /// (/json/QueryResponse/Purchase); an array along a path stands for each of its items.
  /// </summary>
  internal partial class RowWriter : ResponseRowReader {
    /// <summary>The root step JSON paths start with.</summary>
    public const string aei = "json";

    /// <summary>
    /// The first step of the row and page paths. ReadText and PageValues drop a leading step that
    /// matches it, without regard to case, so "/json/QueryResponse/Purchase" and
    /// "/QueryResponse/Purchase" both walk from the document root. It also starts the absolute
    /// paths that aggregate and push paths are compared against.
    /// </summary>
    private string rootName = aei;
    /// <summary>
    /// Off by default: the items of an array share one column name, and EmitRow gathers the
    /// repeated name into one column holding a list of values.
    /// </summary>
    private bool indexArrays;
    /// <summary>
    /// On by default, so a JSON null gives a column whose value is null rather than no column.
    /// </summary>
    private bool includeNulls = true;
    private bool lowerCaseNames = true;

    public RowWriter(OperationContext context) : base(context) { }

    /// <summary>Items of an array are named with their position (coldata_0_value) instead of
    /// making one column of several values.</summary>
    public void SetIndexArrays(bool value) { indexArrays = value; }
    /// <summary>Whether JSON nulls make (null) columns or are left out.</summary>
    public void SetIncludeNulls(bool value) { includeNulls = value; }
    /// <summary>Whether column names are lower-cased (the default) or keep the document's case.</summary>
    public void SetLowerCaseNames(bool value) { lowerCaseNames = value; }
    /// <summary>The name of the root step of the paths ("json").</summary>
    public void SetRootName(string name) { rootName = string.IsNullOrEmpty(name) ? aei : name; }

    /// <summary>
    /// Blank text gives no rows. A parse failure surfaces as a LoggingException with code "500",
    /// not as a FormatException.
    /// </summary>
    protected override void ReadText(string text) {
      if (string.IsNullOrEmpty(text) || text.Trim().Length == 0) {
        return;
      }
      object document;
      try {
        document = JsonText.Parse(text);
      } catch (FormatException ex) {
        throw new LoggingException("500", "The response is not valid JSON: " + ex.Message);
      }
      // Only the remaining steps are walked, because the parsed document itself already stands for
      // the root step.
      List<string> steps = Steps(rowPath);
      if (steps.Count > 0 && string.Equals(steps[0], rootName, StringComparison.OrdinalIgnoreCase)) {
        steps.RemoveAt(0);
      }
      // Page values are read once per response and copied to the front of every row's fields, so
      // they come before the row's own columns.
      List<KeyValuePair<string, object>> page = PageValues(document);
      // This absolute path is the prefix of every path Flatten and FindPushNodes build. SamePath
      // compares it to aggregate and push paths without regard to case.
      string rowAbsolute = "/" + rootName;
      List<object> nodes = new List<object>();
      nodes.Add(document);
      foreach (string step in steps) {
        rowAbsolute += "/" + step;
        List<object> next = new List<object>();
        // Arrays are expanded before each step, so an array along the path stands for its items. A
        // missing property drops out, because Property returns null, and so does a JSON null
        // value. Example: {"QueryResponse":{"Purchase":[a,b]}} with steps QueryResponse, Purchase
        // ends with nodes [[a,b]], and the loop below reads a and b as two rows.
        foreach (object node in Expand(nodes)) {
          object value = JsonText.Property(node, step);
          if (value != null) {
            next.Add(value);
          }
        }
        nodes = next;
      }
      // A row node may be a scalar, and Flatten then gives it the single column "value".
      foreach (object row in Expand(nodes)) {
        ReadRow(row, rowAbsolute, page);
      }
    }

    /// <summary>
    /// With no push paths, each node makes one row. With push paths, each push node found makes one
    /// row, and a node with no push node below it makes none.
    /// </summary>
    private void ReadRow(object row, string absolute, List<KeyValuePair<string, object>> page) {
      if (pushPaths.Count == 0) {
        List<KeyValuePair<string, object>> fields = new List<KeyValuePair<string, object>>(page);
        Flatten(row, absolute, "", new List<object>(), fields);
        EmitRow(fields);
        return;
      }
      List<List<object>> chains = new List<List<object>>();
      FindPushNodes(row, absolute, new List<object>(), chains);
      // A chain holds one push node and the push nodes enclosing it, so Flatten keeps exactly
      // those and leaves out the sibling lines.
      foreach (List<object> chain in chains) {
        List<KeyValuePair<string, object>> fields = new List<KeyValuePair<string, object>>(page);
        Flatten(row, absolute, "", chain, fields);
        EmitRow(fields);
      }
    }

    /// <summary>Every node at a push path below a row, with the push nodes it lies in.</summary>
    private void FindPushNodes(object node, string absolute, List<object> chain, List<List<object>> found) {
      // Scalars have no properties, so the search ends at them.
      List<KeyValuePair<string, object>> properties = node as List<KeyValuePair<string, object>>;
      if (properties == null) {
        return;
      }
      foreach (KeyValuePair<string, object> property in properties) {
        string path = absolute + "/" + property.Key;
        foreach (object child in Expand(new List<object> { property.Value })) {
          List<object> inner = chain;
          // Only objects count as push nodes, so a scalar at a push path is no line. A push node
          // nested in another adds a chain of its own after its enclosing one, so both get a row.
          if (IsPushPath(path) && child is List<KeyValuePair<string, object>>) {
            inner = new List<object>(chain);
            inner.Add(child);
            found.Add(inner);
          }
          FindPushNodes(child, path, inner, found);
        }
      }
    }

    /// <summary>The columns of a node: push nodes outside the chain are left out.</summary>
    private void Flatten(object node, string absolute, string prefix, List<object> chain, List<KeyValuePair<string, object>> fields) {
      // A scalar reached through a property is named by the prefix built so far. A scalar row has
      // no prefix and is named "value".
      List<KeyValuePair<string, object>> properties = node as List<KeyValuePair<string, object>>;
      if (properties == null) {
        AddField(fields, prefix.Length == 0 ? "value" : prefix, node);
        return;
      }
      foreach (KeyValuePair<string, object> property in properties) {
        string path = absolute + "/" + property.Key;
        string name = Name(prefix, property.Key);
        string aggregate = AggregateName(path);
        // A non-array value is treated as a one-item array. An empty array adds no column at all.
        // A nested array item reaches Flatten, finds no properties there, and is kept whole as its
        // JSON text.
        List<object> items = property.Value as List<object>;
        if (items == null) {
          items = new List<object> { property.Value };
        } else if (items.Count == 0) {
          continue;
        }
        for (int i = 0; i < items.Count; i++) {
          object item = items[i];
          // Example: "ColData":[{"value":"a"},{"value":"b"}] gives coldata_0_value and
          // coldata_1_value when indexArrays is on. When it is off, both are named coldata_value,
          // and EmitRow turns them into one column holding a list. Only values that really are
          // arrays get an index.
          string itemName = indexArrays && property.Value is List<object> ? name + "_" + i : name;
          // Each item is serialized separately, so an array at an aggregate path adds one text per
          // item under the same name.
          if (aggregate != null) {
            fields.Add(new KeyValuePair<string, object>(aggregate, JsonText.Serialize(item)));
          } else if (item is List<KeyValuePair<string, object>> || item is List<object>) {
            // A push node outside the current chain belongs to another row. The one in the chain
            // is flattened with its path as prefix, like any object.
            if (IsPushPath(path) && !chain.Contains(item)) {
              continue;
            }
            Flatten(item, path, itemName, chain, fields);
          } else {
            AddField(fields, itemName, item);
          }
        }
      }
    }

    /// <summary>
    /// A null is dropped only when nulls are not included; otherwise ScalarText passes it on as a
    /// null value.
    /// </summary>
    private void AddField(List<KeyValuePair<string, object>> fields, string name, object value) {
      if (value == null && !includeNulls) {
        return;
      }
      fields.Add(new KeyValuePair<string, object>(name, JsonText.ScalarText(value)));
    }

    /// <summary>
    /// Unlike the base JoinName, which always lower-cases, the case here follows lowerCaseNames.
    /// </summary>
    private string Name(string prefix, string step) {
      string name = lowerCaseNames ? step.ToLowerInvariant() : step;
      return prefix.Length == 0 ? name : prefix + "_" + name;
    }

    /// <summary>
    /// Unlike the XML reader, every page path is walked from the document root, never relative to
    /// the row. Every row of the response therefore gets the same values, under names that are
    /// always lower-cased.
    /// </summary>
    private List<KeyValuePair<string, object>> PageValues(object document) {
      List<KeyValuePair<string, object>> values = new List<KeyValuePair<string, object>>();
      foreach (KeyValuePair<string, string> entry in pagePaths) {
        List<string> steps = Steps(entry.Key);
        if (steps.Count > 0 && string.Equals(steps[0], rootName, StringComparison.OrdinalIgnoreCase)) {
          steps.RemoveAt(0);
        }
        List<object> nodes = new List<object> { document };
        foreach (string step in steps) {
          List<object> next = new List<object>();
          foreach (object node in Expand(nodes)) {
            object value = JsonText.Property(node, step);
            if (value != null) {
              next.Add(value);
            }
          }
          nodes = next;
        }
        // Only the first node found counts. A path that matches nothing, or whose first match is
        // an object, adds no column.
        List<object> found = Expand(nodes);
        if (found.Count > 0 && !(found[0] is List<KeyValuePair<string, object>>)) {
          values.Add(new KeyValuePair<string, object>(entry.Value.ToLowerInvariant(), JsonText.ScalarText(found[0])));
        }
      }
      return values;
    }

    /// <summary>Arrays stand for their items.</summary>
    private static List<object> Expand(List<object> nodes) {
      // Expansion is recursive, so nested arrays are flattened completely and null items are
      // dropped.
      List<object> result = new List<object>();
      foreach (object node in nodes) {
        List<object> array = node as List<object>;
        if (array != null) {
          result.AddRange(Expand(array));
        } else if (node != null) {
          result.Add(node);
        }
      }
      return result;
    }
  }

  /// <summary>A literal JSON token kept as written: a number, true or false.</summary>
  internal sealed class JsonLiteral {
    /// <summary>
    /// A number keeps its text exactly as written, so "1.10" stays "1.10" and large integers are
    /// not rounded through a double.
    /// </summary>
    public readonly string Text;
    public JsonLiteral(string text) { Text = text; }
    public override string ToString() { return Text; }
  }

  /// <summary>
  /// JSON text to nodes and back: an object is a List of KeyValuePair&lt;string, object&gt; (in
  /// order), an array a List&lt;object&gt;, a string a string, a number or boolean a JsonLiteral,
  /// null null.
  /// </summary>
  internal static class JsonText {
    /// <summary>
    /// The whole text must be one value followed only by whitespace; anything after it throws
    /// FormatException.
    /// </summary>
    public static object Parse(string text) {
      int position = 0;
      object value = ParseValue(text, ref position);
      SkipSpace(text, ref position);
      if (position < text.Length) {
        throw new FormatException("unexpected text at " + position);
      }
      return value;
    }

    /// <summary>The value of an object's property, matched without regard to case; null if none.</summary>
    public static object Property(object node, string name) {
      // When keys differ only by case, the first one in document order wins.
      List<KeyValuePair<string, object>> properties = node as List<KeyValuePair<string, object>>;
      if (properties != null) {
        foreach (KeyValuePair<string, object> property in properties) {
          if (string.Equals(property.Key, name, StringComparison.OrdinalIgnoreCase)) {
            return property.Value;
          }
        }
      }
      return null;
    }

    /// <summary>A scalar as column text: a string as is, a literal as written, null as null.</summary>
    public static string ScalarText(object value) {
      // Objects and arrays have no scalar form and become compact JSON text.
      if (value == null) {
        return null;
      }
      if (value is string) {
        return (string)value;
      }
      if (value is JsonLiteral) {
        return ((JsonLiteral)value).Text;
      }
      return Serialize(value);
    }

    public static string Serialize(object value) {
      StringBuilder text = new StringBuilder();
      Write(text, value);
      return text.ToString();
    }

    /// <summary>
    /// Any type other than a JSON node is written as a quoted string of its invariant-culture text.
    /// </summary>
    private static void Write(StringBuilder text, object value) {
      if (value == null) {
        text.Append("null");
      } else if (value is string) {
        Quote(text, (string)value);
      } else if (value is JsonLiteral) {
        text.Append(((JsonLiteral)value).Text);
      } else if (value is List<KeyValuePair<string, object>>) {
        text.Append('{');
        bool first = true;
        foreach (KeyValuePair<string, object> property in (List<KeyValuePair<string, object>>)value) {
          if (!first) {
            text.Append(',');
          }
          first = false;
          Quote(text, property.Key);
          text.Append(':');
          Write(text, property.Value);
        }
        text.Append('}');
      } else if (value is List<object>) {
        text.Append('[');
        bool first = true;
        foreach (object item in (List<object>)value) {
          if (!first) {
            text.Append(',');
          }
          first = false;
          Write(text, item);
        }
        text.Append(']');
      } else {
        Quote(text, Convert.ToString(value, CultureInfo.InvariantCulture));
      }
    }

    public static void Quote(StringBuilder text, string value) {
      text.Append('"');
      foreach (char c in value) {
        switch (c) {
          case '"': text.Append("\\\""); break;
          case '\\': text.Append("\\\\"); break;
          case '\n': text.Append("\\n"); break;
          case '\r': text.Append("\\r"); break;
          case '\t': text.Append("\\t"); break;
          case '\b': text.Append("\\b"); break;
          case '\f': text.Append("\\f"); break;
          default:
            if (c < ' ') {
              text.Append("\\u").Append(((int)c).ToString("x4"));
            } else {
              text.Append(c);
            }
            break;
        }
      }
      text.Append('"');
    }

    private static void SkipSpace(string text, ref int position) {
      while (position < text.Length && char.IsWhiteSpace(text[position])) {
        position++;
      }
    }

    private static object ParseValue(string text, ref int position) {
      SkipSpace(text, ref position);
      if (position >= text.Length) {
        throw new FormatException("unexpected end");
      }
      char c = text[position];
      // Properties keep document order, and duplicate names are all kept.
      if (c == '{') {
        List<KeyValuePair<string, object>> properties = new List<KeyValuePair<string, object>>();
        position++;
        SkipSpace(text, ref position);
        if (position < text.Length && text[position] == '}') {
          position++;
          return properties;
        }
        // A comma followed by "}" fails here, because a property name is then required.
        while (true) {
          SkipSpace(text, ref position);
          if (position >= text.Length || text[position] != '"') {
            throw new FormatException("a property name was expected at " + position);
          }
          string name = ParseString(text, ref position);
          SkipSpace(text, ref position);
          Expect(text, ref position, ':');
          properties.Add(new KeyValuePair<string, object>(name, ParseValue(text, ref position)));
          SkipSpace(text, ref position);
          if (position < text.Length && text[position] == ',') {
            position++;
            continue;
          }
          Expect(text, ref position, '}');
          return properties;
        }
      }
      if (c == '[') {
        List<object> items = new List<object>();
        position++;
        SkipSpace(text, ref position);
        if (position < text.Length && text[position] == ']') {
          position++;
          return items;
        }
        while (true) {
          items.Add(ParseValue(text, ref position));
          SkipSpace(text, ref position);
          if (position < text.Length && text[position] == ',') {
            position++;
            continue;
          }
          Expect(text, ref position, ']');
          return items;
        }
      }
      if (c == '"') {
        return ParseString(text, ref position);
      }
      // A bare token runs up to a structural character or whitespace. It is accepted as null,
      // true, false, or anything double.TryParse reads as a float in the invariant culture, such
      // as "1e3" or "-0.5".
      int start = position;
      while (position < text.Length && "{}[],:\"".IndexOf(text[position]) < 0 && !char.IsWhiteSpace(text[position])) {
        position++;
      }
      string token = text.Substring(start, position - start);
      if (token == "null") {
        return null;
      }
      double number;
      if (token == "true" || token == "false" || double.TryParse(token, NumberStyles.Float, CultureInfo.InvariantCulture, out number)) {
        return new JsonLiteral(token);
      }
      throw new FormatException("unexpected token '" + token + "' at " + start);
    }

    private static void Expect(string text, ref int position, char c) {
      if (position >= text.Length || text[position] != c) {
        throw new FormatException("'" + c + "' was expected at " + position);
      }
      position++;
    }

    private static string ParseString(string text, ref int position) {
      StringBuilder value = new StringBuilder();
      position++;
      while (position < text.Length) {
        char c = text[position++];
        if (c == '"') {
          return value.ToString();
        }
        if (c != '\\') {
          value.Append(c);
          continue;
        }
        if (position >= text.Length) {
          break;
        }
        char e = text[position++];
        switch (e) {
          case 'n': value.Append('\n'); break;
          case 'r': value.Append('\r'); break;
          case 't': value.Append('\t'); break;
          case 'b': value.Append('\b'); break;
          case 'f': value.Append('\f'); break;
          case 'u':
            if (position + 4 > text.Length) {
              throw new FormatException("bad escape at " + position);
            }
            value.Append((char)int.Parse(text.Substring(position, 4), NumberStyles.HexNumber, CultureInfo.InvariantCulture));
            position += 4;
            break;
          default: value.Append(e); break;
        }
      }
      throw new FormatException("unterminated string");
    }
  }
}
