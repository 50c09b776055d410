/*
 * Builds XML request bodies by expanding a column list and property/value parameters into a tree
 * of TreeNode objects, merging that tree with an existing record's parsed entities, and writing it
 * back out as indented XML; it then sends the request and captures the response. BuildUpdateXml
 * and BuildQueryXml both start with a skeleton built by AddPath, fill it through MergeNodes,
 * MergeAggregate and MergeLineItem, and finish with WriteXml. The fields lineIndex, lineMatched
 * and SeenIds hold state between those calls, so line-matching history carries over from one
 * property to the next. Configure or ConfigureTransport must run before any Execute method,
 * because they set Sender, which starts as null. ResponseCapture receives response chunks from a
 * RequestExecutor into a buffer that the caller reads before calling Complete.
 */
using System;

namespace App.Channels {
  internal class XmlRequestBuilder {
    #region Protected Members

    /// <summary>
    /// Settings looked up by name, among them token, CustomBaseURL, entityname and IsInsert.
    /// </summary>
    protected internal OperationContext Context;
    /// <summary>
    /// Request parameters, including the parallel property, propertyvalue and propertytype lists
    /// read by index, plus includecolumns, lineid, id and isnormalupdate; it starts null and every
    /// build method reads it.
    /// </summary>
    protected internal DataRecord Parameters = null;
    /// <summary>
    /// Only ConfigureTransport assigns this, and the Execute methods send through it, so a
    /// Configure call must come first.
    /// </summary>
    protected internal QuickBooksOAuthContext Sender = null;
    protected internal ErrorResponse Formatter = new ErrorResponse();
    /// <summary>
    /// When false, ConfigureTransport skips the token check even when useToken is true.
    /// </summary>
    protected internal bool TokenRequired = true;
    /// <summary>
    /// One-based line position taken from a '#n' suffix in BuildUpdateXml; MergeAggregate uses it
    /// once and sets it to -1, and otherwise it keeps its last value across properties.
    /// </summary>
    private int lineIndex;
    /// <summary>
    /// Set once an outer MergeAggregate level has claimed a line, so nested levels skip the lineid
    /// check; it goes back to false after the nested merge returns.
    /// </summary>
    private bool lineMatched = false;
    /// <summary>
    /// Claimed keys of the form '&lt;id parameter&gt;:&lt;line id&gt;', so each line is matched to
    /// at most one lineid entry per record.
    /// </summary>
    internal ItemList<string> SeenIds = new ItemList<string>();
    /// <summary>
    /// Names that may repeat inside an entity; AddPath marks nodes with these names IsRequired, and
    /// MergeNodes then treats them as repeated lists rather than single fields.
    /// </summary>
    protected internal static string KnownEntityNames = "AppliedTo,CustomField,Email,Line,LinkedTxn,Offering,Phone,TaxLine,WebSite,TaxRateDetail,ItemGroupLine,AttachableRef";
    #endregion
    #region ConnectionHelper
    /// <summary>
    /// Same as ConfigureTransport with useParameters false, so the token and connection come from
    /// Context only.
    /// </summary>
    protected internal void Configure(bool useToken) {
      ConfigureTransport(useToken, false);
    }

    /// <summary>
    /// Builds Sender from Context, or from Context plus Parameters when useParameters is true. When
    /// useToken and TokenRequired are both true, it also resolves the token, taking the Parameters
    /// value in place of the Context one when useParameters is set, and throws if neither a token
    /// nor CustomBaseURL is non-empty; Sender is already assigned by the time it throws.
    /// </summary>
    protected internal void ConfigureTransport(bool useToken, bool useParameters) {
      string token;
      if (useToken && TokenRequired) {
        token = Context.GetValue("token");
        if (useParameters) token = Parameters.Get("token");
        if (useParameters)
          Sender = new QuickBooksOAuthContext(Context, Parameters);
        else
          Sender = new QuickBooksOAuthContext(Context);

        if (ValueHelper.IsNullOrEmpty(token) && ValueHelper.IsNullOrEmpty(Context.GetValue("CustomBaseURL")))
          throw new OperationNotFoundException("A token must be specified.");
      }
      else {
        if (useParameters)
          Sender = new QuickBooksOAuthContext(Context, Parameters);
        else
          Sender = new QuickBooksOAuthContext(Context);
      }
    }
    #endregion ConnectionHelper

    #region GetResponse

    /// <summary>
    /// Strips any '#index' suffix, then matches case-sensitively against KnownEntityNames: 'Line#3'
    /// matches Line, while 'line' or 'LineDetail' do not. A '#' at position 0 is not stripped.
    /// </summary>
    protected internal bool IsKnownEntity(string name) {
      if (name.IndexOf("#") > 0) name = StringUtil.SubstringRange(name, 0, name.IndexOf("#"));

      bool found = false;
      var names = StringUtil.Split(KnownEntityNames, ",");

      for (int i = 0; i < names.Length; i++) {
        if (name.Equals(names[i])) { found = true; break;
      }
      }
      return found;
    }

    /// <summary>
    /// Expands an aggregate template into its comma-separated leaf columns, each starting with
    /// prefix: template 'Email' with prefix 'Bill_' yields 'Bill_Email_Id,Bill_Email_Address,...'.
    /// Any other template name, including one that differs only in case, returns an empty string.
    /// </summary>
    protected internal string BuildColumnList(string entityName, string template, string prefix) {
      string columns = "";
      if (template.Equals("Address"))
        columns = prefix + "Address_Id," + prefix + "Address_Line1," + prefix + "Address_Line2," + prefix + "Address_Line3," + prefix + "Address_Line4," +
          prefix + "Address_Line5," + prefix + "Address_City," + prefix + "Address_Country," + prefix + "Address_CountryCode," + prefix +
          "Address_CountrySubDivisionCode," + prefix + "Address_PostalCode," + prefix + "Address_PostalCodeSuffix," + prefix +
          "Address_GeoCode," + prefix + "Address_DateLastVerified," + prefix + "Address_Default," + prefix + "Address_Tag";
      else if (template.Equals("CustomField")) {
        columns = prefix + "CustomField_DefinitionId," + prefix + "CustomField_Name";
      }
      else if (template.Equals("Email")) {
        columns = prefix + "Email_Id," + prefix + "Email_Address," + prefix + "Email_DateLastVerified," + prefix + "Email_Default," + prefix + "Email_Tag";
      }
      else if (template.Equals("Phone")) {
        columns = prefix + "Phone_Id," + prefix + "Phone_DeviceType," + prefix + "Phone_CountryCode," + prefix + "Phone_AreaCode," + prefix + "Phone_ExchangeCode," +
          prefix + "Phone_Extension," + prefix + "Phone_FreeFormNumber," + prefix + "Phone_PIN," + prefix + "Phone_DateLastVerified," + prefix + "Phone_Default," + prefix +
          "Phone_Tag";
      }
      else if (template.Equals("Offering")) {
        columns = prefix + "Offering_OfferingId," + prefix + "Offering_OfferingName," + prefix + "Offering_ActivationDate," + prefix + "Offering_TrialExpiryDate," + prefix +
          "Offering_CancelationDate," + prefix + "Offering_Seats," + prefix + "Offering_SeatType";
      }
      else if (template.Equals("TaxLine")) {
        columns = prefix + "TaxLine_Id," + prefix + "TaxLine_LineNum," + prefix + "TaxLine_Description," + prefix + "TaxLine_Amount," + prefix + "TaxLine_DetailType," + prefix +
          "TaxLine_CustomField_DefinitionId," + prefix + "TaxLine_CustomField_Name," + prefix + "TaxLine_TaxLineDetail_TaxRateRef," + prefix +
          "TaxLine_TaxLineDetail_PercentBased," + prefix + "TaxLine_TaxLineDetail_TaxPercent," + prefix +
          "TaxLine_TaxLineDetail_TaxInclusiveAmount," + prefix + "TaxLine_TaxLineDetail_OverrideDeltaAmount," + prefix +
          "TaxLine_TaxLineDetail_NetAmountTaxable";
      }
      else if (template.Equals("WebSite")) {
        columns = prefix + "WebSite_Id," + prefix + "WebSite_URI," + prefix + "WebSite_DateLastVerified," + prefix + "WebSite_Default," + prefix + "WebSite_Tag";
      }
      return columns;
    }

    #endregion GetResponse

    #region BuildRequest

    #region Common

    #region UpdateMerge

    /// <summary>
    /// Deep-copies a node for use as a template; only Name, Value, Type, Path, IsRequired and the
    /// child nodes (recursively) are carried over.
    /// </summary>
    private TreeNode CloneNode(TreeNode source) {
      var aggregate = new TreeNode(source.Name, source.Value, source.Type, source.Path);
      aggregate.IsRequired = source.IsRequired;
      for (int i = 0; i < source.ChildNodes.Count(); i++) {
        aggregate.ChildNodes.Add(CloneNode(source.ChildNodes.Get(i)));
      }
      return aggregate;
    }

    /// <summary>
    /// Folds source nodes into target by name. A same-named structured node is merged recursively,
    /// a leaf overwrites the target's value and comment, and a name with no match in target is
    /// appended. Repeated IsRequired nodes with children follow mode: 0 uses the target node as a
    /// template for each source occurrence, and 1 pairs nodes by their first child's name and
    /// value.
    /// </summary>
    private void MergeNodes(ColumnList<TreeNode> target, ColumnList<TreeNode> source, int mode) {
      for (int i = 0; i < source.Count(); i++) {
        bool match = false;
        for (int j = 0; j < target.Count(); j++) {
          TreeNode lNode = source.Get(i);
          TreeNode aNode = target.Get(j);
          if (lNode.Name.Equals(aNode.Name)) {
            match = true;
            // The node has children or attributes and is not a repeated entity, so it is merged as
            // one structured field. The source value wins when its Comment is 'reference', or when
            // it has no Comment and a non-empty value.
            if (!((lNode.ChildNodes.Count() <= 0 && lNode.Attributes.Count() <= 0) || lNode.IsRequired)) {
              MergeNodes(aNode.ChildNodes, lNode.ChildNodes, mode);
              MergeNodes(aNode.Attributes, lNode.Attributes, mode);
              if (lNode.Comment.Equals("reference")) {
                aNode.Value = lNode.Value;
                aNode.Comment = lNode.Comment;
              }
              else if (ValueHelper.IsNullOrEmpty(lNode.Comment) && !ValueHelper.IsNullOrEmpty(lNode.Value)) {
                aNode.Value = lNode.Value;
              }
              break;
            }
            else if (lNode.ChildNodes.Count() > 0 && lNode.IsRequired) {
              // Mode 0: each consecutive same-named source node gets a fresh clone of target node
              // j with its own children merged in, and i advances through that run.
              if (mode == 0) {
                while (lNode.Name.Equals(aNode.Name)) {
                  TreeNode aggregate = CloneNode(aNode);
                  MergeNodes(aggregate.ChildNodes, lNode.ChildNodes, mode);
                  target.c(j++, aggregate);
                  if (i + 1 < source.Count()) {
                    i++;
                    lNode = source.Get(i);
                  }
                  else {
                    // With source exhausted, setting j to target.Count() ends the inner scan.
                    j = target.Count();
                    break;
                  }
                }
              }
              else if (mode == 1) {
                // Mode 1 treats the first child as the identifier: a source Line whose first child
                // is Id with value 4 merges only into a target Line whose first child is also Id
                // with value 4.
                TreeNode lNodeLineWithId = lNode.ChildNodes.Get(0);
                bool match2 = false;
                while (lNode.Name.Equals(aNode.Name)) {
                  TreeNode aNodeLineWithId = aNode.ChildNodes.Get(0);
                  // With IsInsert true no pairing can succeed, so the scan only steps past
                  // same-named target nodes.
                  if (!ValueHelper.ToBool(Context.GetValue("IsInsert"), false) && lNodeLineWithId.Name.Equals(aNodeLineWithId.Name) && lNodeLineWithId.Value.Equals(aNodeLineWithId.Value)) {
                    MergeNodes(aNode.ChildNodes, lNode.ChildNodes, mode);
                    j = target.Count();
                    match2 = true;
                    break;
                  }
                  else if (j + 1 < target.Count()) {
                    j++;
                  }
                  else {
                    // Reaching the end of target while still on same-named nodes, with no
                    // identifier match, aborts the whole build.
                    throw new LoggingException("500", "Unable to match Id " + lNodeLineWithId.Value + " with an existing Id in QuickBooks!");
                  }
                  aNode = target.Get(j);
                }
                // With no match in the same-named run, the source node is passed to target.P at
                // index j, the first node past that run.
                if (!match2) target.P(lNode, j++);
              }
            }
            else {
              // Leaf field: the source value and comment overwrite the target's, so a property
              // value replaces the value parsed from the record.
              aNode.Value = lNode.Value;
              aNode.Comment = lNode.Comment;
              break;
            }
          }
        }
        // Names absent from target are appended, so properties for columns outside includecolumns
        // still reach the output.
        if (!match) target.Add(source.Get(i));
      }
    }
    #endregion UpdateMerge

    /// <summary>
    /// Removes '#index' suffixes depth first, so 'Line#2' becomes 'Line'. It runs after index-based
    /// grouping and before merges that compare names exactly.
    /// </summary>
    private void StripIndices(ColumnList<TreeNode> nodes) {
      for (int j = 0; j < nodes.Count(); j++) {
        TreeNode aNode = nodes.Get(j);
        StripIndices(aNode.ChildNodes);
        if (aNode.Name.IndexOf("#") > 0) {
          string s = aNode.Name;
          aNode.Name = StringUtil.SubstringRange(s, 0, s.IndexOf("#"));
        }
      }
    }

    /// <summary>
    /// Finds or creates one node per path segment and sets value on the last one:
    /// ['BillAddr','City'] finds or adds BillAddr, then City under it. When siblings share a name,
    /// the last one is used. Every newly created node, intermediate ones included, takes IsRequired
    /// from IsKnownEntity and kind as its Comment.
    /// </summary>
    private void AddPath(ColumnList<TreeNode> nodes, string[] path, string value, string kind) {
      TreeNode f = new TreeNode();
      for (int i = 0; i < path.Length; i++) {
        f = new TreeNode();
        for (int j = 0; j < nodes.Count(); j++) {
          if (path[i].Equals(nodes.Get(j).Name)) {
            f = nodes.Get(j);
          }
        }
        if (ValueHelper.IsNullOrEmpty(f.Name)) {
          f = new TreeNode();
          f.Name = path[i];
          f.IsRequired = IsKnownEntity(path[i]);
          f.Comment = kind;
          nodes.Add(f);
        }
        // With kind 'attr', the final segment goes into the parent's Attributes, so
        // ['CurrencyRef','name'] gives CurrencyRef a name attribute.
        if (kind.Equals("attr") && i == path.Length - 2)
          nodes = f.Attributes;
        else nodes = f.ChildNodes;
      }
      f.Value = value;
    }

    #endregion Common

    #region private
    /// <summary>
    /// Builds the update body. The includecolumns skeleton is first filled in mode 0 with the
    /// existing record (from parser, or entities when useEntities is true), then with property
    /// values. Line properties go through MergeAggregate or MergeLineItem; the rest go through
    /// StripIndices and an identifier-matched mode 1 merge.
    /// </summary>
    protected internal string BuildUpdateXml(InvoiceResponseParser parser, ColumnList<TreeNode> entities, bool useEntities) {
      RequestBuilder output = new RequestBuilder();
      /*******************************XMLBuilding START****************************/
      //Includecolumn setting
      string[] columns = ValueHelper.Split(Parameters.Get("includecolumns"), ",");

      RequestBuilder sb = new RequestBuilder();
      for (int i = 0; i < columns.Length; i++) {
        // 'BillAddr_AddressAggregate' gives prefix 'BillAddr_' and template 'Address', so it
        // expands to 'BillAddr_Address_Id,BillAddr_Address_Line1,...'.
        if (columns[i].EndsWith("Aggregate")) {
          string template = columns[i];
          template = StringUtil.SubstringRange(template, 0, columns[i].IndexOf("Aggregate"));
          string subEntityPrefix = "";
          if (template.IndexOf("_") > 0) {
            subEntityPrefix = StringUtil.SubstringRange(template, 0, template.LastIndexOf("_") + 1);
            template = StringUtil.SubstringRange(template, template.LastIndexOf("_") + 1, template.Length);
          }
          columns[i] = BuildColumnList(Context.GetValue("entityname"), template, subEntityPrefix);
        }
        sb.Append(columns[i] + ",");
      }
      // Drops the trailing comma before the string is split again.
      if (ValueHelper.EndsWith(sb.ToString(), ",", true)) {
        sb.SetLength(sb.Length() - 1);
      }

      columns = ValueHelper.Split(sb.ToString(), ",");

      ColumnList<TreeNode> column = new ColumnList<TreeNode>();
      for (int i = 0; i < columns.Length; i++) {
        // '[Name]' becomes 'Name' before it is split into a path.
        if (ValueHelper.StartsWith(columns[i], "[", true) && ValueHelper.EndsWith(columns[i], "]", true)) {
          columns[i] = columns[i].Substring(1, columns[i].Length - 2);
        }
        //include a subEntityPrefix if there is one ex. Address_Line1 where Address is the prefix
        AddPath(column, ValueHelper.Split(columns[i], "_"), "", "");
      }

      ColumnList<TreeNode> docsList = !useEntities ? parser.GetEntities() : entities;
      MergeNodes(column, docsList, 0);
      /*******************************XMLBuilding END****************************/
      /*******************************PropBagBuilding START****************************/
      ColumnList<TreeNode> aggregate = new ColumnList<TreeNode>();
      // When isnormalupdate is set, line properties are grouped by lineIndex so that several
      // fields of one line merge as a single tree.
      SafeDictionary<int, ColumnList<TreeNode>> lineitems = new SafeDictionary<int, ColumnList<TreeNode>>();
      //Selecting the field for update or Insert operations in the flatview 
      for (int j = 0; j < Parameters.GetCount("property"); j++) {
        string property = Parameters.GetAt("property", j);
        string propertyvalue = Parameters.GetAt("propertyvalue", j);
        string propertytype = ValueHelper.Coalesce(Parameters.GetAt("propertytype", j), "string");

        // For 'TxnTaxDetail_TaxLineAggregate', the value '<Row>..</Row>' becomes
        // '<Root><TxnTaxDetail><TaxLine>..</TaxLine></TxnTaxDetail></Root>': the outer parts wrap
        // the value and the last part replaces Row.
        if (propertytype.ToUpper().Equals("AGGREGATE")) {
          //For a generic aggregate parse property and readjust value to inlcude inner tags
          string origProp = property;
          if (property.IndexOf("Aggregate") > 0) {
            property = StringUtil.SubstringRange(property, 0, property.IndexOf("Aggregate"));
            var parts = ValueHelper.SplitParts(property, true, '_');
            for (int l = parts.Length - 1; l > -1; l--) {
              if (l != parts.Length - 1) {
                propertyvalue = "<" + parts[l] + ">" + propertyvalue + "</" + parts[l] + ">";
              }
              else
                origProp = parts[l];
            }
          }
          propertyvalue = propertyvalue.Replace("<Row>", "<" + origProp + ">");
          propertyvalue = propertyvalue.Replace("</Row>", "</" + origProp + ">");
          propertyvalue = "<Root>" + propertyvalue + "</Root>";

          // Among top-level nodes named exactly as the property, earlier duplicates are removed so
          // only the last remains, and it is emptied before the parsed aggregate is merged into
          // it.
          int lowestDepthIndex = -1;

          for (int i = 0; i < column.Count(); i++) {
            TreeNode colNode = column.Get(i);
            if (colNode.Name.Equals(property)) {
              if (lowestDepthIndex > -1) {
                column.RemoveAt(lowestDepthIndex);
                i--;
              }

              lowestDepthIndex = i;
            }
          }

          if (lowestDepthIndex > -1) {
            TreeNode foundNode = column.Get(lowestDepthIndex);
            foundNode.ChildNodes.Clear();
            foundNode.Value = "";
          }

          InvoiceResponseParser aggReader = new InvoiceResponseParser(Context);
          aggReader.Parse("", "Root", propertyvalue);

          ColumnList<TreeNode> agg = aggReader.GetEntities();
          MergeAggregate(column, agg, property);
        }

        // For 'Line#2', a parser-based update that is not a normal update keeps the suffix, giving
        // modProperty 'Line#2' and its own indexed node; otherwise the suffix is dropped and
        // lineIndex becomes 2. Only the segments before '#' are rebuilt into modProperty.
        if (property.IndexOf("#") > 0) {
          var parts = ValueHelper.Split(StringUtil.SubstringRange(property, 0, property.IndexOf("#")), "_");
          string modProperty = "";
          for (int i = 0; i < parts.Length; i++) {
            if (i > 0)
              modProperty += "_";

            modProperty += parts[i];

            if (IsKnownEntity(parts[i])) {
              if (!useEntities && !ValueHelper.ToBool(Parameters.Get("isnormalupdate"), false))
                modProperty += StringUtil.SubstringFrom(property, property.IndexOf("#"));
              else
                lineIndex = ValueHelper.ToInt(StringUtil.SubstringFrom(property, property.IndexOf("#") + 1), 0);
              
              AddPath(aggregate, StringUtil.Split(modProperty, "_"), "", "aggregate");
            }
          }
          property = modProperty;
        }

        if (!propertytype.ToUpper().Equals("AGGREGATE")) {
          // With useEntities, a line property is built into its own tree and merged straight into
          // the skeleton, with a positive lineIndex choosing the Line node.
          if (useEntities && ValueHelper.StartsWith(property, "Line", true)) { //this is a line item
            ColumnList<TreeNode> lineItem = new ColumnList<TreeNode>();
            AddPath(lineItem, StringUtil.Split(property, "_"), propertyvalue, propertytype);
            MergeAggregate(column, lineItem, property);
          }
          else {
            // A Line property without '#' reuses the lineIndex left by an earlier property, so it
            // joins that line's group.
            if (ValueHelper.ToBool(Parameters.Get("isnormalupdate"), false) && ValueHelper.StartsWith(property, "Line", true)) {
              ColumnList<TreeNode> lineItem = lineitems.ContainsKey(lineIndex) ? lineitems.Get(lineIndex) : new ColumnList<TreeNode>();
              AddPath(lineItem, StringUtil.Split(property, "_"), propertyvalue, propertytype);
              lineitems.Put(lineIndex, lineItem);
            }
            else
              AddPath(aggregate, StringUtil.Split(property, "_"), propertyvalue, propertytype);
          }
        }
      }

      // Each grouped line is matched by Id to an existing Line node, and an Id that no Line has
      // throws.
      KeyEnumerator keys = lineitems.Keys();
      while (keys.MoveNext()) MergeLineItem(column, lineitems.Get((int)keys.GetCurrent()));

      StripIndices(aggregate);
      MergeNodes(column, aggregate, 1);
      /*******************************PropBagBuilding END****************************/
      /******************************XML Output START********************************/
      output.Append(WriteXml(column, "    "));
      /******************************XML Output END***********************************/
      return output.ToString();
    }


    /// <summary>
    /// Writes the parsed entities back out without the first top-level entity whose path ends in a
    /// node holding value: for path 'Line_Id' and value '3', that is the first Line with an Id
    /// child of 3. If none match, nothing is removed.
    /// </summary>
    protected internal string RemoveMatchingRows(InvoiceResponseParser parser, string value, string path) {
      RequestBuilder sb = new RequestBuilder();
      ColumnList<TreeNode> entities = parser.GetEntities();
      var parts = ValueHelper.SplitParts(path, true, "_");
      for (int i = 0; i < entities.Count(); i++) {
        if (this.MatchesPath(entities.Get(i), parts, 0, value)) {
          entities.RemoveAt(i);
          break;
        }
      }
      sb.Append(WriteXml(entities, "    "));
      String result = sb.ToString();
      return result;
    }

    /// <summary>
    /// True when node names follow path from depth onward and the node at the last segment holds
    /// exactly value; children are tried in order until one matches.
    /// </summary>
    private bool MatchesPath(TreeNode node, string[] path, int depth, string value) {
      bool m = false;
      if (path[depth].Equals(node.Name)) {
        if (depth == path.Length - 1) {
          if (value.Equals(node.Value)) m = true;
        }
        else {
          for (int i = 0; i < node.ChildNodes.Count() && !m; i++) {
            m = this.MatchesPath(node.ChildNodes.Get(i), path, depth + 1, value);
          }
        }
      }
      return m;
    }

    /// <summary>
    /// Works like BuildUpdateXml but without an existing record: the skeleton is filled only from
    /// properties, merged in mode 0, and entityname is read from Parameters.
    /// </summary>
    protected internal string BuildQueryXml() {
      /*******************************XMLBuilding START****************************/
      //settings.IncludeColumns
      RequestBuilder xml = new RequestBuilder();
      string[] columns = ValueHelper.Split(Parameters.Get("includecolumns"), ",");
      RequestBuilder sb = new RequestBuilder();
      for (int i = 0; i < columns.Length; i++) {
        if (columns[i].EndsWith("Aggregate")) {
          string template = columns[i];
          template = StringUtil.SubstringRange(template, 0, columns[i].IndexOf("Aggregate"));
          string subEntityPrefix = "";
          if (template.IndexOf("_") > 0) {
            subEntityPrefix = StringUtil.SubstringRange(template, 0, template.LastIndexOf("_") + 1);
            template = StringUtil.SubstringRange(template, template.LastIndexOf("_") + 1, template.Length);
          }
          columns[i] = BuildColumnList(Parameters.Get("entityname"), template, subEntityPrefix);
        }
        sb.Append(columns[i] + ",");
      }

      columns = ValueHelper.Split(sb.ToString(), ",");
      ColumnList<TreeNode> column = new ColumnList<TreeNode>();
      for (int x = 0; x < columns.Length; x++) {
        String kind = "";
        // A dot marks an attribute: 'CurrencyRef.name' becomes path CurrencyRef_name with kind
        // 'attr'.
        if (columns[x].Contains(".")) {
          kind = "attr";
          columns[x] = columns[x].Replace(".", "_");
        }
        //include a subEntityPrefix if there is one ex. Address_Line1 where Address is the prefix
        AddPath(column, ValueHelper.Split(columns[x], "_"), "", kind);
      }
      /*******************************XMLBuilding END****************************/
      /*******************************PropBagBuilding START****************************/
      ColumnList<TreeNode> aggregate = new ColumnList<TreeNode>();
      //Selecting the field for update or Insert operations in the flatview 
      for (int j = 0; j < Parameters.GetCount("property"); j++) {
        string property = Parameters.GetAt("property", j);
        string propertyvalue = Parameters.GetAt("propertyvalue", j);
        string propertytype = ValueHelper.Coalesce(Parameters.GetAt("propertytype", j), "string");
        //Excluding AutoInvoice as it is specific to Aggregate
        if (!ValueHelper.EqualsIgnoreCase(property, "autoinvoice")) {
          if (propertytype.ToUpper().Equals("GUID")) {
            // 'abc|xyz' becomes 'abc'; a value that starts or ends with '|' is kept whole.
            if (propertyvalue.IndexOf("|") > 0 && !propertyvalue.EndsWith("|")) {
              propertyvalue = StringUtil.SubstringRange(propertyvalue, 0, propertyvalue.IndexOf("|"));
            }
          }
          else if (propertytype.ToUpper().Equals("AGGREGATE"))//parse for an aggregate type
          {
            //For a generic aggregate parse property and readjust value to inlcude inner tags
            if (property.IndexOf("Aggregate") > 0)
              property = StringUtil.SubstringRange(property, 0, property.IndexOf("Aggregate"));

            var origProp = property;
            var parts = ValueHelper.SplitParts(property, true, '_');
            for (int l = parts.Length - 1; l > -1; l--) {
              if (l != parts.Length - 1) {
                propertyvalue = "<" + parts[l] + ">" + propertyvalue + "</" + parts[l] + ">";
              }
              else
                origProp = parts[l];
            }
            propertyvalue = propertyvalue.Replace("<Row>", "<" + origProp + ">");
            propertyvalue = propertyvalue.Replace("</Row>", "</" + origProp + ">");
            propertyvalue = "<Root>" + propertyvalue + "</Root>";

            InvoiceResponseParser aggReader = new InvoiceResponseParser(Context);
            aggReader.Parse("", "Root", propertyvalue);

            ColumnList<TreeNode> agg = aggReader.GetEntities();
            // An aggregate value that parses to no nodes leaves the skeleton unchanged.
            if (agg.Count() > 0) {
              MergeAggregate(column, agg, property);
            }
          }

          // Here the '#index' suffix always stays on known entities, so each indexed occurrence
          // gets its own node until StripIndices runs.
          if (property.IndexOf("#") > 0) {
            var parts = ValueHelper.Split(StringUtil.SubstringRange(property, 0, property.IndexOf("#")), "_");
            string modProperty = "";
            for (int i = 0; i < parts.Length; i++) {
              if (i > 0)
                modProperty += "_";

              modProperty += parts[i];

              if (IsKnownEntity(parts[i])) {
                modProperty += StringUtil.SubstringFrom(property, property.IndexOf("#"));
                AddPath(aggregate, StringUtil.Split(modProperty, "_"), "", "aggregate");
              }
            }
            property = modProperty;
          }
          if (!propertytype.ToUpper().Equals("AGGREGATE")) {
            AddPath(aggregate, StringUtil.Split(property, "_"), propertyvalue, propertytype);
          }
        }
      }
      StripIndices(aggregate);
      MergeNodes(column, aggregate, 0);
      /*******************************PropBagBuilding END****************************/
      /******************************XML Output START********************************/
      xml.Append(WriteXml(column, "    "));
      /******************************XML Output END***********************************/
      String result = xml.ToString();
      return result;
    }

    /// <summary>
    /// Writes nodes with CRLF line endings and indents children two more spaces. A node with a
    /// value writes only that escaped value and ignores its children. A node without a value
    /// appears only if its children produce output, so empty skeleton columns vanish even when they
    /// carry attributes. A node with no name contributes only its content.
    /// </summary>
    private string WriteXml(ColumnList<TreeNode> nodes, string indent) {
      RequestBuilder xml = new RequestBuilder();
      for (int i = 0; i < nodes.Count(); i++) {
        RequestBuilder element = new RequestBuilder();
        TreeNode node = nodes.Get(i);
        if (!ValueHelper.IsNullOrEmpty(node.Name)) {
          element.Append(indent + "<" + node.Name);
          for (int j = 0; j < node.Attributes.Count(); j++) {
            TreeNode attribute = node.Attributes.Get(j);
            element.Append(" " + attribute.Name + "=\"" + ValueHelper.EscapeXml(attribute.Value) + "\"");
          }
          element.Append(">");
        }
        if (!ValueHelper.IsNullOrEmpty(node.Value))
          element.Append(ValueHelper.EscapeXml(node.Value));
        else {
          string output = WriteXml(node.ChildNodes, indent + "  ");
          if (!ValueHelper.IsNullOrEmpty(output))
            element.Append("\r\n" + output + indent);
          else element = new RequestBuilder();
        }
        if (!(ValueHelper.IsNullOrEmpty(node.Name) || element.Length() <= 0)) element.Append("</" + node.Name + ">\r\n");
        xml.Append(element);
      }
      String result = xml.ToString();
      return result;
    }

    /// <summary>
    /// Descends one underscore segment per call: for 'Line_SalesItemLineDetail' it finds a Line in
    /// target and in source, then recurses on their children with 'SalesItemLineDetail'. At the
    /// last segment it replaces the matched target node with the source nodes.
    /// </summary>
    private void MergeAggregate(ColumnList<TreeNode> target, ColumnList<TreeNode> source, string path) {
      bool match = false;
      ColumnList<TreeNode> l = null;
      ColumnList<TreeNode> m = null;
      string property = path;
      if (path.IndexOf("_") > 0) {
        property = StringUtil.SubstringRange(path, 0, path.IndexOf("_"));
        path = StringUtil.SubstringRange(path, path.IndexOf("_") + 1, path.Length);
      }
      else {
        property = path;
        path = "";
      }
      for (int j = 0; j < target.Count(); j++) {
        // A positive lineIndex selects the n-th node, assuming same-named nodes are consecutive:
        // with lineIndex 3 and the first Line at 5, j becomes 7. Setting -1 afterwards limits this
        // to one jump.
        if (lineIndex > 0 && property.Equals(target.Get(j).Name)) {
          j += lineIndex - 1;
          lineIndex = -1;//Adjust for consecutive lines that don't respect indices
        }

          TreeNode aNode = target.Get(j);
        if (property.Equals(aNode.Name)) {
          if (path.Equals("")) {
            if (property.Equals("TaxLine")) {
              ReplaceTaxLines(target, source, j);
            }
            else {
              // The matched node is removed, and each source node is passed to target.c at
              // positions from j onward.
              target.RemoveAt(j);
              for (int i = 0; i < source.Count(); i++) {
                target.c(j++, source.Get(i));
              }
            }
          }
          else {
            //Verify if the aggregate object is for a line item
            if (!(Parameters.GetCount("lineid") > 0 && !lineMatched && !ClaimLineId(aNode.ChildNodes))) {
              l = aNode.ChildNodes;
              lineMatched = true;
            }
            else
              continue;
          }
          match = true;
          break;
        }
      }

      // The last same-named source node supplies the children to recurse into.
      if (!path.Equals("") && match) {
        match = false;
        for (int i = 0; i < source.Count(); i++) {
          TreeNode bNode = source.Get(i);
          if (property.Equals(bNode.Name)) {
            m = bNode.ChildNodes;
          }
        }
      }
      if (l != null && m != null) {
        match = true;
        MergeAggregate(l, m, path);
        lineMatched = false;
      }

      // Throws when a target node was claimed but source had no counterpart; with no target match
      // and nothing claimed, the call does nothing.
      if (!match && lineMatched)
        throw new OperationNotFoundException("Unable to recognize Aggregate column. Please verify that the scheme fits the QuickBooks Online model.");
    }

    /// <summary>
    /// Acts only if source contains a TaxLine. It then drops every TaxLine (any case) in target
    /// from start onward and appends the source TaxLines at the end; earlier nodes and source nodes
    /// with other names are left out of the change.
    /// </summary>
    private void ReplaceTaxLines(ColumnList<TreeNode> target, ColumnList<TreeNode> source, int start) {
      bool hasTaxline = false;
      for (int i = 0; i < source.Count(); i++) {
        if (ValueHelper.EqualsIgnoreCase(source.Get(i).Name, "TaxLine")) {
          hasTaxline = true;
          break;
        }
      }

      if (hasTaxline) {
        for (int i = start; i < target.Count();) {
          if (ValueHelper.EqualsIgnoreCase(target.Get(i).Name, "Taxline"))
            target.RemoveAt(i);
          else
            i += 1;
        }

        for (int i = 0; i < source.Count(); i++) {
          if (ValueHelper.EqualsIgnoreCase(source.Get(i).Name, "TaxLine"))
            target.Add(source.Get(i));
        }
      }
    }

    /// <summary>
    /// Uses the Id or TxnId found under the first node of lineItem to pick the Line in column with
    /// the same Id, then copies values into it. Without an Id nothing happens; an Id that no Line
    /// has throws.
    /// </summary>
    private void MergeLineItem(ColumnList<TreeNode> column, ColumnList<TreeNode> lineItem) {
      ColumnList<TreeNode> lineNodes = lineItem.Get(0).ChildNodes;
      string lineId = this.FindId(lineNodes);
      if (!ValueHelper.IsNullOrEmpty(lineId)) {
        bool match = false;

        for (int i = 0; i < column.Count(); i++) {
          if (ValueHelper.EqualsOrdinal(column.Get(i).Name, "Line")) {
            ColumnList<TreeNode> existingLine = column.Get(i).ChildNodes;
            if (ValueHelper.EqualsOrdinal(lineId, this.FindId(existingLine))) {
              match = true;
              this.CopyValues(existingLine, lineNodes);
              column.Get(i).ChildNodes = existingLine;
              break;
            }
        }
      }
        if (!match)
          throw new OperationNotFoundException("Unable to recognize Line Item. Kindly verify the LineId.");
      }
    }

    /// <summary>
    /// Depth-first search that returns the value of the first Id or TxnId node, or null if there is
    /// none.
    /// </summary>
    private string FindId(ColumnList<TreeNode> nodes) {
      string s = null;
      for (int i = 0; i < nodes.Count(); i++) {
        if (nodes.Get(i).Name.Equals("Id") || nodes.Get(i).Name.Equals("TxnId")) {
          s = nodes.Get(i).Value;
          break;
      }
        else if (nodes.Get(i).ChildNodes.Count() > 0) {
          s = this.FindId(nodes.Get(i).ChildNodes);
          if (s != null) break;
      }
      }
      return s;
    }

    /// <summary>
    /// Copies values onto existing nodes by exact name, recursing where both sides have children.
    /// Id and TxnId are never overwritten, and update nodes with no existing counterpart are
    /// dropped.
    /// </summary>
    private void CopyValues(ColumnList<TreeNode> existing, ColumnList<TreeNode> updates) {
      foreach (TreeNode cursor in existing) {
        foreach (TreeNode update in updates) {
          if (cursor.ChildNodes.Count() > 0 && update.ChildNodes.Count() > 0 && ValueHelper.EqualsOrdinal(cursor.Name, update.Name))
            this.CopyValues(cursor.ChildNodes, update.ChildNodes);
          else if (ValueHelper.EqualsOrdinal(cursor.Name, update.Name) && !ValueHelper.InArray(new String[] { "Id", "TxnId" }, cursor.Name, false))
            cursor.Value = update.Value;
        }
      }
    }

    /// <summary>
    /// Looks only at the first child named id (any case) and returns true for the first lineid
    /// parameter that equals its value and has not been claimed for this record id. The claim goes
    /// into SeenIds, so a repeat call for the same line returns false.
    /// </summary>
    private bool ClaimLineId(ColumnList<TreeNode> nodes) {
      foreach (TreeNode cursor in nodes) {
        if (ValueHelper.EqualsIgnoreCase(cursor.Name, "id")) {
          for (int i = 0; i < Parameters.GetCount("lineid"); i++) {
            if (!SeenIds.Contains(Parameters.Get("id") + ":" + cursor.Value) && ValueHelper.EqualsIgnoreCase(cursor.Value, Parameters.GetAt("lineid", i))) {
              SeenIds.Add(Parameters.Get("id") + ":" + cursor.Value);
              return true;
            }
          }
          break;
        }
      }

      return false;
    }
    #endregion private

    #region GetResponse Wrappers
    /// <summary>
    /// Sends with content type application/xml and timeout -1.
    /// </summary>
    protected internal string Execute(ResponseCapture capture, string action, string resource, AttributeTable attributes, string payload, string options, bool flag) {
      string response = ExecuteWithContentType(capture, action, resource, attributes, payload, options, flag, "application/xml");
      return response;
    }

    protected internal string ExecuteWithContentType(ResponseCapture capture, string action, string resource, AttributeTable attributes, string payload, string options, bool flag, string contentType) {
      string response = ExecuteWithTimeout(capture, action, resource, attributes, payload, options, flag, contentType, -1);
      return response;
    }

    /// <summary>
    /// Sets the timeout on the request before every send, replacing any earlier value.
    /// </summary>
    protected internal string ExecuteWithTimeout(ResponseCapture capture, string action, string resource, AttributeTable attributes, string payload, string options, bool flag, string contentType, int timeout) {
      capture.Stream.SetTimeout(timeout);
      string response = Sender.SendRequest(capture, action, resource, attributes, payload, options, flag, contentType);
			return response;
    }

    /// <summary>
    /// Returns -1, the same timeout the wrappers pass by default; subclasses may override it.
    /// </summary>
    protected internal virtual int GetDefaultTimeout() {
      int y = -1;
      return y;
    }

    #endregion GetResponse Wrappers
    #endregion BuildRequest
    #region ByteArrayOutputStream

    /// <summary>
    /// Collects the response body: a RequestExecutor over an HttpRequest calls back into this
    /// object, which acts only on binary chunks and ignores the parsing callbacks.
    /// </summary>
    public sealed class ResponseCapture : IAuthHandler, IBinaryChunkHandler {

      public HttpRequest Stream;
      public RequestExecutor Parser;

      public ResponseCapture(OperationContext context, DataRecord record) : this(context, record, null) { }

      private ChunkBuffer buffer = new ChunkBuffer();

      private IAuthHandler listener;

      /// <summary>
      /// First LoggingException raised while buffering; after it, data chunks are ignored and
      /// Complete rethrows it.
      /// </summary>
      private LoggingException error;

      public ResponseCapture(OperationContext context, DataRecord record, IAuthHandler handler) {
        Stream = new HttpRequest(record, AttributeFormatter.GetRequestConnection(context));
        Parser = new RequestExecutor(Stream);
        Parser.SetHandler(this);
        this.listener = handler;
      }

      public void SetListener(IAuthHandler handler) {
        this.listener = handler;
      }

      /// <summary>
      /// Closes the executor and rethrows any stored error; otherwise it sets the buffer length to
      /// 0, so GetText or GetBytes must be called before this.
      /// </summary>
      public void Complete() {
        Parser.Close();

        if (error != null) {
          throw error;
        }
        buffer.SetLength(0);
      }

      public string GetText() {
        string s = buffer.GetText();
        return s;
      }

      public byte[] GetBytes() {
        byte[] bytes = buffer.GetBytes();
        return bytes;
      }

      #region Implemented Interface Functions
      public void OnStartTag(int b, string d) { }

      public void OnAttributeValue(string b, int d, string l) { }

      public void OnComment(int b, string d) { }

      public void OnEndOfLine(int b) { }

      public void OnProcessingInstruction(int b, string d) { }

      public void OnEntityRef(string b, string d) { }

      public void OnNamespace(int b, string d, string l) { }

      public void OnSetValue(string b, bool[] d) { }

      public void OnBeginAttribute(string b, string d, string l, string m, string q, bool r) { }

      public void OnBinaryData(byte[] b, string d, string l, string m, bool[] q) { }

      public void OnError(string b) { }

      public void OnEndElement(int b) { }

      public void OnStartElement(string b, int d, string l) { }


      /// <summary>
      /// Passes every chunk to the listener, which must also implement IChunkListener for the cast,
      /// and buffers only chunks of type 1.
      /// </summary>
      public void OnBinaryChunk(int type, Int64 offset, int length, byte[] data) {
        if (this.listener != null) {
          ((IChunkListener)this.listener).ReceiveChunk(type, offset, length, data);
        }

        if (type == 1 && error == null) {
          try {
            // Under a limit other than -1, an append that would overflow first removes data.Length
            // bytes from the front: limit 10 with 8 bytes buffered and a 4-byte chunk leaves 4
            // bytes, then 8.
            if (buffer.Length() + data.Length > Stream.GetResponseLimit() && Stream.GetResponseLimit() != -1) {
              buffer.Remove(0, data.Length);
            }
            buffer.Append(data);
          } catch (LoggingException q) {
            error = q;
          }
        }
      }

      /// <summary>
      /// Clears the error and buffer and builds a new executor on the same Stream, so one capture
      /// can be reused for another request.
      /// </summary>
      public void Reset() {
        error = null;
        buffer = new ChunkBuffer();
        Parser = new RequestExecutor(Stream);
        Parser.SetHandler(this);
      }
      #endregion
    }
    #endregion ByteArrayOutputStream
  }
}
