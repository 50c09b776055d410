/*
 * Sends requests to a remote accounting REST API to reconnect an OAuth access token, email and
 * void invoices, update entities singly or as a batch, and upload file attachments as multipart
 * form data. It also holds an XML parser that turns a response into a tree of entity nodes, and a
 * CRC-32 checksum helper. Most command classes store the operation context, configure the
 * inherited request builder, build a URI from a host and the realm id, send the request through a
 * ResponseCapture and commit a result row. UpdateEntityCommand first wraps itself in
 * RecordCounterHandler, which reruns it with a FROMRECORDCOUNTER flag and turns each collected
 * record into an output row. Entity updates fetch the current entity, check whether it is
 * inactive, then POST XML built from the tree that InvoiceResponseParser produces.
 */
using System;
using System.IO;
using System.Xml.Serialization;
using System.Data.Common;
using System.Data.SqlClient;
using System.Net;

namespace App.Channels {
    //*****************************
    // CLASS: RecordCounterHandler
    //*****************************
    internal class RecordCounterHandler 
        : IExecutable
          , IBatchContext
        {
        /// <summary>
        /// Runs the wrapped command once, on a copy of the input that carries the FROMRECORDCOUNTER
        /// flag, and then turns each collected record into an output row. Records with an empty
        /// success value are skipped. For the others, the current row is filled from the record, a
        /// status line is built and optionally logged, and the row is committed.
        /// </summary>
        public void Execute(OperationContext context) { 
            DataRecord record = ReportFactory.CreateRecord();

            ValueHelper.CopyValues(context.GetInput(), record, false);

            // UpdateEntityCommand.Execute checks this flag. Without it, the inner command would
            // wrap itself in another RecordCounterHandler instead of doing the update.
            record.Set(FromRecordCounter, "true");
            // This handler is passed as the batch context, and the loop below reads the records
            // that were added through ProcessRecord.
            context.RunWith(inner, record, this);

            foreach (DataRecord d in records) {
                // A record with no success value carries no outcome, so no row is written for it.
                if (ValueHelper.IsNullOrEmpty(d.Get("success")))
                    continue;

                context.GetCurrentRow().Remove(null);
                context.GetCurrentRow().SetDetached(d.IsDetached());

                // Multi-valued names are copied index by index, so a name with three values is
                // written to positions 0, 1 and 2 of the current row.
                foreach (string s in d.GetNames())
                    for (int i = 0; i < d.GetCount(s); i++)
                        context.GetCurrentRow().SetAt(s, d.GetAt(s, i), i);

                RequestBuilder builder = new RequestBuilder();
                // "true" marks one affected row and builds a line such as "status: true [id =
                // 42]". "false" builds a line with the error code, element, message and
                // description. Any other non-empty value leaves the builder empty, but the row is
                // still committed.
                if (ValueHelper.EqualsIgnoreCase(d.Get("success"), "true")) 
                {
                    context.GetCurrentRow().Set("@affectedrows", "1");
                    builder.Append("status: true [id = ").Append(d.Get("id")).Append("]").Append("\n");
                } else if (ValueHelper.EqualsIgnoreCase(d.Get("success"), "false")) 
                {
                    builder.Append("status: ")
                        .Append(d.Get("success"))
                        .Append(" [").Append(d.Get("errorstatuscode")).Append("] [")
                        .Append(d.Get("errorstatuselement")).Append("] ")
                        .Append(d.Get("errormessage")).Append(". ")
                        .Append(d.Get("errordescription")).Append("\n");
                }

                // A line is written only when a logfile is set and verbosity, which defaults to 1,
                // is 3 or more. Any write error is swallowed, so logging can't stop the commit
                // below.
                if (!ValueHelper.IsNullOrEmpty(context.GetValue("logfile")) && (ValueHelper.ToInt(context.GetValue("verbosity"), 1) >= 3)) {
                    try {
                        ValueHelper.WriteFile(context, ValueHelper.GetUtf8Bytes(builder.ToString()), context.GetValue("logfile"), false, true);
                    } catch (Exception) { }
                }

                // One row is committed per record that has a success value, whether it succeeded
                // or failed.
                context.CommitRow();
            }
        }
        
        
        public string GetLabel() {
            string buf = null;
            
            return buf;
        }
        
        /// <summary>
        /// Only collects the record. Execute reads the list once RunWith has returned.
        /// </summary>
        public void ProcessRecord(DataRecord record) {
            records.Add(record);
        }

        /// <summary>
        /// The command that Execute reruns. It is set once, in the constructor.
        /// </summary>
        IExecutable inner;
		private static readonly string
        FromRecordCounter = "FROMRECORDCOUNTER";
        /// <summary>
        /// Filled by ProcessRecord and read by Execute. Execute does not clear it.
        /// </summary>
        ItemList<DataRecord>
            records = new ItemList<DataRecord> ();

		//	 CLASS CONSTRUCTORS
		//=================================
        public RecordCounterHandler(IExecutable command) {
            inner = command;
        }
        }
        // END OF: RecordCounterHandler
    
    
    
    //*****************************
	// CLASS: ReconnectAccessTokenCommand
	//*****************************
	internal class ReconnectAccessTokenCommand 
            : XmlRequestBuilder
             , IExecutable
            {
    	/// <summary>
    	/// The context is stored before anything else because the inherited request methods read
    	/// it. Complete runs in finally, so the capture is finished even when Reconnect throws.
    	/// </summary>
    	public void Execute(OperationContext p) {
    		Context=p;
    		ResponseCapture capture=new ResponseCapture (
    				Context,
    				Context.GetInput());
    		try {
    			Reconnect(capture);
    		} finally {
    			capture.Complete();
    		}
    	}
    	/// <summary>
    	/// Calls the reconnect endpoint with GET and an empty body, records a fixed expiry, then
    	/// reads the new token and secret from the XML response. Any failure while reading becomes
    	/// a single exception. Its message prefers an ErrorMessage element from either of two
    	/// response shapes and otherwise falls back to the raw response text.
    	/// </summary>
    	private void Reconnect(ResponseCapture capture) {
    		string response="";
    		
    		Configure(true);
    
    		string reconnectUri="https://appcenter.intuit.com/api/v1/connection/reconnect";
    
    		response=Execute(
    				capture,
    				"GET",
    				reconnectUri,
    				new AttributeTable (),
    				Context.GetValue("qbedition"),
    				"",
    				true);
    		// 15552000 is 180 days of 86400 seconds. It is set as expiresin before the response is
    		// parsed, so it is set even when parsing then fails.
    		long expiresIn=15552000;//6 months
    
    		Context.SetAttribute("expiresin",""+expiresIn);
    
    		ErrorResponse reader=new ErrorResponse ();
    		try {
    			reader.Read(response);
    
    			// Token and secret are committed together in one row. If either read throws,
    			// CommitRow is skipped and the catch below builds the error.
    			reader.MoveTo("/ReconnectResponse/OAuthToken");
    			Context.SetAttribute("oauthaccesstoken",reader.GetText());
    
    			reader.MoveTo("/ReconnectResponse/OAuthTokenSecret");
    			Context.SetAttribute("oauthaccesstokensecret",reader.GetText());
    
    			Context.CommitRow();
    		} catch (Exception) {
    			string errorMessage="";
    			try {
    				// The failure of each lookup is ignored. The PlatformResponse lookup runs
    				// second, so when both elements exist its message wins.
    				reader.MoveTo("/ReconnectResponse/ErrorMessage/");
    				errorMessage=reader.GetText();
    			} catch (Exception) {
    			}
    			try {
    				reader.MoveTo("/PlatformResponse/ErrorMessage/");
    				errorMessage=reader.GetText();
    			} catch (Exception) {
    			}
    			// With no error element found, the raw response becomes the message, so the
    			// exception still carries the server's reply.
    			if (ValueHelper.IsNullOrEmpty(errorMessage)) {
    				errorMessage=response;
    			}
    			throw new OperationNotFoundException ("Invalid response or error detected when attempting to renew the Access Token: "+
    					errorMessage);
    		}
    	}
    	public string GetLabel() {
    		string buf="";
    
    		return buf;
    	}
    }
    // END OF: ReconnectAccessTokenCommand
    
	
	
    //*****************************
	// CLASS: SendInvoiceCommand
	//*****************************
	internal class SendInvoiceCommand 
            : XmlRequestBuilder
             , IExecutable
            {
    	/// <summary>
    	/// POSTs to the invoice send endpoint with an empty body and a JSON content type. It marks
    	/// the row Success and commits only after the call returns, so a failed call propagates and
    	/// no success row is written.
    	/// </summary>
    	public void Execute(OperationContext p) {
    		Context=p;
    		
    		Configure(true);
    		
    		ResponseCapture capture=new ResponseCapture (
    				Context,
    				Context.GetInput());
    		try {
    			
    			// A non-empty CustomBaseURL overrides the sandbox or production choice. For
    			// example, usesandbox true with no CustomBaseURL gives the sandbox host.
    			string baseApiURI=ValueHelper.ToBool(Context.GetValue("usesandbox"),false)?
    					"https://sandbox-quickbooks.api.intuit.com":
    					"https://quickbooks.api.intuit.com";
    					
    			baseApiURI = ValueHelper.IsNullOrEmpty( Context.GetValue("CustomBaseURL") ) ? baseApiURI : Context.GetValue("CustomBaseURL");
    					
    			// For example, realm 123 and invoice 45 give "/v3/company/123/invoice/45/send"
    			// after the host.
    			baseApiURI+=ValueHelper.FormatInvariant(
    					"/v3/company/{0}/invoice/{1}/send",
    					Context.GetValue("realmid"),Context.GetValue("InvoiceId"));
    					
    			// The recipient is added as a sendTo query parameter only when EmailAddress is
    			// non-empty.
    			if(!ValueHelper.IsNullOrEmpty(Context.GetValue("EmailAddress"))) {
    				baseApiURI+="?sendTo="+Context.GetValue("EmailAddress");
    			}
    			
    			String result=ExecuteWithContentType(           
    					capture,
    					"POST",
    					baseApiURI,
    					new AttributeTable(),
    					Context.GetValue("qbedition"),
    					"",
    					true,
    					"application/json"
    			);
    
    			Context.SetAttribute("status","Success");
    			
    			Context.CommitRow();
    		} finally {
    			capture.Complete();
    		}
    	}
    	
    	public string GetLabel() {
            return "";
    	}}
    // END OF: SendInvoiceCommand	
	
	
	
    //*****************************
	// CLASS: UpdateEntityCommand
	//*****************************
	internal class UpdateEntityCommand 
            : XmlRequestBuilder
             , IExecutable
            {
    	/// <summary>
    	/// Works in two stages. Called without FROMRECORDCOUNTER, it wraps itself in a
    	/// RecordCounterHandler and runs inline; that handler calls back here with the flag set,
    	/// which takes the direct branch. The direct branch does a query-based update unless
    	/// isNormalUpdate, IsInsert or isDelete is set, in which case it updates by id.
    	/// </summary>
    	public void Execute(OperationContext context) {
    		if(ValueHelper.ToBool(context.GetValue("FROMRECORDCOUNTER"),false)) {
    			this.Context=context;
    			ResponseCapture capture=new ResponseCapture (
    					context,
    					context.GetInput());
    			// Must be set before QueryAndUpdate runs, because that method skips the query and
    			// posts prepared batch data when this is true. The comparison is case-insensitive.
    			batchOperation=ValueHelper.EqualsIgnoreCase(context.GetValue("isBatchOperation"),"true");
    			try {
    				// For example, isNormalUpdate false, IsInsert false and isDelete empty lead to
    				// QueryAndUpdate with no record list. Setting any one of the three leads to
    				// UpdateEntity instead.
    				if(!ValueHelper.ToBool(
    						context.GetValue("isNormalUpdate"),false) && !ValueHelper.ToBool(
    						context.GetValue("IsInsert"),false) && ValueHelper.IsNullOrEmpty(
    						context.GetValue("isDelete"))) {
    					QueryAndUpdate(capture,context,null,context.GetInput());
    				} else {
    					UpdateEntity(capture);
    				}
    			} finally {
    				capture.Complete();
    			}
    		} else {
    		context.RunInline(
    				new RecordCounterHandler(this),
    				context.GetInput());
    		}
    	}
    	/// <summary>
    	/// Updates one entity by id with two requests. A GET fetches the entity and parses it into
    	/// a node tree. Inactive entities of the listed types are refused unless Active is being
    	/// set to true. Then the XML body is rebuilt from the tree and POSTed, and the response is
    	/// parsed into rows.
    	/// </summary>
    	public void UpdateEntity(ResponseCapture capture) {
    		String result="";
    
    		Parameters=Context.GetInput();
    
    		Configure(true);
    
    		AttributeTable qoParams=new AttributeTable ();
    		
    		// Here a true usesandbox overrides CustomBaseURL, the opposite order to
    		// SendInvoiceCommand and VoidInvoiceCommand.
    		String baseApiUri=ValueHelper.IsNullOrEmpty( Context.GetValue("CustomBaseURL") ) ? "https://quickbooks.api.intuit.com" : Context.GetValue("CustomBaseURL");
    		
    		if(!ValueHelper.IsNullOrEmpty(Context.GetValue("usesandbox")) && ValueHelper.ToBool(Context.GetValue("usesandbox"),false)) {
    			baseApiUri="https://sandbox-quickbooks.api.intuit.com";
    		}
    				
    		String entityName=ValueHelper.RequireValue(
    				Context.GetValue("entityname"),
    				"EntityName is required for this operation.");
    				
    		String entityId=ValueHelper.RequireValue(
    				Context.GetValue("id"),
    				"Id is required for this operation.");
    				
    		// The entity name is lowercased. For example, realm 123, entity Invoice and id 7 give
    		// "/v3/company/123/invoice/7".
    		String uri=baseApiUri+"/v3/company/"+
    				ValueHelper.UrlEncode(Context.GetValue("realmid"))+"/"+
    				entityName.ToLower()+"/"+
    				ValueHelper.EscapeXml(entityId);
    		// minorversion defaults to "8". The same parameter table is sent again on the POST
    		// below.
    		qoParams.Put("minorversion",
    				ValueHelper.Coalesce(Context.GetValue("minorversion"),"8"));
    		try {
    			result=Execute(capture,
    					"GET",
    					uri,
    					qoParams,
    					Context.GetValue("qbedition"),
    					"",
    					TokenRequired);
    		} catch (Exception cx) {
    			throw new OperationNotFoundException (ValueHelper.GetMessage(cx));
    		}
    		InvoiceResponseParser rdr=new InvoiceResponseParser (Context);
    		rdr.Parse("/IntuitResponse",entityName,result);
    		// An empty tree after parsing means no entity matched the given id.
    		if(rdr.GetEntities().Count() < 1) {
    			throw new OperationNotFoundException ("Unable to locate a match for the specified "+entityName+" Id.");
    		}
    		
    		// Only these types are checked for inactivity. The match ignores case, so "ITEM"
    		// matches "item".
    		string[] accountPropertiesAry={
    				"Account","Customer","item",
    				"Employee","Department","Class",
    				"PaymentMethod"
    		};
    		
    		if(ValueHelper.InArrayIgnoreCase(accountPropertiesAry,entityName) && IsInactive(
    				rdr.GetEntities(),entityName)) {
    			throw ErrorMessages.CreateError ("400",
    					"Inactive {0} can be updated when Active property set to true along with other properties.",
    					new object[] { entityName });
    		}
    		
    		// The POST goes to the collection URI without the id, because the id is carried in the
    		// XML body.
    		uri=baseApiUri+"/v3/company/"+
    				ValueHelper.UrlEncode(Context.GetValue("realmid"))+"/"+
    				entityName.ToLower();
    		
    		String postData="";    		
    		
    		// Rows are removed only when both deleteelement and lineid are set. For example,
    		// lineid "3" with an empty deleteelement still sends the full rebuilt entity.
    		if(ValueHelper.IsNullOrEmpty(Context.GetValue("deleteelement")) || ValueHelper.IsNullOrEmpty(Context.GetValue("lineid"))) {
			    postData="<"+entityName+" xmlns=\"http://schema.intuit.com/finance/v3\""+">\r\n"+BuildUpdateXml(rdr,null,false)+"</"+entityName+">\r\n";
    			capture.Stream.SetContentType("application/xml");
    			Sender.SetRequestContentType("application/xml");
    		} else {
    			postData="<"+entityName+" xmlns=\"http://schema.intuit.com/finance/v3\""+">\r\n"+RemoveMatchingRows(rdr,Context.GetValue("lineid"),Context.GetValue("linekey"))+"</"+entityName+">\r\n";
    			capture.Stream.SetContentType("application/xml");
    			Sender.SetRequestContentType("application/xml");
    		}
    		// The capture that held the GET is reset before it is reused for the POST.
    		capture.Reset();
    		result=Execute(capture,
    				"POST",
    				uri,
    				qoParams,
    				Context.GetValue("qbedition"),
    				postData,
    				TokenRequired);
    		// The optional pushonaggregate and linekey values are given to the response parser
    		// before parsing starts.
    		QueryResponseParser qoRDR=new QueryResponseParser (Context);
    		if(!ValueHelper.IsNullOrEmpty(Context.GetValue("pushonaggregate"))) {
    			qoRDR.SetFilterElement(Context.GetValue("pushonaggregate"));
    		}
    		if(!ValueHelper.IsNullOrEmpty(Context.GetValue("linekey"))) {
    			qoRDR.SetIdElement(Context.GetValue("linekey"));
    		}
    		qoRDR.BeginParse("/IntuitResponse",entityName,result);
    	}
    	/// <summary>
    	/// Query-based update. In non-batch mode it GETs the query endpoint, parses the
    	/// QueryResponse and builds one update body per returned entity, appending each as a batch
    	/// item. It returns the assembled batch document once the last entity is reached, without
    	/// sending it. In batch mode it skips the query, POSTs the prepared postDataBatch to
    	/// batchUrl and parses the BatchItemResponse elements.
    	/// </summary>
    	public String QueryAndUpdate(ResponseCapture capture,OperationContext context,ItemList<DataRecord> records,DataRecord parameters) {
    		Context=context;
    		
    		Parameters=parameters;
    		String result="";
    		
    		ConfigureTransport(true,true);
    		
    		AttributeTable qoParams=new AttributeTable ();
    		
			// Settings come from the Parameters record, not the context, so callers of
			// ProcessRequest supply them per record.
			String qbUri=ValueHelper.IsNullOrEmpty(Parameters.Get("CustomBaseURL")) ? "https://quickbooks.api.intuit.com" : Parameters.Get("CustomBaseURL");
    		
    		if(!ValueHelper.IsNullOrEmpty(Parameters.Get("usesandbox")) && ValueHelper.ToBool(Parameters.Get("usesandbox"),false)) {
    			qbUri="https://sandbox-quickbooks.api.intuit.com";
    		}
    				
    		String entityName=ValueHelper.RequireValue(
    				Parameters.Get("entityname"),
    				"EntityName is required for this operation.");
    				
    		
    		requestUri=qbUri+"/v3/company/"+
    				ValueHelper.UrlEncode(Parameters.Get("realmid"))+"/query";
    		
			// The query text is escaped before it is put into the parameter table.
			String qoQueryStr=ValueHelper.EscapeDataString(Parameters.Get("query"));

    		qoParams.Put("query",qoQueryStr);
    		qoParams.Put("minorversion",
    				ValueHelper.Coalesce(Parameters.Get("minorversion"),"8"));
    				
    		try {
    			// In batch mode no query request is sent, so the catch below only rethrows on the
    			// non-batch path.
    			if(!batchOperation) {
    				result=Execute(capture,
    					"GET",
    					requestUri,
    					qoParams,
    					Parameters.Get("qbedition"),
    					"",
    					TokenRequired);
    			}
    		} catch (Exception cd) {
    			if(!batchOperation) {
    				throw new OperationNotFoundException (ValueHelper.GetMessage(cd));
    			}
    		}
    		
    		if(!batchOperation) {
    		
    		InvoiceResponseParser rdr=new InvoiceResponseParser (context);
    		// QueryResponse is used as the container, so each element directly inside it, such as
    		// one Invoice, becomes one top-level entity node.
    		rdr.Parse("/IntuitResponse","QueryResponse",result);
    		
    		requestUri=qbUri+"/v3/company/"+
    				ValueHelper.UrlEncode(Parameters.Get("realmid"))+"/"+
    				entityName.ToLower();
    		
    		postData="";
    		
    		// The entity count is taken before the loop so that counter can tell when the last
    		// entity has been handled.
    		int size=rdr.GetEntities().Count();
    		foreach(TreeNode entity in rdr.GetEntities()) {
    			// When a record list is given, Parameters switches to the record whose Id matches
    			// the entity's first child value, ignoring case. Without a match, the previous
    			// Parameters stays in use for this entity.
    			if(records != null) foreach(DataRecord record in records) {
    			   if(ValueHelper.EqualsIgnoreCase(entity.ChildNodes.Get(0).Value,record.Get("Id"))) {
    			   	Parameters=record;
    			   	break;
    			   }
    			}
    			// Inactive ids are collected into the shared "inactiveids" value. The update body
    			// is still built for these entities.
    			if(IsInactive(entity.ChildNodes,entityName)) {
    				inactiveIds.Add(Parameters.Get("id"));
    				AttributeFormatter.SetSharedValue(AttributeFormatter.GetSharedValues(context),"inactiveids",inactiveIds);
    			}
    			if(ValueHelper.IsNullOrEmpty(Parameters.Get("deleteelement")) || ValueHelper.IsNullOrEmpty(Parameters.Get("lineid"))) {
    				postData="<"+entityName+" xmlns=\"http://schema.intuit.com/finance/v3\""+">\r\n"+BuildUpdateXml(null,entity.ChildNodes,true)+"</"+entityName+">\r\n";
    			}
    			else {
    				postData="<"+entityName+" xmlns=\"http://schema.intuit.com/finance/v3\""+">\r\n"+RemoveMatchingRows(rdr,Parameters.Get("lineid"),Parameters.Get("linekey"))+"</"+entityName+">\r\n";
    			}
    			// For example, with three entities and counter starting at 0, items bid1 and bid2
    			// are appended open, then bid3 is appended with the closing tag and the document
    			// is returned.
    			++counter;
    			if(counter==size) {
    				AppendBatchItem(true);
    				return batchRequest.ToString();
    			} else {
    				AppendBatchItem(false);
    			}
    		}
    		// No entities means no batch document and no POST.
    		if(size==0) {
    				return "";
    		}
    		
    		} else {
    			// Batch mode takes both the URL and the body from the parameters record, as
    			// prepared by the caller.
    			requestUri=Parameters.Get("batchUrl");
    			postData=Parameters.Get("postDataBatch");
    		}
    		capture.Stream.SetContentType("application/xml");
    		Sender.SetRequestContentType("application/xml");
    		capture.Reset();
    		
    		result=Execute(capture,
    				"POST",
    				requestUri,
    				qoParams,
    				Parameters.Get("qbedition"),
    				postData,
    				TokenRequired);
    		QueryResponseParser qoRDR=new QueryResponseParser (context);
    		if(!ValueHelper.IsNullOrEmpty(Parameters.Get("pushonaggregate"))) {
    			qoRDR.SetFilterElement(Parameters.Get("pushonaggregate"));
    		}
    		if(!ValueHelper.IsNullOrEmpty(Parameters.Get("linekey"))) {
    			qoRDR.SetIdElement(Parameters.Get("linekey"));
    		}
    		// Batch responses are parsed one level deeper, at each BatchItemResponse.
    		qoRDR.BeginParse("/IntuitResponse/BatchItemResponse",entityName,result);
    		return "";
    	}
    	
    	public string GetLabel() {
            return "";
    	}
    		
		protected internal override int GetDefaultTimeout() {
			return 0;
		}
		/// <summary>
		/// Entry point for callers that already hold a record list. It builds a capture from the
		/// given parameters and forwards the list, so entities can be matched to records by Id.
		/// </summary>
		public string ProcessRequest(OperationContext context,ItemList<DataRecord> records,DataRecord parameters) {
			var response=QueryAndUpdate(new ResponseCapture (context,parameters),context,records,parameters);
			return response;
		}
		
    	/// <summary>
    	/// Wraps postData in a BatchItemRequest whose bId is "bid" followed by counter, for example
    	/// bId="bid2". When f is true it also closes the root element that batchRequest opened.
    	/// postData is cleared afterwards so the next entity starts with an empty body.
    	/// </summary>
    	private void AppendBatchItem(bool f) {
    		bool last=f;
    		if(!last) {
    			batchRequest.Append("<BatchItemRequest bId=\"bid").Append(ValueHelper.ToInvariantString(counter)).Append("\" operation=\"update\">\n").Append(postData).Append("</BatchItemRequest>\n");
    		}
    		if(last) {
    			batchRequest.Append("<BatchItemRequest bId=\"bid").Append(ValueHelper.ToInvariantString(counter)).Append("\" operation=\"update\">\n").Append(postData).Append("</BatchItemRequest>\n");
    			batchRequest.Append("</IntuitBatchRequest>");
    		}
    		postData="";
    	}
    	
    	/// <summary>
    	/// Returns true at the first node named Active whose value is "false", unless Parameters
    	/// holds property "Active" with propertyValue "true" at the same index. For example,
    	/// property[1]="Active" with propertyValue[1]="true" returns false, which allows the entity
    	/// to be reactivated. With no Active node it returns false.
    	/// </summary>
    	private bool IsInactive(ColumnList<TreeNode> nodes,string entityName) {
    		foreach(TreeNode node in nodes) {
    			if(ValueHelper.EqualsIgnoreCase(node.Name,"Active") && ValueHelper.EqualsIgnoreCase(node.Value,"false")) {
    				for(int i=0;i<Parameters.GetCount("property");i++) {
    					string property=Parameters.GetAt("property",i);
    					string propertyValue=Parameters.GetAt("propertyValue",i);
    					if(ValueHelper.EqualsIgnoreCase(property,"Active") && ValueHelper.EqualsIgnoreCase(propertyValue,"true")) {
    						return false;
    					}
    				}
    				return true;
    			}
    		}
    		return false;
    	}
    	/// <summary>
    	/// These fields keep their values across calls on the same instance. QueryAndUpdate does
    	/// not reset counter, batchRequest or inactiveIds.
    	/// </summary>
    	bool batchOperation=false;
    	string requestUri="";
    	/// <summary>
    	/// Opens the batch root element, which AppendBatchItem(true) closes.
    	/// </summary>
    	RequestBuilder batchRequest=new RequestBuilder ("<IntuitBatchRequest xmlns=\"http://schema.intuit.com/finance/v3\">\n");
    	int counter=0;
    	string postData="";
    	ItemList<string>
    	inactiveIds=new ItemList<string> ();
		}
    // END OF: UpdateEntityCommand
    
    
    
    //*****************************
	// CLASS: UploadAttachmentCommand
	//*****************************
	internal class UploadAttachmentCommand 
            : XmlRequestBuilder
             , IExecutable
             , IReportSink
            {
    	/// <summary>
    	/// Uploads one file as multipart/form-data with two parts, the file bytes and an XML
    	/// Attachable metadata document. It POSTs the body with JSON accepted and an OAuth header
    	/// when required. It then reads the Attachable object from the response through a RowWriter
    	/// with this class as sink, so ProcessRow commits each row.
    	/// </summary>
    	public void Execute(OperationContext p) {
    		Context=p;
    		Configure(true);
    		String baseApiURI=ValueHelper.IsNullOrEmpty( Context.GetValue("CustomBaseURL") ) ? "https://quickbooks.api.intuit.com" : Context.GetValue("CustomBaseURL");
    		
    		if(!ValueHelper.IsNullOrEmpty(Context.GetValue("usesandbox")) && ValueHelper.ToBool(Context.GetValue("usesandbox"),false)) {
    			baseApiURI="https://sandbox-quickbooks.api.intuit.com";
    		}
    		
    		StreamTarget attachment=(StreamTarget)p.Get("stream:content");
    		String realmId=Context.GetValue("realmid");
    		String uploadUri=ValueHelper.FormatInvariant("{0}/v3/company/{1}/upload",baseApiURI,realmId);
    		String filePath=Context.GetValue("FilePath");
    		String fileName=Context.GetValue("FileName");
    		
    		// The input needs either a FilePath, or stream content together with a FileName. For
    		// example, a stream with no FileName fails here, and so does having neither a stream
    		// nor a FilePath.
    		if((attachment==null && ValueHelper.IsNullOrEmpty(filePath))||(attachment != null && ValueHelper.IsNullOrEmpty(fileName))) {
    			throw new LoggingException ("500",
    					"File must be set with either FilePath or (Content and Filename).");
    		}
    		
    		byte[] fileContent=new byte[0];
    		
    		IConnection httpProcessor=(IConnection)p.Get("connection");
    		// Content sources are tried in order: FileData decoded from base64, then FilePath
    		// after a file-access permission check, then the stream. When the name is read from
    		// the path, a failure to get it is rethrown as a 500 error.
    		if(!ValueHelper.IsNullOrEmpty(Context.GetValue("FileData"))) {
    			fileContent=ValueHelper.FromBase64(Context.GetValue("FileData"));
    		}
    		else if(!ValueHelper.IsNullOrEmpty(filePath)) {
    			httpProcessor.DemandPermission(ConnectionSetting.FileAccess,"UploadAttachment");
    			fileContent=ReportFileWriter.ReadBytes(Context,filePath,2);
    			if(ValueHelper.IsNullOrEmpty(fileName)) {
					try {
						fileName=ValueHelper.GetFileName(filePath);
					} catch(IOException ioex) {
						throw new LoggingException ("500", ValueHelper.GetMessage(ioex));
					}
    			}
    		} else if(attachment != null) {
    			fileContent=ValueHelper.ReadAllBytes(attachment);
    		}
    		
    		// An explicit ContentType wins. Otherwise the type is derived from the file name's
    		// extension.
    		String contentType=ValueHelper.Coalesce(Context.GetValue("ContentType"),ValueHelper.GetContentType(ValueHelper.GetExtension(fileName)));
    		
    		// Normally a fresh token. When the HTTPTestFile connection property is set, a fixed
    		// string is used, so the body comes out the same on every run.
    		String Boundary=ValueHelper.FormatInvariant("{0}:N",ValueHelper.IsNullOrEmpty(httpProcessor.GetConnectionProperty("HTTPTestFile"))?
    				ValueHelper.NewToken() : "WUlKV_AtI1-uGU0dtt-ebGl0zL9pZudYnaI8t2g");
    				
    		String Content_Type="multipart/form-data; boundary=" + Boundary;
    		
    		// The Size element is the byte length of whichever content was chosen above. Optional
    		// elements are written only when non-empty, and EntityRef only when both its value and
    		// type are given.
    		Aw qoQueryData=new Aw ();
    		qoQueryData.SetValue("/Attachable@xmlns","http://schema.intuit.com/finance/v3");
    		qoQueryData.SetValue("/Attachable/FileName",fileName);
    		qoQueryData.SetValue("/Attachable/Size",fileContent.Length+"");
    		qoQueryData.SetValue("/Attachable/","");
    		
    		if(!ValueHelper.IsNullOrEmpty(Context.GetValue("ContentType"))) {qoQueryData.SetValue("/Attachable/ContentType",Context.GetValue("ContentType"));}
    		if(!ValueHelper.IsNullOrEmpty(Context.GetValue("Category"))) {qoQueryData.SetValue("/Attachable/Category",Context.GetValue("Category"));}
    		if(!ValueHelper.IsNullOrEmpty(Context.GetValue("lat"))) {qoQueryData.SetValue("/Attachable/Lat",Context.GetValue("lat"));}
    		if(!ValueHelper.IsNullOrEmpty(Context.GetValue("long"))) {qoQueryData.SetValue("/Attachable/Long",Context.GetValue("long"));}
    		if(!ValueHelper.IsNullOrEmpty(p.GetValue("PlaceName"))) {qoQueryData.SetValue("/Attachable/PlaceName",p.GetValue("PlaceName"));}
    		if(!ValueHelper.IsNullOrEmpty(Context.GetValue("Note"))) {qoQueryData.SetValue("/Attachable/Note",Context.GetValue("Note"));}
    		if(!ValueHelper.IsNullOrEmpty(Context.GetValue("Tag"))) {qoQueryData.SetValue("/Attachable/Tag",Context.GetValue("Tag"));}
    		if(!ValueHelper.IsNullOrEmpty(Context.GetValue("AttachableRef_EntityRef_Value")) && !ValueHelper.IsNullOrEmpty(Context.GetValue("AttachableRef_EntityRef_Type"))) {
    			qoQueryData.SetValue("/Attachable/AttachableRef/EntityRef@type",Context.GetValue("AttachableRef_EntityRef_Type"));
    			qoQueryData.SetValue("/Attachable/AttachableRef/EntityRef",Context.GetValue("AttachableRef_EntityRef_Value"));
    		}
    		
    		// The metadata part is named file_metadata_0 and carries the XML as UTF-8 bytes. The
    		// file part below is named file_content_0 and writes its headers directly.
    		sR pref=new sR (); 
    		pref.SetDispositionType("form-data");
    		pref.SetName("file_metadata_0");
    		pref.SetContentType("application/xml; charset=UTF-8");
    		pref.SetContent(ValueHelper.GetUtf8Bytes(qoQueryData.ToString()));
    		pref.SetEncoding(3);
    
    		sR filePart=new sR ();
    		filePart.SetHeaders("Content-Disposition: form-data; name=\"file_content_0\"; filename=\""+fileName+"\"; \r\nContent-Type: "+contentType);
    		filePart.SetFileName(fileName);
    		filePart.SetContent(fileContent);
    		filePart.SetEncoding(-1);
    
    		// The parts go into BuildBody in this order: the file part first, then the metadata
    		// part.
    		sR[] spref= { 
    		   filePart,
    		   pref 
    		};
    
    		sc strContentBuilder = sf.BuildBody(spref,
    			false,
    			"multipart/form-data",Boundary);
    			
    		// The request is assembled directly on the capture rather than through Execute, so the
    		// Authorization header is added here, and only when TokenRequired is true.
    		ResponseCapture users=new ResponseCapture (Context,Context.GetInput());
    		users.Stream.SetUrl(uploadUri);
    		users.Stream.SetContentType( Content_Type );
    		users.Parser.SetBody(strContentBuilder.GetBody());
    	
    		if(TokenRequired) {
    			String headerOAuth=UrlBuilder.AuthorizationHeader(Sender,
    					"POST",
    					uploadUri);
    					
    			users.Stream.AddHeader("Authorization",
    					headerOAuth);
    					
    		}
    		
    		users.Stream.SetAccept("application/json");
    		users.Parser.Post();
    		
    		String result=users.GetText();
    				
    		// The reader pushes rows to the context and calls back this sink for each Attachable
    		// it reads.
    		RowWriter rdr=new RowWriter (p);
    		rdr.SetSink(this);
    		rdr.SetPushToContext(true);
    		rdr.SetResponseSource(users.Parser.GetLogger());
    		
    		rdr.Read(result,
    				"/json/AttachableResponse/Attachable");
    	}
    	
    	public string GetLabel() {
            String buf=null;
            
            return buf;
        }
        
        
        /// <summary>
        /// Copies only the listed fields, plus Result set to Success, into a detached record. It
        /// moves that record's attributes and values into the current row and commits one row per
        /// call.
        /// </summary>
        public void ProcessRow(OperationContext context) {
        	DataRecord record = context.CreateRecord();
        	record.SetDetached(true);
            foreach(string field in AttachableFields) {
                record.Set(field, context.GetCurrentRow().Get(field));
            }
            record.Set("Result", "Success");
            context.GetCurrentRow().SetAttributes(record.GetAttributes());
            context.GetCurrentRow().SetValues(record.GetValues());
            context.CommitRow();
            
        }
        
        /// <summary>
        /// Nothing is needed once all rows have been read, because ProcessRow has already committed
        /// each row.
        /// </summary>
        public void ProcessResults(ItemList<DataRecord> records) {
        }
        
        /// <summary>
        /// Fields copied for each row. Nested response values appear under underscore-joined names,
        /// such as AttachableRef_EntityRef_Type.
        /// </summary>
        static string[] AttachableFields = {
            "Id",
            "AttachableRef_EntityRef_Value",
            "AttachableRef_EntityRef_Type",
            "AttachableRef_IncludeOnSend",
            "ContentType",
            "Category",
            "Lat", 
            "Long",
            "PlaceName",
            "Note",
            "Tag",
            "FileAccessUri",
            "FileName",
            "Metadata_CreateTime",
            "Metadata_LastUpdatedTime",
            "Size",
            "SyncToken",
            "TempDownloadUri",            
            "Sparse",
            "Domain"
        };
		}
    // END OF: UploadAttachmentCommand
    
    
    
    //*****************************
	// CLASS: VoidInvoiceCommand
	//*****************************
	internal class VoidInvoiceCommand 
            : XmlRequestBuilder
             , IExecutable
            {
    	/// <summary>
    	/// POSTs a JSON body with SyncToken, Id and an optional BillEmail to the invoice endpoint
    	/// with operation=void. As in SendInvoiceCommand, a non-empty CustomBaseURL overrides the
    	/// sandbox choice. It marks the row Success and commits only after the call returns.
    	/// </summary>
    	public void Execute(OperationContext p) {
    		Context=p;
    		ResponseCapture capture=new ResponseCapture (
    				Context,
    				Context.GetInput());
    		try {
    			String baseApiURI=ValueHelper.ToBool(Context.GetValue("usesandbox"),false)?
    					"https://sandbox-quickbooks.api.intuit.com":
    					"https://quickbooks.api.intuit.com";
    					
    			baseApiURI = ValueHelper.IsNullOrEmpty( Context.GetValue("CustomBaseURL") ) ? baseApiURI : Context.GetValue("CustomBaseURL");
    					
    			baseApiURI+="/v3/company/"+Context.GetValue("realmid")+"/invoice?operation=void";
    					
    			capture.Stream.SetContentType("application/json");
    			Configure(true);
    			JsonWriter jsonHolder=new JsonWriter ();
    			jsonHolder.Write("JSON/SyncToken",
    					Context.GetValue("SyncToken"),
    					ColumnTypes<ColumnType>.ahp);
    					
    			jsonHolder.Write("JSON/Id",
    					Context.GetValue("InvoiceId"),
    					ColumnTypes<ColumnType>.ahp);
    					
    			// BillEmail is written only when non-empty, so no empty value is sent.
    			if(!ValueHelper.IsNullOrEmpty( Context.GetValue("BillEmail") )) {
    				jsonHolder.Write("JSON/BillEmail",
    					Context.GetValue("BillEmail"),
    					ColumnTypes<ColumnType>.ahp);
    			}
    			
    			String result=ExecuteWithContentType(capture,
    					"POST",
    					baseApiURI,
    					new AttributeTable (),
    					Context.GetValue("qbedition"),
    					jsonHolder.ToString(),
    					true,
    					"application/json"
    			);
    
    			Context.SetAttribute("status","Success");
    			
    			Context.CommitRow();
    		} finally {
    			capture.Complete();
    		}
    	}
    	public string GetLabel() {
    		String buf="";
    
    		return buf;
    	}
    }
    // END OF: VoidInvoiceCommand
    
	
    
    //*****************************
	// CLASS: InvoiceResponseParser
	//*****************************
	internal class InvoiceResponseParser 
            : XmlRequestBuilder
             , IResponseHandler
            {
		public InvoiceResponseParser (OperationContext context) {
			this.Context=context;
		}
    	/// <summary>
    	/// Stores the container path and entity name, then parses with whitespace events turned off
    	/// while the callbacks build the node tree. An exception captured during the callbacks is
    	/// rethrown here: a LoggingException as it is, any other wrapped with code "xml". For
    	/// example, path "/IntuitResponse" and type "Invoice" capture every element under
    	/// /IntuitResponse/Invoice/.
    	/// </summary>
    	public void Parse(string p,string type,string result) {
    		path=p;
    		name=type;
    		reader.SetHandler(this);
    		reader.SetReportWhitespace(false);
    		reader.SetKeepDocument(true);
    		reader.Read(result);
    		if(exception != null) {
    			if(exception is LoggingException) {
    				throw (LoggingException)exception;
    			} else {
    				throw new LoggingException ("xml",ValueHelper.GetMessage(exception));
    			}
    		}
    	}
    	ErrorResponse reader=new ErrorResponse ();
    	ColumnList<TreeNode>
    	nodes=new ColumnList<TreeNode> ();
    	/// <summary>
    	/// Text chunks are added to currentText, and the whole value so far is written to the node
    	/// whose path equals curPath, so text split into several chunks ends up as one value.
    	/// Errors are stored rather than thrown, and once one is stored any further text is
    	/// ignored.
    	/// </summary>
    	public void HandleCharacters(string text) {
    		try {
    			if(exception != null) return;
    			if(currentText != null) {
    				currentText+=text;
    				if(nodes.Count() > 0) {
    					SetValue(nodes,path+"/"+name,ValueHelper.EmptyIfNull(
    						currentText));
    				}
    			}
    		} catch (Exception s) {
    			exception=s;
    		}
    	}
    	public void OnEvdefen(string text) {
    		return;
    	}
    	public void OnDoctype(string text) {
    		return;
    	}
    	public void OnEntityReference(int code,String text) {
    		return;
    	}
    	public void OnAttributeList(string element,string[] attributes) {
    		return;
    	}
    	public void OnWhitespace(string text) {
    		return;
    	}
    	public void OnComment(string text) {
    		return;
    	}
    	public void OnSkippedEntity(string text) {
    		return;
    	}
    	public void OnNotation(string target,string data) {
    		return;
    	}
    	public void OnUnparsedEntity(string entityName,string data) {
    		return;
    	}
    	/// <summary>
    	/// Adds the element's name, without its prefix, to curPath. Only elements below path/name
    	/// are captured: direct children become top-level nodes and deeper ones are nested through
    	/// AddNode. Prefix is the rest of the path joined by underscores. For example,
    	/// ".../Invoice/Line/Amount" under "/IntuitResponse/Invoice" gives "Line_Amount".
    	/// </summary>
    	public void OnStartElement(string uri,string localName,string qualifiedName,bool isEmpty) {
    		curPath=curPath+"/"+StripPrefix(qualifiedName);
    		String refName=reader.GetAttribute("refName"); 
    		String refType=reader.GetAttribute("refType"); 
    		elementName=qualifiedName;
    		if(curPath.StartsWith(path+"/"+name+"/")) {
    			TreeNode node=new TreeNode (elementName,"",refName,refType);
    			node.IsRequired=IsKnownEntity(elementName);
    			int prefixLength=(path+"/"+name+"/").Length;
    			node.Prefix=ValueHelper.Replace(StringUtil.SubstringFrom(curPath,prefixLength),"/","_");
    			for(int ix=0;ix < reader.GetAttributeCount();ix++) {
    				TreeNode attribute=new TreeNode ();
    				attribute.Name=reader.GetAttributeName(ix);
    				attribute.Value=reader.GetAttributeValue(ix);
    				node.Attributes.Add(attribute);
    			}
    			if((path+"/"+name+"/"+elementName).Equals(curPath)) {
    				nodes.Add(node);
    			} else {
    				AddNode(nodes,path+"/"+name,node);
    			}
    		}
    	    return;
    	}
    	/// <summary>
    	/// Removes the last segment from curPath. When ErrorDesc closes, curPath has already become
    	/// "/RestResponse/Error", so its text becomes a 500 error. currentText is cleared on every
    	/// closing tag so text does not carry over to the next element.
    	/// </summary>
    	public void OnEndElement(string uri,string localName,string qualifiedName,bool isEmpty) {
    		if(curPath.Length > 0 && curPath.LastIndexOf("/")>-1) {
    			curPath=StringUtil.SubstringRange(curPath,0,curPath.LastIndexOf("/"));
    		}
    		if("/RestResponse/Error".Equals(curPath) && "ErrorDesc".Equals(qualifiedName)) {
    			exception=new LoggingException ("500",currentText);
    		}
    		currentText="";
    		return;
    	}
    	string curPath="";
    	string name="";
    	string path="";
    	string elementName="";
    	string currentText = "";
		System.Exception exception = null;
    	/// <summary>
    	/// Places a child by walking down through the most recently added nodes. If curPath ends at
    	/// the same depth as the last node's path, the child becomes its sibling. If curPath lies
    	/// under the last node, the walk continues into its children. For example,
    	/// ".../Invoice/Line/Amount" goes inside the last top-level Line node.
    	/// </summary>
    	private void AddNode(ColumnList<TreeNode> list,string parentPath, TreeNode child) {
    		if(list.Count()>0) {
    			TreeNode last=list.Last();
    			if(curPath.LastIndexOf("/")==(parentPath+"/"+last.Name).LastIndexOf("/")) {
    				list.Add(child);
    			} else if(curPath.StartsWith(parentPath+"/"+last.Name)) {
    				AddNode(last.ChildNodes,parentPath+"/"+last.Name,child);
    			} else {
    				list.Add(child);
    			}
    		} else {
    			list.Add(child);
    		}
    	}
    	/// <summary>
    	/// Follows the chain of last-added nodes until a node's path equals curPath, then sets that
    	/// node's value. Each level uses the newest node.
    	/// </summary>
    	private void SetValue(ColumnList<TreeNode> list,string parentPath, string data) {
    		TreeNode last=list.Last();
    		parentPath=parentPath+"/"+last.Name;
    		if(curPath.Equals(parentPath)) {
    			last.Value = data;
    		} else {
    			SetValue(last.ChildNodes,parentPath,data);
    		}
    	}
    	/// <summary>
    	/// Only the text after the first colon is kept, so "ns:Invoice" becomes "Invoice".
    	/// </summary>
    	private string StripPrefix(string qualifiedName) {
    		string localName;
    		if(qualifiedName.IndexOf(":")!=-1)
    			localName=StringUtil.SubstringFrom(qualifiedName,qualifiedName.IndexOf(":")+1);
    		else
    			localName=qualifiedName;
    		return localName;
    	}
		/// <summary>
		/// Returns the field itself, so callers see the same list that parsing filled.
		/// </summary>
		public ColumnList<TreeNode> GetEntities() { return nodes; }
    }
    // END OF: InvoiceResponseParser
    
    
    
    internal sealed class Crc32
    {
        /// <summary>
        /// One entry for each of the 256 byte values, filled once by the static constructor.
        /// </summary>
        public static readonly uint[] CrcTable;
        
        /// <summary>
        /// Each entry starts as its byte value and goes through eight rounds: when the low bit is
        /// set, it is shifted right and XORed with the constant, otherwise only shifted. For
        /// example, entry 0 stays 0 through all eight rounds.
        /// </summary>
        static Crc32()
        {
            CrcTable = new uint[256];
            for (uint num1 = 0; num1 < 256; num1++)
            {
                uint num2 = num1;
                for (int i = 0; i < 8; i++)
                {
                    if ((num2 & 1) == 1)
                    {
                        num2 = 3988292384u ^ (num2 >> 1);
                    }
                    else
                    {
                        num2 = num2 >> 1;
                    }
                }
                CrcTable[num1] = num2;
            }
        }
        
        /// <summary>
        /// Restores the starting value so the same instance can checksum another buffer.
        /// </summary>
        public void Reset()
        {
           crc = uint.MaxValue;
        }
        
        /// <summary>
        /// For each of the length bytes from offset on, the low byte of the running value XOR the
        /// input byte picks a table entry, which is XORed with the running value shifted right by
        /// 8. The caller must keep offset plus length within buf.
        /// </summary>
        public void Update(byte[] buf, uint offset, uint length)
        {
            for (uint i = 0; i < length; i++)
            {
                crc = CrcTable[((byte)crc) ^ buf[offset + i]] ^ (crc >> 8);
            } 
           
        }
        
        /// <summary>
        /// Same step as Update, with int offset and length.
        /// </summary>
        public void UpdateRange(byte[] buf, int offset, int length)
        {
            for (uint i = 0; i < length; i++)
            {
                this.crc = CrcTable[((byte)crc) ^ buf[offset + i]] ^ (crc >> 8);
            } 
           
        }
        
        /// <summary>
        /// The final XOR turns the running value into the checksum. With no bytes processed since
        /// Reset, the result is MaxValue XOR MaxValue, which is 0.
        /// </summary>
        public uint GetValue()
        {            
            uint result = crc ^ uint.MaxValue;
            return result;
        }
        
        /// <summary>
        /// Starts at MaxValue, so a new instance needs no Reset before its first use.
        /// </summary>
        uint crc = uint.MaxValue;
        
        }

}
