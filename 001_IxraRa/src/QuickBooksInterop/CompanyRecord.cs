/*
 * Reads the company information of the open file: name, legal name, addresses, contact details,
 * fiscal and tax settings, and subscribed services, all held in response-only fields.
 * HasConnectionInfo runs a whole round trip on its own, connecting, sending one company query and
 * closing. An owner ID set beforehand adds an OwnerID element to the query. When the response
 * carries a data extension with an OwnerID, that ID is kept and the FileID custom field is read.
 * Each parsed response clears both values before reading them, so they reflect only the latest
 * query.
 */
namespace QuickBooksInterop
{
	using System;

	internal sealed class CompanyRecord : XmlRequestBase2
	{
		internal BoolField IsSampleCompany = null;
		internal AddressBlock AddressBlock = null;
		internal AddressBlock ShipToAddressBlock = null;
		internal SubscribedServiceList SubscribedServices = null;
		internal StringField CompanyName = null;
		internal StringField LegalName = null;
		internal AddressBlock Address = null;
		internal AddressBlock LegalAddress = null;
		internal AddressBlock ShipToAddress = null;
		internal StringField Phone = null;
		internal StringField Fax = null;
		internal StringField Email = null;
		internal StringField Website = null;
		internal StringField FirstMonthFiscalYear = null;
		internal StringField FirstMonthIncomeTaxYear = null;
		internal StringField CompanyType = null;
		internal StringField Ein = null;
		internal StringField Ssn = null;
		internal StringField TaxForm = null;
		/// <summary>
		/// Owner ID sent with the next company query. It is cleared and then refilled from the
		/// response, so after a query it holds the returned value or is empty.
		/// </summary>
		internal string OwnerId = "";


		/// <summary>
		/// Set from the FileID custom field, and only when a non-empty owner ID came back.
		/// </summary>
		internal string FileId = "";

		internal override string ElementName()
		{
			return "Company";
		}

		internal override string QueryPrefix()
		{
			return "";
		}

		internal override string QuerySuffix()
		{
			return "";
		}

		internal override string DeletePrefix()
		{
			return "";
		}

		internal override string DeleteSuffix()
		{
			return "";
		}

		protected internal override void ResetFields()
		{
            // Sized for exactly the nineteen fields stored below.
            this.Fields = new QbField[19];
			this.IsSampleCompany = new BoolField(this, false, "IsSampleCompany", "IsSampleCompany", 2, 2, 0);
			this.CompanyName = new StringField(this, "", "CompanyName", "CompanyName", 2, 2, 0);
			this.LegalName = new StringField(this, "", "LegalName", "LegalCompanyName", 2, 2, 0);
			this.Address = new AddressBlock(this, "", "Address", "Address", 2, 2, 0);
			this.LegalAddress = new AddressBlock(this, "", "LegalAddress", "LegalAddress", 2, 2, 0);
			this.ShipToAddress = new AddressBlock(this, "", "ShipToAddress", "CompanyAddressForCustomer", 2, 2, 0);
			this.Phone = new StringField(this, "", "Phone", "Phone", 2, 2, 0);
			this.Fax = new StringField(this, "", "Fax", "Fax", 2, 2, 0);
			this.Email = new StringField(this, "", "Email", "Email", 2, 2, 0);
			this.Website = new StringField(this, "", "Website", "CompanyWebSite", 2, 2, 0);
			this.FirstMonthFiscalYear = new StringField(this, "", "FirstMonthFiscal", "FirstMonthFiscalYear", 2, 2, 0);
			this.FirstMonthIncomeTaxYear = new StringField(this, "", "FirstMonthTax", "FirstMonthIncomeTaxYear", 2, 2, 0);
			this.CompanyType = new StringField(this, "", "CompanyType", "CompanyType", 2, 2, 0);
			this.Ssn = new StringField(this, "", "SSN", "SSN", 2, 2, 0);
			this.Ein = new StringField(this, "", "EIN", "EIN", 2, 2, 0);
			this.TaxForm = new StringField(this, "", "TaxForm", "TaxForm", 2, 2, 0);
			this.AddressBlock = new AddressBlock(this, "", "AddressBlock", "AddressBlock", 2, 2, 0);
			this.ShipToAddressBlock = new AddressBlock(this, "", "ShipToAddressBlock", "CompanyAddressBlockForCustomer", 2, 2, 0);
			this.SubscribedServices = new SubscribedServiceList(this, "SubscribedServices", "SubscribedServices", 2, 2, 0);

			// Only the two address-block fields are switched to simplified mode; the other address
			// fields are not.
			this.ShipToAddressBlock.SetSimplifiedMode(true);
			this.AddressBlock.SetSimplifiedMode(true);

			this.FieldCount = 0;
			this.Fields[this.FieldCount++] = this.IsSampleCompany;
			this.Fields[this.FieldCount++] = this.CompanyName;
			this.Fields[this.FieldCount++] = this.LegalName;
			this.Fields[this.FieldCount++] = this.Address;
			this.Fields[this.FieldCount++] = this.LegalAddress;
			this.Fields[this.FieldCount++] = this.ShipToAddress;
			this.Fields[this.FieldCount++] = this.Phone;
			this.Fields[this.FieldCount++] = this.Fax;
			this.Fields[this.FieldCount++] = this.Email;
			this.Fields[this.FieldCount++] = this.Website;
			this.Fields[this.FieldCount++] = this.FirstMonthFiscalYear;
			this.Fields[this.FieldCount++] = this.FirstMonthIncomeTaxYear;
			this.Fields[this.FieldCount++] = this.CompanyType;
			this.Fields[this.FieldCount++] = this.Ein;
			this.Fields[this.FieldCount++] = this.Ssn;
			this.Fields[this.FieldCount++] = this.TaxForm;
			this.Fields[this.FieldCount++] = this.AddressBlock;
			this.Fields[this.FieldCount++] = this.ShipToAddressBlock;
			this.Fields[this.FieldCount++] = this.SubscribedServices;
		}

		public CompanyRecord(object @as, object bb) : base(bb)
		{
			if (@as is IConnectionComponent)
                this.Listener = (IConnectionComponent)@as;
			this.ResetFields();
		}

		/// <summary>
		/// Connects first, sends one CompanyQueryRq wrapped in the message header and end, then
		/// calls CloseConnection.
		/// </summary>
		public void HasConnectionInfo()
		{
			// The connection is opened before the message is built and is closed after
			// ProcessRequest returns.
			this.Connect();
			// The request is the header from BuildMessage(3), then the company query, then the
			// message end. The same 3 is also passed to ProcessRequest.
			System.String @as = this.BuildMessage(3) + this.BuildCompanyQuery() + ((QuickBooksConnector)this).GetMessageEnd();
			this.ProcessRequest(@as, 3);
			this.CloseConnection();
		}

		#region qbXML Property Get Accessors

		public string GetProductName()
		{
			return this.CompanyName.GetValue();
		}

		public string GetConnectionString()
		{
			return LegalName.GetValue();
		}

		public string GetDebugTrace()
		{
			return this.Address.BuildXmlText();
		}

		public string GetOutgoingXml()
		{
			return this.LegalAddress.BuildXmlText();
		}

		public string BuildIncludeRetElements()
		{
			return this.ShipToAddress.BuildXmlText();
		}

		public string GetPhone()
		{
			return Phone.GetValue();
		}

		public string IsExtendedRegion()
		{
			return this.Fax.GetValue();
		}

		public string GetEmail()
		{
			return this.Email.GetValue();
		}

		public string ModClose()
		{
			return this.Website.GetValue();
		}

		public string GetFirstMonthFiscalYear()
		{
			return this.FirstMonthFiscalYear.GetValue();
		}

		public string GetFirstMonthIncomeTaxYear()
		{
			return this.FirstMonthIncomeTaxYear.GetValue();
		}

		public string GetCompanyType()
		{
			return this.CompanyType.GetValue();
		}

		public string GetEin()
		{
			return this.Ein.GetValue();
		}

		public string GetSsn()
		{
			return this.Ssn.GetValue();
		}

		public string GetTaxForm()
		{
			return this.TaxForm.GetValue();
		}

		public ItemList GetSubscribedServices()
		{
			return this.SubscribedServices.GetServices();
		}

		public string GetFileId()
		{
			return this.FileId;
		}

		public string GetOwnerId()
		{
			return this.OwnerId;
		}

		#endregion

		#region qbXML Property Set Accessors

		public void SetOwnerId(String @as)
		{
			OwnerId = @as;
		}

		#endregion

		private System.String BuildCompanyQuery()
		{
			System.String @as = base.BuildIncludeRetElements();
			// A null or empty owner ID sends no OwnerID element. For example, with no included
			// return elements the query is just <CompanyQueryRq />.
			if ((System.Object) OwnerId == null || OwnerId.Length == 0)
			{
				return (LengthOf(@as) > 0 ? "<CompanyQueryRq>" + @as + "</CompanyQueryRq>" : "<CompanyQueryRq />");
			}
			else
			{
				// With an owner ID, the OwnerID element follows any included return elements
				// inside the query element.
				return "<CompanyQueryRq>" + @as + "<OwnerID>" + OwnerId + "</OwnerID></CompanyQueryRq>";
			}
		}

		protected internal override void OnResponseParsed(XmlTextCodec @as)
		{
			// Both values are cleared first, so a response without an OwnerID leaves them empty
			// instead of keeping earlier values.
			this.OwnerId = "";
			this.FileId = "";
			if (@as.XPathExists("/[1]/DataExtRet/OwnerID"))
			{
				@as.SetXPath("/[1]/DataExtRet/OwnerID");
				OwnerId = @as.GetXText();
			}
			if (OwnerId != null && OwnerId.Length > 0)
			{
				// FileID is looked up only when an owner ID was found; otherwise FileId stays
				// empty.
				this.FileId = this.GetCustomField("FileID");
			}
		}

	} // QuickBooksInterop.CompanyRecord
} // QuickBooksInterop
