// The engine's shared base types: state, errors, configuration strings, lists, the callback
// interfaces the components implement and the wrapper delegate for item collections.
using System;
using System.Collections;

namespace QuickBooksInterop
{
	internal class ItemList : ArrayList
	{
		public ItemList() { }
		/// <summary>
		/// Only shrinks the list: with Count 5, Truncate(3) removes the items at indexes 3 and 4,
		/// and Truncate(5) or Truncate(9) leaves the list unchanged.
		/// </summary>
		public void Truncate(int count) { if (count < Count) RemoveRange(count, Count - count); }
		public void Append(object value) { Add(value); }
		public int GetCount() { return Count; }
		/// <summary>
		/// GetItem and ItemAt read the same slot, and an index outside 0..Count-1 throws
		/// ArgumentOutOfRangeException from ArrayList.
		/// </summary>
		public object GetItem(int index) { return this[index]; }
		public object ItemAt(int index) { return this[index]; }
		public void SetAt(object value, int index) { this[index] = value; }
	}

	/// <summary>Waits and wakes on a shared lock (the worker thread and its caller hand over with it).</summary>
	internal static class ThreadWaiter
	{
		/// <summary>
		/// Monitor requires the caller to hold the lock on o, otherwise it throws
		/// SynchronizationLockException, and a pulse sent while no thread waits is lost.
		/// </summary>
		public static void Pulse(object o) { System.Threading.Monitor.Pulse(o); }
		public static void PulseAll(object o) { System.Threading.Monitor.PulseAll(o); }
		/// <summary>
		/// Releases the lock on o, then takes it again before returning, even on timeout. It
		/// returns false when ms elapsed without a pulse. The caller must already hold the lock.
		/// </summary>
		public static bool Wait(object o, int ms) { return System.Threading.Monitor.Wait(o, ms); }
		/// <summary>
		/// Does exactly what Wait does and returns the same result.
		/// </summary>
		public static bool SleepWithoutMessageDispatch(object o, int ms) { return Wait(o, ms); }
	}

	internal static class ListHelper
	{
		/// <summary>
		/// Gives null for an empty list, which cannot be told apart from a list whose last element
		/// is null.
		/// </summary>
		public static object Last(IList list) { return list.Count == 0 ? null : list[list.Count - 1]; }
	}

	/// <summary>Marks a component or engine part that takes part in a connection.</summary>
	public interface ConnectionBase { }

	/// <summary>The events the engine raises on its owning component.</summary>
	public interface IConfigurable : ConnectionBase
	{
		void FireError(int errorCode, string description);
		void FireStatus(string message);
		void FireSSLStatus(string message);
		/// <summary>
		/// The accept array is passed by reference, so a handler answers by writing into its
		/// elements and the caller reads them after the call returns.
		/// </summary>
		void FireSSLServerAuthentication(byte[] certEncoded, string certSubject, string certIssuer, string status, bool[] accept);
		void FireWarning(int code, string description);
	}

	/// <summary>
	/// These interfaces declare no members of their own. Each one inherits only the five
	/// IConfigurable event methods, so implementing any of them means supplying just those five.
	/// </summary>
	public interface IConnectionComponent : IConfigurable { }
	public interface IConnectionComponent2 : IConfigurable { }
	public interface IComponentEvents : IConfigurable { }
	public interface IComponentCore : IConfigurable { }
	public interface IComponentCore2 : IConfigurable { }
	public interface IEventSink : IConfigurable { }
	public interface IEventSource : IConfigurable { }
	public interface IEventTarget : IConfigurable { }
	public interface IJournalHost : IConfigurable { }
	public interface IQBEngineHost : IConfigurable { }
	public interface IQbBillHost : IConfigurable { }
	public interface IQbComponent : IConfigurable { }
	public interface IQbComponent2 : IConfigurable { }
	public interface IQuickBooksComponent : IConfigurable { }
	public interface IRequestProcessor : IConfigurable { }
	public interface ISearchOptions : IConfigurable { }
	public interface IStatusSource : IConfigurable { }
	public interface IZenviRioComponent : IConfigurable { }
	public interface IAccountEventSink : IConfigurable { }
	public interface IConnectorEvents : IConfigurable { }
	public interface ParentContext : IConfigurable { }
	/// <summary>
	/// Unlike the interfaces above, these two inherit nothing and declare nothing.
	/// </summary>
	public interface eKL { }
	public interface ILineItemGroupsHost { }
	/// <summary>The events of the connector server component.</summary>
	public interface IConnectorListener
	{
		/// <summary>
		/// As with the other event interfaces, the bool[] and other array parameters are result
		/// slots: elements the handler writes stay visible to the engine once the call returns.
		/// </summary>
		void FireAuthorization(string connectionId, int userIndex, string user, string password, bool[] accept);
		void FireConnected(string connectionId, int statusCode, string description);
		void FireDisconnected(string connectionId, int statusCode, string description);
		void FireHeader(string connectionId, string header, string value);
		void FireRequest(string connectionId, int userIndex, string request);
		void FireResponse(string connectionId, int userIndex, string response);
		void FireStatus(string connectionId, string message);
	}
	public interface IComponentHost { }
	/// <summary>The events of the Web Connector server component.</summary>
	public interface IServerHost
	{
		/// <summary>
		/// Every array parameter is an answer slot the handler fills in, such as accept, busy,
		/// sessionTicket or updateDelay. The engine reads them back after the event, and arrays are
		/// passed by reference, so writes to their elements survive the call.
		/// </summary>
		void FireAuthenticate(string user, string password, bool[] accept, bool[] busy, bool[] noWork, string[] sessionTicket, string[] companyFile, int[] updateDelay, int[] updateInterval);
		void FireClientVersion(string clientVersion, string[] requiredVersion, string[] errorMessage, string[] warningMessage);
		void FireCloseConnection(string sessionTicket, string[] responseMessage);
		void FireConnectionError(string sessionTicket, string errorCode, string errorMessage, string[] companyFile);
		void FireError(int errorCode, string description);
		void FireGetInteractiveURL(string sessionTicket, string[] URL);
		void FireGetLastError(string sessionTicket, bool[] pause, bool[] interactiveMode, string[] errorMessage);
		void FireInteractiveDone(string sessionTicket, string[] response);
		void FireInteractiveRejected(string sessionTicket, string reasonMessage, string[] responseMessage);
		void FireReceiveResponse(string sessionTicket, string response, string errorCode, string errorMessage, bool success, int[] percentDone);
		void FireSendRequest(string sessionTicket, string companyResponse, string hostResponse, string prefsResponse, string companyFile, string QBXMLCountry, int QBXMLMajorVersion, int QBXMLMinorVersion, string[] request);
		void FireServerVersion(string[] version);
	}

	/// <summary>What a designer shows of an item: the properties that hold values, and whether it has any.</summary>
	public interface IDescriptiveProps
	{
		string[] GetDescriptiveProps();
		/// <summary>
		/// True tells a designer the item holds values worth persisting.
		/// </summary>
		bool GetShouldSerialize();
	}
	public interface IDescriptiveObject : IDescriptiveProps { }
	public interface IWrapper : IDescriptiveProps { }

	/// <summary>Wraps an engine object into the public object a collection hands out.</summary>
	public delegate object ObjectWrapper(object engineObject);

	/// <summary>An error the engine reports: a code and a message.</summary>
	public class EngineException : Exception
	{
		/// <summary>
		/// Set only by the constructors. Every accessor below returns this one code or the base
		/// Message.
		/// </summary>
		private int code;
		public EngineException(int code, string message) : base(message) { this.code = code; }
		public EngineException(Exception inner, int code, string message) : base(message, inner) { this.code = code; }
		/// <summary>
		/// All the int accessors return the same code, and all the string accessors return the same
		/// Message.
		/// </summary>
		internal int GetCode() { return code; }
		internal int Code() { return code; }
		internal int GetErrorCode() { return code; }
		internal string Desc() { return Message; }
		internal string GetDescription() { return Message; }
		internal string GetErrorDescription() { return Message; }
		internal string GetErrorMessage() { return Message; }
		internal string GetMessageText() { return Message; }
		/// <summary>
		/// Static and null-tolerant: it gives an empty string for a null exception instead of
		/// throwing.
		/// </summary>
		internal static string GetMessage(Exception ex) { return ex == null ? "" : ex.Message; }
		internal string GetMessage() { return Message; }
		internal int ErrorCode() { return code; }
		internal string ErrorMessage() { return Message; }
	}

	/// <summary>Root of the engine objects: the lock they share and the component's identity strings.</summary>
	internal class IEngineState : IDisposable
	{
		/// <summary>
		/// The lock that ThreadWaiter waits and pulses on. The constructor and Attach keep it from
		/// ever becoming null.
		/// </summary>
		private object syncRoot;
		private string charset = "";
		private string build = "";
		private string productCode = "";
		private string messageLibraryVersion = "";
		/// <summary>
		/// A null argument gets a fresh private lock object, so GetSyncRoot always returns
		/// something that can be locked.
		/// </summary>
		public IEngineState(object syncRoot) { this.syncRoot = syncRoot ?? new object(); }
		/// <summary>
		/// A null argument is ignored, so the current lock object is kept.
		/// </summary>
		public void Attach(object syncRoot) { if (syncRoot != null) this.syncRoot = syncRoot; }
		public object GetSyncRoot() { return syncRoot; }
		public void SetSyncRoot(object value) { Attach(value); }
		public string GetCharset() { return charset; }
		/// <summary>
		/// Stores null as an empty string, so GetCharset never returns null.
		/// </summary>
		public void SetCharset(string value) { charset = value ?? ""; }
		/// <summary>
		/// Writes the same field as SetCharset, so whichever of the two is called last decides the
		/// value.
		/// </summary>
		public void SetNamespace(string value) { SetCharset(value); }
		/// <summary>
		/// SetBuildNumber, SetBuild and SetComponentBuild all overwrite the one build field; the
		/// last call wins.
		/// </summary>
		public void SetBuildNumber(string value) { build = value; }
		public void SetBuild(string value) { build = value; }
		public void SetComponentBuild(string value) { build = value; }
		/// <summary>
		/// SetProductCode, SetComponentName and SetProductName share the productCode field.
		/// </summary>
		public void SetProductCode(string value) { productCode = value; }
		public void SetComponentName(string value) { productCode = value; }
		public void SetProductName(string value) { productCode = value; }
		public void SetMessageLibraryVersion(string value) { messageLibraryVersion = value; }
		/// <summary>
		/// Does nothing here and is virtual, so subclasses can add their own cleanup.
		/// </summary>
		public virtual void Dispose() { }
	}

	/// <summary>
	/// Base of the engine's connection objects: configuration strings ("Name" reads, "Name=Value"
	/// sets) are handed to HandleSpecialField, errors to FireError.
	/// </summary>
	internal abstract class ConnectionListener : IEngineState
	{
		/// <summary>
		/// The owner becomes the shared lock. A null owner gives this object a private lock
		/// instead.
		/// </summary>
		public ConnectionListener(object owner) : base(owner) { }
		/// <summary>
		/// By default errors are dropped; a subclass overrides this to raise them on its component.
		/// </summary>
		public virtual void FireError(int code, string description) { }
		public virtual void SetSpecialField(string name, string value) { }
		public virtual string GetSpecialField(string name) { return ""; }
		/// <summary>
		/// Subclasses that accept settings override this. The base rejects every setting with code
		/// -1, and the message holds the name as written, so "Rows[2]=x" reports "Rows[2]".
		/// </summary>
		protected internal virtual string HandleSpecialField(RequestReader field)
		{
			throw new EngineException(-1, "Unknown configuration setting: " + field.GetFieldName());
		}
		/// <summary>
		/// Parses the string, then dispatches it. For "Timeout=30" the handler sees IsGet() false
		/// and GetValue() "30". For "Timeout" it sees a read and should return the current value.
		/// </summary>
		public string Config(string configurationString) { return HandleSpecialField(new RequestReader(configurationString)); }
		public string Configure(string configurationString) { return Config(configurationString); }
		public string ApplyConfig(string configurationString) { return Config(configurationString); }
		public string ProcessConfig(string configurationString) { return Config(configurationString); }
		public void RaiseError(Exception ex) { ReportError(ex); }
		/// <summary>
		/// Case-insensitive ordinal comparison; a null string sorts before any non-null one.
		/// </summary>
		protected int CompareText(string a, string b) { return StringUtil.CompareText(a, b); }
		/// <summary>
		/// Codes come from EngineException. Any other exception type is reported with code -1 and
		/// its own message.
		/// </summary>
		public void ReportError(Exception ex) { EngineException ce = ex as EngineException; FireError(ce != null ? ce.GetCode() : -1, ex.Message); }
		public void ReportException(Exception ex) { ReportError(ex); }
		public void HandleEventException(Exception ex) { ReportError(ex); }
		public void HandleEventError(Exception ex) { ReportError(ex); }
		public void FireException(Exception ex) { ReportError(ex); }
		/// <summary>Gives up the shared lock for up to ms milliseconds so the worker thread can run.</summary>
		public void ProcessEvents(int ms) { ThreadWaiter.Wait(GetSyncRoot(), ms); }
		/// <summary>
		/// Treats null as length 0.
		/// </summary>
		protected static int LengthOf(string s) { return s == null ? 0 : s.Length; }
		/// <summary>Compares two strings without regard to case; 0 when they are equal.</summary>
		protected int CompareIgnoreCase(string a, string b) { return string.Compare(a ?? "", b ?? "", StringComparison.OrdinalIgnoreCase); }
	}

	/// <summary>
	/// One configuration string: "Name" asks for a value, "Name=Value" sets one. A name may carry
	/// an index, "LineItems[2].Amount" or "LineItems(2).Amount"; IsField then matches
	/// "LineItems.Amount" and GetIndex gives 2. Names compare without regard to case.
	/// </summary>
	internal class RequestReader
	{
		/// <summary>
		/// The name exactly as written, index included, such as "Rows[2].Amount".
		/// </summary>
		private string name = "";
		/// <summary>
		/// The name with its first bracketed index cut out; Matches compares against this.
		/// </summary>
		private string plainName = "";
		private string value = "";
		/// <summary>
		/// True unless the text contains '='.
		/// </summary>
		private bool isGet = true;
		/// <summary>
		/// Stays -1 only when no bracket pair was found.
		/// </summary>
		private int index = -1;
		public RequestReader(string text)
		{
			text = text ?? "";
			// Splits on the first '=' only. "A=b=c" gives name "A" and value "b=c".
			int eq = text.IndexOf('=');
			if (eq >= 0) { isGet = false; name = text.Substring(0, eq).Trim(); value = text.Substring(eq + 1).Trim(); }
			else name = text.Trim();
			// Strips one pair of surrounding quotes after trimming. "\"x y\"" becomes "x y",
			// "\"\"" becomes empty, and a lone quote character is kept.
			if (value.Length >= 2 && value[0] == '"' && value[value.Length - 1] == '"') value = value.Substring(1, value.Length - 2);
			plainName = name;
			// Only the first bracket pair is handled. "A[1].B[2]" gives index 1 and plain name
			// "A.B[2]".
			int open = name.IndexOfAny(new char[] { '[', '(' });
			if (open >= 0)
			{
				// The closing search starts at the opening character, which is never a closer. So
				// close is either -1, leaving the name and index unchanged, or greater than open.
				// Mixed pairs such as "[3)" are accepted.
				int close = name.IndexOfAny(new char[] { ']', ')' }, open);
				if (close > open)
				{
					// TryParse writes 0 when it fails, so "A[x]" and "A[]" end with index 0, not
					// -1.
					int.TryParse(name.Substring(open + 1, close - open - 1), out index);
					// "Lines(10)" gives index 10 and plain name "Lines".
					plainName = name.Substring(0, open) + name.Substring(close + 1);
				}
			}
		}
		/// <summary>
		/// A null field never matches, because plainName is never null.
		/// </summary>
		public bool Matches(string field) { return string.Equals(plainName, field, StringComparison.OrdinalIgnoreCase); }
		public bool Is(string field) { return Matches(field); }
		public bool IsField(string field) { return Matches(field); }
		/// <summary>
		/// IsGet, IsRead, Hold and Func all return the same flag.
		/// </summary>
		public bool IsGet() { return isGet; }
		public bool IsRead() { return isGet; }
		public bool Hold() { return isGet; }
		public bool Func() { return isGet; }
		/// <summary>
		/// Includes any index; use Matches to compare names without it.
		/// </summary>
		public string GetFieldName() { return name; }
		/// <summary>
		/// Clamps to 0, so "A", "A[0]", "A[x]" and "A[-3]" all give 0.
		/// </summary>
		public int GetIndex() { return index < 0 ? 0 : index; }
		public int ConnIdx() { return GetIndex(); }
		public string GetValue() { return value; }
		public string String() { return value; }
		public string GetString() { return value; }
		/// <summary>
		/// An empty or non-numeric value throws an EngineException with code -1. For example,
		/// "Port=abc" reports "Invalid number for Port: abc".
		/// </summary>
		public int GetInt() { int v; if (!int.TryParse(value, out v)) throw new EngineException(-1, "Invalid number for " + name + ": " + value); return v; }
		public int Number() { return GetInt(); }
		public int GetIntValue() { return GetInt(); }
		public int GetNumeric() { return GetInt(); }
		/// <summary>
		/// Only "true" in any case, or "1", counts as true. "yes", "on", "2" and an empty value are
		/// all false.
		/// </summary>
		public bool GetBool() { return string.Equals(value, "true", StringComparison.OrdinalIgnoreCase) || value == "1"; }
		public bool Bool() { return GetBool(); }
		public bool GetBoolValue() { return GetBool(); }
	}

	/// <summary>Receives a document's parts in order while the XML reader parses it.</summary>
	internal interface ResponseHandlerBase
	{
		/// <summary>
		/// The parser calls these in document order. OnAttribute calls follow the OnStartElement of
		/// the element they belong to.
		/// </summary>
		void OnDocumentStart(string text);
		void OnStartElement(string uri, string localName, string qName, bool hasAttributes);
		void OnAttribute(string name, string value);
		void OnText(string text);
		void OnIgnorableText(string text);
		void OnEndElement(string uri, string localName, string qName, bool empty);
		void OnDocumentEnd(string text);
		void OnErrorCode(int code, string message);
		void OnProcessingInstruction(string target, string[] data);
		void OnCdata(string text);
		void OnComment(string text);
		void OnNamespaceDeclaration(string prefix, string uri);
	}

	/// <summary>Collects text, one character or string at a time.</summary>
	internal class XmlBuilder
	{
		private System.Text.StringBuilder sb = new System.Text.StringBuilder();
		public void AppendChar(char c) { sb.Append(c); }
		public void Append(string text) { sb.Append(text); }
		public string GetResult() { return sb.ToString(); }
		public string GetText() { return sb.ToString(); }
	}

	/// <summary>Collects bytes.</summary>
	internal class XmlBuffer
	{
		private System.IO.MemoryStream ms = new System.IO.MemoryStream();
		public void Append(byte[] data) { ms.Write(data, 0, data.Length); }
		public void Write(byte[] data) { Append(data); }
		public void WriteBytes(byte[] data, int offset, int count) { ms.Write(data, offset, count); }
		public void WriteByte(byte b) { ms.WriteByte(b); }
		/// <summary>
		/// Encodes as Latin-1, so characters above U+00FF become the encoder's replacement byte.
		/// </summary>
		public void WriteText(string text) { Append(StringUtil.ToBytes(text)); }
		/// <summary>
		/// The length is cast to int, so it is meant for buffers under 2 GB.
		/// </summary>
		public int GetLength() { return (int)ms.Length; }
		public byte[] ToArray() { return ms.ToArray(); }
		/// <summary>
		/// Decodes as Latin-1, the inverse of WriteText for characters up to U+00FF.
		/// </summary>
		public string ToText() { return StringUtil.FromBytes(ms.ToArray()); }
	}

	/// <summary>The names or the values of a parsed connection string, in order.</summary>
	internal class ConnectionStringItems
	{
		private ArrayList items = new ArrayList();
		public void Add(string value) { items.Add(value); }
		/// <summary>
		/// Uses an ordinal, case-sensitive match and gives the first of any duplicates, or -1 when
		/// the value is absent.
		/// </summary>
		public int IndexOf(string value) { return items.IndexOf(value); }
		public int GetCount() { return items.Count; }
		public string GetItem(int index) { return (string)items[index]; }
	}

	/// <summary>String and byte helpers. Text goes to bytes as Latin-1 unless said otherwise.</summary>
	internal static class StringUtil
	{
		/// <summary>
		/// Latin-1 maps each byte to the char of the same value, which makes the byte and text
		/// helpers below one-to-one for 0 to 255.
		/// </summary>
		private static readonly System.Text.Encoding Latin1 = System.Text.Encoding.GetEncoding("iso-8859-1");
		/// <summary>
		/// The end index is exclusive and clamped to the length. Substring("abcdef", 2, 10) gives
		/// "cdef", and start greater than end gives "".
		/// </summary>
		public static string Substring(string s, int start, int end) { if (end > s.Length) end = s.Length; if (start > end) return ""; return s.Substring(start, end - start); }
		public static string GetFromRange(string s, int start, int end) { return Substring(s, start, end); }
		/// <summary>
		/// A start at or past the end gives "" instead of throwing.
		/// </summary>
		public static string SubstringFrom(string s, int start) { return start >= s.Length ? "" : s.Substring(start); }
		public static bool EqualsIgnoreCase(string a, string b) { return string.Equals(a, b, StringComparison.OrdinalIgnoreCase); }
		public static bool IsEmpty(string s) { return string.IsNullOrEmpty(s); }
		/// <summary>
		/// An empty input gives no parts, not one empty part. Empty pieces in between are kept:
		/// "a,,b" gives three parts.
		/// </summary>
		public static string[] Split(string s, string separator) { return s.Length == 0 ? new string[0] : s.Split(new string[] { separator }, StringSplitOptions.None); }
		/// <summary>
		/// Same split as Split, with each part trimmed when trim is true.
		/// </summary>
		public static string[] G(string s, string separator, bool trim) { string[] parts = Split(s, separator); if (trim) for (int i = 0; i < parts.Length; i++) parts[i] = parts[i].Trim(); return parts; }
		/// <summary>
		/// Null, blank or non-numeric text gives 0, which is indistinguishable from a real "0".
		/// </summary>
		public static int ToInt(string s) { int v; return int.TryParse((s ?? "").Trim(), out v) ? v : 0; }
		public static string IntToString(int code) { return code.ToString(); }
		/// <summary>
		/// The mode argument is not used. Null passes through as null.
		/// </summary>
		public static string EncodeXmlEntities(int mode, string text) { return text == null ? null : XmlTextCodec.EncodeXmlEntities(text); }
		/// <summary>Text as read from XML, with its entities decoded.</summary>
		public static string Normalize(int mode, string text) { return text == null ? null : XmlTextCodec.DecodeXmlEntities(text); }
		public static int CompareText(string a, string b) { return string.Compare(a, b, StringComparison.OrdinalIgnoreCase); }
		/// <summary>
		/// ToBytes and FromBytes use Latin-1, while GetBytes and GetString use UTF-8. "é" is one
		/// byte under ToBytes but two under GetBytes, so a caller must pair the matching helpers.
		/// </summary>
		public static byte[] ToBytes(string s) { return Latin1.GetBytes(s ?? ""); }
		public static string FromBytes(byte[] b) { return b == null ? "" : Latin1.GetString(b); }
		public static byte[] GetBytes(string s) { return System.Text.Encoding.UTF8.GetBytes(s ?? ""); }
		public static string GetString(byte[] b) { return b == null ? "" : System.Text.Encoding.UTF8.GetString(b); }
		public static string GetString(byte[] b, int offset, int count) { return System.Text.Encoding.UTF8.GetString(b, offset, count); }
		/// <summary>
		/// Despite sharing its name shape with GetString, this decodes as Latin-1, not UTF-8.
		/// </summary>
		public static string GetPosString(byte[] b) { return FromBytes(b); }
		public static string GetPosString(byte[] b, int offset, int count) { return Latin1.GetString(b, offset, count); }
		/// <summary>
		/// Reads the bytes as Latin-1 text and then decodes that text as Base64. Invalid Base64
		/// throws FormatException.
		/// </summary>
		public static byte[] DecodeBase64(byte[] b) { return Convert.FromBase64String(FromBytes(b)); }
		/// <summary>
		/// Lowercase hex with no separators. {0xAB, 0x01} gives "ab01", and null gives "".
		/// </summary>
		public static string ToHex(byte[] b) { return BitConverter.ToString(b ?? new byte[0]).Replace("-", "").ToLowerInvariant(); }
		/// <summary>
		/// Returns false if either array is null, including when both are.
		/// </summary>
		public static bool BytesEqual(byte[] a, byte[] b) { if (a == null || b == null || a.Length != b.Length) return false; for (int i = 0; i < a.Length; i++) if (a[i] != b[i]) return false; return true; }
		/// <summary>
		/// Always returns false, whatever the input.
		/// </summary>
		public static bool IsEncrypted(string s) { return false; }
	}
}
