using System;
using System.Globalization;

namespace QuickBooksInterop
{
	/// <summary>
	/// A request data component is an implementation of a data component
	/// specializing in the field labels and format of a request entity.
	/// </summary>
	internal abstract class XmlRequestBase2 : QuickBooksConnector
	{
		/// <summary>
		/// The XML most recently sent.
		/// </summary>
		public string OutgoingXml;
		/// <summary>
		/// The XML most recently received.
		/// </summary>
		public string ResponseXml;
		/// <summary>
		/// Attribute names of the last imported document.
		/// </summary>
		private ItemList importAttributeNames;
		/// <summary>
		/// Attribute values of the last imported document.
		/// </summary>
		private ItemList importAttributeValues;
		/// <summary>
		/// Names of returned elements that match no field.
		/// </summary>
		protected internal ItemList ExtraFieldNames;
		/// <summary>
		/// Values of returned elements that match no field.
		/// </summary>
		protected internal ItemList ExtraFieldValues;
		/// <summary>
		/// Names of the custom fields.
		/// </summary>
		public ItemList DataExtNames;
		/// <summary>
		/// Values of the custom fields.
		/// </summary>
		public ItemList DataExtValues;
		/// <summary>
		/// Names of the fields after which extra XML is appended.
		/// </summary>
		private ItemList appendAfterNames;
		/// <summary>
		/// Extra XML appended after the fields named in appendAfterNames.
		/// </summary>
		private ItemList appendAfterValues;
		/// <summary>
		/// The fields of this object.
		/// </summary>
		protected internal QbField[] Fields;
		/// <summary>
		/// Number of fields in use.
		/// </summary>
		protected internal int FieldCount;
		/// <summary>
		/// The request mode.
		/// </summary>
		protected internal int RequestMode;
        /// <summary>
        /// Value of IncludeRetElement.
        /// </summary>
        protected internal string IncludeRetElements = "";
		/// <summary>
		/// Called by ZenviRio to obtain the name of this object. For example, SalesReceipt.
		/// </summary>
		internal abstract string ElementName();
		/// <summary>
		/// Internal - Called by ZenviRio.
		/// </summary>
		internal abstract string QueryPrefix();
		/// <summary>
		/// Internal - Called by ZenviRio.
		/// </summary>
		internal abstract string QuerySuffix();
		/// <summary>
		/// Returns the left-hand XML for a delete.
		/// </summary>
		internal abstract string DeletePrefix();
		/// <summary>
		/// Returns the right-hand XML for a delete.
		/// </summary>
		internal abstract string DeleteSuffix();
		/// <summary>
		/// Clears the fields of this object.
		/// </summary>
		protected internal abstract void ResetFields();
		/// <summary>
		/// Returns the left-hand XML for an Add.
		/// </summary>
		internal string IsQbpos() {
			return "<"+ElementName()+"AddRq><"+ElementName()+"Add>";
		}
		/// <summary>
		/// Called by ZenviRio to get the right-hand XML for Add.
		/// </summary>
		internal string ParseConnectionString() {
			return "</"+ElementName()+"Add></"+ElementName()+"AddRq>";
		}
		/// <summary>
		/// Called by ZenviRio to get the left-hand XML for Update.
		/// </summary>
		internal string ModOpen() {
			return "<"+ElementName()+"ModRq><"+ElementName()+"Mod>";
		}
		/// <summary>
		/// Called by ZenviRio to get the right-hand XML for Update.
		/// </summary>
		internal string ModClose() {
			return "</"+ElementName()+"Mod></"+ElementName()+"ModRq>";
		}
        /// <summary>
        /// Indicates whether the country is Canada, Australia or the United Kingdom.
        ///  These countries all sport their national sales tax (HST, GST and VAT respectively).
        /// </summary>
        public bool IsExtendedRegion() {
            return (qbXmlVersion.StartsWith("CA", StringComparison.Ordinal)) || (qbXmlVersion.StartsWith("OZ", StringComparison.Ordinal))
                || (qbXmlVersion.StartsWith("AU", StringComparison.Ordinal)) || (qbXmlVersion.StartsWith("UK", StringComparison.Ordinal)); 
        }
        /// <summary>
        /// Indicates whether the country is Australia or the United Kingdom.
        ///  These countries all sport their national sales tax (GST and VAT respectively).
        /// </summary>
        public bool GetTxnLineId() {
            return (qbXmlVersion.StartsWith("OZ", StringComparison.Ordinal)) || (qbXmlVersion.StartsWith("AU", StringComparison.Ordinal)) || (qbXmlVersion.StartsWith("UK", StringComparison.Ordinal));
        }
        /// <summary>
        /// Indicates whether an export request is being generated currently.
        /// </summary>
		public bool GetMessageEnd() {
			return m_requestingExport;
		}
		/// <summary>
		/// Parser for response XML.
		/// </summary>
		public XmlTextCodec XmlParser = new XmlTextCodec();
        /// <summary>
        /// Flag indicating whether the component is intended for WebQuickBooks.
        /// </summary>
        protected internal bool UseFullRequest = true;
        /// <summary>
        /// Flag indicating whether responses are decoded automatically.
        /// </summary>
        protected internal bool DecodeResponses = false;
        /// <summary>
        /// When set to true, this object is being generated by SyncExport.
        /// </summary>
        private bool m_requestingExport = false;
		/// <summary>
		/// When set to true, this object is being generated by a call to Import.
		/// </summary>
		private bool m_requestingImport = false;
		/// <summary>
		/// The Import/Export sender's name.
		/// </summary>
		private string m_senderName = "";
		/// <summary>
		/// The Import/Export sender's address.
		/// </summary>
		private string m_senderAddress="";
		/// <summary>
		/// Internal flag used to determine whether or not to attempt an update before an add.
		/// </summary>
		private bool m_forceLineItemUpdate=true;
		/// <summary>
		/// Constructs the component.
		/// </summary>
		internal XmlRequestBase2(object qfObj) : base(qfObj) {
			OutgoingXml="";
			ResponseXml="";
			IncludeRetElements="";
			importAttributeNames = new ItemList();
			importAttributeValues = new ItemList( );
			ExtraFieldNames = new ItemList( );
			ExtraFieldValues = new ItemList( );
			appendAfterNames = new ItemList( );
			appendAfterValues = new ItemList( );
			XmlParser.Reset();
			RequestMode=0;
		}
        /// <summary>
        /// Returns the index of the named field and whether its value, ListID or FullName is meant.
        /// </summary>
        private IndexRange ResolveField(string b) {
            // An exact field name wins; only when none matches is a trailing "Name" or "Id" taken
            // as a request for the FullName or ListID part of the field, so "VendorName" reads the
            // FullName of the field "Vendor".
            int @as = this.FindFieldIndex(b);
            if (@as >= 0) return new IndexRange(@as, ValueAccess);
            int bb = ValueAccess;
            // Stripping four characters removes "Name"; a name with neither suffix keeps the -100
            // from the first lookup and ValueAccess.
            if (b.EndsWith("Name", StringComparison.Ordinal)) {
                bb = FullNameAccess;
                @as = this.FindFieldIndex(StringUtil.Substring(b, 0, b.Length - 4));
            } else if (b.EndsWith("Id", StringComparison.Ordinal)) {
                bb = ListIdAccess;
                @as = this.FindFieldIndex(StringUtil.Substring(b, 0, b.Length - 2));
            }
            return new IndexRange(@as, bb);
        }

        /// <summary>
        /// Returns -100 if no such field exists in the object, otherwise, it returns
        /// the index in the array corresponding to the field.
        /// </summary>
        protected internal int FindFieldIndex(string b) {
			for (int @as = 0; @as < FieldCount; @as++) {
				string bb = Fields[@as].GetPropertyName();
                if (StringUtil.EqualsIgnoreCase(bb, b))
                    return @as;
            }
			// Callers test only for a negative index, so any value below zero means "not found";
			// -100 sets this apart from the -1 used by IndexOfName.
			return -100;
		}

		/// <summary>
		/// Returns the index of the first of the given names equal to the name sought, or -1.
		/// </summary>
		protected internal int IndexOfName(string[] b, string @as, int bb) {
			int found = -1;
			for (int i = 0; i < bb; ++i) {
				if (b[i].Equals(@as)) {
					found = i;
					break;
				}
			}
			return found;
		}

		/// <summary>
		/// Sets the field from the returned element of the same name, if any.
		/// Returns the index of that element, or -1.
		/// </summary>
		protected internal int MapResponseField(QbField b, string[] @as, string[] bb, int be, bool bi) {
			int index = IndexOfName(@as, b.GetXmlName(), be);
			if (index != -1) {
				b.AddItem(bb[index]);
				// While copying from a request component (bi true), a field that still holds no
				// items after the copy is marked to be assigned anyway, so an empty returned value
				// is still sent later.
				if (bi && !b.HasItems())
					b.SetAssignEvenIfUsed(true);
			}
			return index;
		}

		/// <summary>
		/// Builds the XML of the fields for the given operation.
		/// </summary>
		protected internal virtual string BuildFieldXml(int b) {
			string xml = "";
			// PrepareFields runs before any field is rendered, so values it derives can shape the
			// XML of fields that come later in the array.
			PrepareFields(b);
			for (int i = 0; i < FieldCount; ++i) {
				if (Fields[i] == null)
					continue;
				// Fields flagged one way are left out when connection info is present, and fields
				// flagged the other way are left out when it is absent, so one field list serves
				// both kinds of connection.
				if ((HasConnectionInfo() && Fields[i].GetHoursAccrued()) || (!HasConnectionInfo() && Fields[i].GetSalesTaxCode()))
					continue;
				if (b == 1 && HasConnectionInfo() && Fields[i].IsTimeSet())
					continue;
				int usage = Fields[i].GetApplyType(b);
				bool special = usage == 3;
				// A usage of 3 means the subclass decides at run time; GetSpecialValue must return
				// 0, 1 or 2 here, because the base version always throws.
				if (special)
					usage = GetSpecialValue(i, b);
				// Usage 2 marks a field that is never sent for this operation, so a value the
				// caller set on an update is dropped with warning 801 rather than an error.
				if (usage == 2 && Fields[i].HasPendingChildren() && b == 1)
					RaiseWarning(801, "User-set value of " + Fields[i].GetPropertyName() + ": " + Fields[i].RenderText() + " cannot be set for this operation. Ignoring.");
				// The non-short-circuit & is harmless here, since both sides are plain booleans;
				// the required-field error for a special field is raised before the general one so
				// the message names the context.
				if ((usage == 0 && !Fields[i].HasItems()) & special)
					throw new QbStatusException(201, "Field " + Fields[i].GetPropertyName() + " is required in this context.");
				if (usage == 0 && !Fields[i].HasItems())
					throw new QbStatusException(201, "Required field " + Fields[i].GetPropertyName() + " not specified.");
				// A field with usage 2 is never written, but any XML appended after it is still
				// written.
				if (usage != 2 && Fields[i].IsFirstIndex(b))
					xml += Fields[i].BuildXml(b);
				int append = appendAfterNames.IndexOf(Fields[i].GetXmlName());
				if (append != -1)
					xml += appendAfterValues[append];
			}
			// Operations 7 and 8 are the two export modes, chosen by whether an Id is set; only
			// exports carry returned elements that matched no field, so a re-imported record keeps
			// them.
			if (b == 7 || b == 8) {
				for (int j = 0; j < ExtraFieldNames.Count; ++j) {
					xml += "<" + ExtraFieldNames[j] + ">";
					xml += ExtraFieldValues[j];
					xml += "</" + ExtraFieldNames[j] + ">";
				}
			}
			return xml;
		}

		/// <summary>
		/// Return the actual XML Add request from within outer XML elements.
		/// </summary>
        protected internal virtual string WrapRequest(int b, string @as, string bb)
        {
            // The field XML sits between the operation's open and close tags, inside the message
            // header and end supplied by the connector.
            return GetMessageHeader() + @as + BuildFieldXml(b) + bb + base.GetMessageEnd();
		}

        /// <summary>
        /// True only when a field named exactly "Id" holds a value; BuildExportXml uses this to
        /// pick operation 7 over 8.
        /// </summary>
        private bool HasIdValue()
        {
            for(int b = 0; b < FieldCount; ++b)
                if (Fields[b] != null && Fields[b].GetPropertyName().Equals("Id") && Fields[b].HasItems())
                    return true;
            return false;
        }

		/// <summary>
		/// This method generates the XML that will be returned from the SyncExport method.
		/// </summary>
		public virtual string BuildExportXml() {
			// The flag is set only while the field XML is built, so GetMessageEnd reports true
			// just during that build.
			m_requestingExport=true;
			string b=BuildFieldXml(HasIdValue() ? 7 : 8);
			m_requestingExport=false;
            string s1 = "<" + ElementName() + ">";
            string s2 = "</" + ElementName() + ">";
			string ret = "";
			if (!m_senderName.Equals(""))
				ret+="<SenderName>"+m_senderName+"</SenderName>";
			if (!m_senderAddress.Equals(""))
				ret+="<SenderAddress>"+m_senderAddress+"</SenderAddress>";
			ret+=s1+b+s2;
			// The checksum covers the sender elements and the record but not the XML prolog or the
			// export root, so changing the order or content of those parts changes the MIC that
			// import reads.
			int check=Checksum.ComputeChecksum(ret);
			string returnXML="<?xml version=\"1.0\" ?>";
			returnXML+="<AcctSync-Export Version=\"1.0.2";
			returnXML+="\" MIC=\"" + check.ToString() + "\">";
			returnXML+=ret;
			returnXML+="</AcctSync-Export>";
			return returnXML;
		}

		/// <summary>
		/// This method generates the XML that will be sent to a Web page for import.
		/// </summary>
		public void ExportOverWeb() {
            string xmlStr = BuildExportXml();
			// The export XML is always built first and then this always throws 862, so a bad
			// record raises its own error before the HTTP one.
			throw new QbStatusException(862,"There is no HTTP context.");
		}

		/// <summary>
		/// Returns true if the element holds the data of this object.
		/// </summary>
		protected internal virtual bool MatchesElement(string b) {
			return b.Equals(ElementName());
		}

		/// <summary>
		/// Import data from the parameter string.
		/// </summary>
		public virtual void LoadResponse(string b) {
			HandleResponse(b);
		}

		/// <summary>
		/// Imports an exported document into this object.
		/// </summary>
		public virtual void ImportXml(string b) {
			// Attributes from a previous import are dropped first, so the "import-" settings only
			// ever reflect the latest document.
			try {
				importAttributeNames=new ItemList();
				importAttributeValues=new ItemList();
				XmlTextCodec xp = new XmlTextCodec();
				xp.Reset();
				xp.Dq(true);
				xp.Parse(b);
				// Only children of the /AcctSync-Export root are read; SenderName and
				// SenderAddress are optional, and any other element that is not this object's
				// element fails the whole import.
				xp.SetXPath("/AcctSync-Export");
				xp.fixEncoding=DecodeResponses;
				for(int i=0;i<xp.GetXAttrCount();++i)
				{
					importAttributeNames.Add(xp.GetXAttrName(i));
					importAttributeValues.Add(xp.GetXAttrValue(i));
				}

				ItemList children = xp.GetXChildren();
				int importCount = 0;
				for(int i=0;i<children.Count;++i)
				{
					QbRequestItem n = (QbRequestItem)children[i];
					string tag=n.GetName();
					if(tag.Equals("SenderName"))
						this.m_senderName = xp.FixCharacterEncoding(n);
					else if(tag.Equals("SenderAddress"))
						this.m_senderAddress = xp.GetSecondaryText(n);
					else if(MatchesElement(tag))
					{
						// One document holds at most one record; a second matching element throws
						// 500 after the first has already been parsed into this object.
						++importCount;
						if(importCount>1)
							throw new QbStatusException(500,"Can't import multiple objects at once.");
						string sm = xp.GetPrimaryText(n);
						m_requestingImport=true;
						ParseIntoObject(sm,true);
						m_requestingImport=false;
					}
					else
						throw new QbStatusException(500,"Import: Unrecognized element "+tag+".");
				}
			}
			catch(EngineException e) {
				// The import flag is cleared on failure so a later request is not built as an
				// import; status errors pass through unchanged and other parser errors become 500.
				m_requestingImport=false;
				if(e is QbStatusException)
					throw e;
				throw new QbStatusException(500, "Invalid data for import.");
			}
		}

		/// <summary>
		/// Returns true for line item and DataExt elements.
		/// </summary>
		private bool IsLineOrDataExtElement(string b) {
			// Line items and DataExt entries are handled by their own code, so they never land in
			// the table of unmatched elements.
			if(b.IndexOf("LineRet", StringComparison.Ordinal) != -1) return true;
			else if(b.IndexOf("LineGroupRet", StringComparison.Ordinal) != -1) return true;
			else if(b.Equals("DataExtRet")) return true;
			else return false;
		}

		/// <summary>
		/// Called to set the value of DataExt contents.
		/// </summary>
		public void AddDataExt(string b) {
			int i=b.IndexOf("<DataExtName>", StringComparison.Ordinal);
			int n=-1;
			if(i != -1) {
				n=b.IndexOf("</DataExtName>",i, StringComparison.Ordinal);
			}
			int i2=b.IndexOf("<DataExtValue>", StringComparison.Ordinal);
			int n2=-1;
			if(i2 != -1) {
				n2=b.IndexOf("</DataExtValue>",i2, StringComparison.Ordinal);
			}
			if(n != -1 && n2 != -1) {
				// The offsets 13 and 14 are the lengths of "<DataExtName>" and "<DataExtValue>";
				// for "<DataExtName>Color</DataExtName>" at index 0 the name starts at 13 and ends
				// at 18, giving "Color".
				string n3=XmlTextCodec.DecodeXmlEntities(StringUtil.Substring(b,i+13,n));
				string n4=XmlTextCodec.DecodeXmlEntities(StringUtil.Substring(b,i2+14,n2));
				DataExtNames.Add(n3);
				DataExtValues.Add(n4);
			}
			else throw new QbStatusException(901,"Error in XML Parser: No elements available.");
		}

		/// <summary>
		/// This function takes a parser and reads the fields from it. It then sets the appropriate
		/// field corresponding to the XML element name, or otherwise updates an internal table of
		/// unrecognized element names.
		/// copyFromRequestComponent indicates the setting to use when requesting the update service
		/// depending on whether or not it's copying data from a RequestComponent.
		/// </summary>
		protected internal void MapResponseFields(XmlTextCodec b, bool @as) {
			// Reads the children of the first element under the current root, which is the single
			// returned record.
			b.SetXPath("/[1]");
			ItemList bb = b.GetXChildren();
			int be = bb.Count;
			string[] bi = new string[be];
			string[] bp = new string[be];
			for(int by=0;by<be;++by) {
				QbRequestItem cc=(QbRequestItem)bb[by];
				bi[by]=cc.GetName();
				// Elements with no children give their text; those with children give their inner
				// XML, so a nested reference or DataExtRet keeps its markup.
				if(cc.GetChildCount()==0)
					bp[by]=b.FixCharacterEncoding(cc);
				else
					bp[by]=b.GetSecondaryText(cc);
			}
			bool[] bu=new bool[be];
			// All four tables are replaced, not cleared, so each parse starts from an empty state
			// and any earlier reference to an old list keeps its old contents.
			ExtraFieldNames=new ItemList();
			ExtraFieldValues=new ItemList();
			DataExtNames=new ItemList();
			DataExtValues=new ItemList();
			for(int ck=0;ck<be;++ck)
				bu[ck]=false;
			for(int @do=0;@do<FieldCount;++@do)
				if(Fields[@do] != null) {
					// Each field claims at most one returned element, the first with its XML name;
					// a repeated element name is left for the unmatched table.
					int fc=MapResponseField(Fields[@do],bi,bp,be,@as);
					if(fc != -1)
						bu[fc]=true;
				}
			for(int fp=0;fp<be;++fp) {
				if((!bu[fp]) && (!this.IsLineOrDataExtElement(bi[fp]))) {
					ExtraFieldNames.Add(bi[fp]);
					ExtraFieldValues.Add(bp[fp]);
				}
				// DataExtRet is checked on its own, so every custom field in the response is
				// collected, even if a field also matched that name.
				if(bi[fp].Equals("DataExtRet"))
					this.AddDataExt(bp[fp]);
			}
		}

		/// <summary>
		/// This method is called by addObject after the XML is parsed.
		/// </summary>
		protected internal virtual void OnResponseParsed(XmlTextCodec b) {
		}

		/// <summary>
		/// Reads the given XML into this object.
		/// </summary>
		protected internal virtual void ParseIntoObject(string b,bool @as) {
			XmlTextCodec bb=new XmlTextCodec();
			bb.Dq(true);
			bb.Parse(b);
			bb.fixEncoding=DecodeResponses;
			MapResponseFields(bb,@as);
			OnResponseParsed(bb);
		}

		/// <summary>
		/// Parses a response, checks its status and returns the XML of the returned object.
		/// </summary>
		protected internal string ParseReturnedObject(string b,int @as) {
			QbStatusException qfError=null;
			try {
				XmlParser.Reset();
				XmlParser.Dq(true);
				XmlParser.Parse(b);
				// The sign-on status is checked only when a session ticket exists, meaning an
				// online session has been opened.
				if(!finalSessionTicket.Equals(""))
					qfError=CheckResponseStatus(XmlParser,@as,"/"+base.GetProductName()+"/"+"SignonMsgsRs/SignonTicketRs");
				if(qfError ==null) {
					XmlParser.SetXPath("/"+base.GetProductName()+"/"+base.GetProductName()+"MsgsRs");
					int i=XmlParser.GetXAttrCount();
					for(int n=0;n<i;++n)
						if(XmlParser.GetXAttrName(n).Equals("messageSetStatusCode")) {
							qfError = new QbStatusException(511, "The QBRequestId has been used previously for another request. Please use a different Id.");
						}
				}
				if(qfError ==null) {
					XmlParser.SetXPath("/"+base.GetProductName()+"/"+base.GetProductName()+"MsgsRs/[1]");
					// The first response under the message set decides the outcome; a statusCode
					// that is not a number ends as error 901 through the FormatException handler.
					int i2=int.Parse(XmlParser.GetAttribute("statusCode"));
					qfError = CreateStatusError(i2,XmlTextCodec.DecodeXmlEntities(XmlParser.GetAttribute("statusMessage")),@as);
					// A zero status returns the inner XML of the response element, so callers get
					// the record itself without its status wrapper.
					if(qfError.GetCode()==0)
						return XmlParser.GetInnerXml();
					// Warning codes that are set to be ignored are raised as warnings and yield an
					// empty result, so the caller parses nothing.
					if(IsWarningCodeIgnored(i2)) {
						RaiseWarning(i2,qfError.GetMessage());
						return "";
					}
				}
			}
			catch(System.FormatException) {
				throw new QbStatusException(901, "Failure to parse error code",b);
			} catch(EngineException) {
				throw new QbStatusException(901, "Internal error in XML Parser (ParseForReturnedObject)",b);
			}

			if(qfError.GetCode() != 0)
				throw qfError;

			return "";
		}

		/// <summary>
		/// Sends the composed XML and processes the response.
		/// </summary>
		protected internal void ProcessRequest(string b, int operation) {
			if (DebugEnabled) {
				ReservedSetter("\n\n*** DEBUGGING INFO --- Outgoing To QB: \n"+b);
			}

			OutgoingXml=b;

			// Only the stored copy is stripped; the full message b is still the one sent.
			if(!UseFullRequest) {
				OutgoingXml=this.StripEnvelope(OutgoingXml);
			}

			// In mode 1 the request is composed and stored but never sent, so OutgoingXml can be
			// read or sent by other means.
			if(this.RequestMode==1)
			{
				return;
			}

			// Execute the request and read back the response.
			string relayResult = SendRequest(b);
			if (DebugEnabled) {
				ReservedSetter("\n\n*** DEBUGGING INFO --- Incoming From QB: \n"+relayResult);
			}

			string sr=ParseReturnedObject(relayResult,operation);

			// Parse the response.
			ResetRequestState();
			ResponseXml=sr;
			// Only add (0), update (1) and get (3) return a record to load; deletes and empty,
			// warned results leave the object cleared.
			if(((operation==3) || (operation==1) || (operation==0)) && ResponseXml.Length>0)
			{
				// We need to be able to handle the returned object by parsing it here.
				ParseIntoObject(sr,false);
			}
		}

        /// <summary>
        /// Checks QBXMLVersion and produces an IncludeRetElements string.
        /// </summary>
        protected internal string BuildIncludeRetElements()
        {
            // IncludeRetElement needs QBXML 4.0 or later; on older versions, or when the list is
            // empty, nothing is added, so every element is returned.
            if (!IsVersionSupported("4.0") || LengthOf(IncludeRetElements) == 0) return "";
            else
            {
                string s2 = "";
                // The list is split on commas with no trimming, so spaces around a name end up
                // inside the element.
                string[] @as = StringUtil.Split(IncludeRetElements, ",");
                if (@as != null)
                {
                    for (int i = 0; i < @as.Length; ++i)
                    {
                        s2 += "<IncludeRetElement>" + @as[i] + "</IncludeRetElement>";
                    }
                }
                return s2;
            }
        }

		/// <summary>
		/// Strips off the &lt;?xml...&gt;stuff if we are not sending to WebQuickBooks.
		/// </summary>
		protected internal string StripEnvelope(string b) {
			// Cuts off everything up to and including the end of the MsgsRq start tag, then
			// everything from the message end onward, leaving only the inner request.
			int i = b.IndexOf("<" + base.GetProductName() + "MsgsRq", StringComparison.Ordinal);
			if (i != -1) {
				i=b.IndexOf(">",i, StringComparison.Ordinal);
				if (i != -1) {
					b = StringUtil.SubstringFrom(b, i + 1);
				}
			}
			i = b.IndexOf(base.GetMessageEnd(), StringComparison.Ordinal);
			if (i != -1) {
				b = StringUtil.Substring(b, 0, i);
			}
			return b;
		}

		/// <summary>
		/// This method serves as a naive associative array that converts numerical indices of
		/// fields into strings for displaying in user interfaces.
		/// </summary>
		protected internal virtual string GetFieldName(int b) {
			throw new QbStatusException(303,"Invalid field index "+b.ToString());
		}

		/// <summary>
		/// This method serves as a cache when re-generating request XML. It allows
		/// parts to affect the XML generation of later classes when their XML is generated.
		/// Caution should be taken not to override a user value, and not to set inconsistent
		/// values.
		/// </summary>
		protected internal virtual void PrepareFields(int b) {
			// No default behavior
		}
		
		protected internal virtual int GetSpecialValue(int b,int @as) {
			throw new QbStatusException(903,"Internal Error: Special usage for field "+b.ToString()+" under operation "+@as.ToString()+" should not exist");
		}
		
		/// <summary>
		/// Sets a special value for a field; not supported by default.
		/// </summary>
		protected internal virtual void SetSpecialValue(int b,int @as) {
			throw new QbStatusException(303,"Invalid field index "+b.ToString());
		}

		/// <summary>
		/// This method is called when an update is requested.
		/// Specific implementations are in the respective classes.
		/// </summary>
		protected internal virtual void RejectUpdate() {
			throw new QbStatusException(421,"Update is not supported for this component.");
		}

		/// <summary>
		/// Gets the request mode.
		/// </summary>
		public int GetRequestMode() {
			return RequestMode;
		}
		
		/// <summary>
		/// Sets the request mode.
		/// </summary>
		public void SetRequestMode(int b) {
			// Switching to isomorphic mode (no sync communications w QB)
			if(b!=1 && b!=0)
				throw new QbStatusException(832,"Invalid request mode.");
			RequestMode=b;
		}

		/// <summary>
		/// Accessor for request XML data.
		/// </summary>
		public string GetOutgoingXml() {
			return OutgoingXml;
		}

		/// <summary>
		/// Accessor for request XML data.
		/// This method is used by the bridge to inject the modified XML into the component.
		/// </summary>
		public void SetOutgoingXml(string b) {
			OutgoingXml=b;
		}

		/// <summary>
		/// Accessor for response XML data.
		/// </summary>
		public string GetResponseXml() {
			return ResponseXml;
		}

		/// <summary>
		/// Accessor for response XML data.
		/// This method is used by the bridge to inject the modified XML into the component.
		/// </summary>
		public virtual void HandleResponse(string b) {
			// Reset.
			ResetRequestState();
			if(b.IndexOf("<"+base.GetProductName()+">", StringComparison.Ordinal) != -1) {
				b=ParseReturnedObject(b,0);
			}
			ResponseXml=b;
            if (!b.Equals("")) ParseIntoObject(b, false);

		}

		// Ensure that the connection method is not isomorphic AND we have an opened session.
		private void EnsureSessionOpen() {
			if(this.RequestMode==1) return;
			// Online connections need an opened session ticket, except in mode 1 where nothing is
			// sent.
			if(HasConnectionInfo() && finalSessionTicket.Length==0)
				throw new QbStatusException(821,"You must first explicitly open the connection to use QuickBooks Online.");
		}

		/// <summary>
		/// Called by ZenviRio to do the Add.
		/// </summary>
        public virtual void Add() {
			EnsureSessionOpen();
			string x=WrapRequest(0,IsQbpos(),ParseConnectionString());
			ProcessRequest(x,0);
		}

		/// <summary>
		/// Called by ZenviRio to do the Mod.
		/// </summary>
		public virtual void Modify() {
			EnsureSessionOpen();
			EnsureConnectionParsed(false);
			// RejectUpdate throws 421 in the base class, so Modify works only where a subclass
			// allows updates.
			RejectUpdate();
			string x=WrapRequest(1,ModOpen(),ModClose());
			ProcessRequest(x,1);
		}

		/// <summary>
		/// Deletes the object.
		/// </summary>
		public void Delete() {
			EnsureSessionOpen();
			string x=WrapRequest(5,DeletePrefix(),DeleteSuffix());
			ProcessRequest(x,5);
		}

		/// <summary>
		/// Internal - Called by ZenviRio.
		/// </summary>
		public virtual void GetById(string b) {
			EnsureSessionOpen();
			// The Id is trimmed before the empty check, so an all-space Id is rejected with 110.
			b=b.Trim();
			if (b.Equals("")) throw new QbStatusException(110, "An Id must be specified to Get.");
			string x=BuildMessage(3)+QueryPrefix()+b+QuerySuffix()+base.GetMessageEnd();
			ProcessRequest(x,3);
		}

		/// <summary>
		/// Internal - Called by ZenviRio. Override to get value from inside, for example, CloneInvoice.
		/// </summary>
		internal virtual string GetSpecialField(string b,string @as,int bb) {
			throw new QbStatusException(401,"The field does not exist: "+b+"."+@as+"["+bb.ToString()+"]");
		}

		/// <summary>
		/// Internal - Called by ZenviRio. Override to set value inside, for example, CloneInvoice.
		/// </summary>
		internal virtual void SetSpecialField(string b,string @as,string bb,int be) {
			throw new QbStatusException(401,"The field does not exist: "+b+"."+@as+"["+be.ToString()+"]");
		}

		/// <summary>
		/// Internal - Called by SpecialField.
		/// </summary>
		private void SetNestedField(RequestReader b) {
			string a,c,name,value;
			int i=-1;
			name=b.GetFieldName();
			value=b.GetValue();
			try {
				// The setting name has the form "Parent.Child"; a trailing Name or Id on the child
				// wraps the value in FullName or ListID elements.
				int n=name.IndexOf(".", StringComparison.Ordinal);
				i=b.GetIndex();
				if(n==-1)
					throw new QbStatusException(112,"Incorrect special field syntax.");
				a=StringUtil.Substring(name,0,n);
				c=StringUtil.SubstringFrom(name,n+1);

				if(c.EndsWith("Name", StringComparison.Ordinal)) {
					c=StringUtil.Substring(c,0,c.Length-4);
					value="<FullName>"+value+"</FullName>";
				}
				else if(c.EndsWith("Id", StringComparison.Ordinal)) {
					c=StringUtil.Substring(c,0,c.Length-2);
					value="<ListID>"+value+"</ListID>";
				}
			}
			catch(System.Exception) {
				throw new QbStatusException(112,"Incorrect special field syntax.");
			}
			SetSpecialField(a,c,value,i);
		}

		/// <summary>
		/// Gets the value of a nested special field.
		/// </summary>
		private string GetNestedField(RequestReader b) {
			string a,c,name;
			int i=-1;
			name=b.GetFieldName();
			try {
				int n=name.IndexOf(".", StringComparison.Ordinal);
				i=b.GetIndex();
				if(n==-1)
					throw new QbStatusException(112,"Incorrect special field syntax.");
				a=StringUtil.Substring(name,0,n);
				c=StringUtil.SubstringFrom(name,n+1);

				string nameType="";
				if(c.EndsWith("Name", StringComparison.Ordinal)) {
					c=StringUtil.Substring(c,0,c.Length-4);
					nameType="Name";
				}
				else if(c.EndsWith("Id", StringComparison.Ordinal) && !c.Equals("TransactionId") && !c.Equals("LineId")) {
					c=StringUtil.Substring(c,0,c.Length-2);
					nameType="Id";
				}
				string st=GetSpecialField(a,c,i);
				if(nameType.Equals(""))
					return st;
				// A temporary reference field parses the stored reference XML so its FullName or
				// ListID part can be returned.
				ListOrNameRefField zoneData=new ListOrNameRefField(null,"","","",0,0,2);
				zoneData.AddItem(st);
				if(nameType.Equals("Name"))
					return zoneData.GetFullName();
				else
					return zoneData.GetListId();
			}
			catch(System.Exception e) {
				if(e is EngineException)
					throw (EngineException)e;
				throw new QbStatusException(112,"Incorrect special field syntax.");
			}
		}

		/// <summary>
		/// Sets the custom field for the object.
		/// </summary>
		public void SetCustomField(string s,string b) {
			// Custom fields need QBXML 3.0 or later.
			if(!IsVersionSupported("3.0"))
				throw new QbStatusException(752, "Setting custom fields requires that QBXMLVersion be at least 3.0.");
			// The current value decides the request: none yet means add, an existing one means
			// update; clearing a field that has no value does nothing.
			string a=GetCustomField(s);
			DataExtRequest c=new DataExtRequest(GetSyncRoot());
			c.SetDebugTrace(base.GetDebugTrace());
			c.Listener=Listener;
			c.SetFieldName(s);
			c.IsVersionSupported(b);
			if(this is NamedRecordRequestBase)
				c.SetObjectType(1);
			else if(this is TransactionRequest)
				c.SetObjectType(2);
			c.SetDataExtType(ElementName());
			c.sslCertificate=sslCertificate;
			RequestReader d=new RequestReader("Id");
			// The record's Id comes through the setting handler, so the record must already have
			// been fetched or added before a custom field is set.
			string e=HandleSpecialField(d);
			if(e==null || e.Equals(""))
				throw new QbStatusException(-1,"You must retreive this object from QuickBooks before setting custom fields.");
			c.ImportXml(e);
			c.SetConnectionString(base.GetConnectionString());
			c.SetQbXmlVersion(GetQbXmlVersion());
			if(a.Equals("")) {
				if(b.Equals(""))
					return;
				c.Add();
			}
			else
				c.Modify();
			// The local table is changed only after the request succeeds: a new name is added, a
			// new value replaces the old one, and an empty value removes the entry.
			int i=DataExtNames.IndexOf(s);
			if(i==-1) {
				DataExtNames.Add(s);
				DataExtValues.Add(b);
			}
			else if(!b.Equals(""))
				DataExtValues.SetAt(b,i);
			else {
				DataExtNames.RemoveAt(i);
				DataExtValues.RemoveAt(i);
			}
		}

		/// <summary>
		/// Gets the value for the specified custom field or else returns an empty string.
		/// </summary>
		public string GetCustomField(string s) {
			if(DataExtNames==null)
				return "";
			for(int i=0;i<DataExtNames.Count;++i) {
				string t=(string)DataExtNames[i];
				// Names are matched without regard to case, using the invariant culture so the
				// match does not change with the machine's locale.
				if(t.ToLower(System.Globalization.CultureInfo.InvariantCulture).Equals(s.ToLower(System.Globalization.CultureInfo.InvariantCulture)))
					return (string)DataExtValues[i];
			}
			return "";
		}

		/// <summary>
		/// Not supported; does nothing.
		/// </summary>
		public override void SetSpecialField(string s,string b) {
		}

		/// <summary>
		/// Returns an empty string.
		/// </summary>
        public override string GetSpecialField(string b)
        {
            return "";
        }

        /// <summary>
        /// Internal - Called by ZenviRio. Clears the object.
        /// </summary>
		public virtual void ResetRequestState() {
			ResetFields();
			ExtraFieldNames=new ItemList();
			ExtraFieldValues=new ItemList();
			appendAfterNames=new ItemList();
			appendAfterValues=new ItemList();
			// The message counter and message set id are reset with the fields, so the next
			// request starts numbering again.
			QuickBooksConnector.messageIdCounter = 0;
			ResetMessageSetId();
		}

		/// <summary>
		/// Gets or sets the value of the given property relative to this class and QuickBooks.
		/// </summary>
		protected internal override string HandleSpecialField(RequestReader b) {
			bool ro=true;
			// A dot in the name always means a nested special field; reading returns its value,
			// writing returns an empty string.
			if(b.GetFieldName().IndexOf('.')!=-1) {
				if(!b.IsGet())
					SetNestedField(b);
				else return GetNestedField(b);
				return "";
			}
			else if(b.Matches("FullRequest") || b.Matches("IncludeXMLProlog")) {
				if(!b.IsGet())
					UseFullRequest=b.GetBool();
				else return UseFullRequest.ToString();
				return "";
			}
			else if(b.Matches("xpath")) {
				if(!b.IsGet())
					IsVersionCompatible(b.GetValue());
				else return GetXPathValue();
				return "";
			}
			else if(b.Matches("HasXPath")) {
				return HasXPath(b.GetValue())?"True":"False";
			}
			else if(b.Matches("XChildren")) {
				if(b.IsGet())
					return GetConnectionString().ToString();
			}
			else if(b.Matches("XElement")) {
				if(b.IsGet())
					return GetXElement();
			}
			else if(b.Matches("XText")) {
				if(b.IsGet())
					return GetXText();
			}
			else if(b.Matches("Get")) {
				if(b.IsGet())
                    return "";
                else
                    return BuildGetQuery(b.GetValue());
			}
			else if(b.Matches("sendername")) {
				if(!b.IsGet())
					m_senderName=b.GetValue();
				else
					return m_senderName;
				return "";
			}
			else if(b.Matches("senderaddress")) {
				if(!b.IsGet())
					m_senderAddress=b.GetValue();
				else
					return m_senderAddress;
				return "";
			}
			else if(b.Matches("sendrawxml")) {
				if(b.IsGet())
					throw new EngineException(401, "SendRawXML is a write-only configuration setting.");
				return SendRequestMessage(b.GetValue().Trim(),0);
			}
			else if(b.Matches("sendauthorize") && b.IsGet()) {
				// With a dot as the message, codes 105 and 106 send the authorize and file status
				// requests; both can only be read.
				return SendRequestMessage(".",105);
			}
			else if(b.Matches("QBFileStatus") && b.IsGet()) {
				return SendRequestMessage(".",106);
			}
			else if(b.Matches("AutoDecode")) {
				if(b.IsGet())
					return DecodeResponses.ToString();
				DecodeResponses=b.GetBool();
			}
			else if(b.GetFieldName().StartsWith("import-", StringComparison.Ordinal) && b.IsGet()) {
				string s=StringUtil.SubstringFrom(b.GetFieldName(),7);
				int i=0;
				for(i=0;i<importAttributeNames.Count;++i) {
					if(s.Equals(importAttributeNames[i])) {
						break;
					}
				}
				if(i<importAttributeNames.Count) {
					return (string)importAttributeValues[i];
				}
				else
					throw new QbStatusException(401,b.GetFieldName()+" may not be accessed by a Config query");
			}
			else if(b.Matches("acctsync-import") && !b.IsGet()) {
				ImportXml(b.GetValue());
			}
			else if(b.Matches("AXMImport") && !b.IsGet()) {
				ImportXml(b.GetValue());
			}
			else if(b.Matches("AXMExport")) {
                return BuildExportXml();
			}
			else if(b.Matches("WebExport")) {
				ExportOverWeb();
				return "";
			}
			else if(b.Matches("forcelineitemupdate")) {
				if(!b.IsGet())
					m_forceLineItemUpdate=b.GetBool();
				else return m_forceLineItemUpdate?"True":"False";
				return "";
			} else if(b.GetFieldName().ToLower(System.Globalization.CultureInfo.InvariantCulture).StartsWith("appendafter:",StringComparison.Ordinal)) {
				if(!b.IsGet()) {
					string b1=StringUtil.SubstringFrom(b.GetFieldName(),12).Trim();
					appendAfterNames.Add(b1);
					appendAfterValues.Add(b.GetValue());
					return "";
				}
			}
			else if(b.Matches("IncludeRetElements")) {
				if(b.IsGet())
					return IncludeRetElements;
				IncludeRetElements = b.GetValue();
				return "";
			}
			else {
				string s;
				// A "ro-" prefix lets a read-only field be written, for example when filling in
				// values that came back from QuickBooks.
				if(b.GetFieldName().StartsWith("ro-", StringComparison.Ordinal)) {
					s=StringUtil.SubstringFrom(b.GetFieldName(),3);
					ro=false;	/* Allow read-only properties */
				}
				else {
					s=b.GetFieldName();
				}
				s.Trim();
				IndexRange sfData=ResolveField(s);
				if(b.IsGet()) {
					if(sfData.Start >= 0) {
						// A default value of 1 marks a write-only field, and 0 a read-only one.
						if(Fields[sfData.Start].GetDefaultValue()==1)
							throw new QbStatusException(403, "Read access attempted of write only field "+s);
						if(sfData.End==ValueAccess)
							return Fields[sfData.Start].RenderText();
						ListOrNameRefField z;
						try {
							z=(ListOrNameRefField)Fields[sfData.Start];
						}
						catch(System.Exception) {
							throw new QbStatusException(999, "Error parsing config name.");
						}
						if(sfData.End==ListIdAccess)
							return z.GetListId();
						return z.GetFullName();
					}
					// Names that match no field are looked up first in the custom fields, then in
					// the unmatched returned elements, before the base class is asked.
					string t=GetCustomField(b.GetFieldName());
					if(!t.Equals(""))
						return t;
					int i=ExtraFieldNames.IndexOf(b.GetFieldName());
					if(i!=-1)
						return (string)ExtraFieldValues[i];
					return base.HandleSpecialField(b);
				}
				if(sfData.Start >=0) {
					if(Fields[sfData.Start].GetDefaultValue()==0 & ro) {
						string str="Write access attempted of read only field "+s;
						throw new QbStatusException(402, str);
					}
					// A value the caller sets is always sent, even if it equals the field's
					// current value.
					Fields[sfData.Start].SetAssignEvenIfUsed(true);
					if(sfData.End==ValueAccess)
						Fields[sfData.Start].AddItem(b.GetValue());
					else {
						ListOrNameRefField z;
						try {
							z=(ListOrNameRefField)Fields[sfData.Start];
						}
						catch(System.Exception) {
							throw new QbStatusException(999, "Error parsing special field name.");
						}
						if(sfData.End==ListIdAccess)
							z.SetListId(b.GetValue());
						else if(sfData.End==FullNameAccess)
							z.SetFullName(b.GetValue());
					}
					return "";
				}
				return base.HandleSpecialField(b);
			}
			return "";
		}

        /// <summary>
        /// This method is used to supply a list of ids.
        /// </summary>
        public string BuildGetQuery(string b)
        {
            b = b.Trim();
            if (b.Equals("")) throw new QbStatusException(110, "An Id must be specified to Get.");
            // Without the full request, only the bare query element is returned, with no message
            // header or end.
            if (UseFullRequest) return BuildMessage(3) + QueryPrefix() + b + QuerySuffix() + base.GetMessageEnd(); else return QueryPrefix() + b + QuerySuffix();
        }

		/// <summary>
		/// Internal - Called by ZenviRio,FixerUpper.
		/// </summary>
		public void IsVersionCompatible(string b) {
			this.XmlParser.SetXPath(b);
		}
		
		/// <summary>
		/// Internal - Called by Bridge.
		/// </summary>
		public string GetXPathValue() {
			return this.XmlParser.GetXPath();
		}
		
		/// <summary>
		/// Internal - Called by Bridge.
		/// </summary>
		public int GetConnectionString() {
			return this.XmlParser.GetChildCount();
		}
		
		/// <summary>
		/// Internal - Called by Bridge.
		/// </summary>
		public string GetXElement() {
			return this.XmlParser.GetXElement();
		}
		
		/// <summary>
		/// Internal - Called by Bridge.
		/// </summary>
		public string GetXText() {
			return this.XmlParser.GetXText();
		}
		
		/// <summary>
		/// Internal - Called by Bridge.
		/// </summary>
		public bool HasXPath(string b) {
			return this.XmlParser.XPathExists(b);
		}
		
		/// <summary>
		/// Throws if the value is not supported.
		/// </summary>
		public void CheckSupported(string b) {
			if(!StringUtil.IsEmpty(b)) {
				throw new EngineException(702, "Not yet implemented.");
			}
		}

		/// <summary>
		/// Throws if the value is not supported.
		/// </summary>
		public void CheckSupportedValue(string b) {
			if(!StringUtil.IsEmpty(b)) {
				throw new EngineException(702, "Not yet implemented.");
			}
		}

		/// <summary>
		/// Load-time option specifying whether or not the library should display debugging information.
		/// </summary>
		public static bool DebugEnabled=false;

        /// <summary>
        /// Internal - Field access kind for the value of the field itself.
        /// </summary>
        private static int ValueAccess = 0;
        /// <summary>
        /// Internal - Field access kind for the ListID of the field.
        /// </summary>
        private static int ListIdAccess = 1;
        /// <summary>
        /// Internal - Field access kind for the FullName of the field.
        /// </summary>
        private static int FullNameAccess = 2;
	}

	/// <summary>
	/// Auto-generated request object for class CreditCardInfo.
	/// </summary>
	internal sealed class CreditCardInfo : XmlRequestBase, System.ICloneable {
		private StringField cardNumber;
		private IntegerField expirationMonth;
		private IntegerField expirationYear;
		private StringField nameOnCard;
		private StringField cardAddress;
		private StringField cardPostalCode;

		/// <summary>
		/// Creates the fields of this object.
		/// </summary>
		protected internal override void OnInitialize() {
			cardNumber=new StringField(null,"","CreditCardNumber","CreditCardNumber",1,1,2);
			expirationMonth=new IntegerField(null,0,"ExpirationMonth","ExpirationMonth",1,1,2);
			expirationYear=new IntegerField(null,0,"ExpirationYear","ExpirationYear",1,1,2);
			nameOnCard=new StringField(null,"","NameOnCard","NameOnCard",1,1,2);
			cardAddress=new StringField(null,"","CreditCardAddress","CreditCardAddress",1,1,2);
			cardPostalCode=new StringField(null,"","CreditCardPostalCode","CreditCardPostalCode",1,1,2);
			// Six fields are listed in the order they are written to the request.
			Children=new QbField[6];
			ChildCount=6;
			Children[0]=cardNumber;
			Children[1]=expirationMonth;
			Children[2]=expirationYear;
			Children[3]=nameOnCard;
			Children[4]=cardAddress;
			Children[5]=cardPostalCode;
			this.SetContactName("3.0");
			base.GetDefaultShipTo();
		}
		
		/// <summary>
		/// Constructs an empty 'CreditCardInfo'.
		/// </summary>
		public CreditCardInfo() {
            Reset("CreditCardInfo", 1, 1, 2);
        }
		
		/// <summary>
		/// Explicit value constructor.
		/// </summary>
		public CreditCardInfo(string b,int c,int k) : this(b,c,k,"","") {

        }
		
		/// <summary>
		/// Explicit value constructor.
		/// </summary>
		public CreditCardInfo(string b,int c,int k,string @as,string bb) {
			Reset("CreditCardInfo",1,1,2);

			SetCardNumber(b);
			this.SetExpirationMonth(c);
			// The third argument is the expiration year.
			SetExpirationYear(k);
			SetCardAddress(@as);
			SetCardPostalCode(bb);
		}
		
		/// <summary>
		/// This function provides a full, memberwise copy of an object instance.
		/// </summary>
		public object Clone() {
			// The copy is shallow: the clone shares its field objects with the original, so a
			// change through one is seen through the other.
			return this.MemberwiseClone();
		}

		/// <summary>
		/// Accessor for CreditCardAddress.
		/// </summary>
		public string GetCardAddress() {
			return cardAddress.GetValue();
		}
		/// <summary>
		/// Accessor for ExpirationMonth.
		/// </summary>
		public int GetExpirationMonth() {
			return expirationMonth.GetCurrentValue();
		}
		/// <summary>
		/// Accessor for ExpirationYear.
		/// </summary>
		public int GetExpirationYear() {
			return expirationYear.GetCurrentValue();
		}
		/// <summary>
		/// Accessor for NameOnCard.
		/// </summary>
		public string GetNameOnCard() {
			return nameOnCard.GetValue();
		}
		/// <summary>
		/// Accessor for CreditCardNumber.
		/// </summary>
		public string GetCardNumber() {
			return cardNumber.GetValue();
		}
		/// <summary>
		/// Accessor for CreditCardPostalCode.
		/// </summary>
		public string GetCardPostalCode() {
			return this.cardPostalCode.GetValue();
		}
		/// <summary>
		/// Mutator for CreditCardAddress.
		/// </summary>
		public void SetCardAddress(string b) {
			cardAddress.SetValue(b);
		}
		/// <summary>
		/// Mutator for ExpirationMonth.
		/// </summary>
		public void SetExpirationMonth(int b) {
			expirationMonth.AssignInt(b);
		}
		/// <summary>
		/// Mutator for ExpirationYear.
		/// </summary>
		public void SetExpirationYear(int b) {
			expirationYear.AssignInt(b);
		}
		/// <summary>
		/// Mutator for NameOnCard.
		/// </summary>
		public void SetNameOnCard(string b) {
			nameOnCard.SetValue(b);
		}
		/// <summary>
		/// Mutator for CreditCardNumber.
		/// </summary>
		public void SetCardNumber(string b) {
			cardNumber.SetValue(b);
		}
		/// <summary>
		/// Mutator for CreditCardPostalCode.
		/// </summary>
		public void SetCardPostalCode(string b) {
			this.cardPostalCode.SetValue(b);
		}
	}

	/// <summary>
	/// This extension of the request component known as 'XmlRequestBase2' assists with
	/// components that can be searched using full names.
	/// </summary>
	internal abstract class NamedRecordRequestBase : XmlRequestBase2 {
		/// <summary>
		/// Implementation of name mangler.
		/// </summary>
		internal virtual string FormatFullName(string b) {
			return b;
		}

		/// <summary>
		/// Internal - Called by ZenviRio.
		/// </summary>
        internal override string QueryPrefix()
        {
			return "<" + ElementName()+"QueryRq><ListID>";
		}

		/// <summary>
		/// Internal - Called by ZenviRio.
		/// </summary>
		internal override string QuerySuffix() {
			string x="</ListID>";
			x+=this.BuildIncludeRetElements();
			// Version 2.0 and later on desktop connections ask for custom fields with owner 0;
			// online requests leave it out.
			if(IsVersionSupported("2.0") && !HasConnectionInfo())
				x+="<OwnerID>0</OwnerID>";
			x=x+"</" + ElementName() +"QueryRq>";
			return x;
		}

        /// <summary>
        /// Internal - Called internally.
        /// </summary>
        internal virtual string NameQueryPrefix()
        {
            return "<" + ElementName() + "QueryRq><FullName>";
        }

		/// <summary>
		/// Internal - Called internally.
		/// </summary>
		internal virtual string NameQuerySuffix() {
			string x="</FullName>";
			x+=this.BuildIncludeRetElements();
			if(IsVersionSupported("2.0") && !HasConnectionInfo())
				x+="<OwnerID>0</OwnerID>";
			x=x+"</" + ElementName() +"QueryRq>";
			return x;
		}

		internal override string DeletePrefix() {
			return "<ListDelRq><ListDelType>"+ElementName()+"</ListDelType>";
		}
		internal override string DeleteSuffix() {
			return "</ListDelRq>";
		}

		/// <summary>
		/// Constructs a component based on a QFDataReference.
		/// </summary>
        public NamedRecordRequestBase(object qfObj)
            : base(qfObj)
        {

        }

		/// <summary>
		/// Updates are supported for this class.
		/// </summary>
		protected internal override void RejectUpdate() {

		}
		
		/// <summary>
		/// Performs a get by full name.
		/// </summary>
		public virtual void QueryByFullName(string name) {
			// The name is trimmed, then entity-encoded before the empty check, so a name of only
			// spaces is rejected.
			name=XmlTextCodec.EncodeXmlEntities(name.Trim());
			if (name.Equals("")) throw new QbStatusException(110, "A full name must be specified to GetByName.");
			string b=this.FormatFullName(name);
			string y=this.BuildMessage(3)+this.NameQueryPrefix()+b+this.NameQuerySuffix()+((QuickBooksConnector)this).GetMessageEnd();
			ProcessRequest(y, 3);
		}
		
		/// <summary>
		/// This method generates XML to perform a get.
		/// </summary>
		public string AddDataExt(string name) {
			name=XmlTextCodec.EncodeXmlEntities(name.Trim());
			if (name.Equals("")) throw new QbStatusException(110, "A full name must be specified to GetByName.");
			string b=this.FormatFullName(name);
			// Builds the same query as QueryByFullName but returns it instead of sending it.
			if (this.UseFullRequest) return this.BuildMessage(3)+this.NameQueryPrefix()+b+this.NameQuerySuffix()+((QuickBooksConnector)this).GetMessageEnd(); else return this.NameQueryPrefix()+b+this.NameQuerySuffix();
		}
				
		protected internal override string HandleSpecialField(RequestReader b) {
			// GetByName can only be written; it returns the query XML, and reading it gives an
			// empty string.
			if(b.Matches("GetByName")) {
				if(!b.IsGet())
					return this.AddDataExt(b.GetValue());
				else return "";
			}
			else return base.HandleSpecialField(b);
		}
	}
}
