/*
 * Feeds an XML query response to an event reader and turns it into rows on the operation context.
 * QueryResponseParser builds a slash-joined path of the open elements and gathers element text
 * into three places: row-level fields, line items, and nested aggregate trees. It writes these as
 * context attributes and then commits each row. Outside batch mode a row is flushed when the next
 * row element starts, or by CheckPage after the input is read; batch items commit when a direct
 * child of the root ends. Failures in callbacks are stored in one error field and rethrown by
 * CheckPage, and ErrorMessages provides a shared instance for building LoggingException values and
 * looking up localized text.
 */
using System;
using System.Data.Common;
using System.Data.SqlTypes;
using System.IO;

namespace App.Channels
{
  /// <summary>
  /// Error source handed to ErrorBuilder, holding a string table of localized text keyed by the
  /// original message.
  /// </summary>
  internal class ErrorMessages : ErrorBase {
    private SafeDictionary<String,String> messages = null;

    protected internal ErrorMessages() {
      this.messages = new SafeDictionary<String,String>();
    }

    /// <summary>
    /// Builds the exception through ErrorBuilder with the shared Instance as its source, so every
    /// error made here uses the same message table.
    /// </summary>
    public static LoggingException CreateError(String code, String message, params Object[] args) {
      LoggingException error = ErrorBuilder.CreateError(Instance, code, message, args);
      return error;
    }

    /// <summary>
    /// Returns the message unchanged unless language equals ErrorBuilder.S and the table has a
    /// non-empty entry for it, in which case that entry is returned; language must not be null
    /// because Equals is called on it.
    /// </summary>
    public String Localize(String language, String message) {
      String result = message;
      String localized, value;
      bool skip = !language.Equals(ErrorBuilder.S);
      if (!skip) {
        localized = messages.Get(message);
        skip = ValueHelper.IsNullOrEmpty(localized);
        if (!skip) {
          result = localized;
        }
      }
      value = result;
      return value;
    }
    /// <summary>
    /// Single shared instance, created at type initialization and used by CreateError.
    /// </summary>
    public static ErrorMessages Instance = new ErrorMessages();
  }

  /// <summary>
  /// Implements the reader's handler interface; lineElement and idElement are read by the
  /// callbacks, so SetFilterElement and SetIdElement must run before BeginParse.
  /// </summary>
  internal class QueryResponseParser : XmlRequestBuilder, IResponseHandler {
    /// <summary>
    /// Event reader that drives the handler methods below once StartParsing registers this instance
    /// with it.
    /// </summary>
    internal ErrorResponse Reader = new ErrorResponse();
    /// <summary>
    /// Name/value nodes collected for the current row; cleared after each flush or batch commit.
    /// </summary>
    private ColumnList<TreeNode> fields = new ColumnList<TreeNode>();
    /// <summary>
    /// Top-level nodes of the aggregate being built; nested elements hang below the last one.
    /// </summary>
    private ColumnList<TreeNode> aggregateNodes = new ColumnList<TreeNode>();
    /// <summary>
    /// Attribute table attached to every new current row; attributeCount tracks how many of its
    /// entries have been announced through ValueHelper.OnNamesAdded.
    /// </summary>
    private AttributeTable attributes = new AttributeTable();
    /// <summary>
    /// One node per line element of the current row, each holding that line's child values.
    /// </summary>
    private IRowValues lineItems = new IRowValues();
    /// <summary>
    /// Character data of the element being read; reset on each start and end.
    /// </summary>
    private String text = "";
    private String rootPath = "";
    private String rowElement = "";
    /// <summary>
    /// Local names of open elements, e.g. "/A/B/Row" while inside Row under root "/A/B".
    /// </summary>
    private String currentPath = "";
    private String aggregateName = "";
    private String aggregatePath = "";
    private String attrName = "";
    private String attrType = "";
    private String lineElement = "";
    private String lineFilter = "";
    private String idElement = "";
    private String collectionIdName = "LineId";
    private System.Exception error = null;
    /// <summary>
    /// -1 means no limit, since every limit check also requires limit &gt;= 1.
    /// </summary>
    private int limit = -1;
    private int rowCount = 0;
    /// <summary>
    /// Start position for the next request, published as rows@next or nextpageoverride.
    /// </summary>
    private int nextPage = 1;
    private int startPosition = 1;
    /// <summary>
    /// depth counts open elements, aggregateDepth is the depth of the aggregate's root element, and
    /// nodeLevel is how deep the open aggregate node sits.
    /// </summary>
    private int depth = 0;
    private int aggregateDepth = 0;
    private int nodeLevel = 0;
    private int chunkSize = 500;
    private int totalCount = 0;
    private int maxResults = 0;
    /// <summary>
    /// rowPending is set when a row or line element ends and cleared by flushing; rowWritten stops
    /// CheckPage from writing its paging-only row.
    /// </summary>
    private bool rowPending = false;
    private bool inAggregate = false;
    private bool rowWritten = false;
    private bool hideLineTotals = false;
    private int attributeCount = 0;
    private bool isBatch = false;
    private String batchErrorMessage = "";
    private String batchErrorDetail = "";
    private bool hasBatchMessage = false;
    private bool hasFaultMessage = false;
    private bool hasFaultDetail = false;
    private String faultMessage = "";
    private String faultDetail = "";
    private bool hasBatchDetail = false;
    
    /// <summary>
    /// Reads paging and output options from the context; chunksize is read before page so nextPage
    /// uses it. Example: page "101" with chunksize "500" gives nextPage 601 and rowCount 101, so
    /// rowCount starts at the page value when compared with limit.
    /// </summary>
    public QueryResponseParser(OperationContext context) {
      base.Context = context;
      // The current row is detached and given the shared attribute table before any value is
      // written to it.
      base.Context.GetCurrentRow().SetDetached(true);
      base.Context.GetCurrentRow().SetAttributes(attributes);
      bool skip = ValueHelper.IsNullOrEmpty(base.Context.GetValue("limit")) || this.limit != -1;
      if (!skip) {
        this.limit = ValueHelper.ParseInt(base.Context.GetValue("limit"));
      }
      skip = ValueHelper.IsNullOrEmpty(base.Context.GetValue("chunksize"));
      if (!skip) {
        chunkSize = ValueHelper.ParseInt(base.Context.GetValue("chunksize"));
      }
      skip = ValueHelper.IsNullOrEmpty(base.Context.GetValue("page"));
      if (!skip) {
        nextPage = ValueHelper.ParseInt(base.Context.GetValue("page")) + chunkSize;
        rowCount = ValueHelper.ParseInt(base.Context.GetValue("page"));
      }
      skip = ValueHelper.IsNullOrEmpty(base.Context.GetValue("hidelinetotals"));
      if (!skip) {
        hideLineTotals = ValueHelper.ToBool(base.Context.GetValue("hidelinetotals"), false);
      }
      skip = ValueHelper.IsNullOrEmpty(base.Context.GetValue("collectionidname"));
      if (!skip) {
        collectionIdName = base.Context.GetValue("collectionidname");
      }
    }
    
    /// <summary>
    /// Registers this parser as the reader's handler; whitespace is not reported and no document is
    /// kept.
    /// </summary>
    public void StartParsing(String root, String row) {
      rootPath = root;
      rowElement = row;
      this.Reader.SetHandler(this);
      this.Reader.SetReportWhitespace(false);
      this.Reader.SetKeepDocument(false);
    }
    
    /// <summary>
    /// isBatch is read before parsing because HandleElementEnd picks its whole path by it. For
    /// batches rowPending is cleared so CheckPage does not flush; batch rows are committed in
    /// HandleElementEnd.
    /// </summary>
    public void BeginParse(String root, String row, String xml) {
      isBatch = ValueHelper.ToBool(base.Context.GetInput().Get("isBatchOperation"), false);
      this.StartParsing(root, row);
      this.SetXmlInput(xml);
      bool skip = !isBatch;
      if (!skip) {
        rowPending = false;
      }
      this.CheckPage();
    }

    public void SetXmlInput(String xml) {
      this.Reader.Read(xml);
    }
    
    /// <summary>
    /// Flushes a pending row, then rethrows a stored error, passing a LoggingException through and
    /// wrapping anything else with code "xml". If no row was written, limit is not reached and
    /// maxResults equals chunkSize, it commits a row holding only nextpageoverride. Example:
    /// startPosition 1 and maxResults 500 with chunkSize 500 give "501".
    /// </summary>
    public void CheckPage() {
      bool skip = !rowPending;
      if (!skip) {
        this.FlushRow();
      }
      skip = error == null;
      if (!skip) {
        skip = !(error is LoggingException);
        if (!skip) {
          throw (LoggingException)error;
        }
        throw new LoggingException("xml", ValueHelper.GetMessage(error));
      }
      skip = rowWritten || (rowCount >= this.limit && this.limit >= 1 || maxResults != chunkSize);
      if (!skip) {
        base.Context.SetAttribute("nextpageoverride", String.Concat(nextPage));
        // New names are announced only when the table grew since the last announcement.
        skip = attributeCount >= attributes.Count();
        if (!skip) {
          ValueHelper.OnNamesAdded(attributes);
          attributeCount = attributes.Count();
        }
        base.Context.CommitRow();
        // The next current row gets the same attribute table so column names carry over.
        base.Context.GetCurrentRow().SetAttributes(attributes);
      }
    }

    /// <summary>
    /// Accumulates character data for the open element; once an error is stored text is ignored,
    /// and a failure while appending clears text and stores the error.
    /// </summary>
    public void AppendText(String value) {
      try {
        bool skip = error != null;
        if (!skip) {
          skip = text == null;
          if (!skip) {
            text += value;
          }
        }
      }
      catch (System.Exception ex) {
        text = "";
        error = ex;
      }
    }

    /// <summary>
    /// These reader callbacks do nothing; only element start, end and text feed the parser.
    /// </summary>
    public void OnStartElement(String name) {}

    public void OnEndElement(String name) {}

    public void OnProcessingError(int code, String message) {}

    public void OnStartElementAttributes(String name, String[] attributeList) {}

    public void OnEvdeFen(String data) {}

    public void OnComment(String comment) {}

    public void OnWhitespace(String whitespace) {}

    public void OnProcessingInstruction(String target, String data) {}

    public void OnEntityReference(String name, String value) {}

    /// <summary>
    /// Any element carrying code or element attributes adds ErrorStatusCode or ErrorStatusElement
    /// fields. The path then grows by the local name, and the name and type attributes are kept for
    /// the end handler.
    /// </summary>
    public void HandleElementStart(String namespaceUri, String name, String element, bool isEmpty) {
      String code = this.Reader.GetAttribute("code");
      String errorElement = this.Reader.GetAttribute("element");
      bool skip = ValueHelper.IsNullOrEmpty(code);
      if (!skip) {
        fields.Add(new TreeNode("ErrorStatusCode", code, attrName, attrType));
      }
      skip = ValueHelper.IsNullOrEmpty(errorElement);
      if (!skip) {
        fields.Add(new TreeNode("ErrorStatusElement", errorElement, attrName, attrType));
      }
      currentPath = currentPath + "/" + this.StripPrefix(element);
      text = "";
      attrName = this.Reader.GetAttribute("name");
      attrType = this.Reader.GetAttribute("type");
      // Outside batch mode, the start of a new row element is what flushes the previous row.
      skip = !currentPath.Equals(rootPath + "/" + rowElement);
      if (!skip) {
        skip = !rowPending || isBatch;
        if (!skip) {
          this.FlushRow();
          rowPending = false;
        }
      }
      // depth rises before the aggregate start below records it, so aggregateDepth is the
      // aggregate element's own depth.
      depth++;
      // QueryResponse attributes drive paging: startPosition 1 and maxResults 500 give nextPage
      // 501. A parse failure is stored rather than thrown.
      skip = !element.Equals("QueryResponse");
      if (!skip) {
        try {
          for (int i = 0; i < this.Reader.GetAttributeCount(); i++) {
            skip = !this.Reader.GetAttributeName(i).Equals("startPosition");
            if (!skip) {
              startPosition = ValueHelper.ParseInt(this.Reader.GetAttributeValue(i));
            }
            else {
              skip = !this.Reader.GetAttributeName(i).Equals("totalCount");
              if (!skip) {
                totalCount = ValueHelper.ParseInt(this.Reader.GetAttributeValue(i));
              }
              else {
                skip = !this.Reader.GetAttributeName(i).Equals("maxResults");
                if (!skip) {
                  maxResults = ValueHelper.ParseInt(this.Reader.GetAttributeValue(i));
                }
              }
            }
          }
          nextPage = startPosition + maxResults;
        }
        catch (System.Exception ex) {
          error = ex;
        }
      }
      // A start outside the aggregate's path, other than a new row, ends the aggregate: its tree
      // is serialized with two-space indent, wrapped in NameAggregate tags and added as a field.
      skip = !inAggregate || currentPath.Equals(rootPath + "/" + rowElement) || currentPath.StartsWith(aggregatePath);
      if (!skip) {
        String xml = this.SerializeNodes(aggregateNodes, "  ");
        skip = ValueHelper.IsNullOrEmpty(xml);
        if (!skip) {
          xml = "<" + aggregateName + "Aggregate>\r\n" + xml + "</" + aggregateName + "Aggregate>";
        }
        fields.Add(new TreeNode(aggregateName + "Aggregate", xml, attrName, attrType));
        this.nodeLevel = 0;
        aggregateNodes.Clear();
        inAggregate = false;
        aggregateName = "";
      }
      // Inside a row with a line element configured, only the line element itself opens a line
      // item; its children are attached in the end handler.
      skip = ValueHelper.IsNullOrEmpty(lineElement) || !currentPath.StartsWith(rootPath + "/" + rowElement);
      if (!skip) {
        skip = !currentPath.Equals(rootPath + "/" + rowElement + "/" + lineElement);
        if (!skip) {
          lineItems.Add(new TreeNode(element));
        }
      }
      else {
        // Otherwise a known entity starts an aggregate when none is open or when it reopens at
        // aggregatePath, with a "Row" node as root; other elements inside an open aggregate become
        // child nodes.
        skip = (inAggregate && (!inAggregate || !currentPath.Equals(aggregatePath))) || !this.IsKnownEntity(element);
        if (!skip) {
          this.aggregateDepth = depth;
          aggregateName = element;
          aggregatePath = currentPath;
          inAggregate = true;
          this.PushNode("Row");
        }
        else {
          skip = !inAggregate;
          if (!skip) {
            this.PushNode(element);
          }
        }
      }
    }

    /// <summary>
    /// Runs while currentPath still ends with the closing element; the path is trimmed only after
    /// the batch and fault checks.
    /// </summary>
    public void HandleElementEnd(String namespaceUri, String name, String element, bool isEmpty) {
      bool hasLines;
      int lineCount;
      // Batch mode records Fault/Error Message and Detail text under BatchItemResponse; an item's
      // result is written when a direct child of rootPath ends, compared case-insensitively.
      bool skip = !isBatch;
      if (!skip) {
        skip = !currentPath.Contains("/BatchItemResponse/Fault/Error/Message");
        if (!skip) {
          hasBatchMessage = true;
          batchErrorMessage = text;
        }
        skip = !currentPath.Contains("/BatchItemResponse/Fault/Error/Detail");
        if (!skip) {
          hasBatchDetail = true;
          batchErrorDetail = text;
        }
        skip = !ValueHelper.EqualsIgnoreCase(StringUtil.SubstringRange(currentPath, 0, currentPath.LastIndexOf("/")), rootPath);
        if (!skip) {
          // Success is "false" only when both message and detail were seen; both flags are reset
          // for the next item.
          skip = !hasBatchMessage || !hasBatchDetail;
          if (!skip) {
            fields.Add(new TreeNode("Success", "false", attrName, attrType));
            fields.Add(new TreeNode("ErrorMessage", batchErrorMessage, attrName, attrType));
            fields.Add(new TreeNode("ErrorDescription", batchErrorDetail, attrName, attrType));
          }
          else {
            fields.Add(new TreeNode("Success", "true", attrName, attrType));
          }
          hasBatchDetail = false;
          hasBatchMessage = false;
          try {
            // BatchNumberOfLineItems counts id children across all lines, and each id child
            // commits one row carrying all fields plus its id under collectionIdName. Example: two
            // lines with one id child each give count 2 and two rows.
            hasLines = lineItems.Count() > 0;
            skip = !hasLines;
            if (!skip) {
              lineCount = 0;
              for (int i = 0; i < lineItems.Count(); i++) {
                TreeNode line = (TreeNode)lineItems.Get(i);
                for (int j = 0; j < line.ChildNodes.Count(); j++) {
                  skip = !line.ChildNodes.Get(j).Name.Equals(idElement);
                  if (!skip) {
                    lineCount++;
                  }
                }
              }
              fields.Add(new TreeNode("BatchNumberOfLineItems", ValueHelper.ToInvariantString(lineCount), "", ""));
              for (int i = 0; i < lineItems.Count(); i++) {
                for (int j = 0; j < fields.Count(); j++) {
                  TreeNode field = fields.Get(j);
                  // With a line element set, the Id field is written under the entityname value
                  // plus "Id"; otherwise fields keep their own names.
                  skip = (!field.Name.Equals("Id") || ValueHelper.IsNullOrEmpty(lineElement));
                  if (!skip) {
                    String id = field.Value;
                    this.SetColumn(base.Context.GetValue("entityname") + "Id", id);
                  }
                  else {
                    this.SetColumn(field.Name, field.Value);
                  }
                  // Ref fields also get a _Name column from the node's name attribute and a _Type
                  // column from its type attribute, when present.
                  skip = !field.Name.EndsWith("Ref");
                  if (!skip) {
                    skip = ValueHelper.IsNullOrEmpty(field.Type);
                    if (!skip) {
                      this.SetColumn(field.Name + "_Name", field.Type);
                    }
                    skip = ValueHelper.IsNullOrEmpty(field.Path);
                    if (!skip) {
                      this.SetColumn(field.Name + "_Type", field.Path);
                    }
                  }
                }
                TreeNode line = (TreeNode)lineItems.Get(i);
                for (int j = 0; j < line.ChildNodes.Count(); j++) {
                  TreeNode child = line.ChildNodes.Get(j);
                  skip = !child.Name.Equals(idElement);
                  if (!skip) {
                    this.WriteValue(collectionIdName, child.Value, false);
                    base.Context.CommitRow();
                  }
                }
              }
            }
            else {
              // Without line items all fields go into one committed row.
              for (int j = 0; j < fields.Count(); j++) {
                TreeNode field = fields.Get(j);
                skip = !field.Name.Equals("Id") || ValueHelper.IsNullOrEmpty(lineElement);
                if (!skip) {
                  String id = field.Value;
                  this.SetColumn(base.Context.GetValue("entityname") + "Id", id);
                }
                else {
                  this.SetColumn(field.Name, field.Value);
                }
                skip = !field.Name.EndsWith("Ref");
                if (!skip) {
                  skip = ValueHelper.IsNullOrEmpty(field.Type);
                  if (!skip) {
                    this.SetColumn(field.Name + "_Name", field.Type);
                  }
                  skip = ValueHelper.IsNullOrEmpty(field.Path);
                  if (!skip) {
                    this.SetColumn(field.Name + "_Type", field.Path);
                  }
                }
              }
              base.Context.CommitRow();
            }
            // Buffers are cleared and rowWritten set so CheckPage adds no paging-only row; a
            // LoggingException here is kept for CheckPage.
            aggregateNodes.Clear();
            lineItems.Clear();
            fields.Clear();
            rowWritten = true;
          }
          catch (LoggingException ex) {
            error = ex;
          }
        }
      }
      else {
        // Outside batch mode, Fault/Error Message and Detail are recorded anywhere in the path,
        // and when any direct child of rootPath ends, Success fields are appended and every
        // collected field is committed as a row.
        try {
          skip = !currentPath.Contains("/Fault/Error/Message");
          if (!skip) {
            faultMessage = text;
            hasFaultMessage = true;
          }
          skip = !currentPath.Contains("/Fault/Error/Detail");
          if (!skip) {
            faultDetail = text;
            hasFaultDetail = true;
          }
          skip = !ValueHelper.EqualsIgnoreCase(StringUtil.SubstringRange(currentPath, 0, currentPath.LastIndexOf("/")), rootPath);
          if (!skip) {
            skip = !hasFaultMessage || !hasFaultDetail;
            if (!skip) {
              fields.Add(new TreeNode("Success", "false", attrName, attrType));
              fields.Add(new TreeNode("ErrorMessage", faultMessage, attrName, attrType));
              fields.Add(new TreeNode("ErrorDescription", faultDetail, attrName, attrType));
            }
            else {
              fields.Add(new TreeNode("Success", "true", attrName, attrType));
            }
            for (int j = 0; j < fields.Count(); j++) {
              TreeNode field = fields.Get(j);
              this.SetColumn(field.Name, field.Value);
            }
            base.Context.CommitRow();
          }
        }
        catch (LoggingException ex) {
          error = ex;
        }
      }
      // Pops the last path segment; the checks below see the parent path.
      currentPath = StringUtil.SubstringRange(currentPath, 0, currentPath.LastIndexOf("/"));
      depth--;
      // An ErrorDesc ending directly under /RestResponse/Error stores a 500 error with its text,
      // after which writes are skipped and CheckPage throws.
      skip = !currentPath.Equals("/RestResponse/Error") || !element.Equals("ErrorDesc");
      if (!skip) {
        error = new LoggingException("500", text);
      }
      // Closing the aggregate root pops the Row level. Other elements reach their open node by
      // descending nodeLevel-1 last children from the last top-level node, then store text, the
      // name attribute in Type and the type attribute in Path.
      skip = !inAggregate;
      if (!skip) {
        skip = !element.Equals(aggregateName);
        if (!skip) {
          this.PopNode("Row");
        }
        else {
          TreeNode node = aggregateNodes.Last();
          skip = this.nodeLevel == 0;
          if (!skip) {
            for (int j = 0; j < this.nodeLevel - 1; j++) {
              node = node.ChildNodes.Last();
            }
          }
          node.Value = text;
          skip = ValueHelper.IsNullOrEmpty(attrName);
          if (!skip) {
            node.Type = attrName;
          }
          skip = ValueHelper.IsNullOrEmpty(attrType);
          if (!skip) {
            node.Path = attrType;
          }
          this.PopNode(element);
        }
      }
      else {
        // With a line element, elements under it, or the line element closing at row level, become
        // children of the last line item with path-qualified names; other elements in the row
        // become row fields.
        if (!ValueHelper.IsNullOrEmpty(lineElement))
          skip = !currentPath.StartsWith(rootPath + "/" + rowElement + "/" + lineElement) && (!currentPath.Equals(rootPath + "/" + rowElement) || !lineElement.Equals(element));
        else {
          skip = true;
        }
        if (!skip) {
          TreeNode lastLine = (TreeNode)lineItems.Last();
          lastLine.ChildNodes.Add(new TreeNode(this.QualifyName(element), text, attrName, attrType));
        }
        else {
          skip = !currentPath.StartsWith(rootPath + "/" + rowElement);
          if (!skip) {
            fields.Add(new TreeNode(this.QualifyName(element), text, attrName, attrType));
          }
        }
      }
      // A row becomes pending when the row element closes with no line element, or when a line
      // element closes anywhere under rootPath.
      skip = !currentPath.Equals(rootPath) || !element.Equals(rowElement) || !ValueHelper.IsNullOrEmpty(lineElement);
      if (!skip) {
        rowPending = true;
      }
      else {
        skip = (ValueHelper.IsNullOrEmpty(lineElement) || !currentPath.StartsWith(rootPath) || !lineElement.Equals(element));
        if (!skip) {
          rowPending = true;
        }
      }
      // The aggregate finishes once its enclosing element closes. Example: aggregateDepth 4;
      // ending the aggregate leaves depth 3, not below 3, and ending its parent leaves depth 2, so
      // the tree is serialized with the parent path in the column name.
      skip = !inAggregate || !(depth < this.aggregateDepth - 1);
      if (!skip) {
        String xml = this.SerializeNodes(aggregateNodes, "");
        skip = ValueHelper.IsNullOrEmpty(xml);
        if (!skip) {
          xml = "<" + aggregateName + "Aggregate>\r\n" + xml + "</" + aggregateName + "Aggregate>";
        }
        fields.Add(new TreeNode(this.BuildColumnName(aggregateName + "Aggregate", currentPath + "/" + element), xml, attrName, attrType));
        this.nodeLevel = 0;
        aggregateNodes.Clear();
        inAggregate = false;
        aggregateName = "";
      }
      // Fields gathered at root level with no pending row are discarded.
      skip = (!currentPath.Equals(rootPath) || rowPending || (fields.Count() <= 0));
      if (!skip) {
        fields.Clear();
      }
      text = "";
      attrName = "";
      attrType = "";
    }

    /// <summary>
    /// Qualifies the name by the current path.
    /// </summary>
    private String QualifyName(String name) {
      String result = this.BuildColumnName(name, "");
      return result;
    }

    /// <summary>
    /// An empty path means currentPath. Segments after rootPath/rowElement are joined with
    /// underscores and prefixed: root "/A/B", row "Row", path "/A/B/Row/Line/Detail" and name
    /// "x:ItemRef" give "Line_Detail_ItemRef"; at row level the bare local name is returned.
    /// </summary>
    private String BuildColumnName(String name, String path) {
      String result = this.StripPrefix(name);
      String column;
      bool skip = !path.Equals("");
      if (!skip) {
        path = currentPath;
      }
      skip = path.Length <= (rootPath + "/" + rowElement).Length;
      if (!skip) {
        result = ValueHelper.Replace(StringUtil.SubstringFrom(path, (rootPath + "/" + rowElement).Length + 1), "/", "_") + "_" + result;
      }
      column = result;
      return column;
    }

    private void SetColumn(String name, String value) {
      this.WriteValue(name, value, true);
    }

    /// <summary>
    /// Writes nothing once an error is stored. Non-aggregate values go through
    /// ValueHelper.EmptyIfNull, while aggregate values and any value written during an open
    /// aggregate pass unchanged. Exceptions from SetAttribute are stored, not thrown.
    /// </summary>
    private void WriteValue(String name, String value, bool isColumn) {
      try {
        bool skip = error != null;
        if (!skip) {
          skip = inAggregate || name.EndsWith("Aggregate");
          if (!skip) {
            value = ValueHelper.EmptyIfNull(value);
          }
          base.Context.SetAttribute(name, value);
        }
      } catch (System.Exception ex) {
        error = ex;
      }
    }

    /// <summary>
    /// Writes the collected row to the context and commits it, or clears the row's values when
    /// filtered out or past limit; lineItems and fields are cleared afterwards even when an error
    /// is stored.
    /// </summary>
    private void FlushRow() {
      try {
        bool skip = error != null;
        if (!skip) {
          // With a line element each line becomes its own row repeating all row-level fields;
          // rowCount rises once per row element, not per line.
          skip = ValueHelper.IsNullOrEmpty(lineElement);
          if (!skip) {
            rowCount++;
            int lineNumber = 1;
            for (int i = 0; i < lineItems.Count(); i++) {
              String id = "";
              bool matches = true;
              bool hasLineId = false;
              String lineType = "Line";
              TreeNode line = (TreeNode)lineItems.Get(i);
              for (int j = 0; j < fields.Count(); j++) {
                TreeNode field = fields.Get(j);
                skip = !field.Name.Equals("Id");
                if (!skip) {
                  id = field.Value;
                  this.SetColumn(base.Context.GetValue("entityname") + "Id", id);
                }
                SetColumn(field.Name, field.Value);
                skip = !field.Name.EndsWith("Ref");
                if (!skip) {
                  skip = ValueHelper.IsNullOrEmpty(field.Type);
                  if (!skip) {
                    this.SetColumn(field.Name + "_Name", field.Type);
                  }
                  skip = ValueHelper.IsNullOrEmpty(field.Path);
                  if (!skip) {
                    this.SetColumn(field.Name + "_Type", field.Path);
                  }
                }
              }
              for (int j = 0; j < line.ChildNodes.Count(); j++) {
                TreeNode child = line.ChildNodes.Get(j);
                skip = !child.Name.Equals(idElement);
                if (!skip) {
                  // A non-empty lineFilter differing from the id value marks the line as not
                  // matching; later children are not written and the row's values are cleared.
                  skip = ValueHelper.IsNullOrEmpty(lineFilter) || child.Value.Equals(lineFilter);
                  if (!skip) {
                    matches = false;
                  }
                  skip = !matches;
                  if (!skip) {
                    hasLineId = true;
                    this.WriteValue(collectionIdName, child.Value, false);
                  }
                }
                else {
                  // A DetailType child names the line kind, cut at the first "Detail": "FooDetail"
                  // gives "Foo".
                  skip = !child.Name.EndsWith("DetailType") || ValueHelper.IsNullOrEmpty(child.Value);
                  if (!skip) {
                    lineType = child.Value;
                    skip = !lineType.EndsWith("Detail");
                    if (!skip) {
                      lineType = StringUtil.SubstringRange(lineType, 0, lineType.IndexOf("Detail"));
                    }
                  }
                }
                skip = !matches;
                if (!skip) {
                  this.SetColumn(child.Name, child.Value);
                  skip = (!child.Name.EndsWith("Ref") && !child.Name.Equals("Line_DepositLineDetail_Entity"));
                  if (!skip) {
                    skip = ValueHelper.IsNullOrEmpty(child.Type);
                    if (!skip) {
                      this.SetColumn(child.Name + "_Name", child.Type);
                    }
                    skip = ValueHelper.IsNullOrEmpty(child.Path);
                    if (!skip) {
                      this.SetColumn(child.Name + "_Type", child.Path);
                    }
                  }
                }
              }
              // Lines past limit or not matching are dropped by clearing the values.
              skip = rowCount > this.limit && this.limit >= 1 || !matches;
              if (!skip) {
                skip = hasLineId;
                if (!skip) {
                  this.WriteValue(collectionIdName, String.Concat(lineType, " ", lineNumber), false);
                  this.WriteValue("Line_Id", String.Concat(lineType, " ", lineNumber++), false);
                }
                // With hidelinetotals, lines without an id child are dropped instead of committed.
                skip = !hasLineId && hideLineTotals;
                if (!skip) {
                  // rows@next is written only while more rows may follow: limit not reached and
                  // maxResults at least chunkSize.
                  skip = rowCount >= this.limit && this.limit >= 1 || maxResults < chunkSize;
                  if (!skip) {
                    base.Context.SetAttribute("rows@next", String.Concat(nextPage));
                  }
                  skip = attributeCount >= attributes.Count();
                  if (!skip) {
                    ValueHelper.OnNamesAdded(attributes);
                    attributeCount = attributes.Count();
                  }
                  base.Context.CommitRow();
                  base.Context.GetCurrentRow().SetAttributes(attributes);
                  rowWritten = true;
                }
                else {
                  base.Context.GetCurrentRow().GetValues().Clear();
                }
              }
              else {
                base.Context.GetCurrentRow().GetValues().Clear();
              }
            }
          }
          else {
            // Without a line element the row is written once. Example with limit 10: at rowCount 9
            // the row is committed, rowCount becomes 10 and rows@next is omitted; the next row
            // finds 10 >= 10 and is cleared.
            for (int j = 0; j < fields.Count(); j++) {
              TreeNode field = fields.Get(j);
              SetColumn(field.Name, field.Value);
              skip = !field.Name.EndsWith("Ref");
              if (!skip) {
                skip = ValueHelper.IsNullOrEmpty(field.Type);
                if (!skip) {
                  this.SetColumn(field.Name + "_Name", field.Type);
                }
                skip = ValueHelper.IsNullOrEmpty(field.Path);
                if (!skip) {
                  this.SetColumn(field.Name + "_Type", field.Path);
                }
              }
            }
            skip = rowCount >= this.limit && this.limit >= 1;
            if (!skip) {
              rowCount++;
              skip = rowCount >= this.limit && this.limit >= 1 || maxResults < chunkSize;
              if (!skip) {
                base.Context.SetAttribute("rows@next", String.Concat(nextPage));
              }
              skip = attributeCount >= attributes.Count();
              if (!skip) {
                ValueHelper.OnNamesAdded(attributes);
                attributeCount = attributes.Count();
              }
              base.Context.CommitRow();
              base.Context.GetCurrentRow().SetAttributes(attributes);
              rowWritten = true;
            }
            else {
              base.Context.GetCurrentRow().GetValues().Clear();
            }
          }
        }
      }
      catch (System.Exception ex) {
        error = ex;
      }
      lineItems.Clear();
      fields.Clear();
    }

    /// <summary>
    /// At level 0 the node is a new top-level entry; deeper, it is appended to the open node found
    /// by descending nodeLevel-1 last children from the last top-level node. The level then rises
    /// by one.
    /// </summary>
    private void PushNode(String name) {
      TreeNode parent;
      bool skip = this.nodeLevel != 0;
      if (!skip) {
        aggregateNodes.Add(new TreeNode(name));
      }
      else {
        parent = aggregateNodes.Last();
        for (int i = 0; i < this.nodeLevel - 1; i++) {
          parent = parent.ChildNodes.Last();
        }
        parent.ChildNodes.Add(new TreeNode(name));
      }
      this.nodeLevel++;
    }

    /// <summary>
    /// Only the level drops; the node stays in the tree, so the next push at this level becomes its
    /// sibling.
    /// </summary>
    private void PopNode(String name) {
      this.nodeLevel--;
    }

    /// <summary>
    /// Writes nodes as indented XML with Type as an escaped name attribute and Path as an escaped
    /// type attribute. A valued node writes escaped text; otherwise its children follow on new
    /// lines two spaces deeper. A Row node with no children ends the list. Example: Row with child
    /// Name "A" at indent "" gives "&lt;Row&gt;\r\n
    /// &lt;Name&gt;A&lt;/Name&gt;\r\n&lt;/Row&gt;\r\n".
    /// </summary>
    private String SerializeNodes(ColumnList<TreeNode> nodes, String indent) {
      RequestBuilder builder = new RequestBuilder();
      for (int i = 0; i < nodes.Count(); i++) {
        TreeNode node = nodes.Get(i);
        bool skip = ValueHelper.IsNullOrEmpty(node.Name) || !node.Name.Equals("Row") || node.ChildNodes.Count() != 0;
        if (!skip) {
          break;
        }
        skip = ValueHelper.IsNullOrEmpty(node.Name);
        if (!skip) {          
          String tag = node.Name;
          skip = ValueHelper.IsNullOrEmpty(node.Type);
          if (!skip) {
            tag = tag + " name=\"" + ValueHelper.EscapeXml(node.Type) + "\"";
          }
          skip = ValueHelper.IsNullOrEmpty(node.Path);
          if (!skip) {
            tag = tag + " type=\"" + ValueHelper.EscapeXml(node.Path) + "\"";
          }
          builder.Append(indent + "<" + tag + ">");
        }
        skip = ValueHelper.IsNullOrEmpty(node.Value);
        if (!skip) {
          builder.Append(ValueHelper.EscapeXml(node.Value));
        }
        else {
          String inner = this.SerializeNodes(node.ChildNodes, indent + "  ");
          skip = ValueHelper.IsNullOrEmpty(inner);
          if (!skip) {
            builder.Append("\r\n" + inner + indent);
          }
        }
        skip = ValueHelper.IsNullOrEmpty(node.Name);
        if (!skip) {
          builder.Append("</" + node.Name + ">\r\n");
        }
      }
      String result = builder.ToString();
      return result;
    }

    /// <summary>
    /// Drops a namespace prefix up to the first colon: "x:Name" gives "Name".
    /// </summary>
    private String StripPrefix(String name) {
      String result;
      bool skip = name.IndexOf(":") == -1;
      if (!skip) {
        result = StringUtil.SubstringFrom(name, name.IndexOf(":") + 1);
      }
      else {
        result = name;
      }
      return result;
    }

    /// <summary>
    /// Line element name; empty means rows carry no line items.
    /// </summary>
    public void SetFilterElement(String element) {
      lineElement = element;
    }

    /// <summary>
    /// Child element whose value identifies a line and becomes collectionIdName.
    /// </summary>
    public void SetIdElement(String element) {
      idElement = element;
    }
  }
}
