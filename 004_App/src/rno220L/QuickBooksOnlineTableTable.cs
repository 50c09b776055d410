/*
 * Turns XML response events into output rows and runs three related remote operations. In uSd, s
 * and W are called with each element name: s extends path and W trims it again. Between them, lp
 * collects text into buffer, and W files that text into row values, line items or a nested
 * aggregate tree. Rows go out through SetValue and WriteValue into q. Paging state comes from
 * QueryResponse attributes, and P must be called after parsing to flush the last row and rethrow
 * any stored error. uSB replays results gathered through sY. uSO and uSm each send a single
 * request.
 */
using System;
using System.Transactions;

namespace rno220L {
 /// <summary>
 /// Keeps all parse state in fields, so one instance handles one response; errors are stored in
 /// error rather than thrown, letting parsing run to the end.
 /// </summary>
 internal class uSd:uEX,ud{

  internal ENu cop=new ENu();

  /// <summary>
  /// Column entries for the current row (or batch item), cleared after each emitted row.
  /// </summary>
  private CdL<uSS> values=new CdL<uSS>();
  /// <summary>
  /// Tree of nodes for the aggregate being read; aggregateLevel is how many of its levels are
  /// currently open.
  /// </summary>
  private CdL<uSS> aggregateNodes=new CdL<uSS>();
  private CBu rowAttributes=new CBu();
  /// <summary>
  /// One node per line element of the current row; W adds that line's columns as its children.
  /// </summary>
  private CdT lineItems=new CdT();
  private uSS currentNode=null;

  /// <summary>
  /// Text since the last start or end element; s and the end of W reset it, and lp stops appending
  /// once error is set.
  /// </summary>
  private string buffer="";
  private string rootPath="";
  private string rowElement="";
  private string path="";
  private string aggregateName="";
  private string aggregatePath="";
  private string attrName="";
  private string attrType="";
  private string lineElement="";
  private string lineFilter="";
  private string lineIdElement="";

  private string lineIdColumn="LineId";

  private System.Exception error=null;
  /// <summary>
  /// -1 means no limit; every check treats limit&lt;1 as unlimited.
  /// </summary>
  private int limit=-1;
  private int rowCount=0;
  /// <summary>
  /// Start position of the next page, set here from page+chunkSize and later from
  /// startPosition+maxResults.
  /// </summary>
  private int nextStart=1;
  private int startPosition=1;
  private int depth=0;
  private int aggregateDepth=0;
  private int aggregateLevel=0;
  private int chunkSize=500;
  private int totalCount=0;
  /// <summary>
  /// Stays 0 until a QueryResponse start tag is seen; comparing it with chunkSize tells whether the
  /// page was full and another may follow.
  /// </summary>
  private int maxResults=0;

  private bool rowReady=false;
  private bool inAggregate=false;
  private bool rowsEmitted=false;

  private bool hideLineTotals=false;

  public uSd(CwN context):base(){
   q=context;
   q.Aq().Aj(true);
   q.Aq().Ag(rowAttributes);
   if(!hi.tz(q.Bh("limit"))&&limit==-1)
    limit=hi.to(q.Bh("limit"));
   if(!hi.tz(q.Bh("chunksize")))
    chunkSize=hi.to(q.Bh("chunksize"));
   // With page=501 and chunkSize=500, nextStart becomes 1001 and rowCount starts at 501, so limit
   // counts rows of earlier pages too.
   if(!hi.tz(q.Bh("page"))){
    nextStart=hi.to(q.Bh("page"))+chunkSize;
    rowCount=hi.to(q.Bh("page"));
   }
   if(!hi.tz(q.Bh("hidelinetotals")))
    hideLineTotals=hi.ML(q.Bh("hidelinetotals"),false);
   // Overwrites the "LineId" default even when the setting is empty.
   lineIdColumn=q.Bh("collectionidname");
  }

  public void H(string root,string row){
   rootPath=root;
   rowElement=row;
   cop.Q(this);
   cop.k(false);
   cop.b(false);
  }

  private bool isBatch=false;

  /// <summary>
  /// isBatch is read before parsing because s and W branch on it. After t(xml), rowReady is cleared
  /// in batch mode, since W has already written each batch item, so P does not emit a row again.
  /// </summary>
  public void H(string root,string row,string xml){
   isBatch=hi.ML(q.Al().Al("isBatchOperation"),false);
   H(root,row);
   t(xml);
   if(isBatch)
    rowReady=false;
   P();
  }

  public void t(string xml){
   cop.YN(xml);
  }

  /// <summary>
  /// Must run after parsing: it flushes a row still waiting, then rethrows a stored error, wrapping
  /// non-EL exceptions in an EL with code "xml".
  /// </summary>
  public void P(){
   if(rowReady)
    EmitRow();
   if(error!=null){
    if(error is EL)
     throw(EL)error;
    else
     throw new EL("xml",hi.bH(error));
   }
   // Taken only when no row was emitted, the limit was not reached and maxResults equals
   // chunkSize. A full page whose rows were all dropped (for example by hidelinetotals) still
   // yields a record carrying nextpageoverride.
   if(!(rowsEmitted||(rowCount>=limit&&limit>=1)||maxResults!=chunkSize)){
    q.jm("nextpageoverride",""+nextStart);
    if(attributeCount<rowAttributes.d()){
     hi.t(rowAttributes);
     attributeCount=rowAttributes.d();
    }
    q.AO();
    q.Aq().Ag(rowAttributes);
   }
  }

  /// <summary>
  /// Failures are stored in error, not thrown, so the caller sees them only when P runs.
  /// </summary>
  public void lp(string text){
   try{
    if(error==null&&buffer!=null)
     buffer+=text;
   }
   catch(System.Exception ex){
    buffer="";
    error=ex;
   }
  }

  /// <summary>
  /// Ignored; only lp feeds buffer.
  /// </summary>
  public void lE(string text){}
  public void lV(string text){}

  public void lq(int index,string text){}
  public void lW(string name,string[] items){}

  /// <summary>
  /// Filled while reading BatchItemResponse Fault Error Message and Detail; the item counts as
  /// failed only when both were seen, and both flags reset after each item.
  /// </summary>
  private string batchErrorMessage="";
  private string batchErrorDetail="";
  private bool hasBatchErrorMessage=false;

  private bool hasErrorMessage=false;
  private bool hasErrorDetail=false;
  private string errorMessage="";
  private string errorDetail="";
  private bool hasBatchErrorDetail=false;
  public void lB(string text){}
  public void lA(string text){}
  public void lh(string text){}
  public void ls(string name,string value){}
  public void lO(string name,string value){}

  /// <summary>
  /// Start-element handler. It extends path, clears buffer and takes the name and type attributes
  /// for use when the element closes.
  /// </summary>
  public void s(string uri,string qName,string name,bool empty){

   // A code or element attribute on any element adds an ErrorStatusCode or ErrorStatusElement
   // entry to the current row.
   string code=cop.YG("code");
   string element=cop.YG("element");
   if(!hi.tz(code))
    values.Add(new uSS("ErrorStatusCode",code,attrName,attrType));
   if(!hi.tz(element))
    values.Add(new uSS("ErrorStatusElement",element,attrName,attrType));

   path=path+"/"+StripPrefix(name);
   buffer="";
   attrName=cop.YG("name");
   attrType=cop.YG("type");

   // Non-batch rows are emitted lazily: a row marked ready is written when the next row element
   // starts, or else by P.
   if(path.Equals(rootPath+"/"+rowElement)){
    if(rowReady&&!isBatch){
     EmitRow();
     rowReady=false;
    }
   }

   depth++;

   // Example: startPosition=1 and maxResults=500 give nextStart=501. A parse failure goes to
   // error.
   if(name.Equals("QueryResponse")){
    try{
     for(int i=0;i<cop.C();i++){
      if(cop.H(i).Equals("startPosition"))
       startPosition=hi.to(cop.a(i));
      else if(cop.H(i).Equals("totalCount"))
       totalCount=hi.to(cop.a(i));
      else if(cop.H(i).Equals("maxResults"))
       maxResults=hi.to(cop.a(i));
     }
     nextStart=startPosition+maxResults;
    }
    catch(System.Exception ex){
     error=ex;
    }

   }

   // A start tag outside the open aggregate's path closes that aggregate. Its tree is serialized,
   // wrapped in an element named aggregateName plus "Aggregate", and stored as one column of that
   // name.
   if(inAggregate&&!path.Equals(rootPath+"/"+rowElement)&&!path.StartsWith(aggregatePath)){
    string xml=SerializeNodes(aggregateNodes,"  ");
    if(!hi.tz(xml))
     xml="<"+aggregateName+"Aggregate>\r\n"+xml+"</"+aggregateName+"Aggregate>";
    values.Add(new uSS(aggregateName+"Aggregate",xml,attrName,attrType));
    aggregateLevel=0;
    aggregateNodes.Clear();
    inAggregate=false;
    aggregateName="";
   }
   // When lineElement is set, only start tags directly under the row element open a new line item,
   // and aggregate tracking is skipped inside the row.
   if(!hi.tz(lineElement)&&path.StartsWith(rootPath+"/"+rowElement)){
    if(path.Equals(rootPath+"/"+rowElement+"/"+lineElement))
     lineItems.Add(new uSS(name));
   }
   else{
    // An element accepted by base.C starts an aggregate rooted at a "Row" node. Its depth and path
    // are recorded so W and s can tell when it ends; deeper elements push child nodes.
    if((!inAggregate||path.Equals(aggregatePath))&&base.C(name)){
     aggregateDepth=depth;
     aggregateName=name;
     aggregatePath=path;
     inAggregate=true;
     PushNode("Row");
    }
    else if(inAggregate){
     PushNode(name);
    }
   }
  }

  /// <summary>
  /// End-element handler. Batch and non-batch error fields are checked before path is trimmed, so
  /// the Contains tests see the closing element's own path.
  /// </summary>
  public void W(string uri,string qName,string name,bool empty){

      if (isBatch)
      {
          if (path.Contains("/BatchItemResponse/Fault/Error/Message"))
          {
              this.hasBatchErrorMessage = true;
              this.batchErrorMessage = this.buffer;
          }
          if (path.Contains("/BatchItemResponse/Fault/Error/Detail"))
          {
              this.hasBatchErrorDetail = true;
              this.batchErrorDetail = this.buffer;
          }

          // A closing element whose parent path matches rootPath (via hi.MH) ends one batch item,
          // which is written at once instead of waiting for P.
          if (hi.MH(CBK.N(path, 0, path.LastIndexOf("/")), rootPath))
          {
              if ((hasBatchErrorMessage&&hasBatchErrorDetail))
              {
                  values.Add(new uSS("Success", "false", attrName, attrType));
                  values.Add(new uSS("ErrorMessage", batchErrorMessage, attrName, attrType));
                  values.Add(new uSS("ErrorDescription", batchErrorDetail, attrName, attrType));
              }
              else
              {
                  values.Add(new uSS("Success", "true", attrName, attrType));
              }
              hasBatchErrorDetail = false;
              hasBatchErrorMessage = false;

              try
              {
                  // With line items, BatchNumberOfLineItems counts children named lineIdElement
                  // across all lines. Each such child sets lineIdColumn after all row values and
                  // is followed by q.AO(), so 3 lines of which 2 carry an id give a count of 2 and
                  // two calls.
                  bool hasLines = lineItems.G() > 0;
                  if (hasLines)
                  {
                      int lineCount = 0;
                      int lineIndex = 0;
                      for (; lineIndex < lineItems.G(); lineIndex++)
                      {
                          uSS line = ((uSS)lineItems.H(lineIndex));
                          for (int childIndex = 0; childIndex < line.H.C(); childIndex++)
                          {
                              uSS child = line.H.G(childIndex);
                              if (child.U.Equals(lineIdElement))
                              {
                                  lineCount++;
                              }
                          }
                      }
                      values.Add(new uSS("BatchNumberOfLineItems", hi.ta(lineCount), "", ""));

                      for (int lineNo = 0; lineNo < lineItems.G(); lineNo++)
                      {
                          for (int index = 0; index < values.C(); index++)
                          {
                              uSS item = values.G(index);
                              if (item.U.Equals("Id") && !hi.tz(lineElement))
                              {
                                  string id = item.g;
                                  SetValue(q.Bh("entityname") + "Id", id);
                              }
                              else
                              {
                                  SetValue(item.U, item.g);
                              }
                              if (item.U.EndsWith("Ref"))
                              {
                                  if (!hi.tz(item.cog))
                                  {
                                      SetValue(item.U + "_Name", item.cog);
                                  }
                                  if (!hi.tz(item.l))
                                  {
                                      SetValue(item.U + "_Type", item.l);
                                  }
                              }
                          }
                          uSS line = ((uSS)lineItems.H(lineNo));
                          for (int childIndex = 0; childIndex < line.H.C(); childIndex++)
                          {
                              uSS child = line.H.G(childIndex);
                              if (child.U.Equals(lineIdElement))
                              {
                                  WriteValue(lineIdColumn, child.g, false);
                                  q.AO();
                              }
                          }

                      }
                  }
                  else
                  {
                      for (int index = 0; index < values.C(); index++)
                      {
                          uSS item = values.G(index);
                          if (item.U.Equals("Id") && !hi.tz(lineElement))
                          {
                              string id = item.g;
                              SetValue(q.Bh("entityname") + "Id", id);
                          }
                          else
                          {
                              SetValue(item.U, item.g);
                          }
                          if (item.U.EndsWith("Ref"))
                          {
                              if (!hi.tz(item.cog))
                              {
                                  SetValue(item.U + "_Name", item.cog);
                              }
                              if (!hi.tz(item.l))
                              {
                                  SetValue(item.U + "_Type", item.l);
                              }
                          }
                      }
                      q.AO();
                  }
                  aggregateNodes.Clear();
                  lineItems.Clear();
                  values.Clear();
                  // Marks output as produced so P does not add a next-page record.
                  rowsEmitted = true;
              }
              catch (EL ex)
              {
                  error = ex;
              }

          }
      }
      else
      {
          try
          {
              if (path.Contains("/Fault/Error/Message"))
              {
                  errorMessage = buffer;
                  hasErrorMessage = true;
              }
              if (path.Contains("/Fault/Error/Detail"))
              {
                  errorDetail = buffer;
                  hasErrorDetail = true;
              }

              // Non-batch responses use this when a child of rootPath closes, writing its values
              // with a Success flag built from any Fault message and detail seen so far.
              if (hi.MH(CBK.N(path, 0, path.LastIndexOf("/")), rootPath ))
              {
                  if (hasErrorMessage&&hasErrorDetail)
                  {
                      values.Add(new uSS("Success", "false", attrName, attrType));
                      values.Add(new uSS("ErrorMessage", errorMessage, attrName, attrType));
                      values.Add(new uSS("ErrorDescription", errorDetail, attrName, attrType));
                  }
                  else
                  {
                      values.Add(new uSS("Success", "true", attrName, attrType));
                  }
                  for (int index = 0; index < values.C(); index++)
                  {
                      uSS item = values.G(index);
                      SetValue(item.U, item.g);
                  }
                  q.AO();
              }

          }
          catch (EL ex)
          {
              error = ex;
          }
      }

      // Path is trimmed only after the checks above; the checks below see the parent path.
      path=CBK.N(path,0,path.LastIndexOf("/"));
   depth--;

   // An ErrorDesc inside /RestResponse/Error becomes an EL with code "500", rethrown by P.
   if(path.Equals("/RestResponse/Error")&&name.Equals("ErrorDesc"))
    error=new EL("500",buffer);

   // Inside an aggregate, the closing tag's text goes to the deepest open node, found by the same
   // walk PushNode uses. Closing the aggregate element itself only pops the "Row" root.
   if(inAggregate){
    if(name.Equals(aggregateName))
     this.PopNode("Row");
    else{
     uSS node=aggregateNodes.v();
     if(aggregateLevel!=0){
      for(int level=0;level<aggregateLevel-1;level++)
       node=node.H.v();
     }
     node.g=buffer;
     if(!hi.tz(this.attrName))
      node.cog=this.attrName;
     if(!hi.tz(this.attrType))
      node.l=this.attrType;
     this.PopNode(name);
    }
   }
   else{
    // In line mode, columns inside the line element go to the newest line item; otherwise columns
    // anywhere under the row go to values, named by ColumnName.
    if(!hi.tz(lineElement)&&(path.StartsWith(rootPath+"/"+rowElement+"/"+lineElement)||(path.Equals(rootPath+"/"+rowElement)&&lineElement.Equals(name)))){
     uSS line=(uSS)lineItems.M();
     line.H.Add(new uSS(ColumnName(name),buffer,attrName,attrType));
    }
    else{
     if(path.StartsWith(rootPath+"/"+rowElement))
      values.Add(new uSS(ColumnName(name),buffer,attrName,attrType));
    }
   }

   // The row is ready when the row element closes under rootPath without line mode, or when a line
   // element closes in line mode.
   if(path.Equals(rootPath)&&name.Equals(rowElement)&&hi.tz(lineElement))
    rowReady=true;
   else{
    if(!hi.tz(lineElement)&&path.StartsWith(rootPath)&&lineElement.Equals(name))
     rowReady=true;
   }

   // Depth is decremented before this check. If the aggregate started at depth 4, closing it
   // leaves depth 3 (not below 3); closing its parent leaves depth 2, which serializes the
   // aggregate.
   if(inAggregate){
    if(depth<this.aggregateDepth-1){
     string xml=SerializeNodes(aggregateNodes,"");
     if(!hi.tz(xml))
      xml="<"+aggregateName+"Aggregate>\r\n"+xml+"</"+aggregateName+"Aggregate>";
     values.Add(new uSS(PrefixedName(aggregateName+"Aggregate",path+"/"+name),xml,attrName,attrType));
     aggregateLevel=0;
     aggregateNodes.Clear();
     inAggregate=false;
     aggregateName="";
    }
   }
   // Values gathered under a child of rootPath that did not produce a ready row are dropped, so
   // they cannot leak into the next row.
   if(path.Equals(rootPath)&&!rowReady&&values.C()>0){
    values.Clear();
   }
   buffer="";
   attrName="";
   attrType="";
  }

  private string ColumnName(string name){
   string column=PrefixedName(name,"");
   return column;
  }

  /// <summary>
  /// Names nested below the row element are prefixed with their path below the row, passed through
  /// hi.Az with "/" and "_" and joined by an underscore. At exactly the row path no prefix is
  /// added.
  /// </summary>
  private string PrefixedName(string name,string fullPath){
   string column=StripPrefix(name);
   string result;
   if(fullPath.Equals(""))
    fullPath=path;
   if(fullPath.Length>(rootPath+"/"+rowElement).Length){
    column=hi.Az(CBK.b(fullPath,(rootPath+"/"+rowElement).Length+1),"/","_")+"_"+column;
   }
   result=column;
   return result;
  }

  private void SetValue(string name,string value){
   WriteValue(name,value,true);
  }

  /// <summary>
  /// Does nothing once error is set. Values outside aggregates, except columns ending in
  /// "Aggregate", pass through hi.du before q.jm.
  /// </summary>
  private void WriteValue(string name,string value,bool flag){
   try{
    if(error==null){
     if(!inAggregate&&!name.EndsWith("Aggregate"))
      value=hi.du(value);
     if(flag)
      q.jm(name,value);
     else
      q.jm(name,value);
    }
   }
   catch(System.Exception ex){
    error=ex;
   }
  }

  private int attributeCount=0;

  /// <summary>
  /// In line mode each line item becomes its own output record repeating every row value, while
  /// rowCount counts rows, not lines. Without line mode the row is one record.
  /// </summary>
  private void EmitRow(){
   try{
    if(error==null){
     if(!hi.tz(lineElement)){
      rowCount++;
      int lineNumber=1;
      for(int i=0;i<lineItems.G();i++){
       string id="";
       bool include=true;
       bool hasLineId=false;
       string lineType="Line";
       uSS line=(uSS)lineItems.H(i);

       for(int j=0;j<values.C();j++){
        uSS item=values.G(j);
        if(item.U.Equals("Id")){
         id=item.g;
         SetValue(q.Bh("entityname")+"Id",id);
        }
        SetValue(item.U,item.g);
        if(item.U.EndsWith("Ref")){
         if(!hi.tz(item.cog))
          SetValue(item.U+"_Name",item.cog);
         if(!hi.tz(item.l))
          SetValue(item.U+"_Type",item.l);
        }
       }

       for(int j=0;j<line.H.C();j++){
        uSS item=line.H.G(j);
        if(item.U.Equals(lineIdElement)){
         // When lineFilter is set, a line whose id differs from it is excluded and its columns are
         // not written.
         if(!hi.tz(lineFilter)&&!item.g.Equals(lineFilter)){
          include=false;
         }
         if(include){
          hasLineId=true;
          WriteValue(lineIdColumn,item.g,false);
         }
        }
        else if(item.U.EndsWith("DetailType")&&!hi.tz(item.g)){
         lineType=item.g;
         if(lineType.EndsWith("Detail"))
          lineType=CBK.N(lineType,0,lineType.IndexOf("Detail"));
        }
        if(include){
         SetValue(item.U,item.g);
         if(item.U.EndsWith("Ref")||item.U.Equals("Line_DepositLineDetail_Entity")){
          if(!hi.tz(item.cog))
           SetValue(item.U+"_Name",item.cog);
          if(!hi.tz(item.l))
           SetValue(item.U+"_Type",item.l);
         }
        }
       }

       if((rowCount<=limit||limit<1)&&include){
        if(!hasLineId){
         WriteValue(lineIdColumn,lineType+" "+lineNumber,false);
         WriteValue("Line_Id",lineType+" "+lineNumber++,false);
        }
        // With hidelinetotals on, lines lacking an id are dropped and Clear is called on
        // q.Aq().AA() instead.
        if(hasLineId||!hideLineTotals){
         // rows@next is written only while under the limit and when the page was full:
         // maxResults=500 with chunkSize=500 writes it, maxResults=120 does not.
         if((rowCount<limit||limit<1)&&maxResults>=chunkSize){
          q.jm("rows@next",""+nextStart);
         }
         // hi.t runs only when rowAttributes has grown since the last time, tracked by
         // attributeCount.
         if(attributeCount<rowAttributes.d()){
          hi.t(rowAttributes);
          attributeCount=rowAttributes.d();
         }
         q.AO();
         q.Aq().Ag(rowAttributes);
         rowsEmitted=true;
        }
        else
         q.Aq().AA().Clear();
       }
       else
        q.Aq().AA().Clear();

      }
     }
     else{
      for(int j=0;j<values.C();j++){
       uSS item=values.G(j);
       SetValue(item.U,item.g);
       if(item.U.EndsWith("Ref")){
        if(!hi.tz(item.cog))
         SetValue(item.U+"_Name",item.cog);
        if(!hi.tz(item.l))
         SetValue(item.U+"_Type",item.l);
       }
      }
      if(rowCount<limit||limit<1){
       rowCount++;
       if((rowCount<limit||limit<1)&&maxResults>=chunkSize){
        q.jm("rows@next",""+nextStart);
       }
       if(attributeCount<rowAttributes.d()){
        hi.t(rowAttributes);
        attributeCount=rowAttributes.d();
       }
       q.AO();
       q.Aq().Ag(rowAttributes);
       rowsEmitted=true;
      }
      else
       q.Aq().AA().Clear();
     }
    }
   }
   catch(System.Exception ex){
    error=ex;
   }
   // Cleared even after a failure, so the next row starts empty.
   lineItems.Clear();
   values.Clear();
  }

  /// <summary>
  /// At level 0 a new top-level node is added; otherwise the node reached by walking
  /// aggregateLevel-1 levels gets the new child.
  /// </summary>
  private void PushNode(string name){
   uSS node;
   int level;
   if(aggregateLevel==0)
    aggregateNodes.Add(new uSS(name));
   else{
    node=aggregateNodes.v();
    for(level=0;level<aggregateLevel-1;level++)
     node=node.H.v();
    node.H.Add(new uSS(name));
   }
   aggregateLevel++;
  }

  /// <summary>
  /// Only lowers the level, so the next push attaches to the parent level.
  /// </summary>
  private void PopNode(string name){
   aggregateLevel--;
  }

  /// <summary>
  /// Recursive serializer: a node with text writes it, otherwise its children are written with two
  /// more spaces of indent. Nodes with an empty U emit no tags, and the first "Row" node without
  /// children stops the whole loop, skipping any later siblings.
  /// </summary>
  private string SerializeNodes(CdL<uSS> nodes,string indent){
   CBB builder=new CBB();
   for(int i=0;i<nodes.C();i++){
    uSS node=nodes.G(i);
    if(!hi.tz(node.U)&&node.U.Equals("Row")&&node.H.C()==0)
     break;
    else{
     string tag;
     if(!hi.tz(node.U)){
      tag=node.U;
      if(!hi.tz(node.cog))
       tag=tag+" name=\""+node.cog+"\"";
      if(!hi.tz(node.l))
       tag=tag+" type=\""+node.l+"\"";
      builder.AR(indent+"<"+tag+">");
     }
     if(!hi.tz(node.g))
      builder.AR(node.g);
     else{
      string inner=SerializeNodes(node.H,indent+"  ");
      if(!hi.tz(inner))
       builder.AR("\r\n"+inner+indent);
     }
     if(!hi.tz(node.U))
      builder.AR("</"+node.U+">\r\n");
    }

   }
   string result=builder.ToString();
   return result;
  }

  /// <summary>
  /// Names containing a colon are cut after the first colon via CBK.b; others are returned as is.
  /// </summary>
  private string StripPrefix(string name){
   string result;
   if(name.IndexOf(":")!=-1)
    result=CBK.b(name,name.IndexOf(":")+1);
   else
    result=name;
   return result;
  }

  /// <summary>
  /// A non-empty value switches the handler into line mode.
  /// </summary>
  public void e(string element){
   lineElement=element;
  }

  public void o(string element){
   lineIdElement=element;
  }
 }


 /// <summary>
 /// Runs inner through context.WE with a copy of the connection options plus
 /// FROMRECORDCOUNTER=true. It then replays each result that sY collected into results.
 /// </summary>
 internal class uSB:gj,LK{
  private gj inner;

  private YaZ<CRg> results=new YaZ<CRg>();
  public uSB(gj inner){
   this.inner=inner;
  }

  public void sj(CwN context){
   CRg options=Yaj.r();
   hi.ge(context.Al(),options,false);
   options.gn("FROMRECORDCOUNTER","true");
   context.WE(inner,options,this);
   foreach(CRg result in results.i()){
    // Results without a success value are skipped. "true" sets @affectedrows to 1 and logs the id;
    // "false" logs the status code, element, message and description.
    if(!hi.tz(result.Al("success"))){
     context.Aq().As(null);
     context.Aq().Aj(result.AV());
     string[] names=result.AE();
     for(int i=0;i<names.Length;i++){
      string name=names[i];
      for(int j=0;j<result.Aq(name);j++)
       context.Aq().WX(name,result.gF(name,j),j);
     }
     CBB status=new CBB();
     if(hi.MH(result.Al("success"),"true")){
      context.Aq().gn("@affectedrows","1");
      status.AR("status: true [id = ").AR(result.Al("id")).AR("]").AR("\n");
     }
     else if(hi.MH(result.Al("success"),"false"))
      status.AR("status: ").AR(result.Al("success")).AR(" [").AR(result.Al("errorstatuscode")).AR("] [").AR(result.Al("errorstatuselement")).AR("] ").AR(result.Al("errormessage")).AR(". ").AR(result.Al("errordescription")).AR("\n");
     // Logging happens only with a logfile and verbosity of 3 or more; logging failures are
     // swallowed.
     if(!hi.tz(context.Bh("logfile"))&&hi.MG(context.Bh("verbosity"),1)>=3){
      try{
       hi.Y(context,hi.bI(status.ToString()),context.Bh("logfile"),false,true);
      }
      catch(System.Exception){ }
     }
     context.AO();
    }
   }
  }

  public string Ol(){
   string result=null;
   return result;
  }

  /// <summary>
  /// Only appends; the results are read in sj after context.WE returns.
  /// </summary>
  public void sY(CRg result){
   results.Add(result);
  }
 }


 internal class uSO:uEX,gj{

  /// <summary>
  /// The session is closed in finally, even when the request or parsing throws.
  /// </summary>
  public void sj(CwN context){
   q=context;
   uEX.nO session=new uEX.nO(q.Al());
   try{
    Reconnect(session);
   }
   finally{
    session.J();
   }
  }

  private void Reconnect(uEX.nO session){
   string response="";

   x(true);
   string url="https://appcenter.intuit.com/api/v1/connection/reconnect";
   response=E(session,"GET",url,new CBu(),q.Bh("qbedition"),"",true);

   // Written as a constant whatever the response contains.
   long expiresIn=15552000L;
   q.jm("expiresin",""+expiresIn);

   ENu reader=new ENu();
   try{
    reader.YN(response);
    reader.YL("/ReconnectResponse/OAuthToken");
    q.jm("oauthaccesstoken",reader.i());
    reader.YL("/ReconnectResponse/OAuthTokenSecret");
    q.jm("oauthaccesstokensecret",reader.i());
    q.AO();
   }
   catch(System.Exception){
    string message="";
    try{
     reader.YL("/ReconnectResponse/ErrorMessage/");
     message=reader.i();
    }
    catch(System.Exception){ }
    try{
     reader.YL("/PlatformResponse/ErrorMessage/");
     message=reader.i();
    }
    catch(System.Exception){ }
    if(hi.tz(message))
     message=response;
    throw new hh("Invalid response or error detected when attempting to renew the Access Token: "+message);
   }

  }

  public string Ol(){
   string result="";
   return result;
  }
 }

 internal class uSm:uEX,gj{
  public void sj(CwN context){
   q=context;

   x(true);

   uEX.nO session=new uEX.nO(q.Al());

   try{
    // CustomBaseURL, when set, replaces the sandbox or production base entirely; the realm and
    // invoice id fill the {0} and {1} slots.
    string url=hi.ML(q.Bh("usesandbox"),false)?"https://sandbox-quickbooks.api.intuit.com":"https://quickbooks.api.intuit.com";
    url=hi.tz(q.Bh("CustomBaseURL"))?url:q.Bh("CustomBaseURL");
    url=url+hi.Ps("/v3/company/{0}/invoice/{1}/send",new string[]{q.Bh("realmid"),q.Bh("InvoiceId")});
    if(!hi.tz(q.Bh("EmailAddress")))
     url=url+"?sendTo="+q.Bh("EmailAddress");
    b(session,"POST",url,new CBu(),q.Bh("qbedition"),"",true,"application/json");
    // Reached only when b returns without throwing.
    q.jm("status","Success");
    q.AO();
   }
   finally{
    session.J();
   }

  }

  public string Ol(){
   string result="";
   return result;
  }
 }
}
