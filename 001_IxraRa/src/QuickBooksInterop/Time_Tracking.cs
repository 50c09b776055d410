/*
 * Defines request models for QuickBooks time-tracking, vendor and vendor-credit records, a
 * person-name parser, and the field classes the models are built from. Each request class creates
 * its QbField objects in ResetFields and stores them in a fixed-size Fields array. Its setters and
 * getters each forward to one field. For each request mode a field decides whether it is written:
 * GetApplyType can exclude it, IsFirstIndex checks version conditions, Mode and content, and
 * BuildText renders the element. Version gates are attached with SetContactName, SetFloatValue and
 * SetFromDecimalHours, and are checked through the owner object passed to each field's
 * constructor.
 */
using System;
using System.Globalization;

namespace QuickBooksInterop
{
	//
	// Section 1: Time Tracking
	//
	internal sealed class TimeTrackingEntry : TransactionRequest  //TimeTrackingQueryRq
	{
		//
		// Field Declarations
		//

		internal StringField EditSequence;

		internal StringField TxnId;

		internal StringField TimeCreated;

		internal StringField TimeModified;

		internal DateField TxnDate;

		internal ListOrNameRefField Employee;

		internal ListOrNameRefField Customer;

		internal ListOrNameRefField ServiceItem;

		internal ValidatedAmount Rate;

		internal DurationField Duration;

		internal ListOrNameRefField Class;

		internal ListOrNameRefField PayrollWageItem;

		internal StringField Notes;

		internal TriStateBoolField IsBillable;

		internal TriStateBoolField IsBilled;

		internal EnumeratedIntegerField BillableStatus;

		/// <summary>
		/// Closes both the TxnID element and the enclosing query element; with ElementName
		/// returning "TimeTracking" the result is "&lt;/TxnID&gt;&lt;/TimeTrackingQueryRq&gt;".
		/// </summary>
		internal override string QuerySuffix()
		{
			return "</TxnID></" + ElementName() + "QueryRq>";
		}
		//--------------------------------REQUIRED METHODS--------------------------------------------

		internal override string ElementName()
		{
			return "TimeTracking";
		}
		/// <summary>
		/// Returns -1 from both link-index methods, while VendorCreditEntry returns real Fields
		/// slots, 16 and 18.
		/// </summary>
		internal override int GetPrimaryLinkIndex()
		{
			return -1;
		}

		internal override int GetSecondaryLinkIndex()
		{
			return -1;
		}

		protected internal override void ResetFields()
		{
			//INITIALIZE THE FIELDS
			Fields = new QbField[16];
			// FieldCount is kept equal to the array length, and all slots 0 to 15 are filled
			// below. For StringField the arguments after the owner are: initial value, XmlName,
			// tag, Usage, MaxLength, Position, and an optional string length cap last.
			FieldCount = 16;

			// TxnId's XmlName is "Id", so QbField.GetApplyType gives it 0 in modes 5 and 6, where
			// other names get 2. With Usage 2 it is left out in modes 0, 7 and 8.
			TxnId = new StringField(this, "", "Id", "TxnID", 2, 0, 0); ;
			TimeCreated = new StringField(this, "", "TimeCreated", "TimeCreated", 2, 2, 0);
			TimeModified = new StringField(this, "", "TimeModified", "TimeModified", 2, 2, 0);
			EditSequence = new StringField(this, "", "EditSequence", "EditSequence", 2, 0, 0, 16);
			TxnDate = new DateField(this, "", "TransactionDate", "TxnDate", 0, 1, 2);
			Employee = new ListOrNameRefField(this, "", "Employee", "EntityRef", 0, 0, 2);
			Customer = new ListOrNameRefField(this, "", "Customer", "CustomerRef", 3, 1, 2);
			ServiceItem = new ListOrNameRefField(this, "", "ServiceItem", "ItemServiceRef", 3, 1, 2);
			Rate = new ValidatedAmount(this, "", "Rate", "Rate", 1, 2, 2);
			Duration = new DurationField(this, 0, "Duration", "Duration", 0, 0, 2);
			Class = new ListOrNameRefField(this, "", "Class", "ClassRef", 1, 1, 2);
			PayrollWageItem = new ListOrNameRefField(this, "", "PayrollWageItem", "PayrollItemWageRef", 1, 1, 2);
			Notes = new StringField(this, "", "Notes", "Notes", 1, 1, 2, 4095);
			// SetContactName puts "6.0" into ConditionVersion. When an owner exists and reports
			// that version unsupported, IsFirstIndex returns false and BillableStatus is not
			// written.
			BillableStatus = new EnumeratedIntegerField(this, 0, "BillableStatus", "BillableStatus", 1, 1, 2, 3);
			BillableStatus.SetIncluded(false);
			BillableStatus.SetEnumName("Billable", 1);
			BillableStatus.SetEnumName("NotBillable", 2);
			BillableStatus.SetEnumName("HasBeenBilled", 3);
			BillableStatus.SetContactName("6.0");
			// SetFromDecimalHours stores "5.0" as ConditionName, which IsFirstIndex checks through
			// IsVersionCompatible.
			IsBillable = new TriStateBoolField(this, 0, "IsBillable", "IsBillable", 1, 1, 2);
			IsBillable.SetFromDecimalHours("5.0");
			IsBilled = new TriStateBoolField(this, 0, "IsBilled", "IsBilled", 2, 1, 0);
			IsBilled.SetFromDecimalHours("5.0");

			// Slot order matters: GetSpecialValue refers to Customer and ServiceItem by their
			// indices 6 and 7.
			Fields[0] = TxnId;
			Fields[1] = TimeCreated;
			Fields[2] = TimeModified;
			Fields[3] = EditSequence;
			Fields[4] = TxnDate;
			Fields[5] = Employee;
			Fields[6] = Customer;
			Fields[7] = ServiceItem;
			Fields[8] = Rate;
			Fields[9] = Duration;
			Fields[10] = Class;
			Fields[11] = PayrollWageItem;
			Fields[12] = Notes;
			Fields[13] = BillableStatus;
			Fields[14] = IsBillable;
			Fields[15] = IsBilled;
		}

		//--------------------------------CONSTRUCTORS------------------------------------------------

		public TimeTrackingEntry(Object b, Object aa) : base(aa)
		{
			// ResetFields runs on every construction, so a new entry starts with default field
			// values. The listener is assigned only when b implements IConfigurable.
			ResetFields();
			if (b is IConfigurable)
				Listener = (IConfigurable)b;
		}


		//---------------------------SETTERS ----------------------

		public void StripEnvelope(String b)
		{
			// The setters from here through CheckSupported each hand b to a single field with no
			// other checks. StripEnvelope sets TxnDate. SetDuration parses Duration from colon
			// format. Each reference has one setter for its full name and one for its list id; for
			// Employee these are LoadResponse and SetEmployeeName.
			TxnDate.SetValue(b);
		}

		public void LoadResponse(String b)
		{
			Employee.SetFullName(b);
		}

		public void SetEmployeeName(String b)
		{
			Employee.SetListId(b);
		}

		public void SetOutgoingXml(String b)
		{
			Customer.SetFullName(b);
		}

		public void FindFieldIndex(String b)
		{
			Customer.SetListId(b);
		}

		public void SetServiceItemRef(String b)
		{
			ServiceItem.SetFullName(b);
		}

		public void SetServiceItemName(String b)
		{
			ServiceItem.SetListId(b);
		}

		public void BuildGetQuery(String b)
		{
			PayrollWageItem.SetFullName(b);
		}

		public void IsVersionSupported(String b)
		{
			PayrollWageItem.SetListId(b);
		}

		public void SetDuration(String b)
		{
			Duration.SetFromColonFormat(b);
		}

		public void CheckSupported(String b)
		{
			// Notes goes through SetValue, not AssignValue, so IsSet is not raised. With its cap
			// of 4095, a longer text is cut and error 101 thrown whenever length enforcement is
			// on.
			Notes.SetValue(b);
		}

		//---------------------------GETTERS ----------------------
		public String GetTxnId()
		{
			return TxnId.GetValue();
		}

		public String GetTxnDate()
		{
			return TxnDate.GetValue();
		}

		/// <summary>
		/// For each reference, the ...Ref getter returns the full name and the ...Name getter
		/// returns the list id, matching the setter pairs above.
		/// </summary>
		public String GetEmployeeRef()
		{
			return Employee.GetFullName();
		}

		public String GetEmployeeName()
		{
			return Employee.GetListId();
		}

		public String GetCustomerRef()
		{
			return Customer.GetFullName();
		}

		public String GetServiceItemRef()
		{
			return ServiceItem.GetFullName();
		}

		public String GetServiceItemName()
		{
			return ServiceItem.GetListId();
		}

		public String GetPayrollWageItemRef()
		{
			return PayrollWageItem.GetFullName();
		}

		public String GetPayrollWageItemName()
		{
			return PayrollWageItem.GetListId();
		}

		public String GetCustomerName()
		{
			return Customer.GetListId();
		}

		public String GetDuration()
		{
			// Returns Duration in the same colon format that SetDuration reads.
			return Duration.ToColonFormat();
		}

		public String GetNotes()
		{
			return Notes.GetValue();
		}

		public int GetBillableStatus()
		{
			return BillableStatus.GetCurrentValue();
		}
		//-------------------------methods to override the usage of the field indices ---------

		protected internal override int GetSpecialValue(int iz, int bz)
		{
			// Cases 6 and 7 are the slots of Customer and ServiceItem, the two fields here
			// constructed with usage 3. Both get 0 when IsBillable's GetState2 is 1, as after
			// SetBillableStatus(1), and 1 otherwise. Any other index raises internal error 904.
			switch(iz)
			{
				case 6:
				case 7:
					return IsBillable.GetState2() == 1? 0 : 1;
				default:
					throw new QbStatusException(904, "Internal error: Unknown usage for field " + iz);
			}
		} //end GetOverridingFieldsUsage

		protected internal override void RejectUpdate()
		{
			// The base. prefix is required because this class declares its own
			// IsVersionSupported(String), which sets PayrollWageItem's list id and returns
			// nothing.
			if (!base.IsVersionSupported("6.0"))
				throw new QbStatusException(752, "QBXMLVersion must be 6.0 or higher to modify Time Tracking transactions.");
		}

		public void SetBillableStatus(int b)
		{
			BillableStatus.AssignInt(b);


			// Both flags are cleared first, so each call replaces the previous status instead of
			// combining with it. Worked cases: 1 gives IsBillable 1; 2 gives IsBillable 2; 3 gives
			// IsBilled 1 with IsBillable 0. Any other number leaves both at 0, while
			// BillableStatus still receives it.
			IsBillable.SetState(0);
			IsBilled.SetState(0);
			if (b == 1)
				IsBillable.SetState(1);
			if (b == 2)
				IsBillable.SetState(2);
			if (b == 3)
				IsBilled.SetState(1);

		} //end SetBillableStatus

	}
	//
	// Section 3 of 5: Main Object model
	//

	internal sealed class VendorEntry : NamedRecordRequestBase  //VendorGenOnly
	{
		//
		// Field Declarations
		//
		internal CompositeNameField NameBlock;

		internal StringField Id;

		internal StringField TimeCreated;

		internal StringField TimeModified;

		internal StringField EditSequence;

		internal StringField VendorName;

		internal BoolField IsActive2;

		internal StringField CompanyName;

		internal StringField Salutation;

		internal StringField FirstName;

		internal StringField MiddleName;

		internal StringField LastName;

		internal AddressBlock VendorAddress;

		internal AddressBlock ShipAddress;

		internal StringField Phone;

		internal StringField AltPhone;

		internal StringField Fax;

		internal StringField Email;

		internal StringField Cc;

		internal StringField Contact;

		internal StringField AltContact;

		internal AdditionalContactRefCollection AdditionalContactRefs;

		internal ContactsRetCollection ContactsRet;

		internal StringField NameOnCheck;

		internal StringField AccountNumber;

		internal StringField Notes;

		internal ListOrNameRefField VendorType;

		internal ListOrNameRefField Terms;

		internal CurrencyField CreditLimit;

		internal TaxIdentityField TaxIdentity;

		internal BoolField EligibleFor1099;

		internal CurrencyField Balance;

		internal CurrencyField OpeningBalance;

		internal DateField OpeningBalanceDate;

		internal ListOrNameRefField BillingRate;

		internal StringField ExternalGuid;

		internal StringField SalesTaxCountry;

		internal ItemLinkList PrefillAccounts;

		internal ListOrNameRefField Currency;

		internal override string ElementName()
		{
			return "Vendor";
		}
		//--------------------------------REQUIRED METHODS--------------------------------------------
		protected internal override void ResetFields()
		{
			//INITIALIZE THE FIELDS
			Fields = new QbField[38];
			// Builds all 38 fields. Where a last length argument is given it caps the string:
			// VendorName and CompanyName take 41 characters, Phone and Fax 21, Email and
			// AccountNumber 99. Fields without it, such as Notes, have no cap.
			FieldCount = 38;


			Id = new StringField(this, "", "Id", "ListID", 2, 0, 2);
			TimeCreated = new StringField(this, "", "TimeCreated", "TimeCreated", 2, 2, 0);
			TimeModified = new StringField(this, "", "TimeModified", "TimeModified", 2, 2, 0);
			EditSequence = new StringField(this, "", "EditSequence", "EditSequence", 2, 0, 2, 16);
			VendorName = new StringField(this, "", "VendorName", "Name", 0, 1, 2, 41);
			IsActive2 = new BoolField(this, true, "IsActive", "IsActive", 1, 1, 2);
			CompanyName = new StringField(this, "", "CompanyName", "CompanyName", 1, 1, 2, 41);
			Salutation = new StringField(this, "", "Salutation", "Salutation", 1, 1, 2, 15);
			FirstName = new StringField(this, "", "FirstName", "FirstName", 1, 1, 2, 25);
			MiddleName = new StringField(this, "", "MiddleInitial", "MiddleName", 1, 1, 2, 5);
			LastName = new StringField(this, "", "LastName", "LastName", 1, 1, 2, 25);
			VendorAddress = new AddressBlock(this, "", "Address", "VendorAddress", 3, 1, 2);
			ShipAddress = new AddressBlock(this, "", "Address", "ShipAddress", 1, 1, 2);
			Phone = new StringField(this, "", "Phone", "Phone", 1, 1, 2, 21);
			AltPhone = new StringField(this, "", "AltPhone", "AltPhone", 1, 1, 2, 21);
			Fax = new StringField(this, "", "Fax", "Fax", 1, 1, 2, 21);
			Email = new StringField(this, "", "Email", "Email", 1, 1, 2, 99);
			Cc = new StringField(this, "", "Cc", "Cc", 1, 1, 2, 99);
			Contact = new StringField(this, "", "SeparateContact", "Contact", 1, 1, 2, 41);
			AltContact = new StringField(this, "", "AltContactName", "AltContact", 1, 1, 2, 41);

			AdditionalContactRefs = new AdditionalContactRefCollection(this, "AdditionalContactRef", "", "AdditionalContactRef", "", 1, 1, 2);
			ContactsRet = new ContactsRetCollection(this, "ContactsRet", "", "ContactsRet", "", 1, 1, 2);

			NameOnCheck = new StringField(this, "", "NameOnCheck", "NameOnCheck", 1, 1, 2, 41);

			AccountNumber = new StringField(this, "", "AccountNumber", "AccountNumber", 1, 1, 2, 99);
			VendorType = new ListOrNameRefField(this, "", "VendorType", "VendorTypeRef", 1, 1, 2);
			Terms = new ListOrNameRefField(this, "", "Terms", "TermsRef", 1, 1, 2);
			CreditLimit = new CurrencyField(this, "", "CreditLimit", "CreditLimit", 1, 1, 2);
			// TaxIdentity is constructed with usage 3 and has no length cap, because its
			// constructor sets MaxLength2 to 0. Its slot, 28, is one of the two indices
			// GetSpecialValue handles.
			TaxIdentity = new TaxIdentityField(this, "", "TaxIdentity", "VendorTaxIdent", 3, 1, 2);
			EligibleFor1099 = new BoolField(this, false, "EligibleFor1099", "IsVendorEligibleFor1099", 1, 1, 2);
			Balance = new CurrencyField(this, "", "Balance", "Balance", 2, 2, 2);
			OpeningBalance = new CurrencyField(this, "", "OpeningBalance", "OpenBalance", 1, 2, 2);
			OpeningBalanceDate = new DateField(this, "", "OpeningBalanceDate", "OpenBalanceDate", 1, 2, 2);
			Notes = new StringField(this, "", "Notes", "Notes", 1, 1, 2);

			// NameBlock is built after the five StringFields it wraps exist; placed above their
			// construction it would receive null references.
			NameBlock = new CompositeNameField(Contact, Salutation, FirstName, MiddleName, LastName);

			BillingRate = new ListOrNameRefField(this, "", "BillingRate", "BillingRateRef", 1, 1, 2);
			ExternalGuid = new StringField(this, "", "ExternalGUID", "ExternalGUID", 1, 1, 2);
			SalesTaxCountry = new StringField(this, "", "SalesTaxCountry", "SalesTaxCountry", 1, 1, 2);
			PrefillAccounts = new ItemLinkList(this, "PrefillAccount", "", "", "PrefillAccountRef", "PrefillAccountRef", 1, 1, 2);
			Currency = new ListOrNameRefField(this, "", "Currency", "CurrencyRef", 1, 1, 2);


			// SetContactName sets ConditionVersion, which QbField.IsFirstIndex checks in every
			// mode. SetFloatValue sets ConditionValue, checked only in mode 1. So the fields given
			// "3.0" need that version only when written in mode 1, while ExternalGuid,
			// PrefillAccounts and Currency need 8.0 in any mode.
			BillingRate.SetContactName("6.0");
			SalesTaxCountry.SetContactName("6.0");
			ExternalGuid.SetContactName("8.0");
			PrefillAccounts.SetContactName("8.0");
			Currency.SetContactName("8.0");
			IsActive2.SetFloatValue("3.0");
			VendorType.SetFloatValue("3.0");
			Terms.SetFloatValue("3.0");
			CreditLimit.SetFloatValue("3.0");
			TaxIdentity.SetFloatValue("3.0");
			EligibleFor1099.SetFloatValue("3.0");
			// SetNote stores an alternate tag in ValueFormat. GetXmlName uses it in place of
			// IsVendorEligibleFor1099 when the version is below 7.0 and the owner reports its
			// extended region, unless the DisplayName rule applies first.
			EligibleFor1099.SetNote("IsVendorEligibleForT4A");
			ShipAddress.SetContactName("11.0");
			Cc.SetContactName("12.0");
			AdditionalContactRefs.SetContactName("12.0");
			AdditionalContactRefs.SetFloatValue("12.0");
			ContactsRet.SetContactName("13.0");
			ContactsRet.SetFloatValue("13.0");
			// These calls only raise each field's isAssigned flag, which GetHoursAccrued reports.
			Notes.GetDefaultShipTo();
			Contact.GetDefaultShipTo();
			AltContact.GetDefaultShipTo();
			IsActive2.GetDefaultShipTo();
			VendorType.GetDefaultShipTo();
			CreditLimit.GetDefaultShipTo();
			BillingRate.GetDefaultShipTo();
			ExternalGuid.GetDefaultShipTo();
			SalesTaxCountry.GetDefaultShipTo();
			PrefillAccounts.GetDefaultShipTo();
			Currency.GetDefaultShipTo();

			// Indices 11 and 28 must stay VendorAddress and TaxIdentity, because GetSpecialValue
			// addresses them by number.
			Fields[0] = Id;
			Fields[1] = TimeCreated;
			Fields[2] = TimeModified;
			Fields[3] = EditSequence;
			Fields[4] = VendorName;
			Fields[5] = IsActive2;
			Fields[6] = CompanyName;
			Fields[7] = Salutation;
			Fields[8] = FirstName;
			Fields[9] = MiddleName;
			Fields[10] = LastName;
			Fields[11] = VendorAddress;
			Fields[12] = ShipAddress;
			Fields[13] = Phone;
			Fields[14] = AltPhone;
			Fields[15] = Fax;
			Fields[16] = Email;
			Fields[17] = Cc;
			Fields[18] = Contact;
			Fields[19] = AltContact;
			Fields[20] = AdditionalContactRefs;
			Fields[21] = ContactsRet;
			Fields[22] = NameOnCheck;
			Fields[23] = AccountNumber;
			Fields[25] = VendorType;
			Fields[26] = Terms;
			Fields[27] = CreditLimit;
			Fields[28] = TaxIdentity;
			Fields[29] = EligibleFor1099;
			Fields[30] = Balance;
			Fields[31] = OpeningBalance;
			Fields[32] = OpeningBalanceDate;
			// Notes fills slot 24, between AccountNumber at 23 and VendorType at 25, even though
			// it is assigned after slot 32.
			Fields[24] = Notes;
			Fields[33] = BillingRate;
			Fields[34] = ExternalGuid;
			Fields[35] = SalesTaxCountry;
			Fields[36] = PrefillAccounts;
			Fields[37] = Currency;
		}
		//--------------------------------CONSTRUCTORS------------------------------------------------
		public VendorEntry(Object a, Object bb) : base(bb)
		{
			// Unlike TimeTrackingEntry, the listener is assigned before ResetFields, and only when
			// a is a ParentContext.
			if (a is ParentContext)
				base.Listener = (ParentContext)a;
			ResetFields();
		}
		//--------------------------GETTER METHODS----------------------------------

		public String GetQbXmlVersion()
		{
			// Getter-to-field map: GetQbXmlVersion reads Id, ExportOverWeb reads VendorName,
			// ModClose the composed contact name, GetXPathValue AltContact, GetConnectionString
			// NameOnCheck, HasConnectionInfo Phone, GetMessageHeader Fax, GetOutgoingXml Email,
			// GetTxnLineId Balance and GetDebugTrace TaxIdentity.
			return Id.GetValue();
		}

		public String ExportOverWeb()
		{
			return VendorName.GetValue();
		}

		public bool IsActive()
		{
			return IsActive2.GetFlag();
		}

		public String GetCompanyName()
		{
			return CompanyName.GetValue();
		}

		public String ModClose()
		{
			return NameBlock.GetFullName();
		}

		public String GetXPathValue()
		{
			return AltContact.GetValue();
		}

		public String GetConnectionString()
		{
			return NameOnCheck.GetValue();
		}

		public String BuildExportXml()
		{
			// Addresses come back as the block's XML text from BuildXmlText. SetVendorAddress and
			// SetShipAddress take text through SetFromXmlText.
			return VendorAddress.BuildXmlText();
		}

		public String BuildIncludeRetElements()
		{
			return ShipAddress.BuildXmlText();
		}

		public String HasConnectionInfo()
		{
			return Phone.GetValue();
		}

		public String GetAltPhone()
		{
			return AltPhone.GetValue();
		}

		public String GetMessageHeader()
		{
			return Fax.GetValue();
		}

		public String GetOutgoingXml()
		{
			return Email.GetValue();
		}

		public String GetTxnLineId()
		{
			return Balance.GetAmount();
		}

		public String GetDebugTrace()
		{
			return TaxIdentity.GetValue();
		}

		public bool IsEligibleFor1099()
		{
			return EligibleFor1099.GetFlag();
		}

		public String GetAccountNumber()
		{
			return AccountNumber.GetValue();
		}

		public String GetCreditLimit()
		{
			return CreditLimit.GetAmount();
		}

		public String GetVendorTypeRef()
		{
			return VendorType.GetFullName();
		}

		public String GetVendorTypeName()
		{
			return VendorType.GetListId();
		}

		public String GetTermsRef()
		{
			return Terms.GetFullName();
		}

		public String GetTermsName()
		{
			return Terms.GetListId();
		}

		public int GetAdditionalContactRefCount()
		{ //begin CountAdditionalContactRef
			return AdditionalContactRefs.GetLine3();
		}//end CountAdditionalContactRef

		public String BuildMessage(int b)
		{ //begin GetContactName
			return AdditionalContactRefs.GetNameAt(b);
		}//end GetContactName

		public String GetAdditionalContactRefValue(int b)
		{ //begin GetAdditionalContactRefContactValue
			return AdditionalContactRefs.GetValueAt(b);
		}//end GetContactValue

		public int GetContactsRetCount()
		{ //begin CountContactsRet
			return ContactsRet.GetCount();
		}//end CountContactsRet

		public String GetContactsRetAggregate(int b)
		{ //begin GetContactsRetValue
			return ContactsRet.GetTextAt(b);
		}//end GetContactsRetValue


		public String GetNotes()
		{
			return Notes.GetValue();
		}

		//-------------------------SETTERS-----------------------

		public void FindFieldIndex(String b)
		{
			// The string setters use AssignValue, which raises IsSet even when the new value
			// equals the default; IsFirstIndex then writes the field in modes 1 and 7.
			// FindFieldIndex sets VendorName and GetCustomField sets AltContact.
			VendorName.AssignValue(b);
		}

		public void SetActive(bool b)
		{
			IsActive2.SetFlagAndMark(b);
		}

		public void SetCompanyName(String b)
		{
			CompanyName.AssignValue(b);
		}

		public void SetContactFullName(String b)
		{
			NameBlock.ResetAndParse(b);
		}

		public void GetCustomField(String b)
		{
			AltContact.AssignValue(b);
		}

		public void SetNameOnCheck(String b)
		{
			NameOnCheck.AssignValue(b);
		}

		public void SetVendorAddress(String b)
		{
			VendorAddress.SetFromXmlText(b);
		}

		public void SetShipAddress(String b)
		{
			ShipAddress.SetFromXmlText(b);
		}

		public void SetPhone(String b)
		{
			Phone.AssignValue(b);
		}

		public void SetAltPhone(String b)
		{
			AltPhone.AssignValue(b);
		}

		public void SetFax(String b)
		{
			Fax.AssignValue(b);
		}

		public void SetEmail(String b)
		{
			Email.AssignValue(b);
		}

		public void SetTaxIdentity(String b)
		{
			TaxIdentity.AssignValue(b);
		}

		public void SetEligibleFor1099(bool b)
		{
			EligibleFor1099.SetFlagAndMark(b);
		}

		public void SetAccountNumber(String b)
		{
			AccountNumber.AssignValue(b);
		}

		public void SetCreditLimit(String b)
		{
			CreditLimit.SetDollarAmount(b);
		}

		public void SetVendorTypeRef(String b)
		{
			VendorType.SetFullName(b);
		}

		public void SetVendorTypeName(String b)
		{
			VendorType.SetListId(b);
		}

		public void SetTermsRef(String b)
		{
			Terms.SetFullName(b);
		}

		public void SetTermsName(String b)
		{
			Terms.SetListId(b);
		}

		public void SetNotes(String b)
		{
			Notes.AssignValue(b);
		}

		public void SetAdditionalContactRefCount(int b)
		{ //begin SetCountAdditionalContactRef
			// The count setters fix a collection's size. HandleSpecialField passes indexed reads
			// and writes on to these collections only for indices below that count.
			AdditionalContactRefs.SetCount(b);
		}//end SetCountAdditionalContactRef

		public void SetAdditionalContactRefName(int b, String bb)
		{ //begin SetAdditionalContactRef
			AdditionalContactRefs.SetNameAt(b, bb);
		}//end SetAdditionalContactRef

		public void SetAdditionalContactRefValue(int b, String bb)
		{ //begin SetContactValue
			AdditionalContactRefs.SetValueAt(b, bb);
		}//end SetContactValue

		public void SetContactsRetCount(int b)
		{ //begin SetCountContactsRet
			ContactsRet.SetCount(b);
		}//end SetCountContactsRet

		public void SetContactsRetAggregate(int b, String bb)
		{ //begin SetContactsRetValue
			ContactsRet.SetTextAt(b, bb);
		}//end SetContactsRetValue

		//---------------------------------------------------------
		protected internal override void PrepareFields(int b)
		{
			// Refuses with error 109 when three things hold together: the vendor is marked
			// eligible for 1099, VendorAddress is not complete, and the owner is compatible with
			// 7.9. If any one is false, preparation goes on.
			if (EligibleFor1099.GetFlag() && !VendorAddress.IsComplete() && ((QuickBooksConnector)this).IsVersionCompatible("7.9"))
				throw new QbStatusException(109);
		}

		//--------------------methods to override the usage of the field indices ---------
		//---------Vendor-----------
		protected internal override int GetSpecialValue(int iz, int bz)
		{
			// Index 11 is VendorAddress: it gets 0 while EligibleFor1099 is set, else 1. Index 28
			// is TaxIdentity: it gets 0 only when the flag is set and IsExtendedRegion is true, so
			// an eligible vendor outside that region still gets 1. Other indices raise 904.
			switch(iz)
			{
				case 11:
					return EligibleFor1099.GetFlag()? 0 : 1;

				case 28:
					return (EligibleFor1099.GetFlag() && IsExtendedRegion())? 0 : 1;

				default:
					throw new QbStatusException(904, "Internal error: Unknown usage for field " + iz);
			}
		} //end GetOverridingFieldsUsage
		//-----------------end Vendor-----------

		//methods to override the index based modifiers
		protected internal override void SetSpecialValue(int b, int bb)
		{
			// Index -1 is the composite contact name, not a Fields slot; its status goes to every
			// part of NameBlock through SetAllStatusWithFull. Any other index raises 902.
			if (b == -1)
				NameBlock.SetAllStatusWithFull(bb);
			else
				throw new QbStatusException(902, "Invalid field index " + b);
		}//end SetFieldAtIndex


		//methods to override the index based accessors
		protected internal override String GetFieldName(int fz)
		{
			// Only pseudo-index -1 has a name. Unlike SetSpecialValue, other indices yield
			// "Unknown" rather than an error.
			switch(fz)
			{
				case -1:
					return "ContactName";
				default:
					return "Unknown";
			}
		} //end GetAggregateNameForIndex


		protected internal override void OnResponseParsed(XmlTextCodec eba)
		{
			// PrefillAccounts is resized to 0 before it is loaded; the two contact collections are
			// loaded without that step. The base then handles the rest of the response.
			PrefillAccounts.ResizeTo(0);
			PrefillAccounts.LoadFromResponse(eba);

			AdditionalContactRefs.LoadFromResponse(eba);
			ContactsRet.LoadFromResponse(eba);

			base.OnResponseParsed(eba);
		}

		//methods to override the get by name methods
		protected internal override String HandleSpecialField(RequestReader bA)
		{
			// Resolves property names outside the Fields array. Each branch reads when bA.IsGet()
			// is true and otherwise writes, returning "" after a write. Names that match nothing
			// go to the base implementation.
			if (bA.Matches("ShipAddress"))
			{
				if(!bA.IsGet())
					SetShipAddress(bA.GetValue());
				else
					return BuildIncludeRetElements();
			}
			else if (bA.Matches("PrefillAccountCount"))
			{
				if (bA.IsGet())
					return (PrefillAccounts.GetCount()).ToString();
				else
				{
					// A count write resizes the list. The PrefillAccountId and PrefillAccountName
					// branches pass bA.GetIndex() straight through, with no range check here,
					// unlike the contact collections.
					PrefillAccounts.ResizeTo(bA.GetInt());
					return "";
				}
			}
			else if (bA.Matches("PrefillAccountId"))
			{
				int a = bA.GetIndex();
				if (bA.IsGet())
				{
					// PrefillAccountId maps to an entry's name slot (GetNameAt, SetNameAt);
					// PrefillAccountName maps to its ref slot (GetRefAt, SetRefAt).
					return PrefillAccounts.GetNameAt(a);
				}
				else
				{
					PrefillAccounts.SetNameAt(a, bA.GetValue());
					return "";
				}
			}
			else if (bA.Matches("PrefillAccountName"))
			{
				int a = bA.GetIndex();
				if (bA.IsGet())
				{
					return PrefillAccounts.GetRefAt(a);
				}
				else
				{
					PrefillAccounts.SetRefAt(a, bA.GetValue());
					return "";
				}
			}
				//begin AdditionalContactRef
			else if (bA.Matches("AdditionalContactRefCount"))
			{
				if (bA.IsGet())
					return (GetAdditionalContactRefCount()).ToString();
				else
				{
					SetAdditionalContactRefCount(bA.GetInt());
					return "";
				}
			}
			else if (bA.Matches("AdditionalContactRefContactName"))
			{
				int a = bA.GetIndex();
				// An index outside 0 to count-1 is ignored without error: a read returns "" and a
				// write is dropped. With a count of 2, both index 2 and index -1 land here.
				if (a >= 0 && (a < GetAdditionalContactRefCount()))
				{
					if (bA.IsGet())
						return BuildMessage(a);
					else
					{
						SetAdditionalContactRefName(a, bA.GetValue());
						return "";
					}
				}
				return "";
			}
			else if (bA.Matches("AdditionalContactRefContactValue"))
			{
				int a = bA.GetIndex();
				if (a >= 0 && (a < GetAdditionalContactRefCount()))
				{
					if (bA.IsGet())
						return GetAdditionalContactRefValue(a);
					else
					{
						SetAdditionalContactRefValue(a, bA.GetValue());
						return "";
					}
				}
				return "";
			}//end AdditionalContactRef
				//begin ContactsRet
			else if (bA.Matches("ContactsRetCount"))
			{
				if (bA.IsGet())
					return (GetContactsRetCount()).ToString();
				else
				{
					SetContactsRetCount(bA.GetInt());
					return "";
				}
			}
			else if (bA.Matches("ContactsRetAggregate"))
			{
				int a = bA.GetIndex();
				if (a >= 0 && (a < GetContactsRetCount()))
				{
					if (bA.IsGet())
						return GetContactsRetAggregate(a);
					else
					{
						SetContactsRetAggregate(a, bA.GetValue());
						return "";
					}
				}
				return "";
			}
			else if (bA.Matches("SendContactsRet"))
			{
				// Reports ContactsRet's HasPendingChildren as "True" or "False". A write sets the
				// collection's IsSet from bA.GetBool().
				if (bA.IsGet())
					return (ContactsRet.HasPendingChildren()).ToString();
				else
				{
					ContactsRet.SetAssignEvenIfUsed(bA.GetBool());
					return "";
				}
			} //end ContactsRet
			else
				return base.HandleSpecialField(bA);

			// Reached only after the ShipAddress write, the one branch that does not return on its
			// own.
			return "";
		} //end GetFieldValue

	}
	//-----------end VendorGen--------------

	//
	// Section 3 of 5: Main Object model
	//
	internal sealed class VendorCreditEntry : VendorTransactionBase  //VendorCredit
	{
		internal override string ElementName()
		{
			return "VendorCredit";
		}

		/// <summary>
		/// Slot 16 holds ParentRequest and slot 18 holds ItemLines in the array built by
		/// ResetFields.
		/// </summary>
		internal override int GetPrimaryLinkIndex()
		{
			return 16;
		}

		internal override int GetSecondaryLinkIndex()
		{
			return 18;
		}

		protected internal override void ResetFields()
		{
			// The base ResetFields runs before Fields is replaced, so the 23-slot array built here
			// is the one that remains.
			base.ResetFields();

			//INITIALIZE THE FIELDS
			Fields = new QbField[23];
			FieldCount = 23;

			// Two inherited members are created here rather than inherited ready-made:
			// TotalAmount, named CreditAmount, and Parent, the LinkedTxn list.
			TotalAmount = new CurrencyField(this, "", "Amount", "CreditAmount", 2, 2, 0);
			Parent = new TextRequestList(this, "LinkedTxn", "", "LinkedTxn", "", 2, 2, 0);

			// These three fields are gated on version 8.0 for this record type.
			IsTaxIncluded.SetContactName("8.0");
			SalesTaxCode.SetContactName("8.0");
			ExchangeRateField.SetContactName("8.0");

			Fields[0] = TxnId;
			Fields[1] = TimeCreated;
			Fields[2] = TimeModified;
			Fields[3] = EditSequence;
			Fields[4] = TxnNumber;
			Fields[5] = Vendor;
			Fields[6] = ApAccount;
			Fields[7] = TxnDate;
			Fields[8] = TotalAmount;
			Fields[9] = Currency;
			Fields[10] = RefNumber;
			Fields[11] = Memo;
			Fields[12] = IsTaxIncluded;
			Fields[13] = SalesTaxCode;
			Fields[14] = ExchangeRateField;
			// Slots 15 to 18 are filled out of textual order; keep ParentRequest at 16 and
			// ItemLines at 18 to match the link-index methods.
			Fields[17] = ClearItemLines;
			Fields[18] = ItemLines;
			Fields[15] = ClearExpenseLines;
			Fields[16] = ParentRequest;
			Fields[19] = Parent;
			Fields[20] = PrimaryLink;
			Fields[21] = SecondaryLink;
			Fields[22] = RateListener;
		}

		//--------------------------------CONSTRUCTORS------------------------------------------------

		public VendorCreditEntry(Object b, Object aa) : base(aa)
		{
			if (b is IComponentCore)
				Listener = (IComponentCore)b;
			ResetFields();
		}

		protected internal override String BuildFieldXml(int b)
		{
			// Refuses with error 999 when both ItemLines and ParentRequest are null or empty,
			// unless b is 1. A credit with one item line passes; one with neither list filled
			// fails in every other mode.
			if ((ItemLines.GetItems() == null || ItemLines.GetItems().Count == 0) &&
				(ParentRequest.GetItems() == null || ParentRequest.GetItems().Count == 0) &&
				b != 1)
				throw new QbStatusException(999, "You must include Items or Expenses in a Vendor Credit.");
			return base.BuildFieldXml(b);
		}

		public ItemList GetQbXmlVersion()
		{
			// Returns the LinkedTxn items held in Parent.
			return Parent.GetItems();
		}

		protected internal override void RejectUpdate()
		{
			// Modifying a vendor credit needs version 8.0 or higher; otherwise error 752 is
			// raised.
			if (!((QuickBooksConnector)this).IsVersionSupported("8.0"))
				throw new QbStatusException(752, "QBXMLVersion must be 8.0 or higher to modify Vendor Credits.");
		}
	}

	/// <summary>
	/// Fixed-capacity list of name words, filled by ParsedName.Tokenize and joined back by
	/// AssignParts.
	/// </summary>
	internal sealed class NameTokens
	{
		public String[] Tokens = new String[10];

		public int Count = 0;

		internal NameTokens() {}

		internal void AddToken(String a)
		{
			// Count stops at 9, so from the tenth token on each new token overwrites Tokens[9].
			// Joins bounded by Count - 1 read Tokens[0] to Tokens[8] at most.
			Tokens[Count] = a;
			if (Count < 9)
				Count++;
		}

		/// <summary>
		/// Joins Tokens[a] through Tokens[b] with single spaces: with tokens John, Q. and Public,
		/// (0, 2) gives "John Q. Public". When b is below a, only Tokens[a] is returned.
		/// </summary>
		internal String JoinTokens(int a, int b)
		{
			String c = Tokens[a];
			while (a < b)
			{
				a++;
				c = c + " " + Tokens[a];
			}
			return c;
		}
	}

	/// <summary>
	/// Signals input the name parser can't split; ParseName catches it and falls back.
	/// </summary>
	internal sealed class NameParseException : Exception {}

	/// <summary>
	/// Splits a free-form person name into given, initial, last and salutation parts. ParseName is
	/// the entry point, and the getters read the results afterwards.
	/// </summary>
	internal sealed class ParsedName
	{
		private String givenPart;

		private String initialPart;

		private String lastPart;

		private String salutationPart;

		private String originalInput;

		public ParsedName()
		{
			givenPart = "";
			initialPart = "";
			lastPart = "";
			salutationPart = "";
			originalInput = "";
		}

		/// <summary>
		/// Getter map: GetSalutation returns the given part, GetSuffix the initial, GetFirstName
		/// the last part, and GetMiddleName the salutation.
		/// </summary>
		public String GetSalutation()
		{
			return givenPart;
		}

		public String GetSuffix()
		{
			return initialPart;
		}

		public String GetFirstName()
		{
			return lastPart;
		}

		public String GetMiddleName()
		{
			return salutationPart;
		}

		public String GetOriginalInput()
		{
			return originalInput;
		}

		private int FindSalutationLength(String b, int c)
		{
			int d = 0;
			// Lowercases with the invariant culture and pads five spaces, so the fixed-length
			// substrings and the check of k[c + d] never run past the end. "mrs" is tested before
			// "mr", so it is not matched as the shorter form.
			String k = b.ToLower(CultureInfo.InvariantCulture) + "     ";
			if (StringUtil.Substring(k, c, c + 3).Equals("mrs"))
				d = 3;
			else if (StringUtil.Substring(k, c, c + 2).Equals("ms"))
				d = 2;
			else if (StringUtil.Substring(k, c, c + 2).Equals("dr"))
				d = 2;
			else if (StringUtil.Substring(k, c, c + 2).Equals("mr"))
				d = 2;
			else if (StringUtil.Substring(k, c, c + 4).Equals("miss"))
				d = 4;
			// A match counts only when followed by '.' or a space, which is then included in the
			// length. "Dr. Ann Lee" gives 3, while "Drew Lee" gives 0.
			if (d > 0)
			{
				if (k[c + d] == '.' || k[c + d] == ' ')
					d++;
				else
					d = 0;
			}
			// If that following character was padding, d is cut back to the real text: for "Mr"
			// alone, d becomes 3 and then 2.
			if ((d > 0) && (c + d > b.Length))
				d = b.Length - c;

			return d;
		} // end findSalutationLength()

		private bool IsAcceptedChar(char b)
		{
			// Only ASCII letters, '-', '.' and ',' are accepted. A digit, apostrophe, tab or
			// accented letter makes FindWordLength throw, so "O'Neil" ends in ParseName's
			// fallback.
			return b == '-' || b >= 'a' && b <= 'z' ||
				b >= 'A' && b <= 'Z' ||
				b == '.' || b == ',';
		} // end acceptChar()

		private int FindWordLength(String b, int c)
		{
			int d = 0;
			// Counts accepted characters from c up to the next space or the end of the string. Any
			// other character throws NameParseException instead of ending the word.
			while (c < b.Length)
			{
				if (b[c] == ' ') return d;
				if (IsAcceptedChar(b[c]))
				{
					d++;
					c++;
				}
				else throw new NameParseException();
			}
			return d;
		} // end findWordLength()

		private int FindWhiteSpaceLength(String b, int c)
		{
			int d = 0;
			// Only ' ' counts as whitespace here; returns 0 when c is already on a word or past
			// the end.
			while (c < b.Length)
			{
				if (b[c] != ' ') return d;

				d++;
				c++;
			}
			return d;
		} // end findWhiteSpaceLength()

		private void Tokenize(String b, int c, NameTokens d)
		{
			// The first word must be non-empty, so an empty segment, such as text starting with a
			// comma, throws. After that, words are read until a zero-length word, which can only
			// occur at the end of the string.
			int k = FindWordLength(b, c);
			if (k == 0)
			{
				throw new NameParseException();
			}
			d.AddToken(StringUtil.Substring(b, c, c + k));
			c = c + k;
			do
			{
				c = c + FindWhiteSpaceLength(b, c);
				k = FindWordLength(b, c);
				if (k > 0)
				{
					d.AddToken(StringUtil.Substring(b, c, c + k));
					c = c + k;
				}
			} while (k > 0);
		} // end tokenize()

		private void ParsePart(String b, int c, NameTokens d)
		{
			// An optional leading salutation, with its '.' or space, goes to salutationPart. The
			// spaces after it are skipped before the remaining words are tokenized into d.
			int k = FindSalutationLength(b, c);
			if (k > 0)
			{
				salutationPart = StringUtil.Substring(b, c, c + k);
				c = c + k;
				c = c + FindWhiteSpaceLength(b, c);
			}
			Tokenize(b, c, d);
		} // end parseName()

		private void ParseFullName(String b, NameTokens c, NameTokens d)
		{
			// Without a comma, the whole trimmed name becomes given-name tokens in c. With one,
			// the text before the first comma becomes last-name tokens in d, and the rest is
			// parsed into c after its leading spaces are skipped. For "Public, Mr. John Q." d
			// holds Public, c holds John and Q., and the salutation is "Mr.".
			b = b.Trim();
			int k = b.IndexOf(',');
			if (k == -1)
				ParsePart(b, 0, c);
			else
			{
				Tokenize(StringUtil.Substring(b, 0, k), 0, d);
				ParsePart(StringUtil.SubstringFrom(b, k + 1), FindWhiteSpaceLength(b, k + 1), c);
			}
		} // end parseFullName()


		/// <summary>
		/// True for one accepted character, or two characters whose second is '.': "Q" and "Q."
		/// qualify, "Al" and "Jr." do not.
		/// </summary>
		private bool IsInitial(String b)
		{
			if (b.Length > 2)
				return false;
			else if (b.Length == 0)
				return false;
			else if (b.Length == 1)
				return IsAcceptedChar(b[0]);
			else
				return IsAcceptedChar(b[0]) && b[1] == '.';
		} // end isInitial()

		/// <summary>
		/// b holds the given-name tokens and c the tokens from before a comma. When c is non-empty,
		/// c joined is the last part, and a trailing initial among two or more given tokens is
		/// split off. "Public, John Q." gives given John, initial Q., last Public.
		/// </summary>
		private void AssignParts(NameTokens b, NameTokens c)
		{
			givenPart = "";
			initialPart = "";
			lastPart = "";
			if (c.Count > 0)
			{
				lastPart = c.JoinTokens(0, c.Count - 1);
				if ((b.Count > 1) && IsInitial(b.Tokens[b.Count - 1]))
				{
					initialPart = b.Tokens[b.Count - 1];
					givenPart = b.JoinTokens(0, b.Count - 2);
				}
				else
					givenPart = b.JoinTokens(0, b.Count - 1);
			}
			else if (b.Count > 2)
			{
				// Without a comma and with three or more tokens, an initial is searched from the
				// second-last token back to the second; the first token is never taken. "John Q.
				// Public" yields initial Q. "Mary Ann Lee Smith" finds none, so Smith is the last
				// part and the rest is given.
				int m = b.Count - 2;
				bool n = false;
				while (!n && (m > 0))
					if (IsInitial(b.Tokens[m])) n = true;
					else m--;
				if (n)
				{
					initialPart = b.Tokens[m];
					// Every token after the initial joins the last part, so "Ann B. de Vries"
					// gives last part "de Vries".
					givenPart = b.JoinTokens(0, m - 1);
					lastPart = b.JoinTokens(m + 1, b.Count - 1);
				}
				else
				{
					lastPart = b.Tokens[b.Count - 1];
					givenPart = b.JoinTokens(0, b.Count - 2);
				}
			}
			else if (b.Count == 2)
			{
				// Two tokens are read as given name, then last name.
				lastPart = b.Tokens[1];
				givenPart = b.Tokens[0];
			}
			else if (b.Count == 1)
			{
				// A single token is a given name unless a salutation was found. In "Dr. Smith" it
				// becomes the last part.
				if (salutationPart.Equals(""))
					givenPart = b.Tokens[0];
				else
					lastPart = b.Tokens[0];
			}
		}

		public bool ParseName(String b)
		{
			try
			{
				// originalInput is set and the salutation cleared before parsing, so each call
				// starts fresh and keeps its raw input even when parsing fails.
				originalInput = b;
				salutationPart = "";
				NameTokens c = new NameTokens();
				NameTokens d = new NameTokens();
				ParseFullName(b, c, d);
				this.AssignParts(c, d);
			}
			catch (NameParseException)
			{//This name didn't comply with what we were trying to parse, so just jam the whole name into first part
				// On NameParseException the entire input goes into the given part, the other parts
				// are cleared, and false is returned; true means the split succeeded.
				givenPart = b;
				initialPart = "";
				lastPart = "";
				salutationPart = "";
				return false;
			}
			return true;
		}
	} //NameParse_QB

	//
	// Section 4 of 5: Field Models
	//

	// Section 1 of 4: Bases FieldModels
	/// <summary>
	/// Specific field in a QuickBooks aggregate.
	/// </summary>
	internal abstract partial class QbField : StatusCodes
	{
		//
		// Field Declarations
		//

		/// <summary>
		/// This field is used to identify the field in the xml doc
		/// </summary>
		private string tagName;

		/// <summary>
		/// Set by SetNote. Serves as an alternate tag in GetXmlName; when it equals EXCLUDEALL,
		/// EXCLUDE, EXCLUDEOLD or EXCLUDEUNIFIED, it lets GetApplyType drop the field.
		/// </summary>
		protected internal string ValueFormat;

		/// <summary>
		/// Set by SetContactValue; GetXmlName uses it as the tag when GetState is true and the
		/// version is below 7.0.
		/// </summary>
		protected internal string DisplayName;

		/// <summary>
		/// Label used in the required-field error and in the "Id" test of GetApplyType; the element
		/// name itself comes from tagName.
		/// </summary>
		protected internal string XmlName;
		/// <summary>
		/// Returned by GetApplyType for modes 0, 7 and 8, where a value of 2 leaves the field out.
		/// SetCurrentValue writes it and GetLine3 reads it.
		/// </summary>
		protected internal int Usage;

		/// <summary>
		/// Returned by GetApplyType for modes it lists no rule for, such as 3 or 4. It is not a
		/// string length limit; StringField keeps that in MaxLength2.
		/// </summary>
		protected internal int MaxLength;

		/// <summary>
		/// Read back only through GetDefaultValue.
		/// </summary>
		protected internal int Position;

		/// <summary>
		/// 0 never writes the field and 2 always does. The constructor's 1 leaves the decision to
		/// content and IsSet, per mode, in IsFirstIndex.
		/// </summary>
		protected internal int Mode;

		/// <summary>
		/// Raised by AssignValue or SetAssignEvenIfUsed. In modes 1 and 7 it makes IsFirstIndex
		/// write the field even when its value equals the default.
		/// </summary>
		protected internal bool IsSet;

		/// <summary>
		/// Version set by SetContactName and checked by IsFirstIndex in every mode.
		/// </summary>
		internal String ConditionVersion;

		//
		// Methods
		//
		abstract internal void AddItem(String u);

		abstract internal String RenderText();

		abstract internal bool HasItems();

		abstract internal String BuildText();

		//
		// Getter Methods
		//
		/// <summary>Gets a reference to the application object.</summary>
		/// <returns>environment</returns>
		public XmlRequestBase2 IsAssembly()
		{
			return application;
		} // end GetApp()

		protected internal void SetApplication(Object b)
		{
			if (b is XmlRequestBase2)
				application = (XmlRequestBase2)b;
		} // end HandleApp()

		public bool GetState()
		{
			// These four owner queries return a fixed answer when no owner is attached: false for
			// the first three, true for IsSimplified. So a field without an owner still enforces
			// StringField length caps.
			if(application == null)
				return false;
			return application.GetTxnLineId();
		}

		public bool GetForceFullAddress()
		{
			if (application == null)
				return false;
			return (application.IsExtendedRegion());
		}

		public bool BuildXmlText()
		{
			if (application == null)
				return false;
			return (application.GetMessageEnd());
		}

		public bool IsSimplified()
		{
			if (application == null)
				return true;
			return (application.GetEnforceMaxLength());
		}

		//
		// Setter Methods
		//
		internal void SetCurrentValue(int b)
		{
			Usage = b;
		} // end SetCustomIndex()

		internal int GetLine3()
		{
			return Usage;
		}

		internal int GetLine2()
		{
			return MaxLength;
		}

		/// <summary>
		/// Used to dereference the Environment object used in constructors for the field. May be null.
		/// </summary>
		private XmlRequestBase2 application = null;

		/// <summary>
		/// Holds the request mode only while BuildForUsage runs BuildText, and -1 at all other
		/// times.
		/// </summary>
		protected internal int aggregateIndex = -1; //do not remove initialization to -1

		/// <summary>
		/// Set by SetFromDecimalHours; IsFirstIndex checks it through IsVersionCompatible.
		/// </summary>
		internal String ConditionName = "";

		/// <summary>
		/// Set by SetFloatValue; checked only in mode 1, and only when non-empty.
		/// </summary>
		internal String ConditionValue = "";

		/// <summary>
		/// Raised by GetDefaultShipTo and read by GetHoursAccrued; nothing here clears it.
		/// </summary>
		private bool isAssigned = false;

		/// <summary>
		/// Raised by GetIndex, read by GetSalesTaxCode and cleared by ClearChanged.
		/// </summary>
		private bool isChanged = false; //bool to say if this field was changed, defaults to false

		private bool isTimeSet = false;


		/// <summary>
		/// Leaves application null, so the owner queries return their fixed defaults.
		/// </summary>
		internal QbField() : base(new Object())
		{
		}

		/// <summary>
		/// The owner b is kept as application only when it is an XmlRequestBase2. c becomes
		/// XmlName, k the tag, and the three integers become Usage, MaxLength and Position. Mode
		/// starts at 1.
		/// </summary>
		internal QbField(Object b, string c, string k, int @as, int bb, int be) : 
			base(b)
		{
			application = null;
			if (b is XmlRequestBase2)
				application = (XmlRequestBase2)b;
			Mode = 1;
			ValueFormat = "";
			DisplayName = "";
			ConditionVersion = "";
			ConditionName = "";
			tagName = k;
			XmlName = c;
			Usage = @as;
			MaxLength = bb;
			Position = be;
			IsSet = false;
		}

		/// <summary>Gets the numeric index of the field.</summary>
		internal int GetDefaultValue()
		{
			return Position;
		}

		/// <summary>
		/// By default this is just IsSet; being virtual, subclasses can answer differently.
		/// </summary>
		internal virtual bool HasPendingChildren()
		{
			return IsSet;
		}

		internal void SetAssignEvenIfUsed(bool b)
		{
			IsSet = b;
		}

		/// <summary>
		/// Used to exclude fields. This method is used to exclude field from an aggregate.
		/// </summary>
		/// <param name="b">Argument type is String.</param>
		public void SetNote(String b)
		{
			ValueFormat = b;
		}

		public void SetContactValue(String b)
		{
			DisplayName = b;
		}

		public void GetDefaultShipTo()
		{
			isAssigned = true;
		}

		public bool GetHoursAccrued()
		{
			return isAssigned;
		}

		public void GetIndex()
		{
			isChanged = true;
		}

		public bool GetSalesTaxCode()
		{
			return isChanged;
		}

		public void ClearChanged()
		{
			isChanged = false;
		}

		public void MarkTimeSet()
		{
			isTimeSet = true;
		}

		public bool IsTimeSet()
		{
			return isTimeSet;
		}

		internal int GetMode()
		{
			return Mode;
		}

		internal void SetMode(int b)
		{
			Mode = b;
		}

		//--------------Methodss Redefined to ProvideDownwardMobilityForUpgrade----
		internal virtual int GetApplyType(int b)
		{
			// Returns 2 when the field is to be left out for mode b. The ValueFormat markers are
			// checked first and apply only in the owner's extended region; EXCLUDE and EXCLUDEOLD
			// also need 6.0 compatibility, EXCLUDEUNIFIED version 7.0. Otherwise modes 0, 7 and 8
			// return Usage, modes 5 and 6 keep only fields whose XmlName is "Id", mode 2 gives 1,
			// and other modes return MaxLength.
			if (ValueFormat.Equals("EXCLUDEALL") && this.GetForceFullAddress())
				return 2;
			else if (ValueFormat.Equals("EXCLUDE") && this.GetForceFullAddress() && ((QuickBooksConnector)application).IsVersionCompatible("6.0"))
				return 2;
			else if (ValueFormat.Equals("EXCLUDEOLD") && this.GetForceFullAddress() && ((QuickBooksConnector)application).IsVersionCompatible("6.0"))
				return 2;
			else if (ValueFormat.Equals("EXCLUDEUNIFIED") && this.GetForceFullAddress() && application.IsVersionSupported("7.0"))
				return 2;
			else if ((b == 7) || (b == 8))
				return Usage;
			else if ((b == 5) || (b == 6))
				return XmlName.Equals("Id") ? 0 : 2;
			else if (b == 2)
				return 1;
			else if (b == 0)
				return Usage;
			else
				return this.MaxLength;
		}

		internal virtual bool IsFirstIndex (int b)
		{
			// When an owner exists, version conditions come first, and any exception while
			// checking them counts as false. Then Mode 0 means never and Mode 2 means always. In
			// modes 1 and 7, a changed value or a raised IsSet is enough; in other modes only a
			// changed value counts. A StringField assigned its default through AssignValue is
			// written in mode 1 but not in mode 0.
			try {
				if (application != null) {
					if (!application.IsVersionSupported (ConditionVersion))
						return false;
					if (!((QuickBooksConnector)application).IsVersionCompatible (ConditionName))
						return false;
					if (b == 1)
						if (!ConditionValue.Equals (""))
							if (!application.IsVersionSupported (ConditionValue))
								return false;
				}
			} catch (System.Exception) { return false; }
			if (Mode == 0)
				return false;
			else if (Mode == 2)
				return true;
			else if (b == 8)
				return HasItems ();
			else if (b == 7)
				return HasItems() || IsSet;
			else if (b != 1)
				return HasItems();
			else
				return HasItems() || IsSet;
		}

		internal void SetContactName(String b)
		{
			ConditionVersion = b;
		}

		internal void SetFloatValue(String b)
		{
			ConditionValue = b;
		}

		internal void SetFromDecimalHours(String b)
		{
			ConditionName = b;
		}

		internal String BuildForUsage(int b)
		{
			// Exposes mode b to BuildText through aggregateIndex, then restores -1 so later calls
			// see no mode.
			aggregateIndex = b;
			String s = BuildText();
			aggregateIndex = -1; // reset for safety
			return s;
		}

		internal String SetState(int b)
		{
			// Gives the element text for mode b, or "" when GetApplyType returns 2 or IsFirstIndex
			// says no.
			int jv = GetApplyType(b);
			if (jv == 2) // Exclude
				return "";
			if (IsFirstIndex(b))
				return BuildForUsage (b);
			return "";
		}

		internal String BuildRequired(int b, int c)
		{
			// When b equals c, the field is required in this mode. If IsFirstIndex refuses, error
			// 201 names the field by GetLabel; otherwise, and whenever b differs from c, the
			// result is SetState(b).
			if (b == c)
				if (!IsFirstIndex (b))
					throw new QbStatusException (201, "Required field " + GetLabel () + " not specified.");
			return SetState(b);
		}

		internal virtual String GetXmlName()
		{
			// With no owner, or from version 7.0, the name is the tag. Below 7.0, DisplayName wins
			// when GetState is true and DisplayName is set. Next, in the extended region,
			// ValueFormat is used if set; otherwise the tag.
			if (IsAssembly() == null)
				return tagName;
			else if(IsAssembly().IsVersionSupported("7.0"))
				return tagName;
			else if (GetState() && !DisplayName.Equals(""))
				return DisplayName;
			else if (GetForceFullAddress())
				return ValueFormat.Equals("") ? tagName : ValueFormat;
			else
				return tagName;
		}

		internal void SetLine2(String b)
		{
			// Replaces the tag that GetXmlName returns.
			tagName = b;
		}

		internal virtual String GetLabel()
		{
			return XmlName;
		}
	}

	// Section 2 of 4: Base Class FieldModels
	/// <summary>
	/// Base class for all string based field model classes. This class knows how
	/// to perform basic operations on a any QuickBooks string based field .
	/// </summary>
	internal partial class StringField : QbField
	{
		/// <summary>
		/// Current text. HasItems compares it with DefaultValue, the value given at construction,
		/// to tell whether the field changed.
		/// </summary>
		protected internal string Value;

		/// <summary>
		/// This field holds the unedited value of the string
		/// </summary>
		protected internal string DefaultValue;

		/// <summary>
		/// This holds the maximum length of the string field.
		/// </summary>
		protected internal int MaxLength2;

		/// <summary>
		/// This field is used to identify if this sting field should be send even though it is empty or not.
		/// Default is to accept.
		/// </summary>
		internal bool IsRequired;


		internal StringField ()
		{
		}

		internal StringField(Object b, string c, string k, string @as, int bb, int be, int bi) : 
			base(b, k, @as, bb, be, bi)
		{
			// The seven-argument form has no length cap, since MaxLength2 is 0. Both forms start
			// with IsRequired true, so an empty value is still rendered as an element.
			Value = c;
			this.DefaultValue = c;
			MaxLength2 = 0;
			this.IsRequired = true;
		}

		internal StringField(Object b, string c, string k, string @as, int bb, int be, int bi, int bp) : 
			base(b, k, @as, bb, be, bi)
		{
			Value = c;
			this.DefaultValue = c;
			MaxLength2 = bp;
			this.IsRequired = true;
		}

		/// <summary>
		/// Setter method for a StringType field. It will set the passed value into the field if the field length
		/// is not more than the maxlength of the field as stated in the QBXMLSpecificaiton.Throws an error otherwise.
		/// </summary>
		internal virtual void SetValue(string b)
		{
			// null becomes "". Length is enforced only when IsSimplified holds, meaning the
			// owner's GetEnforceMaxLength or no owner at all; a MaxLength2 of 0 means no limit. A
			// string that is too long is first stored cut to MaxLength2, then error 101 is thrown.
			// So a 45-character VendorName keeps 41 characters.
			if (b == null)
				Value =
					"";
			else if (!this.IsSimplified())
				Value = b;
			else if ((b.Length <= MaxLength2) || (MaxLength2 == 0))
				Value = b;
			else
			{
				Value = StringUtil.Substring(b, 0, MaxLength2);
				throw new QbStatusException(101, "String " + b + " too long. Maximum length: " + MaxLength2);
			}
		} // end SetValue()

		/// <summary>
		/// Setter method for String field. This is a generic setter method which sets the field
		/// value to the passed string irrespective of whether it is a update or an add request to QB.
		/// </summary>
		internal void AssignValue(string b)
		{
			// Mark field as being set
			SetAssignEvenIfUsed(true);
			// IsSet is raised before SetValue runs, so it stays raised even when SetValue throws
			// error 101.
			SetValue(b);
		}

		internal override void AddItem(string b)
		{
			// Goes through the same length rule as SetValue but, unlike AssignValue, leaves IsSet
			// unchanged.
			SetValue(b);
		}

		/// <summary>Getter method for field.Returns the field value in the string form</summary>
		internal string GetValue()
		{
			return Value;
		} // end GetValue

		internal override string RenderText()
		{
			return Value;
		}

		/// <summary>
		/// Returns the unedited value of the field.
		/// </summary>
		internal string GetDefaultValue2()
		{
			return DefaultValue;
		}

		internal override bool HasItems()
		{
			// True once Value differs from the construction value; assigning the default again
			// makes it false.
			return !(Value.Equals(DefaultValue));
		}

		/// <summary>
		/// Used by aggregates to generate a part of the the request XML. Not to be called by client.
		/// </summary>
		internal override string BuildText()
		{
			// An empty value is dropped only when IsRequired is false; otherwise it yields an
			// empty element such as <Notes></Notes>. The value is entity-encoded, and the tag
			// comes from GetXmlName.
			if (!this.IsRequiredField() && Value.Length == 0)
			{
				return "";
			}
			else
				return "<" + GetXmlName() + ">" + XmlTextCodec.EncodeXmlEntities(Value) + "</" + GetXmlName() + ">";
		} // end buildReqString()

		/// <summary>
		/// Accessor for excludeForEmptyString
		/// </summary>
		public bool IsRequiredField()
		{
			return this.IsRequired;
		}

		/// <summary>
		/// Mutator for excludeForEmptyString
		/// </summary>
		public void SetRequired(bool b)
		{
			IsRequired = b;
		}

	} // end MyStringType class

	/// <summary>Specific field in a QuickBooks aggregate.</summary>
	internal sealed class PlainStringField : StringField
	{
		//
		// Constructors
		//
		internal PlainStringField(Object b, string c, string k, string @as, int bb, int be, int bi) : 
			base(b, c, k, @as, bb, be, bi)
		{
		}

		internal override string BuildText()
		{
			// Same rule for empty values, but the raw Value is returned without tags or entity
			// encoding.
			if (!this.IsRequiredField() && Value.Length == 0)
			{
				return "";
			}
			else
				return Value;
		} // end buildReqString()

	} // End MyRawType2 class

	// Section 3 of 4: Derived Class FieldModels
	/// <summary>
	/// Class to hold all string field like passwd, taxregnumber etc.whose original value needs to be sent in the request
	/// </summary>
	internal sealed class TaxIdentityField : StringField
	{
		internal TaxIdentityField(Object b, string c, string k, string @as, int bb, int be, int bi) : 
			base(b, c, k, @as, bb, be, bi)
		{
			// Removes the length cap; the format checks in SetValue apply instead.
			MaxLength2 = 0;
		}

		internal override void AddItem(string b)
		{
			// Stores b directly, skipping the null and format checks of SetValue.
			Value = b;
		}

		internal override void SetValue(string b)
		{
			// null is rejected with error 102. In the owner's extended region, or from version
			// 6.0, the value is only trimmed. Below that, a value other than the default must trim
			// to 10 characters shaped NN-NNNNNNN, or to 11 shaped NNN-NN-NNNN, with digits being
			// codes 48 to 57.
			if (b == null)
				throw new QbStatusException(102);
			if (this.GetForceFullAddress())
			{
				Value = b.Trim();
			}
			else if (IsAssembly().IsVersionSupported("6.0"))
			{
				Value = b.Trim();
			}
			else
			{
				if (!(b.Equals(DefaultValue)))
				{
					bool hk = true;
					string hh = b.Trim();

					// "12-3456789" passes the 10-character test and "123-45-6789" the 11-character
					// one. "1234567890" fails both and raises 102, and anything under 10
					// characters fails here at once.
					if (hh.Length < 10)
						throw new QbStatusException(102);

					if (!(hh.Length == 10))
						hk = false;
					else
					{
						for (int by = 0; by < 10; by++)
						{
							if (by == 2)
								hk = hk && hh[2] == '-';
							else
								hk = hk && hh[by] >= 48 && hh[by] <= 57; // value is isDigit()
						}

					}
					if (!hk)
					{
						if (hh.Length == 11)
						{
							hk = true;
							for (int co = 0; co < 11; co++)
							{
								if (co == 3 || co == 6)
									hk = hk && hh[co] == '-';
								else
									hk = hk && hh[co] >= 48 && hh[co] <= 57; // value is isDigit()
							}
						}
					}
					if (!hk)
						throw new QbStatusException(102);
				}
				Value = b;
			}
		}

	} // end MyTaxIDType class

} //end namespace QuickBooksInterop
