/*
 * Builds request objects for one named connection and provides two attribute containers used with
 * them. RequestFactory reads settings from its connection string, falling back to application
 * settings. It then creates a callback handler, transport settings and a session, in that order
 * because each is passed to the next. CreateOperation wraps a RequestData, copies the current web
 * request's method and user agent plus the proxy and SSL options into it, and returns it inside a
 * BatchSink. A static provider list and a record table share index numbers, so IndexOfProvider
 * finds the key used by GetRecords and AddRecord. AttributeItem maps each name to a list of
 * values; IndexedRsbItem maps each name to a slot number and keeps the slot values in a separate
 * list.
 */
using System;
using System.Collections;

namespace App.Channels
{
/// <summary>
/// Holds one connection's string, name, transport settings, callback handler and session. Its
/// static members are shared by every instance.
/// </summary>
internal sealed class RequestFactory
{
    private string connectionString = null;
    private string connectionName = null;
    private TransportSettings transportSettings = null;
    private CallbackHandler callbackHandler = null;
    /// <summary>
    /// Copied unchanged into each request's options by CreateOperation.
    /// </summary>
    private string serialNumber = "INVALID_UNDEFINED_SNO";
    private SessionState session = null;

    /// <summary>
    /// Creates the helper objects and applies the two optional settings; the connection string is
    /// tried first for each, then the application settings.
    /// </summary>
    public RequestFactory(string connection, string name)
    {
        // A null connection becomes an empty string, so ConfigReader, CreateOperation and
        // GetConnectionString never see null.
        if (connection == null) { connectionString = ""; } else { connectionString = connection; }
        connectionName = name;
        ConfigReader config = new ConfigReader(connectionString);
        // The order matters: TransportSettings takes the handler, and the session takes the
        // transport settings.
        callbackHandler = new CallbackHandler(this);
        this.transportSettings = new TransportSettings(callbackHandler);
        session = new ChannelSessionState(connectionName, this.transportSettings);
        // The connection string's value is tried before the application setting. Nothing is
        // applied when the result is empty.
        string securityApi = ValueHelper.Coalesce(config.Get("use_managed_security_api"), AppSettings.Get("use_managed_security_api"));
        if (!ValueHelper.IsEmpty(securityApi))
        {
            SecurityApiConfig securityConfig = new SecurityApiConfig();
            // The setting is passed on as one "UseManagedSecurityAPI=value" string.
            securityConfig.Apply("UseManagedSecurityAPI=" + securityApi);
        }
        string parseQueryString = ValueHelper.Coalesce(config.Get("parse_querystring_for_post_request"), AppSettings.Get("parse_querystring_for_post_request"));
        if (!ValueHelper.IsEmpty(parseQueryString))
        {
            // ParseQueryStringForPost is static, so each new factory that finds this setting
            // overwrites the value for every instance.
            ParseQueryStringForPost = ValueHelper.ToBoolean(parseQueryString, true);
        }
    }
    //returns the session
    public SessionState GetSession() { return session; }
    //get the connection string
    public string GetConnectionString() { return connectionString; }
    //get the transport settings
    public TransportSettings GetTransportSettings() { return this.transportSettings; }
    //get the callback handler
    public CallbackHandler GetCallbackHandler() { return callbackHandler; }
    //builds the request and applies the connection and proxy settings
    public OperationContext CreateOperation(OperationInfo operation, StreamTarget input, StreamTarget output, OutputOptions options, int mode)
    {
        // RequestData gets this factory, so the request can reach the factory's settings and
        // handler.
        RequestData request = new RequestData(this, operation, input, output, options, mode);
        CurrentContext context = HttpContextSource.GetCurrent();
        // The HTTP-derived attributes are set only when there is a current context with a request
        // and mode is not 8. Otherwise the request carries only the option values set below.
        if (!(context == null || context.GetRequest() == null || mode == 8))
        {
            SetMetaLink(request);
            // The X-HTTP-Method header overrides the method only when the real method is POST. For
            // example, POST with "X-HTTP-Method: PUT" stores "put", while GET with the same header
            // stores "get".
            string method = context.GetRequest().GetHttpMethod().ToLower();
            string overrideMethod = context.GetRequest().GetHeader("X-HTTP-Method");
            if (StringUtil.EqualsIgnoreCase(method, "post") && overrideMethod != null)
            {
                request.GetRequestItem().ReplaceAttr("data:httpmethod", overrideMethod.ToLower());
            }
            else
            {
                request.GetRequestItem().ReplaceAttr("data:httpmethod", method.ToLower());
            }
            string userAgent = context.GetRequest().GetHeader("User-Agent");
            if (userAgent != null)
            {
                // The user agent is stored lower-cased; when the header is missing, the attribute
                // is left untouched.
                request.GetRequestItem().ReplaceAttr("data:useragent", userAgent.ToLower());
            }
        }
        request.Options.ConnectionName = connectionName;
        // The connection string is parsed again on each call. Each option is overwritten only when
        // its key is present, so keys that are absent leave the option as it was.
        ConfigReader config = new ConfigReader(connectionString);
        string value = config.Get("proxy_server");
        if (value != null) { request.Options.ProxyServer = value; }
        value = config.Get("proxy_port");
        if (value != null) { request.Options.ProxyPort = value; }
        value = config.Get("proxy_user");
        if (value != null) { request.Options.ProxyUser = value; }
        value = config.Get("proxy_password");
        if (value != null) { request.Options.ProxyPassword = value; }
        value = config.Get("proxy_ssl");
        if (value != null) { request.Options.ProxySsl = value; }
        value = config.Get("");
        if (value != null) { request.Options.ProxyOption = value; }
        value = config.Get("proxy_auto");
        if (value != null) { request.Options.ProxyAuto = value; }
        value = config.Get("ssl_enabled_protocols");
        // The protocol list is parsed by RsbHelper.ParseProtocols instead of being stored as text.
        if (value != null) { request.Options.SslProtocols = RsbHelper.ParseProtocols(value); }
        request.Options.ConnectionString = connectionString;
        request.Options.SerialNumber = serialNumber;
        // The prepared request is returned to the caller inside a BatchSink.
        return new BatchSink(request);
    }
    private static void SetMetaLink(RequestData request)
    {
        RsbItem item = request.GetMainItem();
        string url = RsbHelper.BuildUrl(item);
        RsbItem meta = request.GetItem("_meta");
        meta.ReplaceAttr("rss:link", RsbHelper.GetCurrentUrl() + "?@html");
        request.Options.ResourceUrl = url;
    }
    //Sets params that will be used for a web request.
    public static void SetInputParameters(RequestData request, IDictionary parameters)
    {
        RsbItem input = request.GetItem("_input");
        input.ClearAttr("*");
        if (parameters != null)
        {
            foreach (object key in parameters.Keys)
            {
                // Keys are cast to string, so a key of any other type throws InvalidCastException.
                string name = (string)key;
                object value = DictionaryReader.GetValue(parameters, name);
                // When ValidateName returns null, the name is encoded with ValueHelper.EncodeName
                // before use.
                if (RsbHelper.ValidateName(name) == null) { name = ValueHelper.EncodeName(name); }
                // Strings become one attribute. Each element of a list is set under the name
                // followed by "#" and must be a string. Streams are stored as objects under
                // "stream:" plus the name. Values of any other type are skipped.
                if (value is string)
                {
                    input.SetAttr(name, (string)value);
                }
                else if (value is IList)
                {
                    foreach (object item in (IList)value)
                    {
                        input.SetAttr(name + "#", (string)item);
                    }
                }
                else if (value is StreamTarget)
                {
                    request.SetObject("stream:" + name, value);
                }
            }
        }
        // SetMetaLink runs after Prepare, so the meta link and resource URL are rebuilt from the
        // prepared request.
        request.Prepare();
        SetMetaLink(request);
    }
    // releases the callback handler
    public void Release()
    {
        if (callbackHandler != null) { callbackHandler.Release(); }
        callbackHandler = null;
        this.transportSettings = null;
    }
    //Destructor
    ~RequestFactory() { try { Release(); } catch { } }
    public static AttributeTable GetRegistry() { return registry; }
    /* Compare all of the registered providers against the type of the given 
     * instance and return the index of the match; otherwise, return -1.
     */
    public static int IndexOfProvider(IExecutable executable)
    {
        int found = -1;
        for (int i = 0; i < providers.Count(); i++)
        {
            IExecutable provider = (IExecutable)providers.Get(i);
            if (executable.GetType() == provider.GetType()) { found = i; }
        }
        return found;
    }
    /* Returns the records stored for a provider index.*/
    public static DataRecord[] GetRecords(int index)
    {
        DataRecord[] records = null;
        if (index != -1)
        {
            records = (DataRecord[])availableRecords.Get(index);
            if (records == null) { records = new DataRecord[0]; }
        }
        return records;
    }
    /// <summary>
    /// Builds a new array one longer instead of growing the old one, so arrays handed out earlier
    /// keep their length. With 2 stored records, the new array has length 3 and the record goes at
    /// position 2.
    /// </summary>
    public static void AddRecord(DataRecord record, int index)
    {
        DataRecord[] old = GetRecords(index);
        DataRecord[] added = new DataRecord[old.Length + 1];
        old.CopyTo(added, 0);
        added[old.Length] = record;
        availableRecords.Put(index, added);
    }
    public static bool SharedFlag = false;
    public static string SharedText1 = "";
    public static string SharedText2 = "";
    public static string SharedText3 = "";
    public static string SharedText4 = "";
    public static string SharedText5 = "";
    public static string SharedText6 = "";
    public static string SharedText7 = "";
    public static string SharedText8 = "";
    public static string SharedText9 = "";
    /// <summary>
    /// Default for every factory; each factory constructor that finds the matching setting replaces
    /// it.
    /// </summary>
    public static bool ParseQueryStringForPost = true;
    public static string Language = ".NET";
    /// <summary>
    /// providers and availableRecords are read by the same index: the position from IndexOfProvider
    /// is the key for GetRecords and AddRecord.
    /// </summary>
    private static AttributeTable registry = new AttributeTable();
    private static IRowValues providers = new IRowValues();
    private static IRowValues availableRecords = new IRowValues();
}
/// <summary>
/// Stores each attribute name with a list of string values. Names can be looked up without a prefix
/// through the prefix list, and a "#n" suffix on a name selects one value.
/// </summary>
internal sealed class AttributeItem
{
    // attribute names and their value lists
    private AttributeTable attributes = new AttributeTable();
    /// <summary>
    /// Stays null until GetPrefixes creates it. GetValues and Clone check for null before using it.
    /// </summary>
    private IRowValues prefixes = null;
    //case flag for attribute retrieval
    private bool caseSensitive = false;
    public AttributeItem(bool caseSensitive) { this.caseSensitive = caseSensitive; }
    //creates copy of RSBItem
    public static AttributeItem Clone(AttributeItem source)
    {
        AttributeItem copy = null;
        if (source != null)
        {
            copy = new AttributeItem(source.IsCaseSensitive());
            KeyEnumerator names = RsbHelper.GetKeys(source.attributes);
            while (names.HasMore())
            {
                string name = (string)names.Next();
                IRowValues values = new IRowValues((ICollection)(IRowValues)source.attributes.Get(name));
                copy.ReplaceAttrValues(name, values);
            }
            if (source.prefixes != null) { foreach (object prefix in source.prefixes) { copy.GetPrefixes().Add(prefix); } }
        }
        return copy;
    }
    //copies the attributes of another RSBItem
    public void CopyFrom(AttributeItem source)
    {
        if (source != null)
        {
            KeyEnumerator names = RsbHelper.GetKeys(source.attributes);
            while (names.HasMore())
            {
                string name = (string)names.Next();
                IRowValues values = new IRowValues((ICollection)(IRowValues)source.attributes.Get(name));
                if (source.IsCaseSensitive() == IsCaseSensitive())
                {
                    ReplaceAttrValues(name, values);
                }
                else
                {
                    for (int i = 0; i < values.Count(); i++)
                    {
                        SetAttr(name + "#" + (i + 1), (string)values.ItemAt(i), true);
                    }
                }
            }
        }
    }
    //gets the case-sensitive flag
    public bool IsCaseSensitive() { return caseSensitive; }
    //sets the case-sensitive flag for attr retrieval
    public void SetCaseSensitive(bool value)
    {
        // Only a switch to case-insensitive is refused, and only once attributes exist; switching
        // to case-sensitive is always allowed.
        if (!value && attributes.Count() > 0) { throw new LoggingException("RSBItem", "An item that already has attributes cannot be changed from case-sensitive to case-insensitive."); }
        caseSensitive = value;
    }
    public AttributeTable GetAttributes() { return attributes; }
    /// <summary>
    /// Stores the given table itself, so later changes through either reference affect both.
    /// </summary>
    public void SetAttributes(AttributeTable table) { attributes = table; }
    public IRowValues GetPrefixes()
    {
        if (prefixes == null) { prefixes = new IRowValues(); }
        return prefixes;
    }
    public void SetPrefixes(IRowValues list) { prefixes = list; }
    //Copy the names of matching attributes to another collection.
    public void ListAttrNames(AttributeKey key, AttributeTable target, bool unused)
    {
        KeyEnumerator names = RsbHelper.GetKeys(attributes);
        while (names.HasMore())
        {
            bool prefixMatch = false;
            bool nameMatch = false;
            string fullName = (string)names.Next();
            string prefix = "";
            string localName = "";
            // Splits each name at the first colon, unless an '@' comes before that colon.
            // "rss:link" gives prefix "rss" and local name "link", while "a@b:c" keeps the whole
            // name as the local name with no prefix.
            int colon = fullName.IndexOf(':');
            if (colon != -1)
            {
                int at = fullName.IndexOf('@');
                if (at >= 0 && colon > at) { colon = -1; }
            }
            if (colon != -1)
            {
                prefix = StringUtil.Substring(fullName, 0, colon);
                localName = StringUtil.SubstringFrom(fullName, colon + 1);
            }
            else
            {
                localName = fullName;
            }
            // A key with a prefix matches by wildcard. A key without a prefix matches only
            // unprefixed names, unless debug switch 5 is on and the key name is "*".
            if (key.Prefix != null)
            {
                if (WildcardMatcher.IsMatch(prefix, key.Prefix)) { prefixMatch = true; }
            }
            else
            {
                if (prefix.Equals("")) { prefixMatch = true; }
                if (DebugSwitch.IsEnabled(5) && key.Name.Equals("*")) { prefixMatch = true; }
            }
            if (key.Name != null)
            {
                if (key.IsPattern)
                {
                    if (WildcardMatcher.IsMatch(localName, key.Name)) { nameMatch = true; }
                }
                else if (key.Name.Equals(localName))
                {
                    nameMatch = true;
                }
            }
            if (prefixMatch && nameMatch)
            {
                IRowValues values = (IRowValues)attributes.Get(fullName);
                // A key with index -1 lists each value separately. For example, "x" with three
                // values adds x#1, x#2 and x#3; any other key adds just the name.
                if (key.HasIndex && key.Index == -1)
                {
                    for (int i = 0; i < values.Count(); i++)
                    {
                        target.Put(fullName + "#" + (i + 1), "");
                    }
                }
                else
                {
                    target.Put(fullName, "");
                }
            }
        }
    }
    /// <summary>
    /// Tries the exact name first. If nothing is found and the name has no colon, each prefix is
    /// tried in list order and the first hit wins. With prefixes ["rss","data"], "link" tries
    /// "rss:link" and then "data:link". The stored list itself is returned.
    /// </summary>
    public IRowValues GetValues(string name)
    {
        IRowValues values = (IRowValues)attributes.Get(name);
        if (values == null && prefixes != null && name.IndexOf(':') == -1)
        {
            for (int i = 0; i < prefixes.Count(); i++)
            {
                string prefix = (string)prefixes.ItemAt(i);
                values = (IRowValues)attributes.Get(prefix + ":" + name);
                if (values != null) { break; }
            }
        }
        return values;
    }
    /// <summary>
    /// A negative index means none was given; it throws when more than one value exists and
    /// otherwise reads position 0. With ["a","b"], index -1 throws, 1 gives "b" and 5 gives null.
    /// An unknown name gives null.
    /// </summary>
    public object GetValue(string name, int index)
    {
        IRowValues values = GetValues(name);
        if (values == null) { return null; }
        if (values.Count() > 1 && index < 0) { throw new LoggingException("rsb:item", "More than one value is available for the attribute '" + name + "'. Please be explicit by using a name of the form attrname#1."); }
        if (index < 0) { index = 0; }
        return index < values.Count() ? values.Get(index) : null;
    }
    //set a name/value pair to rsbItem
    public bool SetAttr(string name, string value, bool quiet)
    {
        AttributeKey key = RsbHelper.ParseAttrName(name, caseSensitive);
        if (key == null)
        {
            if (quiet) { return false; }
            throw new LoggingException("rsb:item", "Invalid attribute name: '" + name + "'.");
        }
        if (key.IsPattern)
        {
            if (quiet) { return false; }
            throw new LoggingException("rsb:item", "Attribute '" + name + "' is a meta attribute used to find the number of values available. It cannot be set.");
        }
        name = key.FullName;
        // An index of -1 (name ending in "#") appends the value. A positive index counts from 1,
        // and missing positions are first padded with empty strings. With ["a"], setting "x#3" to
        // "c" gives ["a","","c"].
        if (key.HasIndex)
        {
            IRowValues values = (IRowValues)attributes.Get(name);
            if (values == null)
            {
                if (value == null) { return false; }
                values = new IRowValues();
            }
            if (value != null)
            {
                if (key.Index == -1)
                {
                    values.Add(value);
                }
                else
                {
                    // Indexes above 32768 are refused before any padding is done.
                    if (key.Index > 32768)
                    {
                        if (quiet) { return false; }
                        throw new LoggingException("rsb:item", "An attribute cannot hold more than 32768 values.");
                    }
                    for (int i = values.Count(); i < key.Index; i++)
                    {
                        values.Insert("", values.Count());
                    }
                    values.Set(value, key.Index - 1);
                }
                attributes.Put(name, values);
            }
            else if (values.Count() >= key.Index && key.Index > 0)
            {
                values.RemoveAt(key.Index - 1);
                if (values.Count() == 0) { attributes.Remove(name); }
            }
        }
        else
        {
            // A name without an index replaces the whole list with one value, or removes the
            // attribute when the value is null.
            ReplaceAttr(name, value);
        }
        return true;
    }
    //replaces the attribute with a single value, or removes it on null
    public void ReplaceAttr(string name, string value)
    {
        // The name is used as given, without parsing or case handling. A new one-element list
        // replaces the old list object.
        if (value != null)
        {
            IRowValues values = new IRowValues();
            values.Insert(value, 0);
            attributes.Put(name, values);
        }
        else
        {
            attributes.Remove(name);
        }
    }
    //set custom attribute values
    public void ReplaceAttrValues(string name, IRowValues values)
    {
        // Stores the given list object itself; a null list removes the attribute.
        if (values != null) { attributes.Put(name, values); } else { attributes.Remove(name); }
    }
    //add atr to hashtable
    public void AddAttr(string name, string value)
    {
        // A null value is ignored before the name is even checked. Names with an index or a
        // pattern are refused, and the value is appended to the list, creating it if needed.
        if (value != null)
        {
            AttributeKey key = RsbHelper.ParseAttrName(name, caseSensitive);
            if (key == null) { throw new LoggingException("rsb:item", "Invalid attribute name: '" + name + "'."); }
            if (key.IsPattern || key.HasIndex) { throw new LoggingException("rsb:item", "Attribute '" + name + "' is a meta attribute used to find the number of values available. It cannot be set."); }
            name = key.FullName;
            IRowValues values = (IRowValues)attributes.Get(name);
            if (values == null) { values = new IRowValues(); }
            values.Add(value);
            attributes.Put(name, values);
        }
    }
    //add atr value
    public void AddRawValue(string name, string value)
    {
        // Like AddAttr, but the name is used verbatim, without parsing or validation.
        if (value != null)
        {
            IRowValues values = (IRowValues)attributes.Get(name);
            if (values == null) { values = new IRowValues(); }
            values.Add(value);
            attributes.Put(name, values);
        }
    }
    //removes the listed attributes, or all of them when no list is given
    public void ClearAttrs(IRowValues names)
    {
        if (names == null)
        {
            // Swaps in a new table, so a table obtained earlier through GetAttributes keeps its
            // old entries.
            attributes = new AttributeTable();
        }
        else
        {
            for (int i = 0; i < names.Count(); i++)
            {
                attributes.Remove(names.ItemAt(i));
            }
        }
    }
    //return as string
    public override string ToString()
    {
        // Writes one line per attribute, such as "x=a, b \r\n" for "x" with ["a","b"]. GetValues
        // finds the exact key because the name comes from the table.
        RequestBuilder text = new RequestBuilder();
        KeyEnumerator names = RsbHelper.GetKeys(attributes);
        while (names.HasMore())
        {
            string name = (string)names.Next();
            text.Append(name).Append("=");
            IRowValues values = GetValues(name);
            for (int i = 0; i < values.Count(); i++)
            {
                text.Append((string)values.Get(i));
                if (i != values.Count() - 1) { text.Append(", "); }
            }
            text.Append(" \r\n");
        }
        return text.ToString();
    }
}
/// <summary>
/// Maps each name to a slot number in indexes; the values list holds, for each slot, null, a string
/// or an IRowValues of several values. A new name gets the slot number indexes.Count().
/// </summary>
internal sealed class IndexedRsbItem
{
    //container for general attribute name/index pairs
    private AttributeTable indexes;
    // container for general attribute values
    private IRowValues values;
    private IRowValues prefixes;
    //case flag
    private bool caseSensitive;
    //make copy of current rsbitem sharing its containers
    public static IndexedRsbItem ShallowCopy(IndexedRsbItem source)
    {
        // The copy shares all three containers with the source, so changes through either item are
        // visible in both. NullIndexes is not carried over.
        return new IndexedRsbItem(source.IsCaseSensitive(), source.indexes, source.values, source.GetPrefixes());
    }
    //make copy of rsbitem with new containers
    public static IndexedRsbItem DeepCopy(IndexedRsbItem source)
    {
        if (source == null) { return null; }
        IndexedRsbItem copy = new IndexedRsbItem(source.IsCaseSensitive());
        AttributeTable table = copy.GetIndexTable();
        KeyEnumerator names = RsbHelper.GetKeys(source.indexes);
        while (names.HasMore())
        {
            string name = (string)names.Next();
            int index = (int)source.indexes.Get(name);
            table.Put(name, index);
        }
        IRowValues copyValues = copy.GetValues();
        copyValues.SetSize(source.values.Count());
        for (int i = 0; i < source.values.Count(); i++)
        {
            copyValues.Set(source.values.ItemAt(i), i);
        }
        if (source.prefixes != null) { foreach (object prefix in source.prefixes) { copy.prefixes.Add(prefix); } }
        return copy;
    }
    //copies the attributes of another item
    public void Assign(IndexedRsbItem source)
    {
        if (source == null) { return; }
        if (!(source.indexes != null && source.indexes.Count() > 0)) { return; }
        if (!(indexes != null && indexes.Count() > 0))
        {
            if (indexes == null) { indexes = new AttributeTable(); } else { indexes.Clear(); }
            KeyEnumerator keys = RsbHelper.GetKeys(source.indexes);
            while (keys.HasMore())
            {
                object key = keys.Next();
                indexes.Put(key, source.indexes.Get(key));
            }
            if (source.values != null)
            {
                if (values == null) { values = new IRowValues(); } else { values.Clear(); }
                foreach (object value in source.values) { values.Add(value); }
            }
            if (source.prefixes != null)
            {
                if (this.prefixes == null) { this.prefixes = new IRowValues(); } else { this.prefixes.Clear(); }
                foreach (object prefix in source.prefixes) { this.prefixes.Add(prefix); }
            }
        }
        else
        {
            // The size is the larger of the name count and the value count. For example, with 3
            // names and 5 values the size is 5. A name whose slot is 5 or higher goes to
            // extraNames and is then set to null.
            int size = source.indexes.Count();
            if (source.values != null && source.values.Count() > size) { size = source.values.Count(); }
            IRowValues extraNames = null;
            string[] names = new string[size];
            KeyEnumerator keys = RsbHelper.GetKeys(source.indexes);
            while (keys.HasMore())
            {
                string name = (string)keys.Next();
                if (name != null)
                {
                    int index = (int)source.indexes.Get(name);
                    if (index < size)
                    {
                        names[index] = name;
                    }
                    else
                    {
                        if (extraNames == null) { extraNames = new IRowValues(); }
                        extraNames.Add(name);
                    }
                }
            }
            int valueCount = source.values == null ? 0 : source.values.Count();
            for (int i = 0; i < size; i++)
            {
                string name = names[i];
                // A slot with no matching source value is set to null.
                if (name != null) { SetRaw(name, i < valueCount ? source.values.ItemAt(i) : null); }
            }
            if (extraNames != null)
            {
                for (int i = 0; i < extraNames.Count(); i++)
                {
                    SetRaw((string)extraNames.Get(i), null);
                }
            }
        }
    }
    /// <summary>
    /// Holds the slots that AddValue created with a null value, so a later AddValue on that name
    /// gives [null, value] instead of overwriting. HasNullIndexes is true while the list has
    /// entries.
    /// </summary>
    internal ColumnList<int> NullIndexes = null;
    internal bool HasNullIndexes = false;
    public IndexedRsbItem() { caseSensitive = false; this.prefixes = new IRowValues(); indexes = new AttributeTable(); values = new IRowValues(); }
    public IndexedRsbItem(bool caseSensitive) { this.caseSensitive = caseSensitive; this.prefixes = new IRowValues(); indexes = new AttributeTable(); values = new IRowValues(); }
    public IndexedRsbItem(bool caseSensitive, AttributeTable indexes, IRowValues values, IRowValues prefixes) { this.caseSensitive = caseSensitive; this.prefixes = prefixes; this.indexes = indexes; this.values = values; }
    //gets the case-sensitive flag
    public bool IsCaseSensitive() { return caseSensitive; }
    //sets the case-sensitive flag
    public void SetCaseSensitive(bool value)
    {
        // Same rule as AttributeItem: only a switch to case-insensitive with existing names is
        // refused.
        if (!value && indexes.Count() > 0) { throw new LoggingException("RSBItem", "An item that already has attributes cannot be changed from case-sensitive to case-insensitive."); }
        caseSensitive = value;
    }
    public AttributeTable GetIndexTable() { return indexes; }
    public void SetIndexTable(AttributeTable table) { indexes = table; }
    //returns the index stored for the exact name, or -1
    public int GetRawIndex(string name)
    {
        // Exact lookup only, with no prefix or lower-case fallback.
        return indexes.ContainsKey(name) ? (int)indexes.Get(name) : -1;
    }
    //return attribute values
    public IRowValues GetValues() { return values; }
    //updates stored value
    public void SetValueAt(string value, int index)
    {
        // Indexes outside 0 to 4096 throw here, while SetAt ignores them silently.
        if (index < 0 || index > 4096) { throw new LoggingException("rsb:item", "Invalid index " + index); }
        SetAt(value, index);
    }
    /// <summary>
    /// A string slot with valueIndex 0 is replaced. Otherwise the slot becomes a list padded with
    /// nulls; a slot holding "a" with valueIndex 2 becomes ["a", null, value]. An existing list is
    /// padded and appended to, and a slot of any other kind, including null, throws.
    /// </summary>
    public void AddValueAt(string value, int index, int valueIndex)
    {
        if (index < 0 || index > 4096) { throw new LoggingException("rsb:item", "Invalid index " + index); }
        object current = values.Get(index);
        if (current is string)
        {
            if (valueIndex == 0)
            {
                SetAt(value, index);
            }
            else
            {
                IRowValues list = new IRowValues();
                list.Add(current);
                while (list.Count() < valueIndex) { list.Add(null); }
                list.Add(value);
                SetAt(list, index);
            }
        }
        else if (current is IRowValues)
        {
            IRowValues list = (IRowValues)current;
            while (list.Count() < valueIndex) { list.Add(null); }
            list.Add(value);
            SetAt(list, index);
        }
        else
        {
            throw new LoggingException("rsb:item", "Unknown data type at index: " + index);
        }
    }
    public void SetAt(object value, int index)
    {
        // Grows the list with SetSize so that the index exists. Indexes outside 0 to 4096 are
        // ignored without error.
        if (index >= 0 && index <= 4096)
        {
            if (values.Count() < index + 1) { values.SetSize(index + 1); }
            values.Set(value, index);
        }
    }
    /* Looks up a name in the collection of internal index names, and returns the 
     * corresponding value item (holding the actual value or a collection of 
     * values) for the name. If no corresponding value for the name can be found, 
     * a null value is returned.
     */
    public object GetRaw(string name)
    {
        int index = IndexOf(name);
        return GetAt(index);
    }
    public object GetAt(int index)
    {
        // Negative or out-of-range slots give null instead of throwing, so GetRaw returns null for
        // unknown names.
        if (index < 0 || index + 1 > values.Count()) { return null; }
        return values.Get(index);
    }
    public string GetString(int index, int valueIndex)
    {
        if (index < 0 || index + 1 > values.Count()) { return null; }
        string result = null;
        object current = values.Get(index);
        // A string slot is returned only for valueIndex 0, and a list slot only when valueIndex is
        // in range; every other case gives null.
        if (current is string && valueIndex == 0)
        {
            result = (string)current;
        }
        else if (current is IRowValues)
        {
            if (((IRowValues)current).Count() > valueIndex) { result = (string)((IRowValues)current).Get(valueIndex); }
        }
        return result;
    }
    public IRowValues GetValueList(string name)
    {
        IRowValues list = null;
        object raw = GetRaw(name);
        // A string slot is wrapped in a new one-element list, while a list slot is returned as
        // stored. A null or missing slot gives null.
        if (raw is string)
        {
            list = new IRowValues();
            list.Add(raw);
        }
        else if (raw is IRowValues)
        {
            list = (IRowValues)raw;
        }
        return list;
    }
    /* Returns the value corresponding to the name and index specified.
     *
     * If the attribute is multi-valued, the value at the index specified
     * is returned. If no index value is specified and only one value is present for 
     * the attribute, that value is returned. 
     * If no index value is specified but more than one value is present 
     * for the attribute, an exception is thrown to indicate the value is 
     * ambiguous.
     */
    public object GetValue(string name, int valueIndex)
    {
        object raw = GetRaw(name);
        // With list ["a","b"], valueIndex -1 throws and 1 gives "b". For a single string slot, a
        // valueIndex above 0 gives null, while 0 or a negative index gives the string.
        if (raw is IRowValues)
        {
            IRowValues list = (IRowValues)raw;
            if (list.Count() > 1 && valueIndex < 0) { throw new LoggingException("rsb:item", "More than one value is available for the attribute '" + name + "'. Please be explicit by using a name of the form attrname#1."); }
            if (valueIndex < 0) { valueIndex = 0; }
            raw = valueIndex < list.Count() ? list.Get(valueIndex) : null;
        }
        else if (valueIndex > 0)
        {
            raw = null;
        }
        return raw;
    }
    //Sets the value list of the item.
    public void SetValues(IRowValues list) { values = list; }
    public IRowValues GetPrefixes() { return this.prefixes; }
    public void SetPrefixes(IRowValues list) { this.prefixes = list; }
    //adds the names of matching attributes to the target
    public void ListAttrNames(AttributeKey key, AttributeTable target, bool unused)
    {
        KeyEnumerator names = RsbHelper.GetKeys(indexes);
        while (names.HasMore())
        {
            bool prefixMatch = false;
            bool nameMatch = false;
            string fullName = (string)names.Next();
            string prefix = "";
            string localName = "";
            int colon = fullName.IndexOf(':');
            if (colon != -1)
            {
                int at = fullName.IndexOf('@');
                if (at >= 0 && colon > at) { colon = -1; }
            }
            if (colon != -1)
            {
                prefix = StringUtil.Substring(fullName, 0, colon);
                localName = StringUtil.SubstringFrom(fullName, colon + 1);
            }
            else
            {
                localName = fullName;
            }
            if (key.Prefix != null)
            {
                if (WildcardMatcher.IsMatch(prefix, key.Prefix)) { prefixMatch = true; }
            }
            else
            {
                if (prefix.Equals("")) { prefixMatch = true; }
                if (DebugSwitch.IsEnabled(5) && key.Name.Equals("*")) { prefixMatch = true; }
            }
            if (key.Name != null)
            {
                if (key.IsPattern)
                {
                    if (WildcardMatcher.IsMatch(localName, key.Name)) { nameMatch = true; }
                }
                else if (key.Name.Equals(localName))
                {
                    nameMatch = true;
                }
            }
            if (prefixMatch && nameMatch && !key.HasIndex)
            {
                target.Put(fullName, "");
            }
        }
    }
    //retrieves the index of a named attribute
    public int IndexOf(string name) { return this.FindIndex(name, false); }
    /// <summary>
    /// Returns -1 for a null or empty name or when no names exist. When the exact lookup with
    /// prefixes fails on a case-insensitive item, it retries with the lower-cased name, unless
    /// skipLowerCase is set or lower-casing leaves the name unchanged.
    /// </summary>
    public int FindIndex(string name, bool skipLowerCase)
    {
        int index = -1;
        if (indexes.Count() > 0 && name != null && name.Length > 0)
        {
            index = this.LookupIndex(name);
            if (index == -1 && !caseSensitive && !skipLowerCase)
            {
                string lowered = RsbHelper.ToLowerName(name);
                if (!name.Equals(lowered)) { index = this.LookupIndex(lowered); }
            }
        }
        return index;
    }
    private int LookupIndex(string name)
    {
        object found = indexes.Get(name);
        // A name without a colon falls back to each prefix in order, and the first hit wins.
        if (found == null && name.IndexOf(':') == -1 && this.prefixes != null)
        {
            for (int i = 0; i < this.prefixes.Count(); i++)
            {
                string prefix = (string)this.prefixes.ItemAt(i);
                found = indexes.Get(prefix + ":" + name);
                if (found != null) { break; }
            }
        }
        return found == null ? -1 : (int)found;
    }
    public bool SetAttrValue(string name, string value, int valueIndex, bool unused)
    {
        // Always returns true, because SetValue reports no outcome.
        SetValue(name, value, valueIndex);
        return true;
    }
    //add atr to collection
    public void AddValue(string name, string value)
    {
        if (NullIndexes == null) { NullIndexes = new ColumnList<int>(); }
        if (!caseSensitive) { name = RsbHelper.ToLowerName(name); }
        int index = this.FindIndex(name, !caseSensitive);
        if (index == -1)
        {
            index = indexes.Count();
            indexes.Put(name, index);
            SetAt(value, index);
            if (value == null)
            {
                NullIndexes.Add(index);
                HasNullIndexes = true;
            }
        }
        else
        {
            object current = null;
            if (values.Count() > index) { current = values.Get(index); }
            if (current == null)
            {
                // A null slot recorded in NullIndexes becomes [null, value] and leaves the list. A
                // null slot that was never recorded, such as one cleared by ClearValues, is
                // overwritten.
                int position = HasNullIndexes ? NullIndexes.IndexOf(index) : -1;
                if (position >= 0)
                {
                    IRowValues list = new IRowValues();
                    list.Add(null);
                    list.Add(value);
                    SetAt(list, index);
                    NullIndexes.RemoveAt(position);
                    if (NullIndexes.Count() == 0) { HasNullIndexes = false; }
                }
                else
                {
                    SetAt(value, index);
                    if (value == null)
                    {
                        NullIndexes.Add(index);
                        HasNullIndexes = true;
                    }
                }
            }
            else if (current is string)
            {
                // A string slot becomes a two-element list, while an existing list is appended to
                // in place.
                IRowValues list = new IRowValues();
                list.Add(current);
                list.Add(value);
                SetAt(list, index);
            }
            else if (current is IRowValues)
            {
                ((IRowValues)current).Add(value);
            }
        }
    }
    //add to the attribute at list index
    public void SetValue(string name, string value, int valueIndex)
    {
        // valueIndex -1 replaces the whole slot. An unknown name with valueIndex 0 is stored as a
        // plain string. An unknown name with valueIndex 2 gives [null, null, value]. A string "a"
        // with valueIndex 1 gives ["a", value]. An existing list is padded with nulls until it
        // reaches valueIndex, and the value is then stored there with Put.
        if (valueIndex == -1)
        {
            SetRaw(name, value);
        }
        else
        {
            object current = null;
            int index = IndexOf(name);
            if (index == -1 && valueIndex == 0)
            {
                SetRaw(name, value);
            }
            else if (index != -1 && values.Count() > index)
            {
                current = values.Get(index);
            }
            if (current is IRowValues || valueIndex > 0)
            {
                if (!(current is IRowValues))
                {
                    IRowValues list = new IRowValues();
                    list.Add(current);
                    while (list.Count() < valueIndex) { list.Add(null); }
                    list.Add(value);
                    SetRaw(name, list);
                }
                else
                {
                    IRowValues list = (IRowValues)current;
                    while (list.Count() <= valueIndex) { list.Add(null); }
                    list.Put(valueIndex, value);
                }
            }
            else
            {
                SetRaw(name, value);
            }
        }
    }
    //Sets a named attribute in the collection to a given value. 
    public void SetRaw(string name, object value)
    {
        if (!caseSensitive) { name = RsbHelper.ToLowerName(name); }
        int index = IndexOf(name);
        if (index == -1)
        {
            index = indexes.Count();
            indexes.Put(name, index);
        }
        SetAt(value, index);
    }
    //clears the values of the listed attributes, or all values when no list is given
    public void ClearValues(IRowValues names)
    {
        if (names == null)
        {
            values = new IRowValues();
        }
        else
        {
            for (int i = 0; i < names.Count(); i++)
            {
                string name = !caseSensitive ? RsbHelper.ToLowerName((string)names.ItemAt(i)) : (string)names.ItemAt(i);
                int index = this.FindIndex(name, !caseSensitive);
                if (index != -1 && values.Count() > index) { values.Set(null, index); }
            }
        }
    }
    //override method to dump attr & values
    public override string ToString()
    {
        // Writes one "[i]=value\r\n" line per slot. Each slot is cast to string, so this expects
        // no list slots.
        RequestBuilder text = new RequestBuilder();
        for (int i = 0; i < values.Count(); i++)
        {
            string value = (string)values.ItemAt(i);
            text.Append("[").Append(i).Append("]").Append("=");
            text.Append(value);
            text.Append("\r\n");
        }
        return text.ToString();
    }
}
}
