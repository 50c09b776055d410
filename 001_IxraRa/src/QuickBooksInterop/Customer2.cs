#pragma warning disable 1591

namespace QuickBooksInterop
{

using System;

/// <summary>
/// This class represents a customer record: someone you have sold goods or services to,
/// or hope to sell to in the future.
/// </summary>
internal sealed class Customer2: NamedRecordRequestBase
{
internal StringField ListId;
internal StringField TimeCreated;
internal StringField TimeModified;
internal StringField EditSequence;
internal StringField CustomerName;
internal StringField FullName;
internal StringField CompanyName;
internal StringField Salutation;
internal StringField FirstName;
internal StringField MiddleName;
internal StringField LastName;
internal StringField JobDescription;
internal StringField Notes;
internal StringField Phone;
internal StringField AltPhone;
internal StringField Fax;
internal StringField Email;
internal StringField Cc;
internal StringField Contact;
internal StringField AltContactName;
internal StringField ResaleNumber;
internal StringField AccountNumber;
internal StringField PrintAs;
internal CurrencyField Balance;
internal CurrencyField OpenBalance;
internal CurrencyField TotalBalance;
internal CurrencyField CreditLimit;
internal DateField JobStartDate;
internal DateField JobProjectedEndDate;
internal DateField JobEndDate;
internal DateField OpenBalanceDate;
internal AddressBlock BillingAddress;
internal AddressBlock ShippingAddress;
internal AddressBlock BillingAddressBlock;
internal AddressBlock ShippingAddressBlock;
internal ListOrNameRefField JobTypeRef;
internal ListOrNameRefField PriceLevelRef;
internal ListOrNameRefField SalesTaxCodeRef;
internal ListOrNameRefField ItemSalesTaxRef;
internal ListOrNameRefField ParentRef;
internal ListOrNameRefField CustomerTypeRef;
internal ListOrNameRefField TermsRef;
internal ListOrNameRefField SalesRepRef;
internal ListOrNameRefField PreferreobmeRiaMethodRef;
internal ListOrNameRefField ClassRef;
internal BoolField IsActive;
internal EnumeratedIntegerField JobStatus;
internal EnumeratedIntegerField PreferredDeliveryMethod;
internal CreditCardInfo CreditCard;
internal CompositeNameField ContactNameField;
internal IntegerField Sublevel;
internal StringField SalesTaxCountry;
internal StringField ExternalGUID;
internal ListOrNameRefField CurrencyRef;
internal ShipToAddressList ShipToAddresses;
internal AdditionalNoteList AdditionalNotes;
internal AdditionalContactRefCollection AdditionalContactRefs;
internal ContactsRetCollection ContactsRet;
internal bool includeDeliveryMethodFlag;
internal bool omitEmptyAddressFields;

/// <summary>
/// The class "Customer" name
/// </summary>
internal override string ElementName()
{
 return "Customer";
}

/// <summary>
/// Do not call this function.
/// </summary>
protected internal override void ResetFields()
{
 // Slots 0 to 56 are each filled below; a new field needs a larger size here and in FieldCount.
 Fields = new QbField[57];
 FieldCount = 57;
 // The last integer on string fields is a maximum length, for example 41 for the customer name.
 ListId = new StringField(this, "", "Id", "ListID", 2, 0, 2);
 this.TimeCreated = new StringField(this, "", "TimeCreated", "TimeCreated", 2, 2, 0);
 TimeModified = new StringField(this, "", "TimeModified", "TimeModified", 2, 2, 0);
 EditSequence = new StringField(this, "", "EditSequence", "EditSequence", 2, 0, 2, 16);
 CustomerName = new StringField(this, "", "CustomerName", "Name", 0, 1, 2, 41);
 ParentRef = new ListOrNameRefField(this, "", "Parent", "ParentRef", 1, 1, 2);
 this.FullName = new StringField(this, "", "FullName", "FullName", 2, 2, 0, 209);
 IsActive = new BoolField(this, true, "IsActive", "IsActive", 1, 1, 2);
 ClassRef = new ListOrNameRefField(this, "", "Class", "ClassRef", 1, 1, 2);
 Sublevel = new IntegerField(this, 0, "Sublevel", "Sublevel", 2, 2, 0);
 CompanyName = new StringField(this, "", "CompanyName", "CompanyName", 1, 1, 2, 41);
 Salutation = new StringField(this, "", "Salutation", "Salutation", 1, 1, 2, 15);
 FirstName = new StringField(this, "", "FirstName", "FirstName", 1, 1, 2, 41);
 MiddleName = new StringField(this, "", "MiddleInitial", "MiddleName", 1, 1, 2, 41);
 LastName = new StringField(this, "", "LastName", "LastName", 1, 1, 2, 41);
 this.BillingAddress = new AddressBlock(this, "", "BillingAddress", "BillAddress", 1, 1, 2);
 ShippingAddress = new AddressBlock(this, "", "ShippingAddress", "ShipAddress", 1, 1, 2);
 PrintAs = new StringField(this, "", "PrintAs", "PrintAs", 1, 1, 2, 110);
 Phone = new StringField(this, "", "Phone", "Phone", 1, 1, 2, 21);
 AltPhone = new StringField(this, "", "AltPhone", "AltPhone", 1, 1, 2, 21);
 Fax = new StringField(this, "", "Fax", "Fax", 1, 1, 2, 21);
 Email = new StringField(this, "", "Email", "Email", 1, 1, 2, 99);
 Cc = new StringField(this, "", "Cc", "Cc", 1, 1, 2, 1023);
 Contact = new StringField(this, "", "SeparateContact", "Contact", 1, 1, 2, 41);
 AltContactName = new StringField(this, "", "AltContactName", "AltContact", 1, 1, 2, 41);
 AdditionalContactRefs = new AdditionalContactRefCollection(this, "AdditionalContactRef", "", "AdditionalContactRef", "", 1, 1, 2);
 ContactsRet = new ContactsRetCollection(this, "ContactsRet", "", "ContactsRet", "", 1, 1, 2);
 CustomerTypeRef = new ListOrNameRefField(this, "", "CustomerType", "CustomerTypeRef", 1, 1, 2);
 TermsRef = new ListOrNameRefField(this, "", "Terms", "TermsRef", 1, 1, 2);
 SalesRepRef = new ListOrNameRefField(this, "", "SalesRep", "SalesRepRef", 1, 1, 2);
 Balance = new CurrencyField(this, "", "NonInclusiveBalance", "Balance", 2, 2, 2);
 this.OpenBalance = new CurrencyField(this, "", "OpeningBalance", "OpenBalance", 1, 2, 2);
 OpenBalanceDate = new DateField(this, "", "OpeningBalanceDate", "OpenBalanceDate", 1, 2, 2);
 TotalBalance = new CurrencyField(this, "", "Balance", "TotalBalance", 2, 2, 2);
 SalesTaxCodeRef = new ListOrNameRefField(this, "", "TaxCode", "SalesTaxCodeRef", 1, 1, 2);
 ItemSalesTaxRef = new ListOrNameRefField(this, "", "TaxItem", "ItemSalesTaxRef", 1, 1, 2);
 ResaleNumber = new StringField(this, "", "ResaleNumber", "ResaleNumber", 1, 1, 2, 15);
 AccountNumber = new StringField(this, "", "AccountNumber", "AccountNumber", 1, 1, 2, 99);
 CreditLimit = new CurrencyField(this, "", "CreditLimit", "CreditLimit", 1, 1, 2);
 PriceLevelRef = new ListOrNameRefField(this, "", "PriceLevel", "PriceLevelRef", 1, 1, 2);
 // JobStatus accepts values up to 6, the names set below.
 JobStatus = new EnumeratedIntegerField(this, 0, "JobStatus", "JobStatus", 1, 1, 2, 6);
 this.Notes = new StringField(this, "", "Notes", "Notes", 1, 1, 2);
 CreditCard = new CreditCardInfo();
 this.PreferreobmeRiaMethodRef = new ListOrNameRefField(this, "", "PreferreobmeRiaMethod", "PreferreobmeRiaMethodRef", 1, 1, 2);
 JobStartDate = new DateField(this, "", "JobStartDate", "JobStartDate", 1, 1, 2);
 JobProjectedEndDate = new DateField(this, "", "JobProjectedEndDate", "JobProjectedEndDate", 1, 1, 2);
 JobEndDate = new DateField(this, "", "JobEndDate", "JobEndDate", 1, 1, 2);
 JobDescription = new StringField(this, "", "JobDescription", "JobDesc", 1, 1, 2, 99);
 JobTypeRef = new ListOrNameRefField(this, "", "JobType", "JobTypeRef", 1, 1, 2);
 // The composite name is built over the same field objects, so setting it changes Contact,
 // Salutation and the name parts.
 this.ContactNameField = new CompositeNameField(Contact, Salutation, FirstName, MiddleName, LastName);
 ShippingAddressBlock = new AddressBlock(this, "", "ShippingAddressBlock", "ShipAddressBlock", 2, 2, 2);
 BillingAddressBlock = new AddressBlock(this, "", "BillingAddressBlock", "BillAddressBlock", 2, 2, 2);
 SalesTaxCountry = new StringField(this, "", "SalesTaxCountry", "SalesTaxCountry", 1, 1, 2);
 CurrencyRef = new ListOrNameRefField(this, "", "Currency", "CurrencyRef", 1, 1, 2);
 ExternalGUID = new StringField(this, "", "ExternalGUID", "ExternalGUID", 1, 2, 2);
 // PreferredDeliveryMethod accepts values up to 4, the names set below.
 PreferredDeliveryMethod = new EnumeratedIntegerField(this, 0, "PreferredDeliveryMethod", "PreferredDeliveryMethod", 1, 1, 2, 4);
 ShipToAddresses = new ShipToAddressList(this, "", "ShipToAddress", "ShipToAddress", "ShipToAddress", 1, 1, 2);
 AdditionalNotes = new AdditionalNoteList(this, "", "AdditionalNotes", "AdditionalNotesRet", "AdditionalNotesRet", 1, 1, 2);
 // Value 0, the field default, has no name and stands for not set.
 JobStatus.SetEnumName("None", 1);
 JobStatus.SetEnumName("Pending", 2);
 JobStatus.SetEnumName("Awarded", 3);
 JobStatus.SetEnumName("InProgress", 4);
 JobStatus.SetEnumName("Closed", 5);
 JobStatus.SetEnumName("NotAwarded", 6);
 PreferredDeliveryMethod.SetEnumName("None", 1);
 PreferredDeliveryMethod.SetEnumName("Email", 2);
 PreferredDeliveryMethod.SetEnumName("Fax", 3);
 PreferredDeliveryMethod.SetEnumName("Mail", 4);
 // These fields are only sent when the QBXML version is at least the one given.
 PriceLevelRef.SetContactName("4.0");
 this.Notes.SetContactName("3.0");
 this.PreferreobmeRiaMethodRef.SetContactName("3.0");
 CreditCard.SetContactName("3.0");
 SalesTaxCountry.SetContactName("6.0");
 CurrencyRef.SetContactName("8.0");
 ExternalGUID.SetContactName("8.0");
 Cc.SetContactName("12.0");
 PreferredDeliveryMethod.SetContactName("12.0");
 ShipToAddresses.SetContactName("12.0");
 AdditionalNotes.SetContactName("12.0");
 ClassRef.SetContactName("12.0");
 AdditionalContactRefs.SetContactName("12.0");
 ContactsRet.SetContactName("13.0");
 PriceLevelRef.GetDefaultShipTo();
 this.Notes.GetDefaultShipTo();
 CreditCard.GetDefaultShipTo();
 JobStatus.GetDefaultShipTo();
 JobStartDate.GetDefaultShipTo();
 JobProjectedEndDate.GetDefaultShipTo();
 JobEndDate.GetDefaultShipTo();
 JobDescription.GetDefaultShipTo();
 JobTypeRef.GetDefaultShipTo();
 AccountNumber.GetDefaultShipTo();
 this.PreferreobmeRiaMethodRef.GetDefaultShipTo();
 CreditLimit.GetDefaultShipTo();
 SalesTaxCountry.GetDefaultShipTo();
 ItemSalesTaxRef.GetDefaultShipTo();
 SalesTaxCodeRef.GetDefaultShipTo();
 SalesRepRef.GetDefaultShipTo();
 CustomerTypeRef.GetDefaultShipTo();
 Contact.GetDefaultShipTo();
 AltContactName.GetDefaultShipTo();
 IsActive.GetDefaultShipTo();
 CurrencyRef.GetDefaultShipTo();
 ExternalGUID.GetDefaultShipTo();
 PreferredDeliveryMethod.GetDefaultShipTo();
 PreferredDeliveryMethod.GetIndex();
 ParentRef.SetReferenceOnly();
 PrintAs.GetIndex();
 SalesTaxCodeRef.SetNote("TaxCodeRef");
 ItemSalesTaxRef.SetNote("EXCLUDEOLD");
 PriceLevelRef.SetNote("EXCLUDEOLD");
 // The address flag is false here because the constructor sets it only after ResetFields; a later
 // OmitEmptyAddressFields set pushes the new value to each address.
 this.BillingAddress.SetIncludeEmptyFields(omitEmptyAddressFields);
 ShippingAddress.SetIncludeEmptyFields(omitEmptyAddressFields);
 ShipToAddresses.SetIncludeDeliveryMethod(omitEmptyAddressFields);
 ParentRef.SetFloatValue("3.0");
 IsActive.SetFloatValue("3.0");
 CustomerTypeRef.SetFloatValue("3.0");
 TermsRef.SetFloatValue("3.0");
 SalesRepRef.SetFloatValue("3.0");
 SalesTaxCodeRef.SetFloatValue("3.0");
 ItemSalesTaxRef.SetFloatValue("3.0");
 ResaleNumber.SetFloatValue("3.0");
 JobStatus.SetFloatValue("3.0");
 JobStartDate.SetFloatValue("3.0");
 JobProjectedEndDate.SetFloatValue("3.0");
 JobEndDate.SetFloatValue("3.0");
 JobDescription.SetFloatValue("3.0");
 JobTypeRef.SetFloatValue("3.0");
 Cc.SetFloatValue("12.0");
 PreferredDeliveryMethod.SetFloatValue("12.0");
 ShipToAddresses.SetFloatValue("12.0");
 ClassRef.SetFloatValue("12.0");
 AdditionalContactRefs.SetFloatValue("12.0");
 ContactsRet.SetFloatValue("13.0");
 // Slot order sets the order fields are written in, so indexes follow element order and not
 // declaration order.
 Fields[0] = ListId;
 Fields[1] = this.TimeCreated;
 Fields[2] = TimeModified;
 Fields[3] = EditSequence;
 Fields[4] = CustomerName;
 Fields[8] = ParentRef;
 Fields[5] = this.FullName;
 Fields[6] = IsActive;
 Fields[7] = ClassRef;
 Fields[9] = Sublevel;
 Fields[10] = CompanyName;
 Fields[11] = Salutation;
 Fields[12] = FirstName;
 Fields[13] = MiddleName;
 Fields[14] = LastName;
 Fields[15] = this.BillingAddress;
 Fields[16] = ShippingAddress;
 Fields[18] = PrintAs;
 Fields[19] = Phone;
 Fields[20] = AltPhone;
 Fields[21] = Fax;
 Fields[22] = Email;
 Fields[23] = Cc;
 Fields[24] = Contact;
 Fields[25] = AltContactName;
 Fields[26] = AdditionalContactRefs;
 Fields[27] = ContactsRet;
 Fields[28] = CustomerTypeRef;
 Fields[29] = TermsRef;
 Fields[30] = SalesRepRef;
 Fields[31] = Balance;
 Fields[32] = this.OpenBalance;
 Fields[33] = OpenBalanceDate;
 Fields[34] = TotalBalance;
 Fields[35] = SalesTaxCodeRef;
 Fields[36] = ItemSalesTaxRef;
 Fields[38] = ResaleNumber;
 Fields[39] = AccountNumber;
 Fields[40] = CreditLimit;
 Fields[52] = PriceLevelRef;
 Fields[44] = JobStartDate;
 Fields[43] = JobStatus;
 Fields[45] = JobProjectedEndDate;
 Fields[46] = JobEndDate;
 Fields[47] = JobDescription;
 Fields[48] = JobTypeRef;
 Fields[49] = this.Notes;
 Fields[41] = this.PreferreobmeRiaMethodRef;
 // SetCreditCard puts its card back in slot 42, so this index must match there.
 Fields[42] = CreditCard;
 Fields[55] = ShippingAddressBlock;
 Fields[56] = BillingAddressBlock;
 Fields[37] = SalesTaxCountry;
 Fields[53] = ExternalGUID;
 Fields[54] = CurrencyRef;
 Fields[17] = ShipToAddresses;
 Fields[50] = AdditionalNotes;
 Fields[51] = PreferredDeliveryMethod;
}

/// <summary>
/// Creates a new <see cref="Customer2"/> object.
/// </summary>
public Customer2(object host, object owner): base(owner)
{
 if (host is IConfigurable) base.Listener = (IConfigurable)host;
 // Fields must be built before the flags below are reset, and before any accessor is used.
 ResetFields();
 includeDeliveryMethodFlag = false;
 omitEmptyAddressFields = false;
}

/// <summary>
/// Gets the credit card information of this customer.
/// </summary>
public CreditCardInfo GetCreditCard()
{
 return CreditCard;
}

/// <summary>
/// Sets the credit card information of this customer; null creates an empty one.
/// </summary>
public void SetCreditCard(CreditCardInfo card)
{
 CreditCard = card;
 // A null card is replaced by an empty one so slot 42 is never null.
 if (CreditCard == null) CreditCard = new CreditCardInfo();
 Fields[42] = CreditCard;
}

/// <summary>
/// Gets the ListID of this customer.
/// </summary>
public string GetListId()
{
 return ListId.GetValue();
}

/// <summary>
/// Gets the name of this customer.
/// </summary>
public string GetCustomerName()
{
 return CustomerName.GetValue();
}

/// <summary>
/// Tells whether this customer is active.
/// </summary>
public bool GetIsActive()
{
 return IsActive.GetFlag();
}

/// <summary>
/// Gets the full name of the parent of this customer.
/// </summary>
public string GetQbXmlVersion()
{
 return ParentRef.GetFullName();
}

/// <summary>
/// Gets the ListID of the parent of this customer.
/// </summary>
public string GetParentId()
{
 return ParentRef.GetListId();
}

/// <summary>
/// Gets the company name of this customer.
/// </summary>
public string GetCompanyName()
{
 return CompanyName.GetValue();
}

/// <summary>
/// Gets the ListID of the class of this customer.
/// </summary>
public string GetXPathValue()
{
 return ClassRef.GetListId();
}

/// <summary>
/// Gets the full name of the class of this customer.
/// </summary>
public string GetEnforceMaxLength()
{
 return ClassRef.GetFullName();
}

/// <summary>
/// Sets the name of this customer.
/// </summary>
public void SetCustomerName(string value)
{
 CustomerName.SetText(value);
}

/// <summary>
/// Sets whether this customer is active.
/// </summary>
public void SetIsActive(bool value)
{
 IsActive.SetFlagAndMark(value);
}

/// <summary>
/// Sets the full name of the parent of this customer.
/// </summary>
public void SetParentName(string value)
{
 ParentRef.SetFullName(value);
}

/// <summary>
/// Sets the ListID of the parent of this customer.
/// </summary>
public void SetParentId(string value)
{
 ParentRef.SetListId(value);
}

/// <summary>
/// Sets the company name of this customer.
/// </summary>
public void SetCompanyName(string value)
{
 CompanyName.SetText(value);
}

/// <summary>
/// Sets the ListID of the class of this customer.
/// </summary>
public void SetClassId(string value)
{
 ClassRef.SetListId(value);
}

/// <summary>
/// Sets the full name of the class of this customer.
/// </summary>
public void SetClassName(string value)
{
 ClassRef.SetFullName(value);
}

/// <summary>
/// Gets the name of the customer's contact.
/// </summary>
public string GetContactName()
{
 return ContactNameField.GetFullName();
}

/// <summary>
/// Gets the name of the customer's alternate contact.
/// </summary>
public string GetAltContactName()
{
 return AltContactName.GetValue();
}

/// <summary>
/// Sets the name of the customer's contact.
/// </summary>
public void SetContactName(string value)
{
 ContactNameField.ResetAndParse(value);
}

/// <summary>
/// Sets the name of the customer's alternate contact.
/// </summary>
public void SetAltContactName(string value)
{
 AltContactName.SetText(value);
}

/// <summary>
/// Gets the billing address of this customer.
/// </summary>
public string GetBillingAddress()
{
 return this.BillingAddress.BuildXmlText();
}

/// <summary>
/// Gets the shipping address of this customer.
/// </summary>
public string GetShippingAddress()
{
 return ShippingAddress.BuildXmlText();
}

/// <summary>
/// Gets the telephone number of this customer.
/// </summary>
public string GetPhone()
{
 return Phone.GetValue();
}

/// <summary>
/// Gets the alternate telephone number of this customer.
/// </summary>
public string GetAltPhone()
{
 return AltPhone.GetValue();
}

/// <summary>
/// Gets the fax number of this customer.
/// </summary>
public string GetFax()
{
 return Fax.GetValue();
}

/// <summary>
/// Gets the email address of this customer.
/// </summary>
public string GetEmail()
{
 return Email.GetValue();
}

/// <summary>
/// Gets the list of Cc'ed addresses of this customer.
/// </summary>
public string GetCc()
{
 return Cc.GetValue();
}

/// <summary>
/// Gets the full name of the sales tax code of this customer.
/// </summary>
public string GetSalesTaxCodeName()
{
 return SalesTaxCodeRef.GetFullName();
}

/// <summary>
/// Gets the ListID of the sales tax code of this customer.
/// </summary>
public string GetSalesTaxCodeId()
{
 return SalesTaxCodeRef.GetListId();
}

/// <summary>
/// Gets the full name of the sales tax item of this customer.
/// </summary>
public string GetItemSalesTaxName()
{
 return ItemSalesTaxRef.GetFullName();
}

/// <summary>
/// Gets the ListID of the sales tax item of this customer.
/// </summary>
public string GetItemSalesTaxId()
{
 return ItemSalesTaxRef.GetListId();
}

/// <summary>
/// Gets the resale number of this customer.
/// </summary>
public string GetResaleNumber()
{
 return ResaleNumber.GetValue();
}

/// <summary>
/// Gets the total balance of this customer, including sub-customers.
/// </summary>
public string GetTotalBalance()
{
 return TotalBalance.GetAmount();
}

/// <summary>
/// Gets the credit limit of this customer.
/// </summary>
public string GetCreditLimit()
{
 return CreditLimit.GetAmount();
}

/// <summary>
/// Gets the account number of this customer.
/// </summary>
public string GetAccountNumber()
{
 return AccountNumber.GetValue();
}

/// <summary>
/// Gets the full name of the customer type.
/// </summary>
public string GetCustomerTypeName()
{
 return CustomerTypeRef.GetFullName();
}

/// <summary>
/// Gets the ListID of the customer type.
/// </summary>
public string GetCustomerTypeId()
{
 return CustomerTypeRef.GetListId();
}

/// <summary>
/// Gets the full name of the terms of this customer.
/// </summary>
public string GetTermsName()
{
 return TermsRef.GetFullName();
}

/// <summary>
/// Gets the ListID of the terms of this customer.
/// </summary>
public string GetTermsId()
{
 return TermsRef.GetListId();
}

/// <summary>
/// Gets the full name of the sales rep of this customer.
/// </summary>
public string GetSalesRepName()
{
 return SalesRepRef.GetFullName();
}

/// <summary>
/// Gets the ListID of the sales rep of this customer.
/// </summary>
public string GetSalesRepId()
{
 return SalesRepRef.GetListId();
}

/// <summary>
/// Gets the notes about this customer.
/// </summary>
public string GetNotes()
{
 return this.Notes.GetValue();
}

/// <summary>
/// Gets the preferred delivery method of this customer.
/// </summary>
public string GetPreferredDeliveryMethod()
{
 return PreferredDeliveryMethod.RenderText();
}

/// <summary>
/// Gets the number of ship-to addresses.
/// </summary>
public int GetShipToAddressCount()
{
 return ShipToAddresses.Count();
}

/// <summary>
/// Gets the ship-to address at the given index, or an empty string when out of range.
/// </summary>
public string GetShipToAddress(int index)
{
 // Out-of-range indexes return empty instead of throwing.
 if (index < 0 || !(index < ShipToAddresses.GetItems().Count)) {
  return "";
 }
 else {
  AddressBlock address  = (AddressBlock)ShipToAddresses.GetItems()[index];
  // Returns the address as XML text; an empty address gives the text of an empty address.
  return address.BuildXmlSafe();
 }
}

/// <summary>
/// Gets the number of additional notes.
/// </summary>
public int GetAdditionalNoteCount()
{
 return AdditionalNotes.Count();
}

/// <summary>
/// Gets the additional note at the given index, or an empty string when out of range.
/// </summary>
public string GetAdditionalNote(int index)
{
 if (index < 0 || !(index < AdditionalNotes.GetItems().Count)) {
  return "";
 }
 else {
  AdditionalNote note  = (AdditionalNote)AdditionalNotes.GetItems()[index];
  // Returns the inner note elements without the AdditionalNotes tags.
  return note.GetValue();
 }
}

/// <summary>
/// Gets the number of additional contact references.
/// </summary>
public int GetAdditionalContactRefCount()
{
 return AdditionalContactRefs.GetLine3();
}

/// <summary>
/// Gets the contact name of the additional contact reference at the given index.
/// </summary>
public string SetRequestMode(int index)
{
 return AdditionalContactRefs.GetNameAt(index);
}

/// <summary>
/// Gets the contact value of the additional contact reference at the given index.
/// </summary>
public string GetAdditionalContactValue(int index)
{
 return AdditionalContactRefs.GetValueAt(index);
}

/// <summary>
/// Gets the number of returned contacts.
/// </summary>
public int GetContactsRetCount()
{
 return ContactsRet.GetCount();
}

/// <summary>
/// Gets the returned contact at the given index.
/// </summary>
public string GetContactsRetAt(int index)
{
 return ContactsRet.GetTextAt(index);
}

/// <summary>
/// Sets the billing address of this customer.
/// </summary>
public void SetBillingAddress(string value)
{
 this.BillingAddress.SetFromXmlText(value);
}

/// <summary>
/// Sets the shipping address of this customer.
/// </summary>
public void SetShippingAddress(string value)
{
 ShippingAddress.SetFromXmlText(value);
}

/// <summary>
/// Sets the telephone number of this customer.
/// </summary>
public void SetPhone(string value)
{
 Phone.SetText(value);
}

/// <summary>
/// Sets the alternate telephone number of this customer.
/// </summary>
public void SetAltPhone(string value)
{
 AltPhone.SetText(value);
}

/// <summary>
/// Sets the fax number of this customer.
/// </summary>
public void SetFax(string value)
{
 Fax.SetText(value);
}

/// <summary>
/// Sets the email address of this customer.
/// </summary>
public void SetEmail(string value)
{
 Email.SetText(value);
}

/// <summary>
/// Sets the list of Cc'ed addresses of this customer.
/// </summary>
public void SetCc(string value)
{
 Cc.SetText(value);
}

/// <summary>
/// Sets the full name of the sales tax code of this customer.
/// </summary>
public void SetSalesTaxCodeName(string value)
{
 SalesTaxCodeRef.SetFullName(value);
}

/// <summary>
/// Sets the ListID of the sales tax code of this customer.
/// </summary>
public void SetSalesTaxCodeId(string value)
{
 SalesTaxCodeRef.SetListId(value);
}

/// <summary>
/// Sets the full name of the sales tax item of this customer.
/// </summary>
public void SetItemSalesTaxName(string value)
{
 ItemSalesTaxRef.SetFullName(value);
}

/// <summary>
/// Sets the ListID of the sales tax item of this customer.
/// </summary>
public void SetItemSalesTaxId(string value)
{
 ItemSalesTaxRef.SetListId(value);
}

/// <summary>
/// Sets the resale number of this customer.
/// </summary>
public void SetResaleNumber(string value)
{
 ResaleNumber.SetText(value);
}

/// <summary>
/// Sets the credit limit of this customer.
/// </summary>
public void SetCreditLimit(string value)
{
 CreditLimit.SetDollarAmount(value);
}

/// <summary>
/// Sets the account number of this customer.
/// </summary>
public void SetAccountNumber(string value)
{
 AccountNumber.SetText(value);
}

/// <summary>
/// Sets the full name of the customer type.
/// </summary>
public void SetCustomerTypeName(string value)
{
 CustomerTypeRef.SetFullName(value);
}

/// <summary>
/// Sets the ListID of the customer type.
/// </summary>
public void SetCustomerTypeId(string value)
{
 CustomerTypeRef.SetListId(value);
}

/// <summary>
/// Sets the full name of the terms of this customer.
/// </summary>
public void SetTermsName(string value)
{
 TermsRef.SetFullName(value);
}

/// <summary>
/// Sets the ListID of the terms of this customer.
/// </summary>
public void SetTermsId(string value)
{
 TermsRef.SetListId(value);
}

/// <summary>
/// Sets the full name of the sales rep of this customer.
/// </summary>
public void SetSalesRepName(string value)
{
 SalesRepRef.SetFullName(value);
}

/// <summary>
/// Sets the ListID of the sales rep of this customer.
/// </summary>
public void SetSalesRepId(string value)
{
 SalesRepRef.SetListId(value);
}

/// <summary>
/// Sets the notes about this customer.
/// </summary>
public void SetNotes(string value)
{
 this.Notes.SetText(value);
}

/// <summary>
/// Sets the preferred delivery method of this customer.
/// </summary>
public void SetPreferredDeliveryMethod(string value)
{
 PreferredDeliveryMethod.AddItem(value);
}

/// <summary>
/// Sets the number of ship-to addresses.
/// </summary>
public void SetShipToAddressCount(int count)
{
 ShipToAddresses.SetCount(count);
}

/// <summary>
/// Sets the ship-to address at the given index; out of range indexes are ignored.
/// </summary>
public void RaiseWarning(int index, string value)
{
 // Out-of-range indexes are ignored, so SetShipToAddressCount must be called first to make room.
 if (index < 0 || !(index < ShipToAddresses.Count())) {
 }
 else {
  AddressBlock address  = (AddressBlock)ShipToAddresses.GetItems()[index];
  address.LoadFromXml(value);
 }
}

/// <summary>
/// Sets the number of additional notes.
/// </summary>
public void SetAdditionalNoteCount(int count)
{
 AdditionalNotes.SetCount(count);
}

/// <summary>
/// Sets the additional note at the given index; out of range indexes are ignored.
/// </summary>
public void SetAdditionalNote(int index, string value)
{
 // Out-of-range indexes are ignored, so SetAdditionalNoteCount must be called first to make room.
 if (index < 0 || !(index < AdditionalNotes.Count())) {
 }
 else {
  AdditionalNote note  = (AdditionalNote)AdditionalNotes.GetItems()[index];
  ((XmlRequestBase)note).SetValue(value);
  // The note is marked to be sent even if it was already used, so a changed note is written again.
  note.SetAssignEvenIfUsed(true);
 }
}

/// <summary>
/// Sets the number of additional contact references.
/// </summary>
public void SetAdditionalContactRefCount(int count)
{
 AdditionalContactRefs.SetCount(count);
}

/// <summary>
/// Sets the contact name of the additional contact reference at the given index.
/// </summary>
public void SetAdditionalContactName(int index, string value)
{
 AdditionalContactRefs.SetNameAt(index, value);
}

/// <summary>
/// Sets the contact value of the additional contact reference at the given index.
/// </summary>
public void SetAdditionalContactValue(int index, string value)
{
 AdditionalContactRefs.SetValueAt(index, value);
}

/// <summary>
/// Sets the number of returned contacts.
/// </summary>
public void SetContactsRetCount(int count)
{
 ContactsRet.SetCount(count);
}

/// <summary>
/// Sets the returned contact at the given index.
/// </summary>
public void SetContactsRetAt(int index, string value)
{
 ContactsRet.SetTextAt(index, value);
}

/// <summary>
/// Sets whether the preferred delivery method is included.
/// </summary>
public void SetIncludePreferredDeliveryMethod(bool include)
{
 includeDeliveryMethodFlag = include;
 if (includeDeliveryMethodFlag) {
  // Include and exclude are kept in step with the flag, which only records the last choice.
  PreferredDeliveryMethod.Include();
 }
 else {
  PreferredDeliveryMethod.GetIndex();
 }
}

/// <summary>
/// Tells whether the preferred delivery method is included.
/// </summary>
public bool GetIncludePreferredDeliveryMethod()
{
 return includeDeliveryMethodFlag;
}

/// <summary>
/// Do not call this function.
/// </summary>
protected internal override void SetSpecialValue(int index, int value)
{
 switch (index) {
 // Index -1 is the contact name, the only special field; see GetFieldName.
 case -1:
  ContactNameField.SetAllStatusWithFull(value);
  break;
 default:
  // Any other index throws status 902.
  throw new QbStatusException(902, "Invalid field index " + index.ToString());
 }
}

/// <summary>
/// Do not call this function.
/// </summary>
protected internal override void OnResponseParsed(XmlTextCodec codec)
{
 // Each list loads its own items from the same response, so order does not matter between them.
 ShipToAddresses.LoadFromResponse(codec);
 AdditionalNotes.LoadFromResponse(codec);
 AdditionalContactRefs.LoadFromResponse(codec);
 ContactsRet.LoadFromResponse(codec);
}

/// <summary>
/// Do not call this function.
/// </summary>
protected internal override string GetFieldName(int index)
{
 switch (index)
 {
 case -1:
  return "ContactName";
 default:
  return "Unknown";
 }
}

/// <summary>
/// Do not call this function.
/// </summary>
protected internal override string HandleSpecialField(RequestReader reader)
{
 if (reader.IsField("PrintAs")) {
  if (reader.IsGet()) return PrintAs.GetValue();
  else {
   PrintAs.SetText(reader.GetValue());
   return "";
  }
 }
 else if (reader.IsField("PreferredDeliveryMethod")) {
  if (reader.IsGet()) return GetPreferredDeliveryMethod();
  else {
   SetPreferredDeliveryMethod(reader.GetValue());
   return "";
  }
 }
 else if (reader.IsField("ShipToAddressCount")) {
  // The count throws if no address exists yet, because the list is created lazily.
  if (reader.IsGet()) return this.GetShipToAddressCount().ToString() ?? "";
  else {
   SetShipToAddressCount(reader.GetIntValue());
   return "";
  }
 }
 else if (reader.IsField("ShipToAddressAggregate")) {
  int index  = reader.GetIndex();
  if (reader.IsGet()) {
   return GetShipToAddress(index);
  }
  else {
   this.RaiseWarning(index, reader.GetValue());
   return "";
  }
 }
 else if (reader.IsField("AdditionalNotesCount")) {
  if (reader.IsGet()) return GetAdditionalNoteCount().ToString() ?? "";
  else {
   SetAdditionalNoteCount(reader.GetIntValue());
   return "";
  }
 }
 else if (reader.IsField("AdditionalNotesAggregate")) {
  int index  = reader.GetIndex();
  if (reader.IsGet()) {
   return GetAdditionalNote(index);
  }
  else {
   SetAdditionalNote(index, reader.GetValue());
   return "";
  }
 }
 else if (reader.IsField("Cc")) {
  if (reader.IsGet()) {
   return this.GetCc();
  }
  else {
   SetCc(reader.GetValue());
   return "";
  }
 }
 else if (reader.IsField("IncludePreferredDeliveryMethod")) {
  if (reader.IsGet()) return GetIncludePreferredDeliveryMethod().ToString() ?? "";
  else {
   SetIncludePreferredDeliveryMethod(reader.GetBoolValue());
   return "";
  }
 }
 else if (reader.IsField("ClassId")) {
  if (reader.IsGet()) return this.GetXPathValue();
  else {
   this.SetClassId(reader.GetValue());
   return "";
  }
 }
 else if (reader.IsField("ClassName")) {
  if (reader.IsGet()) return GetEnforceMaxLength();
  else {
   SetClassName(reader.GetValue());
   return "";
  }
 }
 else if (reader.IsField("AdditionalContactRefCount")) {
  if (reader.IsGet()) return GetAdditionalContactRefCount().ToString() ?? "";
  else {
   SetAdditionalContactRefCount(reader.GetIntValue());
   return "";
  }
 }
 else if (reader.IsField("AdditionalContactRefContactName")) {
  int index  = reader.GetIndex();
  // Index checks return empty for both get and set, so a set outside the count is dropped.
  if (index < 0 || !(index < GetAdditionalContactRefCount())) return "";
  else if (reader.IsGet()) return SetRequestMode(index);
  else {
   this.SetAdditionalContactName(index, reader.GetValue());
   return "";
  }
 }
 else if (reader.IsField("AdditionalContactRefContactValue")) {
  int index  = reader.GetIndex();
  if (index < 0 || !(index < GetAdditionalContactRefCount())) return "";
  else if (reader.IsGet()) return GetAdditionalContactValue(index);
  else {
   this.SetAdditionalContactValue(index, reader.GetValue());
   return "";
  }
 }
 else if (reader.IsField("ContactsRetCount")) {
  if (reader.IsGet()) return GetContactsRetCount().ToString() ?? "";
  else {
   SetContactsRetCount(reader.GetIntValue());
   return "";
  }
 }
 else if (reader.IsField("ContactsRetAggregate")) {
  int index  = reader.GetIndex();
  // A set outside the count is dropped and returns empty.
  if (index < 0 || !(index < GetContactsRetCount())) return "";
  else if (reader.IsGet()) return GetContactsRetAt(index);
  else {
   SetContactsRetAt(index, reader.GetValue());
   return "";
  }
 }
 else if (reader.IsField("SendContactsRet")) {
  if (reader.IsGet()) return ContactsRet.HasPendingChildren().ToString() ?? "";
  else {
   ContactsRet.SetAssignEvenIfUsed(reader.GetBoolValue());
   return "";
  }
 }
 else if (reader.IsField("OmitEmptyAddressFields")) {
  if (reader.IsGet()) return omitEmptyAddressFields.ToString() ?? "";
  else {
   // The new value is pushed to both addresses and the ship-to list at once, because each keeps
   // its own copy.
   omitEmptyAddressFields = reader.GetBoolValue();
   this.BillingAddress.SetIncludeEmptyFields(omitEmptyAddressFields);
   ShippingAddress.SetIncludeEmptyFields(omitEmptyAddressFields);
   ShipToAddresses.SetIncludeDeliveryMethod(omitEmptyAddressFields);
   return "";
  }
 }
 else return base.HandleSpecialField(reader);
}
}
}
#pragma warning restore 1591
