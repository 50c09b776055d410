// The small value helpers, collections, text builders, XML reader and errors the App.Channels
// operations use: ValueHelper, StringUtil, DateFormatter, RequestBuilder, SafeDictionary, ItemList,
// ColumnList, KeyEnumerator, ItemEnumerator, ChunkBuffer, AttributeTable, ErrorResponse, the error
// classes, and the multipart/XML body builders of the attachment upload (sR, sc, sf, Aw).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Xml;

namespace App.Channels
{
	/// <summary>String, number, boolean, encoding and record helpers.</summary>
	internal static partial class ValueHelper
	{
		// ---- strings ----

		/// <summary>True for a null or empty string.</summary>
		public static bool IsNullOrEmpty(string value)
		{
			return string.IsNullOrEmpty(value);
		}

		/// <summary>Compares two strings without regard to case; two nulls are equal.</summary>
		public static bool EqualsIgnoreCase(string left, string right)
		{
			return string.Equals(left, right, StringComparison.OrdinalIgnoreCase);
		}

		/// <summary>Compares two strings exactly; two nulls are equal.</summary>
		public static bool EqualsOrdinal(string left, string right)
		{
			return string.Equals(left, right, StringComparison.Ordinal);
		}

		/// <summary>The value, or the fallback when the value is null or empty.</summary>
		public static string Coalesce(string value, string fallback)
		{
			return IsNullOrEmpty(value) ? fallback : value;
		}

		public static bool Contains(string text, string part, bool ignoreCase)
		{
			if (text == null || part == null) {
				return false;
			}
			return text.IndexOf(part, ignoreCase ? StringComparison.OrdinalIgnoreCase : StringComparison.Ordinal) >= 0;
		}

		public static bool StartsWith(string text, string prefix, bool ignoreCase)
		{
			if (text == null || prefix == null) {
				return false;
			}
			return text.StartsWith(prefix, ignoreCase ? StringComparison.OrdinalIgnoreCase : StringComparison.Ordinal);
		}

		public static bool EndsWith(string text, string suffix, bool ignoreCase)
		{
			if (text == null || suffix == null) {
				return false;
			}
			return text.EndsWith(suffix, ignoreCase ? StringComparison.OrdinalIgnoreCase : StringComparison.Ordinal);
		}

		/// <summary>Replaces every occurrence of a literal text; a null value stays null.</summary>
		public static string Replace(string value, string oldText, string newText)
		{
			if (value == null || string.IsNullOrEmpty(oldText)) {
				return value;
			}
			return value.Replace(oldText, newText ?? "");
		}

		public static string ReplaceAll(string value, string oldText, string newText)
		{
			return Replace(value, oldText, newText);
		}

		public static string ToLower(string value)
		{
			return value == null ? null : value.ToLowerInvariant();
		}

		/// <summary>Splits on a separator, keeping empty parts; null gives no parts.</summary>
		public static string[] Split(string value, string separator)
		{
			if (value == null) {
				return new string[0];
			}
			return value.Split(new string[] { separator }, StringSplitOptions.None);
		}

		/// <summary>Splits on a separator; with <paramref name="dropEmpty"/> the parts are trimmed and empty ones left out.</summary>
		public static string[] SplitParts(string value, bool dropEmpty, string separator)
		{
			string[] parts = Split(value, separator);
			if (!dropEmpty) {
				return parts;
			}
			return parts.Select(p => p.Trim()).Where(p => p.Length > 0).ToArray();
		}

		public static string[] SplitParts(string value, bool dropEmpty, char separator)
		{
			return SplitParts(value, dropEmpty, separator.ToString());
		}

		/// <summary>True when the array holds the value.</summary>
		public static bool InArray(string[] values, string value, bool ignoreCase)
		{
			if (values == null) {
				return false;
			}
			StringComparison c = ignoreCase ? StringComparison.OrdinalIgnoreCase : StringComparison.Ordinal;
			foreach (string v in values) {
				if (string.Equals(v, value, c)) {
					return true;
				}
			}
			return false;
		}

		public static bool InArray(string[] values, string value)
		{
			return InArray(values, value, false);
		}

		public static bool ContainsValue(string[] values, string value, bool ignoreCase)
		{
			return InArray(values, value, ignoreCase);
		}

		public static bool InArrayIgnoreCase(string[] values, string value)
		{
			return InArray(values, value, true);
		}

		/// <summary>True when the list holds the value (exact comparison).</summary>
		public static bool ListContains(IEnumerable<string> values, string value)
		{
			return values != null && values.Contains(value);
		}

		public static string FormatInvariant(string format, params object[] args)
		{
			return string.Format(CultureInfo.InvariantCulture, format, args);
		}

		/// <summary>Substitutes the arguments into a message; a message that is no valid format is kept as it is.</summary>
		public static string FormatMessage(string message, bool invariant, params object[] args)
		{
			if (message == null || args == null || args.Length == 0) {
				return message;
			}
			try {
				return string.Format(invariant ? CultureInfo.InvariantCulture : CultureInfo.CurrentCulture, message, args);
			} catch (FormatException) {
				return message;
			}
		}

		/// <summary>A new random token (32 hex digits).</summary>
		public static string NewToken()
		{
			return Guid.NewGuid().ToString("N");
		}

		/// <summary>Turns a report column title into a column name: characters other than letters, digits and "_" become "_".</summary>
		public static string ToColumnName(string title)
		{
			if (title == null) {
				return "";
			}
			StringBuilder sb = new StringBuilder(title.Length);
			foreach (char ch in title.Trim()) {
				sb.Append(char.IsLetterOrDigit(ch) || ch == '_' ? ch : '_');
			}
			return sb.ToString();
		}

		/// <summary>Text read from a response: null becomes empty.</summary>
		public static string EmptyIfNull(string value)
		{
			return value ?? "";
		}

		// ---- numbers and booleans ----

		/// <summary>Reads "true"/"false", "yes"/"no", "on"/"off" or a number (non-zero is true); anything else gives the fallback.</summary>
		public static bool ToBool(string value, bool fallback)
		{
			if (IsNullOrEmpty(value)) {
				return fallback;
			}
			string v = value.Trim().ToLowerInvariant();
			if (v == "true" || v == "yes" || v == "on") {
				return true;
			}
			if (v == "false" || v == "no" || v == "off") {
				return false;
			}
			long n;
			if (long.TryParse(v, NumberStyles.Integer, CultureInfo.InvariantCulture, out n)) {
				return n != 0;
			}
			return fallback;
		}

		public static bool ParseBool(string value, bool fallback)
		{
			return ToBool(value, fallback);
		}

		/// <summary>Reads a whole number; a decimal value is cut to its whole part; anything else gives the fallback.</summary>
		public static int ToInt(string value, int fallback)
		{
			if (IsNullOrEmpty(value)) {
				return fallback;
			}
			int n;
			if (int.TryParse(value.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out n)) {
				return n;
			}
			double d;
			if (double.TryParse(value.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, out d) && d >= int.MinValue && d <= int.MaxValue) {
				return (int)d;
			}
			return fallback;
		}

		/// <summary>Reads a whole number, 0 when the text is none.</summary>
		public static int ParseInt(string value)
		{
			return ToInt(value, 0);
		}

		public static string ToInvariantString(long value)
		{
			return value.ToString(CultureInfo.InvariantCulture);
		}

		// ---- encodings ----

		/// <summary>Encodes a path segment or a form value (spaces as "+").</summary>
		public static string UrlEncode(string value)
		{
			return WebUtility.UrlEncode(value ?? "");
		}

		/// <summary>Encodes a query-string parameter value (RFC 3986, spaces as "%20").</summary>
		public static string EscapeDataString(string value)
		{
			string v = value ?? "";
			StringBuilder sb = new StringBuilder();
			// Uri.EscapeDataString has a length limit; long values are encoded in pieces.
			int i = 0;
			while (i < v.Length) {
				int n = Math.Min(30000, v.Length - i);
				if (i + n < v.Length && char.IsHighSurrogate(v[i + n - 1])) {
					n--;
				}
				sb.Append(Uri.EscapeDataString(v.Substring(i, n)));
				i += n;
			}
			return sb.ToString();
		}

		/// <summary>Decodes a URL-encoded value.</summary>
		public static string UrlDecode(string value)
		{
			return value == null ? null : Uri.UnescapeDataString(value.Replace('+', ' '));
		}

		/// <summary>Escapes text for an XML element or attribute value.</summary>
		public static string EscapeXml(string value)
		{
			if (value == null) {
				return "";
			}
			StringBuilder sb = new StringBuilder(value.Length);
			foreach (char ch in value) {
				switch (ch) {
					case '&': sb.Append("&amp;"); break;
					case '<': sb.Append("&lt;"); break;
					case '>': sb.Append("&gt;"); break;
					case '"': sb.Append("&quot;"); break;
					case '\'': sb.Append("&apos;"); break;
					default: sb.Append(ch); break;
				}
			}
			return sb.ToString();
		}

		/// <summary>UTF-8 bytes of a text.</summary>
		public static byte[] GetUtf8Bytes(string value)
		{
			return Encoding.UTF8.GetBytes(value ?? "");
		}

		/// <summary>Base64 of bytes.</summary>
		public static string ToBase64(byte[] data)
		{
			return Convert.ToBase64String(data ?? new byte[0]);
		}

		/// <summary>Base64 of a text's UTF-8 bytes.</summary>
		public static string Utf8ToBase64(string value)
		{
			return ToBase64(GetUtf8Bytes(value));
		}

		/// <summary>Bytes of a base64 text.</summary>
		public static byte[] FromBase64(string value)
		{
			return Convert.FromBase64String(value ?? "");
		}

		// ---- exceptions ----

		/// <summary>The message of an exception.</summary>
		public static string GetMessage(Exception ex)
		{
			if (ex == null) {
				return "";
			}
			return string.IsNullOrEmpty(ex.Message) ? ex.GetType().FullName : ex.Message;
		}

		/// <summary>Returns the value, or throws the message when the value is null or empty.</summary>
		public static string RequireValue(string value, string message)
		{
			if (IsNullOrEmpty(value)) {
				throw new OperationNotFoundException(message);
			}
			return value;
		}

		// ---- files ----

		/// <summary>The file name of a path.</summary>
		public static string GetFileName(string path)
		{
			if (IsNullOrEmpty(path)) {
				throw new IOException("No file path given.");
			}
			return Path.GetFileName(path.Replace('\\', Path.DirectorySeparatorChar));
		}

		/// <summary>Writes bytes to a file, replacing it or appending to it; the folder is made when asked.</summary>
		public static void WriteFile(OperationContext context, byte[] data, string path, bool replace, bool createFolder)
		{
			string dir = Path.GetDirectoryName(Path.GetFullPath(path));
			if (createFolder && !string.IsNullOrEmpty(dir) && !Directory.Exists(dir)) {
				Directory.CreateDirectory(dir);
			}
			using (FileStream fs = new FileStream(path, replace ? FileMode.Create : FileMode.Append, FileAccess.Write, FileShare.Read)) {
				fs.Write(data, 0, data.Length);
			}
		}

		public static string CombinePath(string folder, string fileName)
		{
			return Path.Combine(folder ?? "", fileName ?? "");
		}

		/// <summary>The extension of a file name, without the dot.</summary>
		public static string GetExtension(string fileName)
		{
			string ext = Path.GetExtension(fileName ?? "");
			return ext.StartsWith(".") ? ext.Substring(1) : ext;
		}

		static readonly Dictionary<string, string> mimeTypes = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase) {
			{ "pdf", "application/pdf" }, { "png", "image/png" }, { "jpg", "image/jpeg" }, { "jpeg", "image/jpeg" },
			{ "gif", "image/gif" }, { "bmp", "image/bmp" }, { "tif", "image/tiff" }, { "tiff", "image/tiff" },
			{ "txt", "text/plain" }, { "csv", "text/csv" }, { "xml", "text/xml" }, { "htm", "text/html" }, { "html", "text/html" },
			{ "json", "application/json" }, { "rtf", "application/rtf" }, { "zip", "application/zip" },
			{ "doc", "application/msword" }, { "docx", "application/vnd.openxmlformats-officedocument.wordprocessingml.document" },
			{ "xls", "application/vnd.ms-excel" }, { "xlsx", "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet" },
			{ "ods", "application/vnd.oasis.opendocument.spreadsheet" }, { "odt", "application/vnd.oasis.opendocument.text" },
		};

		/// <summary>The content type of a file extension.</summary>
		public static string GetContentType(string extension)
		{
			string t;
			return mimeTypes.TryGetValue(extension ?? "", out t) ? t : "application/octet-stream";
		}

		/// <summary>All bytes of a stream, bytes or text.</summary>
		public static byte[] ReadAllBytes(object source)
		{
			Stream s = source as Stream;
			if (s != null) {
				using (MemoryStream ms = new MemoryStream()) {
					s.CopyTo(ms);
					return ms.ToArray();
				}
			}
			if (source is byte[]) {
				return (byte[])source;
			}
			if (source is string) {
				return GetUtf8Bytes((string)source);
			}
			throw new LoggingException("500", "The content stream can not be read.");
		}

		// ---- tracing ----

		/// <summary>True when a debugger is attached; the operations then trace their input.</summary>
		public static bool IsDebuggerAttached()
		{
			return System.Diagnostics.Debugger.IsAttached;
		}

		/// <summary>Writes the context's input values to the debug trace.</summary>
		public static void TraceInput(OperationContext context, string label)
		{
			DataRecord input = context == null ? null : context.GetInput();
			StringBuilder sb = new StringBuilder(label ?? "input");
			if (input != null) {
				foreach (string name in input.GetNames()) {
					sb.Append(' ').Append(name).Append('=').Append(input.Get(name));
				}
			}
			System.Diagnostics.Debug.WriteLine(sb.ToString());
		}

		// ---- records ----

		/// <summary>
		/// Copies every value of one record into another, position by position. With
		/// <paramref name="append"/> the values are added after those the target holds already.
		/// </summary>
		public static void CopyValues(DataRecord source, DataRecord target, bool append)
		{
			if (source == null || target == null) {
				return;
			}
			foreach (string name in source.GetNames()) {
				int offset = append ? target.GetCount(name) : 0;
				int count = source.GetCount(name);
				for (int i = 0; i < count; i++) {
					target.SetAt(name, source.GetAt(name, i), offset + i);
				}
			}
		}

		/// <summary>The record's names joined with ",": says which entity a record's columns come from.</summary>
		public static string GetRecordKey(DataRecord record)
		{
			return record == null ? "" : string.Join(",", record.GetNames());
		}

		/// <summary>
		/// Puts the response paths an operation reads its errors from onto its parameters, as
		/// multi-valued "faultdetailpaths", "errorcodepaths", "errormessagepaths" and
		/// "throttleerrorcodes", with the way codes are matched in "throttlematch".
		/// </summary>
		public static void SetErrorPaths(DataRecord parameters, string[] faultDetailPaths, string[] errorCodePaths, string[] errorMessagePaths, string[] throttleCodes, string throttleMatch)
		{
			PutAll(parameters, "faultdetailpaths", faultDetailPaths);
			PutAll(parameters, "errorcodepaths", errorCodePaths);
			PutAll(parameters, "errormessagepaths", errorMessagePaths);
			PutAll(parameters, "throttleerrorcodes", throttleCodes);
			if (throttleMatch != null) {
				parameters.Set("throttlematch", throttleMatch);
			}
		}

		public static void SetFaultPaths(DataRecord parameters, string[] faultDetailPaths, string[] errorCodePaths)
		{
			SetErrorPaths(parameters, faultDetailPaths, errorCodePaths, null, null, null);
		}

		static void PutAll(DataRecord record, string name, string[] values)
		{
			if (values == null) {
				return;
			}
			for (int i = 0; i < values.Length; i++) {
				record.SetAt(name, values[i], i);
			}
		}

		/// <summary>
		/// Called when names were added to a row's attribute table; the table keeps its names in
		/// order already, so nothing needs rebuilding.
		/// </summary>
		public static void OnNamesAdded(AttributeTable attributes)
		{
		}

		// ---- arrays ----

		/// <summary>Sorts the items in place (stable) and returns them.</summary>
		public static object[] Sort(object[] items, IComparer comparer)
		{
			if (items == null) {
				return null;
			}
			object[] sorted = items.OrderBy(x => x, new ComparerAdapter(comparer)).ToArray();
			Array.Copy(sorted, items, items.Length);
			return items;
		}

		internal sealed class ComparerAdapter : IComparer<object>
		{
			readonly IComparer inner;

			public ComparerAdapter(IComparer inner)
			{
				this.inner = inner ?? Comparer.Default;
			}

			public int Compare(object x, object y)
			{
				return inner.Compare(x, y);
			}
		}
	}

	/// <summary>Name comparison of the settings store.</summary>
	internal static class StringHelper
	{
		/// <summary>Compares two names without regard to case (ordinal): 0 when they are equal.</summary>
		public static int Compare(string left, string right)
		{
			return string.Compare(left, right, StringComparison.OrdinalIgnoreCase);
		}
	}

	/// <summary>Substring and split helpers with Java-style (start, end) ranges.</summary>
	internal static partial class StringUtil
	{
		public static bool EqualsIgnoreCase(string left, string right)
		{
			return ValueHelper.EqualsIgnoreCase(left, right);
		}

		/// <summary>The text from <paramref name="start"/> up to, not including, <paramref name="end"/>.</summary>
		public static string SubstringRange(string value, int start, int end)
		{
			return value.Substring(start, end - start);
		}

		/// <summary>The text from <paramref name="start"/> to the end.</summary>
		public static string SubstringFrom(string value, int start)
		{
			return value.Substring(start);
		}

		public static string[] Split(string value, string separator)
		{
			return ValueHelper.Split(value, separator);
		}

		public static string SubstringRange(RequestBuilder builder, int start, int end)
		{
			return SubstringRange(builder.ToString(), start, end);
		}
	}

	/// <summary>A date and time read from text and written in a given format.</summary>
	internal partial class DateFormatter
	{
		static readonly string[] formats = {
			"yyyy-MM-dd'T'HH:mm:ss.FFFFFFFzzz", "yyyy-MM-dd'T'HH:mm:sszzz", "yyyy-MM-dd'T'HH:mm:ss.FFFFFFF'Z'", "yyyy-MM-dd'T'HH:mm:ss'Z'",
			"yyyy-MM-dd'T'HH:mm:ss.FFFFFFF", "yyyy-MM-dd'T'HH:mm:ss", "yyyy-MM-dd'T'HH:mm", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm", "yyyy-MM-dd",
			"MM-dd-yyyy", "M/d/yyyy", "M/d/yyyy H:mm:ss", "M/d/yyyy h:mm:ss tt", "yyyy/MM/dd", "yyyyMMdd",
		};

		/// <summary>The default output: the full timestamp with its offset.</summary>
		public const string DefaultFormat = "yyyy-MM-dd'T'HH:mm:sszzz";

		DateTimeOffset value;

		public DateFormatter(DateTimeOffset value)
		{
			this.value = value;
		}

		public DateTimeOffset Value
		{
			get { return value; }
		}

		/// <summary>
		/// Reads a date: the ISO forms first, then the month-first forms, then any form the current
		/// or the invariant culture reads. A text without an offset is taken as UTC when
		/// <paramref name="utc"/> is set, else as local time. Unreadable text throws.
		/// </summary>
		public static DateFormatter ParseDate(string text, bool utc, bool lenient)
		{
			if (text == null || text.Trim().Length == 0) {
				throw new LoggingException("500", "A date value is required.");
			}
			string t = text.Trim();
			DateTimeStyles styles = utc ? DateTimeStyles.AssumeUniversal : DateTimeStyles.AssumeLocal;
			DateTimeOffset d;
			if (DateTimeOffset.TryParseExact(t, formats, CultureInfo.InvariantCulture, styles, out d)) {
				return new DateFormatter(d);
			}
			if (lenient && (DateTimeOffset.TryParse(t, CultureInfo.CurrentCulture, styles, out d) || DateTimeOffset.TryParse(t, CultureInfo.InvariantCulture, styles, out d))) {
				return new DateFormatter(d);
			}
			throw new LoggingException("500", "Unable to read the date value [" + text + "].");
		}

		public static DateFormatter Parse(string text, bool utc)
		{
			return ParseDate(text, utc, true);
		}

		public static DateFormatter ParseLocal(string text)
		{
			return Parse(text, false);
		}

		/// <summary>Now.</summary>
		public static DateFormatter Now()
		{
			return new DateFormatter(DateTimeOffset.Now);
		}

		/// <summary>Moves the time by a number of seconds.</summary>
		public void AddSeconds(int seconds)
		{
			value = value.AddSeconds(seconds);
		}

		public DateFormatter ToUniversalTime()
		{
			return new DateFormatter(value.ToUniversalTime());
		}

		/// <summary>Writes the date in a .NET/Java-style pattern; an empty pattern gives <see cref="DefaultFormat"/>.</summary>
		public string Format(string pattern)
		{
			return value.ToString(string.IsNullOrEmpty(pattern) ? DefaultFormat : pattern, CultureInfo.InvariantCulture);
		}

		public override string ToString()
		{
			return Format("");
		}
	}

	/// <summary>A text builder with Java-style (start, end) ranges.</summary>
	internal partial class RequestBuilder
	{
		readonly StringBuilder text;

		public RequestBuilder()
		{
			text = new StringBuilder();
		}

		public RequestBuilder(string initial)
		{
			text = new StringBuilder(initial ?? "");
		}

		public RequestBuilder Append(object value)
		{
			text.Append(value);
			return this;
		}

		public int Length()
		{
			return text.Length;
		}

		public void SetLength(int length)
		{
			text.Length = length;
		}

		/// <summary>Removes the text from <paramref name="start"/> up to, not including, <paramref name="end"/>.</summary>
		public RequestBuilder Remove(int start, int end)
		{
			text.Remove(start, Math.Min(end, text.Length) - start);
			return this;
		}

		public RequestBuilder Insert(int index, string value)
		{
			text.Insert(index, value);
			return this;
		}

		public int IndexOf(string value)
		{
			return text.ToString().IndexOf(value, StringComparison.Ordinal);
		}

		public override string ToString()
		{
			return text.ToString();
		}
	}

	/// <summary>Walks a snapshot of keys.</summary>
	internal partial class KeyEnumerator
	{
		readonly object[] keys;
		int position = -1;

		public KeyEnumerator(IEnumerable keys)
		{
			this.keys = keys.Cast<object>().ToArray();
		}

		public bool MoveNext()
		{
			if (position < keys.Length) {
				position++;
			}
			return position < keys.Length;
		}

		public object GetCurrent()
		{
			return keys[position];
		}

		public object Current()
		{
			return GetCurrent();
		}
	}

	/// <summary>A dictionary that keeps insertion order and answers the default value for a missing key.</summary>
	internal partial class SafeDictionary<K, V>
	{
		readonly List<K> order = new List<K>();
		readonly Dictionary<K, V> values = new Dictionary<K, V>();

		public void Put(K key, V value)
		{
			if (!values.ContainsKey(key)) {
				order.Add(key);
			}
			values[key] = value;
		}

		public V Get(K key)
		{
			V v;
			return key != null && values.TryGetValue(key, out v) ? v : default(V);
		}

		public bool ContainsKey(K key)
		{
			return key != null && values.ContainsKey(key);
		}

		public void Remove(K key)
		{
			if (key != null && values.Remove(key)) {
				order.Remove(key);
			}
		}

		public int Count()
		{
			return order.Count;
		}

		public KeyEnumerator Keys()
		{
			return new KeyEnumerator(order);
		}
	}

	/// <summary>Walks a snapshot of a list's items.</summary>
	internal partial class ItemEnumerator<T> : IEnumerator<T>, IEnumerable<T>
	{
		readonly T[] items;
		int position = -1;

		public ItemEnumerator(IEnumerable<T> items)
		{
			this.items = items.ToArray();
		}

		public T Current
		{
			get { return items[position]; }
		}

		object IEnumerator.Current
		{
			get { return Current; }
		}

		public bool MoveNext()
		{
			if (position < items.Length) {
				position++;
			}
			return position < items.Length;
		}

		public void Reset()
		{
			position = -1;
		}

		public void Dispose()
		{
		}

		public IEnumerator<T> GetEnumerator()
		{
			return this;
		}

		IEnumerator IEnumerable.GetEnumerator()
		{
			return this;
		}
	}

	/// <summary>A list of items.</summary>
	internal partial class ItemList<T> : IEnumerable<T>
	{
		readonly List<T> items = new List<T>();

		public void Add(T item)
		{
			items.Add(item);
		}

		public void Clear()
		{
			items.Clear();
		}

		public bool Contains(T item)
		{
			return items.Contains(item);
		}

		public bool Remove(T item)
		{
			return items.Remove(item);
		}

		public T Get(int index)
		{
			return items[index];
		}

		public int Count()
		{
			return items.Count;
		}

		public object[] ToArray()
		{
			return items.Cast<object>().ToArray();
		}

		public T[] Y()
		{
			return items.ToArray();
		}

		public ItemEnumerator<T> e()
		{
			return new ItemEnumerator<T>(items);
		}

		public IEnumerator<T> GetEnumerator()
		{
			return items.GetEnumerator();
		}

		IEnumerator IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}
	}

	/// <summary>A list of columns or nodes, read by position.</summary>
	internal partial class ColumnList<T> : IEnumerable<T>
	{
		readonly List<T> items = new List<T>();

		public void Add(T item)
		{
			items.Add(item);
		}

		/// <summary>Adds an item given as object; it must be a <typeparamref name="T"/>.</summary>
		public void Add(object item)
		{
			items.Add((T)item);
		}

		public void Clear()
		{
			items.Clear();
		}

		public bool Contains(T item)
		{
			return items.Contains(item);
		}

		public int Count()
		{
			return items.Count;
		}

		public T Get(int index)
		{
			return items[index];
		}

		/// <summary>The last item.</summary>
		public T Last()
		{
			return items[items.Count - 1];
		}

		public void RemoveAt(int index)
		{
			items.RemoveAt(index);
		}

		public void P(T item, int index)
		{
			items.Insert(index, item);
		}

		public void c(int index, T item)
		{
			items.Insert(index, item);
		}

		/// <summary>Sorts the items, keeping the order of equal ones.</summary>
		public void Sort(IComparer comparer)
		{
			ValueHelper.ComparerAdapter c = new ValueHelper.ComparerAdapter(comparer);
			List<T> sorted = items.OrderBy(x => (object)x, c).ToList();
			items.Clear();
			items.AddRange(sorted);
		}

		public IEnumerator<T> GetEnumerator()
		{
			return items.GetEnumerator();
		}

		IEnumerator IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}
	}

	/// <summary>A growing byte buffer for a response body.</summary>
	internal partial class ChunkBuffer
	{
		readonly MemoryStream data = new MemoryStream();

		/// <summary>Adds bytes at the end.</summary>
		public void Append(byte[] bytes)
		{
			data.Seek(0, SeekOrigin.End);
			data.Write(bytes, 0, bytes.Length);
		}

		/// <summary>The number of bytes held.</summary>
		public int Length()
		{
			return (int)data.Length;
		}

		/// <summary>Removes <paramref name="count"/> bytes from <paramref name="start"/>.</summary>
		public void Remove(int start, int count)
		{
			byte[] all = data.ToArray();
			count = Math.Max(0, Math.Min(count, all.Length - start));
			data.SetLength(0);
			data.Write(all, 0, start);
			data.Write(all, start + count, all.Length - start - count);
		}

		/// <summary>Keeps only the first <paramref name="length"/> bytes.</summary>
		public void SetLength(int length)
		{
			data.SetLength(length);
		}

		/// <summary>The bytes as UTF-8 text (a leading byte-order mark left out).</summary>
		public string GetText()
		{
			byte[] all = data.ToArray();
			int skip = all.Length >= 3 && all[0] == 0xEF && all[1] == 0xBB && all[2] == 0xBF ? 3 : 0;
			return Encoding.UTF8.GetString(all, skip, all.Length - skip);
		}

		public byte[] GetBytes()
		{
			return data.ToArray();
		}
	}

	/// <summary>An ordered table of named values, keyed without regard to case.</summary>
	internal partial class AttributeTable : IEnumerable
	{
		readonly OrderedDictionary values = new OrderedDictionary(StringComparer.OrdinalIgnoreCase);

		/// <summary>Sets a value, keeping the name's first position.</summary>
		public void Put(object name, object value)
		{
			values[name] = value;
		}

		public object Get(object name)
		{
			return name == null ? null : values[name];
		}

		public bool ContainsKey(object name)
		{
			return name != null && values.Contains(name);
		}

		public void Remove(object name)
		{
			if (name != null) {
				values.Remove(name);
			}
		}

		public int Count()
		{
			return values.Count;
		}

		public string[] Names
		{
			get { return values.Keys.Cast<object>().Select(k => Convert.ToString(k)).ToArray(); }
		}

		public KeyEnumerator GetKeys()
		{
			return new KeyEnumerator(values.Keys);
		}

		public IDictionaryEnumerator GetEnumerator()
		{
			return values.GetEnumerator();
		}

		IEnumerator IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}
	}

	/// <summary>The base of the message tables that errors are made from.</summary>
	internal partial class ErrorBase
	{
		/// <summary>Substitutes the arguments into a message.</summary>
		public string FormatMessage(string message, object[] args)
		{
			return ValueHelper.FormatMessage(message, true, args);
		}
	}

	/// <summary>Makes the errors the operations throw.</summary>
	internal static partial class ErrorBuilder
	{
		/// <summary>The language messages are written in; messages for it are looked up in the table.</summary>
		public static string S = "en";

		public static LoggingException CreateError(ErrorBase messages, string code, string message, params object[] args)
		{
			string text = message;
			ErrorMessages table = messages as ErrorMessages;
			if (table != null) {
				text = table.Localize(S, message);
			}
			if (messages != null) {
				text = messages.FormatMessage(text, args);
			}
			return new LoggingException(code, text);
		}
	}

	/// <summary>An operation could not be found, or could not run with the input it was given.</summary>
	[Serializable]
	internal class OperationNotFoundException : LoggingException
	{
		public OperationNotFoundException(string message) : base("500", message)
		{
		}

		public OperationNotFoundException(Exception inner) : base(inner is LoggingException ? ((LoggingException)inner).GetCode() : "500", ValueHelper.GetMessage(inner), inner)
		{
		}
	}

	/// <summary>The service refused a request for too many requests; the delay before a retry rides with it.</summary>
	[Serializable]
	internal class RateLimitException : LoggingException
	{
		int retryAfter;

		public RateLimitException(string code, string message) : base(code, message)
		{
		}

		/// <summary>Sets the delay before a retry, in milliseconds.</summary>
		public void SetRetryAfter(int milliseconds)
		{
			retryAfter = milliseconds;
		}

		public int GetRetryAfter()
		{
			return retryAfter;
		}
	}

	/// <summary>The service refused the access token (expired, revoked or not authorized).</summary>
	[Serializable]
	internal class AuthException : LoggingException
	{
		public AuthException(string code, string message) : base(code, message)
		{
		}
	}

	/// <summary>
	/// Reads an XML response: either as events handed to a response handler (element start and
	/// end, text, the current element's attributes), or as a document the caller moves through
	/// by path (MoveTo) and reads (GetText).
	/// </summary>
	internal partial class ErrorResponse
	{
		IResponseHandler handler;
		bool reportWhitespace;
		bool keepDocument;
		XmlDocument document;
		XmlNode current;
		readonly List<KeyValuePair<string, string>> attributes = new List<KeyValuePair<string, string>>();

		/// <summary>Sets the handler that gets the events.</summary>
		public void SetHandler(IResponseHandler handler)
		{
			this.handler = handler;
		}

		/// <summary>Whether text made only of white space is handed on.</summary>
		public void SetReportWhitespace(bool value)
		{
			reportWhitespace = value;
		}

		/// <summary>Whether the document is also kept for MoveTo while events are handed on.</summary>
		public void SetKeepDocument(bool value)
		{
			keepDocument = value;
		}

		/// <summary>Reads the XML text.</summary>
		public void Read(string xml)
		{
			document = null;
			current = null;
			if (handler == null || keepDocument) {
				document = new XmlDocument();
				document.XmlResolver = null;
				document.LoadXml(xml ?? "");
				current = document;
			}
			if (handler != null) {
				Walk(xml ?? "");
			}
		}

		void Walk(string xml)
		{
			XmlReaderSettings settings = new XmlReaderSettings();
			settings.DtdProcessing = DtdProcessing.Ignore;
			settings.XmlResolver = null;
			settings.IgnoreWhitespace = !reportWhitespace;
			settings.IgnoreComments = true;
			settings.IgnoreProcessingInstructions = true;
			using (XmlReader r = XmlReader.Create(new StringReader(xml), settings)) {
				while (r.Read()) {
					switch (r.NodeType) {
						case XmlNodeType.Element:
							string uri = r.NamespaceURI, local = r.LocalName, name = r.Name;
							bool empty = r.IsEmptyElement;
							attributes.Clear();
							if (r.MoveToFirstAttribute()) {
								do {
									if (r.Name != "xmlns" && !r.Name.StartsWith("xmlns:")) {
										attributes.Add(new KeyValuePair<string, string>(r.Name, r.Value));
									}
								} while (r.MoveToNextAttribute());
								r.MoveToElement();
							}
							Start(uri, local, name, empty);
							if (empty) {
								attributes.Clear();
								End(uri, local, name, true);
							}
							break;
						case XmlNodeType.EndElement:
							attributes.Clear();
							End(r.NamespaceURI, r.LocalName, r.Name, false);
							break;
						case XmlNodeType.Text:
						case XmlNodeType.CDATA:
						case XmlNodeType.SignificantWhitespace:
						case XmlNodeType.Whitespace:
							Text(r.Value);
							break;
					}
				}
			}
		}

		void Start(string uri, string local, string name, bool empty)
		{
			QueryResponseParser q = handler as QueryResponseParser;
			if (q != null) {
				q.HandleElementStart(uri, local, name, empty);
				return;
			}
			InvoiceResponseParser i = handler as InvoiceResponseParser;
			if (i != null) {
				i.OnStartElement(uri, local, name, empty);
			}
		}

		void End(string uri, string local, string name, bool empty)
		{
			QueryResponseParser q = handler as QueryResponseParser;
			if (q != null) {
				q.HandleElementEnd(uri, local, name, empty);
				return;
			}
			InvoiceResponseParser i = handler as InvoiceResponseParser;
			if (i != null) {
				i.OnEndElement(uri, local, name, empty);
			}
		}

		void Text(string text)
		{
			QueryResponseParser q = handler as QueryResponseParser;
			if (q != null) {
				q.AppendText(text);
				return;
			}
			InvoiceResponseParser i = handler as InvoiceResponseParser;
			if (i != null) {
				i.HandleCharacters(text);
			}
		}

		/// <summary>The value of the current element's attribute, empty when it has none.</summary>
		public string GetAttribute(string name)
		{
			foreach (KeyValuePair<string, string> a in attributes) {
				if (a.Key == name) {
					return a.Value;
				}
			}
			return "";
		}

		/// <summary>The number of attributes of the current element.</summary>
		public int GetAttributeCount()
		{
			return attributes.Count;
		}

		public string GetAttributeName(int index)
		{
			return attributes[index].Key;
		}

		public string GetAttributeValue(int index)
		{
			return attributes[index].Value;
		}

		/// <summary>
		/// Moves to the node a path names: "/A/B/C" from the document's root, "[n]" picking the
		/// n-th (1-based) element of that name, "@name" an attribute, names compared without
		/// their namespace. A path that leads nowhere throws.
		/// </summary>
		public void MoveTo(string path)
		{
			if (document == null) {
				throw new LoggingException("xml", "No XML document has been read.");
			}
			string p = (path ?? "").Trim();
			string attribute = null;
			int at = p.LastIndexOf('@');
			if (at >= 0) {
				attribute = p.Substring(at + 1);
				p = p.Substring(0, at);
			}
			XmlNode node = document;
			foreach (string step in p.Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries)) {
				string name = step;
				int index = 1;
				int b = step.IndexOf('[');
				if (b > 0 && step.EndsWith("]")) {
					name = step.Substring(0, b);
					index = ValueHelper.ToInt(step.Substring(b + 1, step.Length - b - 2), 1);
				}
				XmlNode found = null;
				int seen = 0;
				foreach (XmlNode child in node.ChildNodes) {
					if (child.NodeType == XmlNodeType.Element && (child.LocalName == name || child.Name == name) && ++seen == index) {
						found = child;
						break;
					}
				}
				if (found == null) {
					throw new LoggingException("xml", "The path " + path + " was not found in the XML response.");
				}
				node = found;
			}
			if (attribute != null) {
				XmlAttribute a = node.Attributes == null ? null : node.Attributes[attribute];
				if (a == null) {
					throw new LoggingException("xml", "The path " + path + " was not found in the XML response.");
				}
				node = a;
			}
			current = node;
		}

		/// <summary>The text of the node MoveTo moved to.</summary>
		public string GetText()
		{
			if (current == null) {
				return "";
			}
			return current is XmlDocument ? ((XmlDocument)current).DocumentElement.InnerText : current.InnerText;
		}
	}

	/// <summary>One part of a multipart/form-data body.</summary>
	internal class sR
	{
		string dispositionType = "form-data";
		string name;
		string fileName;
		string contentType;
		string headers;
		byte[] content = new byte[0];
		int encoding = -1;

		/// <summary>The disposition type ("form-data").</summary>
		public void SetDispositionType(string value) { dispositionType = value; }

		/// <summary>The part's field name.</summary>
		public void SetName(string value) { name = value; }

		/// <summary>The part's content type.</summary>
		public void SetContentType(string value) { contentType = value; }

		/// <summary>The part's file name.</summary>
		public void SetFileName(string value) { fileName = value; }

		/// <summary>Header lines written as given instead of the ones made from the fields.</summary>
		public void SetHeaders(string value) { headers = value; }

		/// <summary>The part's bytes.</summary>
		public void SetContent(byte[] value) { content = value ?? new byte[0]; }

		/// <summary>The part's encoding kind (3 for the XML metadata text, -1 for the raw file bytes); the bytes are written as given either way.</summary>
		public void SetEncoding(int value) { encoding = value; }

		public int GetEncoding() { return encoding; }

		internal string Headers()
		{
			if (!string.IsNullOrEmpty(headers)) {
				return headers;
			}
			StringBuilder sb = new StringBuilder("Content-Disposition: " + dispositionType);
			if (name != null) {
				sb.Append("; name=\"").Append(name).Append('"');
			}
			if (fileName != null) {
				sb.Append("; filename=\"").Append(fileName).Append('"');
			}
			if (contentType != null) {
				sb.Append("\r\nContent-Type: ").Append(contentType);
			}
			return sb.ToString();
		}

		internal byte[] Content()
		{
			return content;
		}
	}

	/// <summary>A finished request body and its content type.</summary>
	internal class sc
	{
		readonly byte[] body;
		readonly string contentType;

		public sc(byte[] body, string contentType)
		{
			this.body = body;
			this.contentType = contentType;
		}

		/// <summary>The body bytes.</summary>
		public byte[] GetBody()
		{
			return body;
		}

		public string ContentType()
		{
			return contentType;
		}
	}

	/// <summary>Builds multipart bodies.</summary>
	internal static class sf
	{
		/// <summary>Joins the parts with the boundary; with <paramref name="preamble"/> the content-type line leads the body.</summary>
		public static sc BuildBody(sR[] parts, bool preamble, string mimeType, string boundary)
		{
			string type = mimeType + "; boundary=" + boundary;
			using (MemoryStream ms = new MemoryStream()) {
				Action<string> write = t => { byte[] b = Encoding.UTF8.GetBytes(t); ms.Write(b, 0, b.Length); };
				if (preamble) {
					write("Content-Type: " + type + "\r\n\r\n");
				}
				foreach (sR part in parts) {
					write("--" + boundary + "\r\n" + part.Headers() + "\r\n\r\n");
					byte[] c = part.Content();
					ms.Write(c, 0, c.Length);
					write("\r\n");
				}
				write("--" + boundary + "--\r\n");
				return new sc(ms.ToArray(), type);
			}
		}
	}

	/// <summary>Builds an XML document from path/value pairs: "/A/B" an element's text, "/A/B@x" an attribute.</summary>
	internal class Aw
	{
		sealed class Node
		{
			public string Name;
			public string Text = "";
			public readonly List<KeyValuePair<string, string>> Attributes = new List<KeyValuePair<string, string>>();
			public readonly List<Node> Children = new List<Node>();
		}

		readonly List<Node> roots = new List<Node>();

		/// <summary>Sets a value; missing elements on the path are made, an existing last one of the same name is reused.</summary>
		public void SetValue(string path, string value)
		{
			string p = path ?? "";
			string attribute = null;
			int at = p.IndexOf('@');
			if (at >= 0) {
				attribute = p.Substring(at + 1);
				p = p.Substring(0, at);
			}
			List<Node> level = roots;
			Node node = null;
			foreach (string step in p.Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries)) {
				node = level.LastOrDefault(n => n.Name == step);
				if (node == null) {
					node = new Node { Name = step };
					level.Add(node);
				}
				level = node.Children;
			}
			if (node == null) {
				return;
			}
			if (attribute != null) {
				node.Attributes.RemoveAll(a => a.Key == attribute);
				node.Attributes.Add(new KeyValuePair<string, string>(attribute, value ?? ""));
			} else if (!p.EndsWith("/")) {
				node.Text = value ?? "";
			}
		}

		public override string ToString()
		{
			StringBuilder sb = new StringBuilder();
			foreach (Node n in roots) {
				Write(sb, n);
			}
			return sb.ToString();
		}

		static void Write(StringBuilder sb, Node n)
		{
			sb.Append('<').Append(n.Name);
			foreach (KeyValuePair<string, string> a in n.Attributes) {
				sb.Append(' ').Append(a.Key).Append("=\"").Append(ValueHelper.EscapeXml(a.Value)).Append('"');
			}
			sb.Append('>').Append(ValueHelper.EscapeXml(n.Text));
			foreach (Node c in n.Children) {
				Write(sb, c);
			}
			sb.Append("</").Append(n.Name).Append('>');
		}
	}
}
