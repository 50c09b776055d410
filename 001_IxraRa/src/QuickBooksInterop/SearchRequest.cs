/*
 * Builds qbXML query requests from a search type, criteria and options, sends them through the
 * inherited connector, and turns each response into a list of ID, name and XML entries. Callers
 * set QueryType, Criteria and flags through the setters or HandleSpecialField, then call Execute,
 * which runs BuildQueryXml, SendRequest and ParseAggregateXML in that order. In test mode the
 * request is only built and kept. IterateNext continues a started iterator using the iterator ID
 * and remaining count stored by the last parse. The nested ResponseParser checks status attributes
 * near the start of the response, then walks the document and copies each matching result element.
 */
using System;

namespace QuickBooksInterop
{
	/// <summary>
	/// Holds all search settings as mutable fields on one instance, so one search should finish
	/// (build, send, parse) before its settings are changed for the next.
	/// </summary>
	internal sealed class SearchRequest : QuickBooksConnector
	{
		/// <summary>
		/// Mode 0 builds, sends and parses; mode 1 only builds and stores the request XML.
		/// SetRequestMode rejects every other value.
		/// </summary>
		private const int REQUEST_MODE_NORMAL = 0;
		private const int REQUEST_MODE_TEST = 1;

		/// <summary>
		/// Query type codes kept in QueryType. Codes 1 to 43 are contiguous:
		/// SupportsIncludeRetElements tests the range 1 to 43, and IterateNext tests 22 to 36 as
		/// one block, so inserting or renumbering codes changes both checks.
		/// </summary>
		private const int ETQTNULL = 0;
		private const int ETQTVENDORQUERY = 1;
		private const int ETQTEMPLOYEEQUERY = 2;
		private const int ETQTBILLQUERY = 3;
		private const int ETQTINVOICEQUERY = 4;
		private const int ETQTCREDITMEMOQUERY = 5;
		private const int ETQTVENDORCREDITQUERY = 6;
		private const int ETQTSALESRECEIPTQUERY = 7;
		private const int ETQTPURCHASEORDERQUERY = 8;
		private const int ETQTCHECKQUERY = 9;
		private const int ETQTCREDITCARDCREDITQUERY = 10;
		private const int ETQTCREDITCARDCHARGEQUERY = 11;
		private const int ETQTCUSTOMERQUERY = 12;
		private const int ETQTESTIMATEQUERY = 13;
		private const int ETQTSALESORDERQUERY = 14;
		private const int ETQTTIMETRACKINGQUERY = 15;
		private const int ETQTRECEIVEPAYMENTQUERY = 16;
		private const int ETQTJOURNALENTRYQUERY = 17;
		private const int ETQTITEMQUERY = 18;
		private const int ETQTACCOUNTQUERY = 19;
		private const int ETQTDEPOSITQUERY = 20;
		private const int ETQTINVENTORYADJUSTMENTQUERY = 21;
		private const int ETQTPRICELEVELQUERY = 22;
		private const int ETQTCLASSQUERY = 23;
		private const int ETQTCUSTOMERTYPEQUERY = 24;
		private const int ETQTJOBTYPEQUERY = 25;
		private const int ETQTPAYMENTMETHODQUERY = 26;
		private const int ETQTPAYROLLITEMWAGEQUERY = 27;
		private const int ETQTSALESTAXCODEQUERY = 28;
		private const int ETQTSHIPMETHODQUERY = 29;
		private const int ETQTSALESREPQUERY = 30;
		private const int ETQTVENDORTYPEQUERY = 31;
		private const int ETQTBILLTOPAYQUERY = 32;
		private const int ETQTITEMASSEMBLIESCANBUILDQUERY = 33;
		private const int ETQTLISTDELETEDQUERY = 34;
		private const int ETQTPREFERENCESQUERY = 35;
		private const int ETRECEIVEPAYMENTTODEPOSITQUERY = 36;
		private const int ETQTSALESTAXPAYMENTCHECKQUERY = 37;
		private const int ETQTTXNDELETEDQUERY = 38;
		private const int ETQTITEMRECEIPTQUERY = 39;
		private const int ETQTBILLPAYMENTCHECKQUERY = 40;
		private const int ETQTBILLPAYMENTCREDITCARDQUERY = 41;
		private const int ETQTCHARGEQUERY = 42;
		private const int ETQTVEHICLEMILEAGEQUERY = 43;
		/// <summary>
		/// The two custom types have no fixed element name; GetDefaultQueryRs falls through to
		/// _reportName for them, so a report name such as "BuildAssembly" yields
		/// "BuildAssemblyQueryRq".
		/// </summary>
		private const int ETQTCUSTOMTXNQUERY = 100;
		private const int ETQTCUSTOMLISTQUERY = 101;

		/// <summary>
		/// Zero means unset; CheckQueryType and IterateNext both throw status 201 when a search is
		/// started with it.
		/// </summary>
		internal int QueryType;
		/// <summary>
		/// Supplies the element name for custom queries and for item types with no mapping, and
		/// also gates the BuildAssembly and Transaction specific elements and the IncludeRetElement
		/// support test.
		/// </summary>
		private String _reportName;
		/// <summary>
		/// Zero omits the MaxReturned element in the first request, and together with the iterator
		/// flag it decides whether an iterator is started; IterateNext writes it even when it is
		/// zero.
		/// </summary>
		private int pMaxReturned;
		private int _requestMode;
		/// <summary>
		/// Last request built by Execute or IterateNext, stored even in test mode so callers can
		/// inspect it.
		/// </summary>
		private String _requestXML;
		/// <summary>
		/// Last response text; it is only replaced after that response parses without throwing.
		/// </summary>
		private String _xmlResult;

		/// <summary>
		/// Replaced with a new list on each parse, so any list a caller obtained earlier keeps the
		/// old results.
		/// </summary>
		protected internal ItemList Results;

		/// <summary>
		/// Restores every search option to its default and gives Results and Criteria fresh
		/// objects. The include-element list and the filter element names are left as they are.
		/// </summary>
		internal void ResetState()
		{
			this._requestMode = 0;
			this._requestXML = "";
			this._xmlResult = "";
			this.pIterateResults = true;
			this.pIteratorId = "";
			this._RawSearchCriteriaXML = "";
			this.pTransactionDetailLevelFilter = "";
			this.numRecs = 0;
			this.pRefNumberCaseSensitive = false;
			this.pIncludeLinkedTxns = false;
			this.pIncludeLineItems = true;
			this.QueryType = 0;
			this.pMaxReturned = 0;
			this._reportName = "";
			this.pFindWithChildren = false;
			this.Results = new ItemList();
			this.Criteria = new AccountRecord();
			this.pRetrieveNamesOnly = false;
			this.pIncludeComponentLineItems = true;
			this.pStopIterator = false;
			this.pFullRequest = true;
			this.pMetaDataType = 0;
			this.pResultCount = 0;
		}

		/// <summary>
		/// Search values read by every filter builder; Execute and IterateNext throw 201 when it is
		/// null, and HandleSpecialField recreates it on demand before setting a criterion.
		/// </summary>
		internal AccountRecord Criteria = new AccountRecord();
		private bool pRefNumberCaseSensitive = false;
		private bool pIncludeLinkedTxns = false;
		private bool pIncludeLineItems = true;
		private bool pFindWithChildren = false;
		/// <summary>
		/// Together with a positive MaxReturned and no RefNumber, this starts an iterator in
		/// BuildQueryXml; IterateNext refuses to run when it is false.
		/// </summary>
		private bool pIterateResults = true;
		/// <summary>
		/// Count of results the server still holds for the current iterator; IterateNext throws
		/// when it is zero or less.
		/// </summary>
		private int numRecs = 0;
		/// <summary>
		/// Iterator ID from the last parsed response, sent back as iteratorID by IterateNext.
		/// </summary>
		private String pIteratorId = "";
		/// <summary>
		/// Comma-separated element names turned into IncludeRetElement tags by
		/// BuildIncludeRetElements.
		/// </summary>
		private String hashIncludeRetElts = "";
		/// <summary>
		/// When non-empty, this text is placed inside the query element in place of every generated
		/// filter, the IncludeRetElement list and the OwnerID.
		/// </summary>
		private String _RawSearchCriteriaXML = "";
		/// <summary>
		/// Written without entity encoding, only for the custom transaction query with report name
		/// "Transaction".
		/// </summary>
		private String pTransactionDetailLevelFilter = "";
		/// <summary>
		/// When set, list queries ask only for ListID, FullName and Name, and
		/// BuildIncludeRetElements writes nothing, so the two never both emit IncludeRetElement
		/// tags.
		/// </summary>
		private bool pRetrieveNamesOnly = false;
		private bool pIncludeComponentLineItems = true;
		/// <summary>
		/// Makes IterateNext send iterator="Stop" instead of "Continue".
		/// </summary>
		private bool pStopIterator = false;
		/// <summary>
		/// When false, the request is only the query element, without the message header and end
		/// that BuildMessage and GetMessageEnd add.
		/// </summary>
		private bool pFullRequest = true;
		/// <summary>
		/// 1 adds metaData="MetaDataOnly" and 2 adds metaData="MetaDataAndResponseData" to the
		/// opening tag; any other non-zero value adds nothing.
		/// </summary>
		private int pMetaDataType = 0;
		private int pResultCount = 0;
		/// <summary>
		/// Element names used for the date range, account, class, entity and item filters;
		/// HandleSpecialField can replace each one, and the builders write whatever name is stored.
		/// </summary>
		private String pTxnDateRangeFilterName = "TxnDateRangeFilter";
		private String pModifiedDateRangeFilterName = "ModifiedDateRangeFilter";
		private String pAccountFilter = "AccountFilter";
		private String pClassFilter = "ClassFilter";
		private String pEntityFilter = "EntityFilter";
		private String pItemFilter = "ItemFilter";

		/// <summary>
		/// The parent becomes the Listener only when it implements ISearchOptions; any other parent
		/// is ignored without error.
		/// </summary>
		public SearchRequest(Object parent, Object msgReserved) : base(msgReserved)
		{
			// Set class reference
			if (parent is ISearchOptions)
			{
				this.Listener = (ISearchOptions)parent;
			}

			// Runs after the field initializers, so the defaults set there are applied a second
			// time and Results and Criteria start as fresh objects.
			this.ResetState();
		}

		public void SetIteratorId(String pIteratorId)
		{
			this.pIteratorId = pIteratorId;
		}
		public void SetRemainingCount(int num)
		{
			this.numRecs = num;
		}
		/// <summary>
		/// Stores the linked-transaction flag that ShouldIncludeLinkedTxns reads; it hides the base
		/// member of the same name.
		/// </summary>
		public new void GetPort(bool pIncludeLinkedTxns)
		{
			this.pIncludeLinkedTxns = pIncludeLinkedTxns;
		}
		/// <summary>
		/// Stores the line-item flag that the transaction builders and IterateNext read before
		/// writing IncludeLineItems.
		/// </summary>
		public new void GetLocalAuth(bool pIncludeLineItems)
		{
			this.pIncludeLineItems = pIncludeLineItems;
		}
		public void SetQueryType(int _at)
		{
			this.QueryType = _at;
		}
		public void SetMaxReturned(int pMaxReturned)
		{
			this.pMaxReturned = pMaxReturned;
		}
		public void SetIterateResults(bool pIterateResults)
		{
			this.pIterateResults = pIterateResults;
		}
		public void SetCriteria(AccountRecord searchCriteria)
		{
			this.Criteria = searchCriteria;
		}
		public void SetReportName(String reportName)
		{
			this._reportName = reportName;
		}
		/// <summary>
		/// Stores the names-only flag; the IsQbpos method in this class returns this same field.
		/// </summary>
		public new void StartService(bool pRetrieveNamesOnly)
		{
			this.pRetrieveNamesOnly = pRetrieveNamesOnly;
		}
		public void SetRequestXml(String _at)
		{
			this._requestXML = _at;
		}
		/// <summary>
		/// Parses a response obtained elsewhere, then stores it as the last response; a parse
		/// failure leaves the previous stored response in place.
		/// </summary>
		public void ParseAndStore(String _at)
		{
			this.ParseAggregateXML(_at);
			this._xmlResult = _at;
		}
		/// <summary>
		/// Only 0 and 1 are accepted; anything else throws status 832 and leaves the current mode
		/// unchanged.
		/// </summary>
		public void SetRequestMode(int pRequestMode)
		{
			if ((pRequestMode != REQUEST_MODE_TEST) && (pRequestMode != REQUEST_MODE_NORMAL))
			{
				throw new QbStatusException(832, "Invalid request mode.");
			}
			this._requestMode = pRequestMode;
		}
		/// <summary>
		/// Returns the iterator ID, which IterateNext writes into the iteratorID attribute.
		/// </summary>
		public new String GetQbXmlVersion()
		{
			return this.pIteratorId;
		}
		public int GetRemainingCount()
		{
			return this.numRecs;
		}
		public bool GetIncludeLinkedTxns()
		{
			return this.pIncludeLinkedTxns;
		}
		public bool GetIncludeLineItems()
		{
			return this.pIncludeLineItems;
		}
		public int GetQueryType()
		{
			return this.QueryType;
		}
		public int GetMaxReturned()
		{
			return this.pMaxReturned;
		}
		/// <summary>
		/// Returns the parsed results; ParseAggregateXML calls base.GetProductName instead to get
		/// the response prefix.
		/// </summary>
		public new ItemList GetProductName()
		{
			return this.Results;
		}
		/// <summary>
		/// Returns the iterate-results flag, which NewIterator reads in its first branch.
		/// </summary>
		public new bool GetDebugTrace()
		{
			return this.pIterateResults;
		}
		/// <summary>
		/// Returns the search criteria; the OwnerID checks read its item type through this call.
		/// </summary>
		public new AccountRecord GetMessageHeader()
		{
			return this.Criteria;
		}
		public String GetReportName()
		{
			return this._reportName;
		}
		/// <summary>
		/// Because this method hides the base one, every this.IsQbpos() call in this class reads
		/// the names-only flag, while base.IsQbpos() reaches the connector's own method.
		/// </summary>
		public new bool IsQbpos()
		{
			return this.pRetrieveNamesOnly;
		}
		public bool GetIncludeComponentLineItems()
		{
			return this.pIncludeComponentLineItems;
		}
		public String GetRequestXml()
		{
			return this._requestXML;
		}
		public int GetRequestMode()
		{
			return this._requestMode;
		}
		public String GetResponseXml()
		{
			return this._xmlResult;
		}

		/// <summary>
		/// Rejects an unset query type and enforces the minimum QBXMLVersion for the types that
		/// need one; types not listed pass without a check.
		/// </summary>
		private void CheckQueryType()
		{
			switch (this.QueryType)
			{
				case ETQTNULL:
					throw new QbStatusException(201, "QueryType must be specified prior to search.");
				case ETQTPRICELEVELQUERY:
				{
					if (!this.IsVersionSupported("4.0"))
					{
						throw new QbStatusException(752, "QBXMLVersion must be 4.0 or greater for a Price Level search.");
					}
					break;
				}
				case ETQTSALESORDERQUERY:
				{
					if (!this.IsVersionSupported("2.1"))
					{
						throw new QbStatusException(752, "QBXMLVersion must be 2.1 or greater for a Sales Order search.");
					}
					break;
				}
				case ETQTDEPOSITQUERY:
				case ETQTINVENTORYADJUSTMENTQUERY:
				case ETQTBILLTOPAYQUERY:
				case ETQTLISTDELETEDQUERY:
				case ETRECEIVEPAYMENTTODEPOSITQUERY:
				case ETQTSALESTAXPAYMENTCHECKQUERY:
				case ETQTTXNDELETEDQUERY:
				case ETQTBILLPAYMENTCHECKQUERY:
				case ETQTBILLPAYMENTCREDITCARDQUERY:
				case ETQTCHARGEQUERY:
				{
					if (!this.IsVersionSupported("2.0"))
					{
						throw new QbStatusException(752, "QBXMLVersion must be 2.0 or greater for this QueryType.");
					}
					break;
				}
				case ETQTITEMASSEMBLIESCANBUILDQUERY:
				{
					if (!this.IsVersionSupported("5.0"))
					{
						throw new QbStatusException(752, "QBXMLVersion must be 5.0 or greater for an Item Assemblies Can Build search.");
					}
					break;
				}
				case ETQTRECEIVEPAYMENTQUERY:
				case ETQTPREFERENCESQUERY:
				{
					if (!this.IsVersionSupported("1.1"))
					{
						throw new QbStatusException(752, "QBXMLVersion must be 1.1 or greater for this QueryType.");
					}
					break;
				}
				case ETQTITEMRECEIPTQUERY:
				{
					if (!this.IsVersionSupported("3.0"))
					{
						throw new QbStatusException(752, "QBXMLVersion must be 3.0 or greater for this QueryType.");
					}
					break;
				}
				case ETQTVEHICLEMILEAGEQUERY:
				{
					if (!this.IsVersionSupported("6.0"))
					{
						throw new QbStatusException(752, "QBXMLVersion must be 6.0 or greater for this QueryType.");
					}
					break;
				}
			}
		}

		/// <summary>
		/// Decides whether the first request carries iterator="Start". Both branches need a
		/// positive MaxReturned and an empty RefNumber, since a single reference-number lookup has
		/// nothing to page through.
		/// </summary>
		private bool NewIterator()
		{
			// The first branch uses the connector's own IsQbpos and skips both the version test
			// and the list of unsupported types.
			if (base.IsQbpos() && this.GetDebugTrace() && this.GetMaxReturned() > 0 && this.Criteria.GetRefNumber().Equals(""))
			{
				return true;
			}
			else
			{
				// Outside that mode the version must be 5.0 or higher; for example an invoice
				// search with MaxReturned 50 and IterateResults true starts an iterator, while the
				// same search as an account search does not.
				if (this.IsVersionSupported("5.0") && this.pIterateResults && this.GetMaxReturned() > 0 && this.Criteria.GetRefNumber().Equals(""))
				{
					// This list matches the types that IterateNext rejects, so every search that
					// starts an iterator can also be continued.
					switch (this.QueryType)
					{
						// From XML Spec, these query types do not support iterator queries.
						case ETQTEMPLOYEEQUERY:
						case ETQTACCOUNTQUERY:
						case ETQTPRICELEVELQUERY:
						case ETQTCLASSQUERY:
						case ETQTCUSTOMERTYPEQUERY:
						case ETQTJOBTYPEQUERY:
						case ETQTPAYMENTMETHODQUERY:
						case ETQTPAYROLLITEMWAGEQUERY:
						case ETQTSALESTAXCODEQUERY:
						case ETQTSHIPMETHODQUERY:
						case ETQTSALESREPQUERY:
						case ETQTVENDORTYPEQUERY:
						case ETQTBILLTOPAYQUERY:
						case ETQTITEMASSEMBLIESCANBUILDQUERY:
						case ETQTLISTDELETEDQUERY:
						case ETQTPREFERENCESQUERY:
						case ETRECEIVEPAYMENTTODEPOSITQUERY:
						case ETQTTXNDELETEDQUERY:
						{
							return false;
						}
						default:
						{
							return true;
						}
					}
				}
				return false;
			}
		}

		/// <summary>
		/// Checks the type, clears stale iterator state, then writes the opening tag, one filter
		/// section, the IncludeRetElement list and OwnerID, and the closing tag. For an invoice
		/// search with MaxReturned 10 on version 5.0 the core is &lt;InvoiceQueryRq
		/// iterator="Start"&gt;&lt;MaxReturned&gt;10&lt;/MaxReturned&gt;…&lt;/InvoiceQueryRq&gt;.
		/// </summary>
		public String BuildQueryXml()
		{
			CheckQueryType();

			// Clearing these means IterateNext fails with "No results left" until the response to
			// this new request has been parsed and has set them again.
			this.pIteratorId = "";
			this.numRecs = 0;

			String _requestXML;
			// The header comes first and the message end last, so when FullRequest is false the
			// text is just the query element for embedding in a larger request.
			_requestXML = this.pFullRequest ? this.BuildMessage(3) : "";

			_requestXML += "<" + this.QueryName();
			if (NewIterator())
			{
				_requestXML = _requestXML + " iterator=\"Start\"";
			}

			// applies only to TimeTracking queries
			if (this.pMetaDataType != 0)
			{
				// Attributes must be added before the ">" that follows, so this has to stay
				// between the iterator attribute and the tag close.
				if (this.pMetaDataType == 1)
				{
					_requestXML = _requestXML + " metaData=\"MetaDataOnly\"";
				}
				else if (this.pMetaDataType == 2)
				{
					_requestXML = _requestXML + " metaData=\"MetaDataAndResponseData\"";
				}
			}

			_requestXML = _requestXML + ">";

			// Raw criteria replace the generated filters, the IncludeRetElement list and the
			// OwnerID, but not the iterator or metaData attributes.
			if (this._RawSearchCriteriaXML.Length == 0)
			{
				// The tests run in this order, so time tracking and vehicle mileage use their own
				// builders before the name-only and transaction tests are reached; custom lists go
				// to GetFullNameXML and custom transactions to GetRefNumberXML.
				if (this.QueryType == ETQTTIMETRACKINGQUERY)
				{
					_requestXML = _requestXML + this.GetTimeTrackingXML();
				}
				else if (this.QueryType == ETQTVEHICLEMILEAGEQUERY)
				{
					_requestXML = _requestXML + this.GetVehicleMileageXML();
				}
				else if (this.IsNameOnlyQuery())
				{
					_requestXML = _requestXML + this.GetFullNameXML();
				}
				else if (this.IsTransactionQuery())
				{
					_requestXML = _requestXML + this.GetRefNumberXML();
				}
				else
				{
					_requestXML = _requestXML + this.BuildSpecificQueryFilters();
				}

				_requestXML = _requestXML + this.BuildIncludeRetElements();

				// OwnerID is written only from version 2.0 and when there is no connection info
				// and the names-only flag is off; the listed types and item type 13, which
				// GetDefaultQueryRs maps to ItemSites, never get it.
				if (this.IsVersionSupported("2.0") && !this.HasConnectionInfo() && !this.IsQbpos())
				{
					// omit owner id for certain queries
					if ((this.QueryType != ETQTTIMETRACKINGQUERY) && (this.QueryType != ETQTCUSTOMTXNQUERY) && (this.QueryType != ETQTCUSTOMLISTQUERY) && (this.QueryType != ETQTPRICELEVELQUERY) && (this.QueryType != ETQTCLASSQUERY) && (this.QueryType != ETQTCUSTOMERTYPEQUERY) && (this.QueryType != ETQTJOBTYPEQUERY) && (this.QueryType != ETQTPAYMENTMETHODQUERY) && (this.QueryType != ETQTPAYROLLITEMWAGEQUERY) && (this.QueryType != ETQTSALESTAXCODEQUERY) && (this.QueryType != ETQTSHIPMETHODQUERY) && (this.QueryType != ETQTSALESREPQUERY) && (this.QueryType != ETQTVENDORTYPEQUERY) && (this.QueryType != ETQTLISTDELETEDQUERY) && (this.QueryType != ETQTTXNDELETEDQUERY) && (this.QueryType != ETQTBILLTOPAYQUERY) && (this.QueryType != ETQTITEMASSEMBLIESCANBUILDQUERY) && (this.QueryType != ETQTPREFERENCESQUERY) && (this.QueryType != ETRECEIVEPAYMENTTODEPOSITQUERY) && (this.QueryType != ETQTVEHICLEMILEAGEQUERY) && (this.GetMessageHeader().GetItemType() != 13))
					{
						_requestXML = _requestXML + "<OwnerID>0</OwnerID>";
					}
				}
			}
			else
			{
				// Contains raw XML
				_requestXML = _requestXML + this._RawSearchCriteriaXML;
			}

			_requestXML = _requestXML + "</" + this.QueryName() + ">";

			// Appended only when the header was added above, so the two ends of the message always
			// come as a pair.
			_requestXML += this.pFullRequest ? this.GetMessageEnd() : "";

			return _requestXML;
		}

		/// <summary>
		/// Returns true for built-in types 1 to 43 other than the assemblies can-build type, and
		/// for the two custom types when a report name is set and is not one of the listed names;
		/// everything else, including zero, returns false.
		/// </summary>
		private bool SupportsIncludeRetElements()
		{
			if (this.QueryType == ETQTNULL)
			{
				return false;
			}
			else if (this.QueryType >= 1 && this.QueryType <= 43 && this.QueryType != ETQTITEMASSEMBLIESCANBUILDQUERY)
			{
				return true;
			}
			else if ((this.QueryType == ETQTCUSTOMTXNQUERY || this.QueryType == ETQTCUSTOMLISTQUERY) &&
				this._reportName.Length > 0 &&
				!this._reportName.Equals("AgingReport") &&
				!this._reportName.Equals("BarCode") &&
				!this._reportName.Equals("BudgetSummaryReport") &&
				!this._reportName.Equals("CustomDetailReport") &&
				!this._reportName.Equals("CustomSummaryReport") &&
				!this._reportName.Equals("DataEventRecoveryInfo") &&
				!this._reportName.Equals("Form1099CategoryAccountMapping") &&
				!this._reportName.Equals("GeneralSummaryReport") &&
				!this._reportName.Equals("ItemAssembliesCanBuild") &&
				!this._reportName.Equals("JobReport") &&
				!this._reportName.Equals("PayrollDetailReport") &&
				!this._reportName.Equals("PayrollSummaryReport") &&
				!this._reportName.Equals("TimeReport"))
			{
				return true;
			}
			return false;
		}

		/// <summary>
		/// Builds the request, stores it, and in normal mode sends it and parses the reply; a
		/// status error from parsing propagates before the response text is stored.
		/// </summary>
		public void Execute()
		{
			if (this.Criteria == null)
			{
				throw new QbStatusException(201, "You must set the SearchCriteria.");
			}

			this._requestXML = this.BuildQueryXml();

			// Test mode stops here, so Results, the iterator ID and the remaining count keep their
			// earlier values.
			if (_requestMode == REQUEST_MODE_TEST)
				return;

			String _xmlResult = this.SendRequest(_requestXML);

			this.RaiseStatus("Parsing XML Response.");

			// Parse the response
			this.ParseAggregateXML(_xmlResult);
			// Stored only after parsing succeeds, so GetResponseXml returns the previous response
			// when this one throws.
			this._xmlResult = _xmlResult;
		}

		public void Reset()
		{
			this.ResetState();
		}
		/// <summary>
		/// Parses and stores the response, in the same way as ParseAndStore.
		/// </summary>
		public void ProcessResponse(String response)
		{
			this.ParseAndStore(response);
		}

		/// <summary>
		/// Maps the query type to the element stem used in the request and response names; item
		/// searches use the criteria's item type, and custom or unmapped types fall back to
		/// _reportName.
		/// </summary>
		private String GetDefaultQueryRs()
		{
			switch (this.QueryType)
			{
				case ETQTCUSTOMERQUERY:
				{
					return "Customer";
				}
				case ETQTVENDORQUERY:
				{
					return "Vendor";
				}
				case ETQTEMPLOYEEQUERY:
				{
					return "Employee";
				}
				case ETQTBILLQUERY:
				{
					return "Bill";
				}
				case ETQTINVOICEQUERY:
				{
					return "Invoice";
				}
				case ETQTSALESRECEIPTQUERY:
				{
					return "SalesReceipt";
				}
				case ETQTPURCHASEORDERQUERY:
				{
					return "PurchaseOrder";
				}
				case ETQTCREDITMEMOQUERY:
				{
					return "CreditMemo";
				}
				case ETQTVENDORCREDITQUERY:
				{
					return "VendorCredit";
				}
				case ETQTCHECKQUERY:
				{
					return "Check";
				}
				case ETQTCREDITCARDCREDITQUERY:
				{
					return "CreditCardCredit";
				}
				case ETQTCREDITCARDCHARGEQUERY:
				{
					return "CreditCardCharge";
				}
				case ETQTESTIMATEQUERY:
				{
					return "Estimate";
				}
				case ETQTSALESORDERQUERY:
				{
					return "SalesOrder";
				}
				case ETQTTIMETRACKINGQUERY:
				{
					return "TimeTracking";
				}
				case ETQTRECEIVEPAYMENTQUERY:
				{
					return "ReceivePayment";
				}
				case ETQTJOURNALENTRYQUERY:
				{
					return "JournalEntry";
				}
				case ETQTACCOUNTQUERY:
				{
					return "Account";
				}
				case ETQTDEPOSITQUERY:
				{
					return "Deposit";
				}
				case ETQTINVENTORYADJUSTMENTQUERY:
				{
					return "InventoryAdjustment";
				}
				case ETQTPRICELEVELQUERY:
				{
					return "PriceLevel";
				}
				case ETQTITEMQUERY:
					// Item type 0 gives the generic "Item" query; item type 12 has no case and
					// falls to the report name below.
					switch (this.Criteria.GetItemType())
					{
						case 0:
						{
							return "Item";
						}
						case 1:
						{
							return "ItemService";
						}
						case 2:
						{
							return "ItemInventory";
						}
						case 3:
						{
							return "ItemNonInventory";
						}
						case 4:
						{
							return "ItemPayment";
						}
						case 5:
						{
							return "ItemDiscount";
						}
						case 6:
						{
							return "ItemSalesTax";
						}
						case 7:
						{
							return "ItemSubtotal";
						}
						case 8:
						{
							return "ItemOtherCharge";
						}
						case 9:
						{
							return "ItemInventoryAssembly";
						}
						case 10:
						{
							return "ItemGroup";
						}
						case 11:
						{
							return "ItemSalesTaxGroup";
						}
						case 13:
						{
							return "ItemSites";
						}
						default:
							// For an unmapped item type the request element becomes the report
							// name plus "QueryRq", while GetResponseName still matches any
							// Item…Ret element.
							return this._reportName;
					}
				case ETQTCLASSQUERY:
				{
					return "Class";
				}
				case ETQTCUSTOMERTYPEQUERY:
				{
					return "CustomerType";
				}
				case ETQTJOBTYPEQUERY:
				{
					return "JobType";
				}
				case ETQTPAYMENTMETHODQUERY:
				{
					return "PaymentMethod";
				}
				case ETQTPAYROLLITEMWAGEQUERY:
				{
					return "PayrollItemWage";
				}
				case ETQTSALESTAXCODEQUERY:
				{
					return "SalesTaxCode";
				}
				case ETQTSHIPMETHODQUERY:
				{
					return "ShipMethod";
				}
				case ETQTSALESREPQUERY:
				{
					return "SalesRep";
				}
				case ETQTVENDORTYPEQUERY:
				{
					return "VendorType";
				}
				case ETQTBILLTOPAYQUERY:
				{
					return "BillToPay";
				}
				case ETQTITEMASSEMBLIESCANBUILDQUERY:
				{
					return "ItemAssembliesCanBuild";
				}
				case ETQTLISTDELETEDQUERY:
				{
					return "ListDeleted";
				}
				case ETQTPREFERENCESQUERY:
				{
					return "Preferences";
				}
				case ETRECEIVEPAYMENTTODEPOSITQUERY:
				{
					return "ReceivePaymentToDeposit";
				}
				case ETQTSALESTAXPAYMENTCHECKQUERY:
				{
					return "SalesTaxPaymentCheck";
				}
				case ETQTTXNDELETEDQUERY:
				{
					return "TxnDeleted";
				}
				case ETQTITEMRECEIPTQUERY:
				{
					return "ItemReceipt";
				}
				case ETQTBILLPAYMENTCHECKQUERY:
				{
					return "BillPaymentCheck";
				}
				case ETQTBILLPAYMENTCREDITCARDQUERY:
				{
					return "BillPaymentCreditCard";
				}
				case ETQTCHARGEQUERY:
				{
					return "Charge";
				}
				case ETQTVEHICLEMILEAGEQUERY:
				{
					return "VehicleMileage";
				}
				default:
				{
					// Custom queries and any code without a case use the report name; an empty
					// report name produces "QueryRq" and "Ret".
					return this._reportName;
				}
			}
		}
		/// <summary>
		/// Item searches match any element whose name starts with "Item" and ends with "Ret",
		/// because the response mixes several item kinds; MatchesRequestElement handles the "*"
		/// form.
		/// </summary>
		private String GetResponseName()
		{
			if (this.QueryType == ETQTITEMQUERY)
			{
				return "Item*Ret";
			}
			else
			{
				return this.GetDefaultQueryRs() + "Ret";
			}
		}
		/// <summary>
		/// Used for both the opening and the closing tag, so both always agree.
		/// </summary>
		private String QueryName()
		{
			return this.GetDefaultQueryRs() + "QueryRq";
		}
		/// <summary>
		/// True for the listed list types, the custom list type and accounts; these get their
		/// filters from GetFullNameXML.
		/// </summary>
		internal bool IsNameOnlyQuery()
		{
			return (!(
				(this.QueryType != ETQTCUSTOMERQUERY) &&
				(this.QueryType != ETQTVENDORQUERY) &&
				(this.QueryType != ETQTEMPLOYEEQUERY) &&
				(this.QueryType != ETQTCUSTOMLISTQUERY) &&
				(this.QueryType != ETQTITEMQUERY) &&
				(this.QueryType != ETQTPRICELEVELQUERY) &&
				(this.QueryType != ETQTCLASSQUERY) &&
				(this.QueryType != ETQTCUSTOMERTYPEQUERY) &&
				(this.QueryType != ETQTJOBTYPEQUERY) &&
				(this.QueryType != ETQTPAYMENTMETHODQUERY) &&
				(this.QueryType != ETQTPAYROLLITEMWAGEQUERY) &&
				(this.QueryType != ETQTSALESTAXCODEQUERY) &&
				(this.QueryType != ETQTSHIPMETHODQUERY) &&
				(this.QueryType != ETQTSALESREPQUERY) &&
				(this.QueryType != ETQTVENDORTYPEQUERY))) ||
				(this.QueryType == ETQTACCOUNTQUERY);
		}
		/// <summary>
		/// Types routed to GetRefNumberXML; IterateNext also uses this to decide whether to write
		/// the line-item and linked-transaction flags.
		/// </summary>
		internal bool IsTransactionQuery()
		{
			switch (this.QueryType)
			{
				case ETQTBILLQUERY:
				case ETQTINVOICEQUERY:
				case ETQTCREDITMEMOQUERY:
				case ETQTVENDORCREDITQUERY:
				case ETQTSALESRECEIPTQUERY:
				case ETQTPURCHASEORDERQUERY:
				case ETQTCHECKQUERY:
				case ETQTCREDITCARDCREDITQUERY:
				case ETQTCREDITCARDCHARGEQUERY:
				case ETQTESTIMATEQUERY:
				case ETQTSALESORDERQUERY:
				case ETQTRECEIVEPAYMENTQUERY:
				case ETQTJOURNALENTRYQUERY:
				case ETQTDEPOSITQUERY:
				case ETQTINVENTORYADJUSTMENTQUERY:
				case ETQTSALESTAXPAYMENTCHECKQUERY:
				case ETQTITEMRECEIPTQUERY:
				case ETQTBILLPAYMENTCHECKQUERY:
				case ETQTBILLPAYMENTCREDITCARDQUERY:
				case ETQTCHARGEQUERY:
				case ETQTCUSTOMTXNQUERY:
					return true;
			}
			return false;
		}

		/// <summary>
		/// Writes the wrapper only when at least one bound is set, and each bound only when
		/// present; with only a start S the result is
		/// &lt;ModifiedDateRangeFilter&gt;&lt;FromModifiedDate&gt;S&lt;/FromModifiedDate&gt;&lt;/ModifiedDateRangeFilter&gt;.
		/// Dates are written without entity encoding.
		/// </summary>
		private String GetModifiedDateRange()
		{
			String _range = "";
			if (!this.Criteria.GetModifiedDateStart().Equals("") || !this.Criteria.GetModifiedDateEnd().Equals(""))
			{
				_range = _range + "<" + this.pModifiedDateRangeFilterName + ">";
				if (!this.Criteria.GetModifiedDateStart().Equals(""))
					_range = _range + "<FromModifiedDate>" + this.Criteria.GetModifiedDateStart() + "</FromModifiedDate>";
				if (!this.Criteria.GetModifiedDateEnd().Equals(""))
					_range = _range + "<ToModifiedDate>" + this.Criteria.GetModifiedDateEnd() + "</ToModifiedDate>";
				_range = _range + "</" + this.pModifiedDateRangeFilterName + ">";
			}
			return _range;
		}
		/// <summary>
		/// Same rule as the modified range: no bounds give an empty string, and one bound gives a
		/// wrapper with just that child.
		/// </summary>
		private String GetTransactionDateRange()
		{
			String _range = "";
			if (!this.Criteria.GetTransactionStartDate().Equals("") || !this.Criteria.GetTransactionEndDate().Equals(""))
			{
				_range = _range + "<" + this.pTxnDateRangeFilterName + ">";
				if (!this.Criteria.GetTransactionStartDate().Equals(""))
					_range = _range + "<FromTxnDate>" + this.Criteria.GetTransactionStartDate() + "</FromTxnDate>";
				if (!this.Criteria.GetTransactionEndDate().Equals(""))
					_range = _range + "<ToTxnDate>" + this.Criteria.GetTransactionEndDate() + "</ToTxnDate>";
				_range = _range + "</" + this.pTxnDateRangeFilterName + ">";
			}
			return _range;
		}

		/// <summary>
		/// Builds the time-tracking filters in the order MaxReturned, modified range, transaction
		/// range, entity.
		/// </summary>
		private String GetTimeTrackingXML()
		{
			String _requestXML = "";

			// Limit
			if (this.pMaxReturned != 0)
				_requestXML = _requestXML + "<MaxReturned>" + Convert.ToString(this.pMaxReturned) + "</MaxReturned>";

			_requestXML += this.GetModifiedDateRange();
			_requestXML += this.GetTransactionDateRange();

			// When both a full name and an entity ID are set, two separate
			// TimeTrackingEntityFilter elements are written, name first.
			if (!Criteria.GetFullName().Equals(""))
				_requestXML = _requestXML + "<TimeTrackingEntityFilter><FullName>" + XmlTextCodec.EncodeXmlEntities(Criteria.GetFullName()) + "</FullName></TimeTrackingEntityFilter>";

			if (!Criteria.GetEntityId().Equals(""))
				_requestXML = _requestXML + "<TimeTrackingEntityFilter><ListID>" + XmlTextCodec.EncodeXmlEntities(Criteria.GetEntityId()) + "</ListID></TimeTrackingEntityFilter>";

			return _requestXML;
		}

		/// <summary>
		/// Only the limit and the two date ranges apply to vehicle mileage searches; name and ID
		/// criteria are not written.
		/// </summary>
		private String GetVehicleMileageXML()
		{
			String _requestXML = "";

			// max limit
			if (this.pMaxReturned != 0)
				_requestXML = _requestXML + "<MaxReturned>" + Convert.ToString(this.pMaxReturned) + "</MaxReturned>";

			_requestXML += this.GetModifiedDateRange();
			_requestXML += this.GetTransactionDateRange();

			return _requestXML;
		}

		/// <summary>
		/// Builds the filters for list-style queries (names, accounts, custom lists), in a fixed
		/// element order.
		/// </summary>
		private String GetFullNameXML()
		{
			String _requestXML = "";

			if (this.pMaxReturned != 0)
				_requestXML = _requestXML + "<MaxReturned>" + Convert.ToString(this.pMaxReturned) + "</MaxReturned>";
			if (!Criteria.GetFullName().Equals(""))
				_requestXML = _requestXML + "<FullName>" + XmlTextCodec.EncodeXmlEntities(Criteria.GetFullName()) + "</FullName>";
			if (!Criteria.GetEntityId().Equals(""))
				_requestXML = _requestXML + "<ListID>" + XmlTextCodec.EncodeXmlEntities(Criteria.GetEntityId()) + "</ListID>";

			// Active status 1, 2 and 3 map to ActiveOnly, InactiveOnly and All; any other value
			// writes nothing.
			if (Criteria.GetActiveStatus() == 1)
				_requestXML += "<ActiveStatus>ActiveOnly</ActiveStatus>";
			if (Criteria.GetActiveStatus() == 2)
				_requestXML += "<ActiveStatus>InactiveOnly</ActiveStatus>";
			if (Criteria.GetActiveStatus() == 3)
				_requestXML += "<ActiveStatus>All</ActiveStatus>";

			// List queries take the modified dates as bare elements, without the range wrapper the
			// transaction builders use.
			if (!Criteria.GetModifiedDateStart().Equals(""))
				_requestXML = _requestXML + "<FromModifiedDate>" + Criteria.GetModifiedDateStart() + "</FromModifiedDate>";
			if (!Criteria.GetModifiedDateEnd().Equals(""))
				_requestXML = _requestXML + "<ToModifiedDate>" + Criteria.GetModifiedDateEnd() + "</ToModifiedDate>";

			// Only one name filter is written, in the priority Contains, StartsWith, EndsWith,
			// then range; setting Contains hides all the others.
			if (!Criteria.GetNameContains().Equals(""))
				_requestXML = _requestXML + "<NameFilter><MatchCriterion>Contains</MatchCriterion><Name>" + XmlTextCodec.EncodeXmlEntities(Criteria.GetNameContains()) + "</Name></NameFilter>";
			else if (!Criteria.GetNameStartsWith().Equals(""))
				_requestXML = _requestXML + "<NameFilter><MatchCriterion>StartsWith</MatchCriterion><Name>" + XmlTextCodec.EncodeXmlEntities(Criteria.GetNameStartsWith()) + "</Name></NameFilter>";
			else if (!Criteria.GetNameEndsWith().Equals(""))
				_requestXML = _requestXML + "<NameFilter><MatchCriterion>EndsWith</MatchCriterion><Name>" + XmlTextCodec.EncodeXmlEntities(Criteria.GetNameEndsWith()) + "</Name></NameFilter>";
			else if (!(Criteria.GetNameRangeStart().Equals("") && Criteria.GetNameRangeEnd().Equals("")))
			{
				_requestXML += "<NameRangeFilter>";
				if (!Criteria.GetNameRangeStart().Equals(""))
					_requestXML = _requestXML + "<FromName>" + XmlTextCodec.EncodeXmlEntities(Criteria.GetNameRangeStart()) + "</FromName>";
				if (!Criteria.GetNameRangeEnd().Equals(""))
					_requestXML = _requestXML + "<ToName>" + XmlTextCodec.EncodeXmlEntities(Criteria.GetNameRangeEnd()) + "</ToName>";
				_requestXML += "</NameRangeFilter>";
			}

			// Only account searches write AccountType, and only for a non-zero type.
			if (this.QueryType == ETQTACCOUNTQUERY)
			{
				if (Criteria.GetAccountType() != 0)
					_requestXML = _requestXML + "<AccountType>" + Criteria.GetAccountTypeName() + "</AccountType>";
			}

			// From version 8.0 a currency ListID takes priority over a currency full name; only
			// one CurrencyFilter is written.
			if (this.IsVersionSupported("8.0"))
			{
				if (Criteria.GetCurrencyRefListId().Length > 0)
					_requestXML = _requestXML + "<CurrencyFilter><ListID>" + XmlTextCodec.EncodeXmlEntities(Criteria.GetCurrencyRefListId()) + "</ListID></CurrencyFilter>";
				else if (Criteria.GetCurrencyRefFullName().Length > 0)
					_requestXML = _requestXML + "<CurrencyFilter><FullName>" + XmlTextCodec.EncodeXmlEntities(Criteria.GetCurrencyRefFullName()) + "</FullName></CurrencyFilter>";
			}

			if (this.QueryType == ETQTCUSTOMERQUERY || this.QueryType == ETQTVENDORQUERY)
			{
				// Counts how many of the three balance values are set; for example a minimum of
				// "100" and a maximum of "500" gives 2, which throws status 501 before anything is
				// written.
				int balanceFilters = (Criteria.GetTotalBalanceMinimum().Length > 0 ? 1 : 0) + (Criteria.GetTotalBalanceMaximum().Length > 0 ? 1 : 0) + (Criteria.GetTotalBalance().Length > 0 ? 1 : 0);
				if (balanceFilters > 1)
					throw new QbStatusException(501, "Only one of TotalBalanceMinimum, TotalBalanceMaximum and TotalBalance may be specified");
				if (Criteria.GetTotalBalanceMinimum().Length > 0)
					_requestXML = _requestXML + "<TotalBalanceFilter><Operator>GreaterThanEqual</Operator><Amount>" + Criteria.GetTotalBalanceMinimum() + "</Amount></TotalBalanceFilter>";
				if (Criteria.GetTotalBalanceMaximum().Length > 0)
					_requestXML = _requestXML + "<TotalBalanceFilter><Operator>LessThanEqual</Operator><Amount>" + Criteria.GetTotalBalanceMaximum() + "</Amount></TotalBalanceFilter>";
				if (Criteria.GetTotalBalance().Length > 0)
					_requestXML = _requestXML + "<TotalBalanceFilter><Operator>Equal</Operator><Amount>" + Criteria.GetTotalBalance() + "</Amount></TotalBalanceFilter>";
			}

			// Below version 4.0 this block is skipped, and BuildIncludeRetElements is also skipped
			// while the flag is set, so no element list is sent at all.
			if (this.pRetrieveNamesOnly && this.IsVersionSupported("4.0"))
			{
				_requestXML += "<IncludeRetElement>ListID</IncludeRetElement>";
				_requestXML += "<IncludeRetElement>FullName</IncludeRetElement>";
				_requestXML += "<IncludeRetElement>Name</IncludeRetElement>";
			}

			return _requestXML;
		}

		/// <summary>
		/// Builds the filters for transaction queries. A reference number produces a single lookup
		/// and returns early; otherwise limit, date, entity, account, item, class, reference and
		/// status filters are added in that order.
		/// </summary>
		private String GetRefNumberXML()
		{
			String _requestXML = "";

			// With a reference number, MaxReturned, dates and every other filter are left out;
			// only the reference number and the line-item and linked flags are sent.
			if (!Criteria.GetRefNumber().Equals(""))
			{
				if (this.pRefNumberCaseSensitive && !this.IsVersionSupported("4.0"))
				{
					throw new QbStatusException(752, "QBXMLVersion must be 4.0 or greater to use case-sensitive reference numbers.");
				}
				_requestXML += this.pRefNumberCaseSensitive ? "<RefNumberCaseSensitive>" : "<RefNumber>";
				_requestXML += XmlTextCodec.EncodeXmlEntities(Criteria.GetRefNumber());
				_requestXML += this.pRefNumberCaseSensitive ? "</RefNumberCaseSensitive>" : "</RefNumber>";

				// Charge searches and requests with connection info never get IncludeLineItems.
				if (this.QueryType != ETQTCHARGEQUERY && !this.HasConnectionInfo() && this.GetIncludeLineItems())
					_requestXML += "<IncludeLineItems>true</IncludeLineItems>";

				if (!this.GetIncludeLineItems() && this.QueryType == ETQTCUSTOMTXNQUERY && this._reportName.Equals("BuildAssembly"))
					_requestXML = _requestXML + "<IncludeComponentLineItems>" + (this.GetIncludeComponentLineItems() ? "true" : "false") + "</IncludeComponentLineItems>";

				if (this.ShouldIncludeLinkedTxns())
					_requestXML += "<IncludeLinkedTxns>true</IncludeLinkedTxns>";

				return _requestXML;
			}

			// Max return rows
			if (this.pMaxReturned != 0)
				_requestXML = _requestXML + "<MaxReturned>" + Convert.ToString(this.pMaxReturned) + "</MaxReturned>";

			// Limit to modified date range
			_requestXML += this.GetModifiedDateRange();

			// Limit to transaction date range
			_requestXML += this.GetTransactionDateRange();

			// Full Name
			if (!Criteria.GetFullName().Equals(""))
			{
				// FindWithChildren switches to the WithChildren forms, which also match entities
				// nested under the given one.
				if (this.pFindWithChildren)
					_requestXML = _requestXML + "<" + this.pEntityFilter + "><FullNameWithChildren>" + XmlTextCodec.EncodeXmlEntities(Criteria.GetFullName()) + "</FullNameWithChildren></" + this.pEntityFilter + ">";
				else
					_requestXML = _requestXML + "<" + this.pEntityFilter + "><FullName>" + XmlTextCodec.EncodeXmlEntities(Criteria.GetFullName()) + "</FullName></" + this.pEntityFilter + ">";
			}

			// List ID
			if (!Criteria.GetEntityId().Equals(""))
			{
				// Searching by entity ID needs version 2.0 or later; an older version throws
				// status 752 after the earlier filters have been built, so nothing is returned.
				if (!this.IsVersionSupported("2.0"))
				{
					throw new QbStatusException(752, "QBXMLVersion must be 2.0 or greater to search by EntityId.");
				}
				if (this.pFindWithChildren)
					_requestXML = _requestXML + "<" + this.pEntityFilter + "><ListIDWithChildren>" + XmlTextCodec.EncodeXmlEntities(Criteria.GetEntityId()) + "</ListIDWithChildren></" + this.pEntityFilter + ">";
				else
					_requestXML = _requestXML + "<" + this.pEntityFilter + "><ListID>" + XmlTextCodec.EncodeXmlEntities(Criteria.GetEntityId()) + "</ListID></" + this.pEntityFilter + ">";
			}

			// Account, item and class filters are each written once for a full name and once more
			// for a ListID when both are set.
			if (!Criteria.GetAccountFullName().Equals(""))
				_requestXML = _requestXML + "<" + this.pAccountFilter + "><FullName>" + XmlTextCodec.EncodeXmlEntities(Criteria.GetAccountFullName()) + "</FullName></" + this.pAccountFilter + ">";

			if (!Criteria.GetAccountListID().Equals(""))
				_requestXML = _requestXML + "<" + this.pAccountFilter + "><ListID>" + XmlTextCodec.EncodeXmlEntities(Criteria.GetAccountListID()) + "</ListID></" + this.pAccountFilter + ">";

			if (!Criteria.GetItemFullName().Equals(""))
				_requestXML = _requestXML + "<" + this.pItemFilter + "><FullName>" + XmlTextCodec.EncodeXmlEntities(Criteria.GetItemFullName()) + "</FullName></" + this.pItemFilter + ">";

			if (!Criteria.GetItemListID().Equals(""))
				_requestXML = _requestXML + "<" + this.pItemFilter + "><ListID>" + XmlTextCodec.EncodeXmlEntities(Criteria.GetItemListID()) + "</ListID></" + this.pItemFilter + ">";

			// class
			if (!Criteria.GetClass().Equals(""))
				_requestXML = _requestXML + "<" + this.pClassFilter + "><FullName>" + XmlTextCodec.EncodeXmlEntities(Criteria.GetClass()) + "</FullName></" + this.pClassFilter + ">";

			if (!Criteria.GetClassID().Equals(""))
				_requestXML = _requestXML + "<" + this.pClassFilter + "><ListID>" + XmlTextCodec.EncodeXmlEntities(Criteria.GetClassID()) + "</ListID></" + this.pClassFilter + ">";

			// filter by RefNumber
			if (!Criteria.GetRefNumberContains().Equals(""))
				_requestXML = _requestXML + "<RefNumberFilter>" + "<MatchCriterion>Contains</MatchCriterion>" + "<RefNumber>" + XmlTextCodec.EncodeXmlEntities(Criteria.GetRefNumberContains()) + "</RefNumber>" + "</RefNumberFilter>";
			else if (!Criteria.GetRefNumberStartsWith().Equals(""))
				_requestXML = _requestXML + "<RefNumberFilter>" + "<MatchCriterion>StartsWith</MatchCriterion>" + "<RefNumber>" + XmlTextCodec.EncodeXmlEntities(Criteria.GetRefNumberStartsWith()) + "</RefNumber>" + "</RefNumberFilter>";
			else if (!Criteria.GetRefNumberEndsWith().Equals(""))
				_requestXML = _requestXML + "<RefNumberFilter>" + "<MatchCriterion>EndsWith</MatchCriterion>" + "<RefNumber>" + XmlTextCodec.EncodeXmlEntities(Criteria.GetRefNumberEndsWith()) + "</RefNumber>" + "</RefNumberFilter>";
			else if (!(Criteria.GetRefNumberRangeStart().Equals("") && Criteria.GetRefNumberRangeEnd().Equals("")))
			{
				_requestXML += "<RefNumberRangeFilter>";
				if (!Criteria.GetRefNumberRangeStart().Equals(""))
					_requestXML = _requestXML + "<FromRefNumber>" + XmlTextCodec.EncodeXmlEntities(Criteria.GetRefNumberRangeStart()) + "</FromRefNumber>";
				if (!Criteria.GetRefNumberRangeEnd().Equals(""))
					_requestXML = _requestXML + "<ToRefNumber>" + XmlTextCodec.EncodeXmlEntities(Criteria.GetRefNumberRangeEnd()) + "</ToRefNumber>";
				_requestXML += "</RefNumberRangeFilter>";
			}

			// paid only / not paid only filtering
			if (this.QueryType == ETQTINVOICEQUERY || this.QueryType == ETQTBILLQUERY || this.QueryType == ETQTCHARGEQUERY)
			{
				// Paid status 2 and 3 map to PaidOnly and NotPaidOnly, and only for invoices,
				// bills and charges; other values write nothing.
				if (Criteria.GetPaidStatus() == 2)
					_requestXML += "<PaidStatus>PaidOnly</PaidStatus>";
				if (Criteria.GetPaidStatus() == 3)
					_requestXML += "<PaidStatus>NotPaidOnly</PaidStatus>";
			}

			// The same line-item rule as in the early-return branch, so both paths send the flag
			// under the same conditions.
			if (this.QueryType != ETQTCHARGEQUERY && !this.HasConnectionInfo() && this.GetIncludeLineItems())
				_requestXML += "<IncludeLineItems>true</IncludeLineItems>";

			// Component line items are only sent for the BuildAssembly custom query when ordinary
			// line items are off.
			if (!this.GetIncludeLineItems() && this.QueryType == ETQTCUSTOMTXNQUERY && this._reportName.Equals("BuildAssembly"))
			{
				_requestXML = _requestXML + "<IncludeComponentLineItems>" + (this.GetIncludeComponentLineItems() ? "true" : "false") + "</IncludeComponentLineItems>";
			}

			// Transaction detail level flag
			if (!StringUtil.IsEmpty(pTransactionDetailLevelFilter) && this.QueryType == ETQTCUSTOMTXNQUERY && this._reportName.Equals("Transaction"))
			{
				// The value is written as given, without entity encoding.
				_requestXML = _requestXML + "<TransactionDetailLevelFilter>" + pTransactionDetailLevelFilter + "</TransactionDetailLevelFilter>";
			}

			if (this.ShouldIncludeLinkedTxns())
				_requestXML += "<IncludeLinkedTxns>true</IncludeLinkedTxns>";

			return _requestXML;
		}

		/// <summary>
		/// Runs the nested parser over a response, turns status codes above 1 into an exception or
		/// a warning, then rebuilds Results and stores the iterator ID, remaining count and batch
		/// count. When the status is non-zero the parser does not walk the document, so Results
		/// comes back empty.
		/// </summary>
		private void ParseAggregateXML(String _aggregateXML)
		{
			ResponseParser _parser = new ResponseParser();
			// With connection info the parser also checks the sign-on status before the message
			// status.
			_parser.SetSignonRequest(this.HasConnectionInfo());
			_parser.TolerateSessionError = this.ignoreWarnings;
			// The response prefix comes from the connector's own GetProductName, because
			// GetProductName in this class returns Results.
			_parser.SetResponsePrefix(base.GetProductName());
			int rv = _parser.Parse(_aggregateXML, this.GetResponseName());

			// A status of 1 neither throws nor warns; a higher status throws unless
			// IsWarningCodeIgnored accepts it, in which case a warning is raised and processing
			// continues.
			if (rv > 1)
			{
				QbStatusException e = this.CreateStatusError(rv, _parser.StatusMessage, 4);

				if (e != null && e.ErrorCode() != 0)
				{
					// warning mode
					if (this.IsWarningCodeIgnored(rv))
						this.RaiseWarning(rv, e.ErrorMessage());
					else
						throw e;
				}
			}

			// empty results from previous search if exists
			this.Results = new ItemList();
			// Pairs the i-th ID and name with the i-th captured element; if either list is
			// shorter, that entry gets an empty string.
			for (int i = 0; i < _parser.MatchedXml.Count; i++)
			{
				String strID = (i < _parser.IdList.Count) ? (String)_parser.IdList[i] : "";
				String strFullName = (i < _parser.NameList.Count) ? (String)_parser.NameList[i] : "";
				this.Results.Add(new NameTriple(strID, strFullName, (String)_parser.MatchedXml[i]));
			}

			// IterateNext depends on these two values, so each parse replaces the state left by
			// the previous page.
			this.SetIteratorId(_parser.ResultIteratorId);
			this.SetRemainingCount(_parser.RemainingCount);
			this.pResultCount = _parser.ResultCount;
		}

		/// <summary>
		/// Handles named settings: when Hold() is true the branch returns the current value as
		/// text, otherwise it stores the incoming value and returns an empty string. Names not
		/// handled here go to the base class.
		/// </summary>
		protected internal override String HandleSpecialField(RequestReader wrapper)
		{
			if (wrapper.Is("ParseResponse"))
			{
				// Parses the given text but, unlike ParseAndStore, does not keep it as the last
				// response.
				this.ParseAggregateXML(wrapper.GetString());
				return "";
			}
			else if (wrapper.Is("SearchAggregate"))
			{
				// Reading this value builds the request and so also clears the iterator ID and
				// remaining count; writing it is ignored.
				if (wrapper.Hold()) return this.BuildQueryXml();
			}
			else if (wrapper.Is("RefNumberCaseSensitive"))
			{
				if (!wrapper.Hold()) this.pRefNumberCaseSensitive = wrapper.GetBool(); else return this.pRefNumberCaseSensitive ? "True" : "False";
			}
			else if (wrapper.Is("EntityID"))
			{
				if (!wrapper.Hold()) this.Criteria.SetEntityId(wrapper.GetString()); else return this.Criteria.GetEntityId();
			}
			else if (wrapper.Is("IterateResults"))
			{
				if (!wrapper.Hold()) this.pIterateResults = wrapper.GetBool(); else return this.pIterateResults ? "True" : "False";
			}
			else if (wrapper.Is("IteratorId"))
			{
				if (!wrapper.Hold()) this.SetIteratorId(wrapper.GetString()); else return this.GetQbXmlVersion();
			}
			else if (wrapper.Is("FindWithChildren"))
			{
				if (wrapper.Hold()) return this.pFindWithChildren ? "True" : "False";
				this.pFindWithChildren = wrapper.GetBool();
			}
			else if (wrapper.Is("DeletionType"))
			{
				// Criteria-backed settings recreate the criteria when it is null, so they work
				// after a caller has cleared it.
				if (this.Criteria == null) this.Criteria = new AccountRecord();
				if (wrapper.Hold())
					return this.Criteria.GetDeletionType();
				this.Criteria.SetDeletionType(wrapper.GetString());
			}
			else if (wrapper.Is("Date"))
			{
				if (this.Criteria == null) this.Criteria = new AccountRecord();
				if (wrapper.Hold())
					return this.Criteria.GetDate();
				this.Criteria.SetDate(wrapper.GetString());
			}
			// Ability to find Transactions for a given Currency
			else if (wrapper.Is("CurrencyId"))
			{
				if (this.Criteria == null) this.Criteria = new AccountRecord();
				if (wrapper.Hold())
					return this.Criteria.GetCurrencyRefListId();
				this.Criteria.SetCurrencyRefListId(wrapper.GetString());
			}
			else if (wrapper.Is("CurrencyName"))
			{
				if (this.Criteria == null) this.Criteria = new AccountRecord();
				if (wrapper.Hold())
					return this.Criteria.GetCurrencyRefFullName();
				this.Criteria.SetCurrencyRefFullName(wrapper.GetString());
			}
			else if (wrapper.Is("RetrieveNamesOnly"))
			{
				if (wrapper.Hold())
					return this.pRetrieveNamesOnly ? "True" : "False";
				this.pRetrieveNamesOnly = wrapper.GetBool();
				return "";
			}
			else if (wrapper.Is("IncludeComponentLineItems"))
			{
				if (wrapper.Hold())
					return this.pIncludeComponentLineItems ? "True" : "False";
				this.pIncludeComponentLineItems = wrapper.GetBool();
				return "";
			}
			else if (wrapper.Is("TxnDateRangeFilterName"))
			{
				if (wrapper.Hold())
					return this.pTxnDateRangeFilterName;
				this.pTxnDateRangeFilterName = wrapper.GetString();
				return "";
			}
			else if (wrapper.Is("ModifiedDateRangeFilterName"))
			{
				if (wrapper.Hold())
					return this.pModifiedDateRangeFilterName;
				this.pModifiedDateRangeFilterName = wrapper.GetString();
				return "";
			}
			else if (wrapper.Is("TransactionDateStart"))
			{
				if (this.Criteria == null) this.Criteria = new AccountRecord();
				if (wrapper.Hold())
					return this.Criteria.GetTransactionStartDate();
				this.Criteria.SetTransactionStartDate(wrapper.GetString());
			}
			else if (wrapper.Is("TransactionDateEnd"))
			{
				if (this.Criteria == null) this.Criteria = new AccountRecord();
				if (wrapper.Hold())
					return this.Criteria.GetTransactionEndDate();
				this.Criteria.SetTransactionEndDate(wrapper.GetString());
			}
			else if (wrapper.Is("IncludeRetElements"))
			{
				if (wrapper.Hold())
					return this.hashIncludeRetElts;
				this.hashIncludeRetElts = wrapper.GetString();
				return "";
			}
			else if (wrapper.Is("TotalBalance"))
			{
				if (this.Criteria == null) this.Criteria = new AccountRecord();
				if (wrapper.Hold())
					return this.Criteria.GetTotalBalance();
				this.Criteria.SetTotalBalance(wrapper.GetString());
				return "";
			}
			else if (wrapper.Is("RawSearchCriteriaXML"))
			{
				if (wrapper.Hold()) return this._RawSearchCriteriaXML;
				this._RawSearchCriteriaXML = wrapper.GetString();
				return "";
			}
			else if (wrapper.Is("StopIterator"))
			{
				if (wrapper.Hold()) return this.pStopIterator.ToString();
				this.pStopIterator = wrapper.GetBool();
				return "";
			}
			else if (wrapper.Is("FullRequest"))
			{
				if (wrapper.Hold()) return this.pFullRequest.ToString();
				this.pFullRequest = wrapper.GetBool();
				return "";
			}
			else if (wrapper.Is("MetaDataType"))
			{
				if (wrapper.Hold()) return this.pMetaDataType.ToString();
				this.pMetaDataType = wrapper.GetNumeric();
				return "";
			}
			else if (wrapper.Is("ResultCount"))
			{
				if (wrapper.Hold()) return this.pResultCount.ToString();
				// Read-only: a write is ignored, and the value is only set by ParseAggregateXML.
				return "";
			}
			else if (wrapper.Is("TransactionDetailLevelFilter"))
			{
				if (wrapper.Hold()) return this.pTransactionDetailLevelFilter;
				this.pTransactionDetailLevelFilter = wrapper.GetString();
				return "";
			}
			else if (wrapper.Is("AccountFilter"))
			{
				if (wrapper.Hold()) return this.pAccountFilter;
				this.pAccountFilter = wrapper.GetString();
				return "";
			}
			else if (wrapper.Is("ClassName"))
			{
				if (this.Criteria == null) this.Criteria = new AccountRecord();
				if (wrapper.Hold()) return this.Criteria.GetClass();
				this.Criteria.SetClass(wrapper.GetString());
			}
			else if (wrapper.Is("ClassId"))
			{
				if (this.Criteria == null) this.Criteria = new AccountRecord();
				if (wrapper.Hold()) return this.Criteria.GetClassID();
				this.Criteria.SetClassID(wrapper.GetString());
			}
			else if (wrapper.Is("ClassFilter"))
			{
				if (wrapper.Hold()) return this.pClassFilter;
				this.pClassFilter = wrapper.GetString();
			}
			else if (wrapper.Is("EntityFilter"))
			{
				if (wrapper.Hold()) return this.pEntityFilter;
				this.pEntityFilter = wrapper.GetString();
			}
			else if (wrapper.Is("ItemName"))
			{
				if (this.Criteria == null) this.Criteria = new AccountRecord();
				if (wrapper.Hold()) return this.Criteria.GetItemFullName();
				this.Criteria.SetItemFullName(wrapper.GetString());
			}
			else if (wrapper.Is("ItemId"))
			{
				if (this.Criteria == null) this.Criteria = new AccountRecord();
				if (wrapper.Hold()) return this.Criteria.GetItemListID();
				this.Criteria.SetItemListID(wrapper.GetString());
			}
			else if (wrapper.Is("ItemFilter"))
			{
				if (wrapper.Hold()) return this.pItemFilter;
				this.pItemFilter = wrapper.GetString();
			}
			else
			{
				return base.HandleSpecialField(wrapper);
			}
			// Reached by write branches that do not return themselves, so every handled write
			// returns an empty string.
			return "";
		}

		/// <summary>
		/// Sends the next page of an iterator started by BuildQueryXml. It checks a series of
		/// preconditions in order, builds a request carrying the stored iterator ID, and parses the
		/// reply, which replaces Results and updates the remaining count.
		/// </summary>
		public void IterateNext()
		{
			if (this.Criteria == null)
			{
				throw new QbStatusException(201, "You must set the SearchCriteria.");
			}

			// Normal mode needs a session ticket or a connection URL, because the iterator only
			// lives within one server connection; test mode skips this check.
			if (this._requestMode == REQUEST_MODE_NORMAL && this.backend.GetSessionTicket().Equals("") && this.connectionUrl.Equals(""))
			{
				throw new QbStatusException(999, "You must open a persistant connection before calling this method.");
			}

			// Zero means the last page has been read, or no iterator was started since the last
			// BuildQueryXml cleared the count.
			if (this.GetRemainingCount() <= 0)
			{
				throw new QbStatusException(201, "No results left to retrieve.");
			}

			// This uses the connector's own IsQbpos, so that mode bypasses the 5.0 version rule.
			if (!this.IsVersionSupported("5.0") && !base.IsQbpos())
			{
				throw new QbStatusException(752, "QBXMLVersion must be at least 5.0 to use this feature.");
			}

			if (!this.pIterateResults)
			{
				throw new QbStatusException(201, "You must set the IterateResults configuration setting to True to use this feature.");
			}

			if (this.QueryType == ETQTNULL)
			{
				throw new QbStatusException(201, "QueryType must be specified prior to search.");
			}
			// From XML Spec, these query types do not support iterator queries.
			if ((this.QueryType == ETQTEMPLOYEEQUERY) ||
				(this.QueryType == ETQTACCOUNTQUERY) ||
				(this.QueryType == ETQTTXNDELETEDQUERY) ||
				(this.QueryType >= ETQTPRICELEVELQUERY && this.QueryType <= ETRECEIVEPAYMENTTODEPOSITQUERY))
			{
				// Codes 22 to 36 are price level through receive-payment-to-deposit; with the
				// employee, account and deleted-transaction types this equals the list in
				// NewIterator.
				throw new QbStatusException(201, "This QueryType does not support Iterator Queries.");
			}

			String _requestXML = this.pFullRequest ? this.BuildMessage(3) : "";

			_requestXML += "<" + this.QueryName();
			// Stop asks the server to discard the iterator; it still uses the stored ID and
			// returns a parsed response.
			if (this.pStopIterator)
			{
				_requestXML += " iterator=\"Stop\" iteratorID=\"";
			}
			else
			{
				_requestXML += " iterator=\"Continue\" iteratorID=\"";
			}

			// The ID comes from the last parse; GetQbXmlVersion in this class returns that field.
			_requestXML += this.GetQbXmlVersion() + "\">";

			// Written even when MaxReturned is zero, unlike the first request, which omits it.
			_requestXML = _requestXML + "<MaxReturned>" + Convert.ToString(this.GetMaxReturned()) + "</MaxReturned>";

			if (this.IsTransactionQuery())
			{
				if (this.QueryType != ETQTCHARGEQUERY && !this.HasConnectionInfo() && this.GetIncludeLineItems())
					_requestXML += "<IncludeLineItems>true</IncludeLineItems>";
				if (this.ShouldIncludeLinkedTxns())
					_requestXML += "<IncludeLinkedTxns>true</IncludeLinkedTxns>";
			}

			_requestXML = _requestXML + this.BuildIncludeRetElements();

			// Same OwnerID rule as BuildQueryXml without the 2.0 version test.
			if (!this.HasConnectionInfo() && !this.IsQbpos())
			{
				// omit owner id for certain queries
				if ((this.QueryType != ETQTTIMETRACKINGQUERY) && (this.QueryType != ETQTCUSTOMTXNQUERY) && (this.QueryType != ETQTCUSTOMLISTQUERY) && (this.QueryType != ETQTPRICELEVELQUERY) && (this.QueryType != ETQTCLASSQUERY) && (this.QueryType != ETQTCUSTOMERTYPEQUERY) && (this.QueryType != ETQTJOBTYPEQUERY) && (this.QueryType != ETQTPAYMENTMETHODQUERY) && (this.QueryType != ETQTPAYROLLITEMWAGEQUERY) && (this.QueryType != ETQTSALESTAXCODEQUERY) && (this.QueryType != ETQTSHIPMETHODQUERY) && (this.QueryType != ETQTSALESREPQUERY) && (this.QueryType != ETQTVENDORTYPEQUERY) && (this.QueryType != ETQTLISTDELETEDQUERY) && (this.QueryType != ETQTTXNDELETEDQUERY) && (this.QueryType != ETQTBILLTOPAYQUERY) && (this.QueryType != ETQTITEMASSEMBLIESCANBUILDQUERY) && (this.QueryType != ETQTPREFERENCESQUERY) && (this.QueryType != ETRECEIVEPAYMENTTODEPOSITQUERY) && (this.QueryType != ETQTVEHICLEMILEAGEQUERY) && (this.GetMessageHeader().GetItemType() != 13))
				{
					_requestXML += "<OwnerID>0</OwnerID>";
				}
			}

			_requestXML = _requestXML + "</" + this.QueryName() + ">";

			_requestXML += this.pFullRequest ? this.GetMessageEnd() : "";

			this._requestXML = _requestXML;

			// In test mode the built request is kept but nothing is sent, so the remaining count
			// and iterator ID do not change.
			if (_requestMode == REQUEST_MODE_TEST)
				return;

			String xmlResult = this.SendRequest(_requestXML);

			this.RaiseStatus("Parsing XML Response.");

			// Parse the response
			this.ParseAggregateXML(xmlResult);
			this._xmlResult = xmlResult;
		}

		/// <summary>
		/// Optional form: empty ID and name give an empty string instead of an exception.
		/// </summary>
		internal String BuildReference(String name, String ListID, String FullName)
		{
			return BuildReferenceXml(name, ListID, FullName, false);
		}
		/// <summary>
		/// Writes &lt;name&gt; with ListID and FullName children when either is set; both are
		/// written when both are present. When both are empty it returns an empty string, or throws
		/// status 201 when required is true.
		/// </summary>
		internal String BuildReferenceXml(String name, String ListID, String FullName, bool required)
		{
			String _filter = "";
			if ((ListID.Length > 0) || (FullName.Length > 0))
			{
				ListID = XmlTextCodec.EncodeXmlEntities(ListID);
				FullName = XmlTextCodec.EncodeXmlEntities(FullName);
				_filter = _filter + "<" + name + ">";
				if (ListID.Length > 0)
					_filter = _filter + "<ListID>" + ListID + "</ListID>";
				if (FullName.Length > 0)
					_filter = _filter + "<FullName>" + FullName + "</FullName>";
				_filter = _filter + "</" + name + ">";
			}
			else if (required)
			{
				throw new QbStatusException(201, name + " must be specified for this transaction.");
			}
			return _filter;
		}

		/// <summary>
		/// Builds the filters for the query types that need their own elements; every other type
		/// gets an empty string.
		/// </summary>
		internal String BuildSpecificQueryFilters()
		{
			String _requestXML = "";
			switch (this.QueryType)
			{
				case ETQTBILLTOPAYQUERY:
					_requestXML += BuildReferenceXml("PayeeEntityRef", Criteria.GetEntityId(), Criteria.GetFullName(), true);
					_requestXML += BuildReference("APAccountRef", Criteria.GetAccountListID(), Criteria.GetAccountFullName());
					// DueDate is written even when the criteria date is empty.
					_requestXML = _requestXML + "<DueDate>" + Criteria.GetDate() + "</DueDate>";
					break;
				case ETQTITEMASSEMBLIESCANBUILDQUERY:
					_requestXML += BuildReferenceXml("ItemInventoryAssemblyRef", Criteria.GetEntityId(), Criteria.GetFullName(), true);
					if (Criteria.GetDate().Length == 0)
					{
						throw new QbStatusException(201, "Date is required for ItemAssembliesCanBuild queries.");
					}
					_requestXML = _requestXML + "<TxnDate>" + Criteria.GetDate() + "</TxnDate>";
					break;
				case ETQTLISTDELETEDQUERY:
				case ETQTTXNDELETEDQUERY:
				{
					if (Criteria.GetDeletionType().Length == 0)
					{
						if (this.QueryType == ETQTLISTDELETEDQUERY)
							throw new QbStatusException(201, "DeletionType is required for ListDeleted queries.");
						throw new QbStatusException(201, "DeletionType is required for TxnDeleted queries.");
					}
					// Each comma-separated deletion type becomes its own element; "A,B" gives
					// <ListDelType>A</ListDelType><ListDelType>B</ListDelType>, or TxnDelType for
					// deleted transactions.
					String[] deletionTypes = StringUtil.Split(Criteria.GetDeletionType(), ",");
					for (int i = 0; i < deletionTypes.Length; i++)
					{
						if (this.QueryType == ETQTLISTDELETEDQUERY)
							_requestXML = _requestXML + "<ListDelType>" + deletionTypes[i] + "</ListDelType>";
						else
							_requestXML = _requestXML + "<TxnDelType>" + deletionTypes[i] + "</TxnDelType>";
					}
					// Once either date is set both children are written, so a missing bound is
					// sent as an empty element.
					if (Criteria.GetTransactionStartDate().Length > 0 || Criteria.GetTransactionEndDate().Length > 0)
					{
						_requestXML += "<DeletedDateRangeFilter>";
						_requestXML = _requestXML + "<FromDeletedDate>" + Criteria.GetTransactionStartDate() + "</FromDeletedDate>";
						_requestXML = _requestXML + "<ToDeletedDate>" + Criteria.GetTransactionEndDate() + "</ToDeletedDate>";
						_requestXML += "</DeletedDateRangeFilter>";
					}
					break;
				}
			}
			return _requestXML;
		}

		/// <summary>
		/// Turns the comma-separated element list into IncludeRetElement tags and appends ListID
		/// when the list does not already name it, because the response parser needs an ID in every
		/// result. For example "FullName,TxnID" yields FullName, TxnID and ListID.
		/// </summary>
		internal String BuildIncludeRetElements()
		{
			String IncludeRetElements = "";
			// Needs version 4.0, the names-only flag off, a non-empty list and a query type that
			// SupportsIncludeRetElements accepts.
			if (this.IsVersionSupported("4.0") && !this.IsQbpos() && this.hashIncludeRetElts.Length > 0 && this.SupportsIncludeRetElements())
			{
				String[] hashTokens = StringUtil.Split(this.hashIncludeRetElts, ",");
				if (hashTokens != null)
				{
					bool bListIDIncluded = false;
					for (int i = 0; i < hashTokens.Length; i++)
					{
						// Whether this match ignores case depends on CompareText, which decides if
						// a token such as "listid" counts as ListID.
						if (this.CompareText(hashTokens[i], "ListID") == 0)
							bListIDIncluded = true;

						IncludeRetElements += "<IncludeRetElement>" + hashTokens[i] + "</IncludeRetElement>";
					}
					if (!bListIDIncluded)
					{
						// make sure that ListID is in retelements
						IncludeRetElements += "<IncludeRetElement>ListID</IncludeRetElement>";
					}
				}
			}
			return IncludeRetElements;
		}

		/// <summary>
		/// Linked transactions are requested only when the flag is set and the type is one of those
		/// listed; for sales receipts, payments, journal entries and other types the flag has no
		/// effect.
		/// </summary>
		internal bool ShouldIncludeLinkedTxns()
		{
			if (this.pIncludeLinkedTxns)
			{
				switch (this.QueryType)
				{
					case ETQTBILLQUERY:
					case ETQTINVOICEQUERY:
					case ETQTCREDITMEMOQUERY:
					case ETQTVENDORCREDITQUERY:
					case ETQTPURCHASEORDERQUERY:
					case ETQTCHECKQUERY:
					case ETQTCREDITCARDCREDITQUERY:
					case ETQTCREDITCARDCHARGEQUERY:
					case ETQTESTIMATEQUERY:
					case ETQTSALESORDERQUERY:
					case ETQTITEMRECEIPTQUERY:
					case ETQTCHARGEQUERY:
					case ETQTCUSTOMTXNQUERY:
						return true;
					default:
						return false;
				}
			}
			return false;
		}

		#region // Parser Class
		/// <summary>
		/// Scans status attributes near the start of a response, then uses the XML reader's
		/// callbacks to copy each result element whose name matches the requested one, along with
		/// its first ListID or TxnID text and its name. A depth counter and an element stack track
		/// where each callback occurs.
		/// </summary>
		internal sealed class ResponseParser : ResponseHandlerBase
		{
			public String StatusMessage;
			internal String RawResponse;
			internal String RequestElementName;
			internal String ResponsePrefix;
			/// <summary>
			/// State flags: AwaitingMatch waits for the next result element, InsideMatch copies it,
			/// ExpectingKey and ExpectingValue look for the first ID, and the name flags decide
			/// which text goes into NameList.
			/// </summary>
			internal bool AwaitingMatch;
			internal bool InsideMatch;
			internal bool ExpectingKey;
			internal bool ExpectingValue;
			/// <summary>
			/// Collects the tags and text of the result element being copied; replaced for each new
			/// match.
			/// </summary>
			internal XmlBuffer CurrentWriter;
			internal XmlDocumentReader XmlReader;
			internal bool CapturingName;
			internal bool ExpectingFullName;
			internal bool ExpectingName;
			/// <summary>
			/// Set during callbacks and thrown by Parse after the reader returns, because the
			/// callbacks do not throw.
			/// </summary>
			private EngineException parseError;

			public void SetSignonRequest(bool isSignon)
			{
				IsSignon = isSignon;
			}
			public void SetResponsePrefix(String prefix)
			{
				ResponsePrefix = prefix;
			}

			/// <summary>
			/// Lets status 530 on the sign-on check be treated as success.
			/// </summary>
			public bool TolerateSessionError = false;
			/// <summary>
			/// MatchedXml has one entry per result element; IdList and NameList get one entry each
			/// time an ID text is read, so they line up with MatchedXml as long as each result has
			/// exactly one ID.
			/// </summary>
			public ItemList MatchedXml = new ItemList();
			public ItemList IdList = new ItemList();
			public ItemList NameList = new ItemList();
			internal bool IsSignon = false;
			/// <summary>
			/// Nesting level of the current element; the iterator attributes are read at level 3.
			/// </summary>
			private int depth = 0;
			public String ResultIteratorId = "";
			public int ResultCount = 0;
			public int RemainingCount = 0;
			/// <summary>
			/// Names of the open elements; before the current element is pushed, its last entry is
			/// the parent name.
			/// </summary>
			private ItemList elementStack = new ItemList();
			/// <summary>
			/// Bytes written around tag names when rebuilding copied elements.
			/// </summary>
			internal byte OpenBracket = 60;
			internal byte CloseBracket = 62;
			internal byte Slash = 47;

			public ResponseParser()
			{
			}

			/// <summary>
			/// Compares exactly, except that "Item*Ret" matches any name starting with "Item" and
			/// ending with "Ret", and "SalesRepRet" also matches "SalesRepEntityRef".
			/// </summary>
			public bool MatchesRequestElement(String tagName)
			{
				if (RequestElementName.Equals(tagName)) return true;
				else if (RequestElementName.Equals("Item*Ret")) return tagName.StartsWith("Item", System.StringComparison.Ordinal) && tagName.EndsWith("Ret", System.StringComparison.Ordinal);
				else if (RequestElementName.Equals("SalesRepRet")) return tagName.Equals("SalesRepEntityRef");
				return false;
			}

			/// <summary>
			/// Counts depth, reads the iterator attributes at level 3, starts copying when a
			/// matching element opens, and while copying tracks the first ID and the name element
			/// before writing the tag.
			/// </summary>
			public void OnStartElement(String uri, String localName, String qName, bool bAttributes)
			{
				depth++;
				// Each attribute is read separately, so a missing or unreadable one resets only
				// its own value to empty or 0.
				if (depth == 3)
				{
					// we are at the wrapper tag.  get some attributes
					try
					{
						ResultIteratorId = XmlReader.GetAttribute("iteratorID");
					}
					catch (System.Exception)
					{
						ResultIteratorId = "";
					}

					try
					{
						// number returned in this batch
						String _count = XmlReader.GetAttribute("retCount");
						// An empty attribute counts as 0; text that int.Parse rejects also ends as
						// 0 through the catch.
						ResultCount = _count.Length == 0 ? 0 : int.Parse(_count);
					}
					catch (System.Exception)
					{
						ResultCount = 0;
					}

					try
					{
						// number still left to be returned.
						String _count = XmlReader.GetAttribute("iteratorRemainingCount");
						RemainingCount = _count.Length == 0 ? 0 : int.Parse(_count);
					}
					catch (System.Exception)
					{
						RemainingCount = 0;
					}
				}

				// start recording when hit the requested element
				if (this.AwaitingMatch)
				{
					// The opening tag is written without attributes, so copied results keep
					// element names and text only.
					if (this.MatchesRequestElement(localName))
					{
						this.CurrentWriter = new XmlBuffer();

						this.AwaitingMatch = false;
						this.InsideMatch = true;
						this.ExpectingKey = true;
						this.ExpectingValue = false;
						this.ExpectingFullName = true;
						this.CapturingName = false;
						this.ExpectingName = false;

						this.CurrentWriter.Write(new byte[] { this.OpenBracket });
						this.CurrentWriter.Append(StringUtil.ToBytes(localName));
						this.CurrentWriter.WriteByte(this.CloseBracket);
					}
				}
				else if (this.InsideMatch)
				{
					// Only the first TxnID or ListID is taken as the key; a TxnID also turns off
					// name capture, so transactions keep an empty name.
					if (this.ExpectingKey && localName != null)
					{
						if (localName.Equals("TxnID") || localName.Equals("ListID"))
						{
							this.ExpectingKey = false;
							this.ExpectingValue = true;
							if (localName.Equals("TxnID")) this.ExpectingFullName = false;
						}
					}
					// Runs one element after a Name was captured: if that next element is
					// FullName, the captured name is cleared and FullName is captured instead. For
					// example <Name>East</Name><FullName>North:East</FullName> leaves
					// "North:East".
					if (this.ExpectingName)
					{
						this.ExpectingName = false;
						if (localName != null && localName.Equals("FullName"))
						{
							this.CapturingName = true;
							this.NameList.SetAt("", this.NameList.Count - 1);
						}
					}
					if (this.ExpectingFullName && localName != null)
					{
						if (localName.Equals("FullName") || localName.Equals("Name"))
						{
							// A FullName or Name counts only when its parent is the result element
							// itself, so names inside nested references are skipped.
							String parentName = (String)elementStack[elementStack.Count - 1];
							if (this.MatchesRequestElement(parentName))
							{
								this.ExpectingFullName = false;
								this.CapturingName = true;
								if (localName.Equals("Name")) this.ExpectingName = true;
							}
						}
					}

					this.CurrentWriter.WriteByte(this.OpenBracket);
					this.CurrentWriter.Append(StringUtil.ToBytes(localName));
					this.CurrentWriter.WriteByte(this.CloseBracket);
				}

				// Pushed after the checks above, so those checks still see the parent as the last
				// entry.
				elementStack.Add(localName);
			}

			/// <summary>
			/// Copies text while inside a match, records the first ID text, and appends name text
			/// to the last NameList entry so that text split across several callbacks joins into
			/// one name.
			/// </summary>
			public void OnText(String text)
			{
				if (this.InsideMatch) this.CurrentWriter.WriteText(text);
				if (this.ExpectingValue)
				{
					// An empty name is added with each ID so the two lists stay the same length.
					this.IdList.Add(text);
					this.NameList.Add("");
					this.ExpectingValue = false;
				}
				if (this.CapturingName)
				{
					int last = this.NameList.Count - 1;
					// If a name arrives before any ID, a new entry is added instead of extending
					// one.
					if (last >= 0)
					{
						String name = (String)this.NameList[last];
						name += StringUtil.Normalize(9, text);
						this.NameList.SetAt(name, last);
					}
					else
					{
						this.NameList.Add(StringUtil.Normalize(9, text));
					}
				}
			}

			public void OnIgnorableText(String text)
			{
			}

			/// <summary>
			/// Writes the closing tag while copying; when the result element closes, the copy is
			/// stored and matching resumes. The stack and depth are updated for every element.
			/// </summary>
			public void OnEndElement(String uri, String localName, String qName, bool bEmpty)
			{
				if (this.InsideMatch)
				{
					this.CurrentWriter.WriteByte(this.OpenBracket);
					this.CurrentWriter.WriteByte(this.Slash);
					this.CurrentWriter.Append(StringUtil.ToBytes(localName));
					this.CurrentWriter.WriteByte(this.CloseBracket);

					if (this.MatchesRequestElement(localName))
					{
						// A result with no ID text records an error instead of throwing; Parse
						// throws it once the whole document has been read.
						if (this.ExpectingValue) parseError = new QbStatusException(901, "Internal Error: Failed to find ID.");
						this.MatchedXml.Add(this.CurrentWriter.ToText());
						this.AwaitingMatch = true;
						this.InsideMatch = false;
					}
					else if (this.CapturingName && localName != null && (localName.Equals("Name") || localName.Equals("FullName")))
					{
						this.CapturingName = false;
					}
				}
				elementStack.RemoveAt(elementStack.Count - 1);
				depth--;
			}

			public void OnDocumentStart(String text)
			{
			}
			public void OnErrorCode(int code, String message)
			{
			}
			public void OnProcessingInstruction(String target, String[] data)
			{
			}
			public void OnDocumentEnd(String text)
			{
			}
			public void OnCdata(String text)
			{
			}
			public void OnComment(String text)
			{
			}
			public void OnNamespaceDeclaration(String prefix, String uri)
			{
			}
			public void OnAttribute(String name, String value)
			{
			}

			/// <summary>
			/// Turns the -1 that IndexOf returns for a missing substring into an exception, which
			/// Parse turns into status 901.
			/// </summary>
			public int ThrowIfNegative(int value)
			{
				if (value == -1)
					throw new System.Exception("Failure to parse string.");
				return value;
			}

			/// <summary>
			/// Returns false when the response starts directly with the result element, so there is
			/// no status section to read. For "Item*Ret" the first tag is taken and matched; when
			/// no complete tag is found, the check is required.
			/// </summary>
			private bool NeedsStatusCheck(String xml)
			{
				if (RequestElementName.Contains("*"))
				{
					int start = xml.IndexOf("<", System.StringComparison.Ordinal);
					if (start != -1)
					{
						int end = xml.IndexOf(">", start, System.StringComparison.Ordinal);
						if (end != -1)
						{
							String tagName = StringUtil.GetFromRange(xml, start + 1, end);
							return !MatchesRequestElement(tagName);
						}
					}
				}
				else
				{
					return !xml.StartsWith("<" + RequestElementName, System.StringComparison.Ordinal);
				}
				return true;
			}

			/// <summary>
			/// Finds the section, then reads statusCode and, for a non-zero code, statusMessage
			/// from the text after it. A missing section, attribute or quote makes ThrowIfNegative
			/// throw.
			/// </summary>
			private int GetStatusCode(String saveXML, String section)
			{
				String code;
				int tempInt = 0;
				int loc1 = ThrowIfNegative(saveXML.IndexOf(section, System.StringComparison.Ordinal));
				// 12 is the length of statusCode=" so loc2 points at the first digit; for
				// …statusCode="3180"… the range loc2 to loc3 gives "3180". The 15 below is the
				// length of statusMessage=" in the same way.
				int loc2 = ThrowIfNegative(saveXML.IndexOf("statusCode=\"", loc1, System.StringComparison.Ordinal)) + 12;
				int loc3 = ThrowIfNegative(saveXML.IndexOf("\"", loc2, System.StringComparison.Ordinal));
				code = StringUtil.GetFromRange(saveXML, loc2, loc3);

				// A code of "0" returns 0 and leaves StatusMessage unchanged; a code that is not a
				// number throws from int.Parse.
				if (!code.Equals("0"))
				{
					tempInt = int.Parse(code);
					int loc4 = ThrowIfNegative(saveXML.IndexOf("statusMessage=\"", loc1, System.StringComparison.Ordinal)) + 15;
					int loc5 = ThrowIfNegative(saveXML.IndexOf("\"", loc4, System.StringComparison.Ordinal));
					StatusMessage = XmlTextCodec.DecodeXmlEntities(StringUtil.GetFromRange(saveXML, loc4, loc5));
				}
				return tempInt;
			}

			/// <summary>
			/// Resets the per-response state, reads the status from at most the first 1000
			/// characters, then walks the whole document only when the status is 0; the non-zero
			/// code is returned without walking. Any exception during the status scan becomes
			/// status 901.
			/// </summary>
			public int Parse(String saveXML, String results)
			{
				int tempInt = 0;
				try
				{
					this.RawResponse = saveXML;
					this.RequestElementName = results;
					this.AwaitingMatch = true;
					this.InsideMatch = false;
					depth = 0;
					ResultIteratorId = "";
					ResultCount = 0;
					RemainingCount = 0;

					// only the beginning of the response is searched for status codes
					String smallXML = saveXML.Length > 1000 ? StringUtil.GetFromRange(saveXML, 0, 1000) : saveXML;
					// When the response opens with the result element there is no status section,
					// and the status stays 0.
					if (NeedsStatusCheck(smallXML))
					{
						// The message section is only checked when sign-on returned 0, so a
						// sign-on error takes priority.
						if (IsSignon) tempInt = GetStatusCode(smallXML, "SignonMsgsRs");
						if (tempInt == 0) tempInt = GetStatusCode(smallXML, ResponsePrefix + "MsgsRs");
					}
				}
				catch (System.Exception)
				{
					throw new QbStatusException(901, "XML Parser Error in Search.", "");
				}

				// A tolerated 530 becomes 0, so the document is then parsed as a normal response.
				if (tempInt == 530 && IsSignon && TolerateSessionError)
				{
					tempInt = 0;
				}

				if (tempInt == 0)
				{
					parseError = null;
					// The reader calls back into this parser for each node; errors are not thrown
					// from the reader, and any error a callback records is thrown right after it
					// returns.
					XmlReader = new XmlDocumentReader(this, new Object());
					XmlReader.SetThrowErrors(false);
					XmlReader.SetValidation(true);
					XmlReader.Parse(saveXML);
					if (parseError != null)
						throw parseError;
				}
				// Returns the status even when it is non-zero, leaving ParseAggregateXML to decide
				// between an exception and a warning.
				return tempInt;
			}
		}
		#endregion
	}
}
