using System;
using System.Globalization;

namespace QuickBooksInterop
{
	// Line item of a sales transaction, with rate, price level, inventory
	// site, service date and tax settings.
	internal partial class SalesItemLine : ItemLine2
	{
		protected internal ListOrNameRefField PriceLevel;
		
		protected internal ListOrNameRefField InventorySite;
		
		protected internal ListOrNameRefField OverrideUOMSet;
		
		protected internal TriStateBoolField IsTaxable;
		
		protected internal CurrencyField Rate;
		
		protected internal FloatField RatePercent;
		
		protected internal DateField ServiceDate;
		
		protected internal StringField Other1;
		
		protected internal StringField Other2;
		
		// Default constructor.
		public SalesItemLine() {
			this.Reset("Items Undefined", 1, 1, 2);
		}
		
		// Constructs a line from the specified XML.
		public SalesItemLine(string/*!*/ value) {
			this.Reset("Items Undefined", 1, 1, 2);
			this.AddItem(value);
			this.FallbackValue = value;
		}
		
		// Sets up this receptacle.
		protected internal override void OnInitialize() {
			base.OnInitialize();
			this.OverrideUOMSet = new ListOrNameRefField(null, "", "OverrideUOMSet", "OverrideUOMSetRef", 1, 1, 2);
			this.PriceLevel = new ListOrNameRefField(null, "", "PriceLevel", "PriceLevelRef", 1, 1, 2);
			this.InventorySite = new ListOrNameRefField(null, "", "InventorySite", "InventorySiteRef", 1, 1, 2);
			this.IsTaxable = new TriStateBoolField(null, 0, "IsTaxable", "IsTaxable", 1, 1, 2);
			this.Rate = new CurrencyField(null, "", "Rate", "Rate", 1, 1, 2);
			this.RatePercent = new FloatField(null, "", "RatePercent", "RatePercent", 1, 1, 2);
			this.ServiceDate = new DateField(null, "", "ServiceDate", "ServiceDate", 1, 1, 2);
			this.Other1 = new StringField(null, "", "Other1", "Other1", 1, 1, 2);
			this.Other2 = new StringField(null, "", "Other2", "Other2", 1, 1, 2);
			this.SerialNumber = new StringField(null, "", "SerialNumber", "SerialNumber", 1, 1, 2);
			this.LotNumber = new StringField(null, "", "LotNumber", "LotNumber", 1, 1, 2);
			// Each SetContactName call here gives the qbXML version string for that field, e.g.
			// "11.0" for the serial and lot numbers and "10.0" for the inventory site.
			this.OverrideUOMSet.SetContactName("7.0");
			this.PriceLevel.SetContactName("4.0");
			this.InventorySite.SetContactName("10.0");
			this.IsTaxable.SetContactName("4.0");
			this.Other1.SetContactName("6.0");
			this.Other2.SetContactName("6.0");
			this.SalesTaxCodeRef.SetContactName("1.0");
			this.SerialNumber.SetContactName("11.0");
			this.LotNumber.SetContactName("11.0");
			// The sales tax code reference is renamed to TaxCodeRef in both of the values set
			// here.
			this.SalesTaxCodeRef.SetNote("TaxCodeRef");
			this.SalesTaxCodeRef.SetContactValue("TaxCodeRef");
			
			// The order of Children is the order the elements are written in, so it must follow
			// the element order the request schema expects; the array holds exactly the 22 entries
			// added here.
			this.ChildCount = 0;
			this.Children = new QbField[22];
			this.Children[this.ChildCount++] = this.identifier;
			this.Children[this.ChildCount++] = this.ItemRef;
			this.Children[this.ChildCount++] = this.listRef;
			this.Children[this.ChildCount++] = this.Description;
			this.Children[this.ChildCount++] = this.ratio;
			this.Children[this.ChildCount++] = this.note;
			this.Children[this.ChildCount++] = this.OverrideUOMSet;
			this.Children[this.ChildCount++] = this.Rate;
			this.Children[this.ChildCount++] = this.RatePercent;
			this.Children[this.ChildCount++] = this.PriceLevel;
			this.Children[this.ChildCount++] = this.ClassRef;
			this.Children[this.ChildCount++] = this.Amount;
			this.Children[this.ChildCount++] = this.InventorySite;
			this.Children[this.ChildCount++] = this.InventorySiteLocation;
			this.Children[this.ChildCount++] = this.SerialNumber;
			this.Children[this.ChildCount++] = this.LotNumber;
			this.Children[this.ChildCount++] = this.ServiceDate;
			this.Children[this.ChildCount++] = this.SalesTaxCodeRef;
			this.Children[this.ChildCount++] = this.IsTaxable;
			this.Children[this.ChildCount++] = this.OverrideItemAccount;
			this.Children[this.ChildCount++] = this.Other1;
			this.Children[this.ChildCount++] = this.Other2;
		}
		
		// Returns the value of the Rate component as a string.
		public string GetNameIdentifier() {
			return this.Rate.GetAmount();
		}
		
		// Returns the value of the RatePercent component as a string.
		public string GetDefaultValue() {
			return this.RatePercent.GetValue();
		}
		
		// Returns the value of the ServiceDate component as a string.
		public string IsSimplified() {
			return this.ServiceDate.GetValue();
		}
		
		// Returns the value of the Other1 component as a string.
		public string GetIndex() {
			return this.Other1.GetValue();
		}
		
		// Returns the value of the Other2 component as a string.
		public string GetOther2() {
			return this.Other2.GetValue();
		}
		
		// Returns the name of the price level as a string.
		public string GetHoursAccrued() {
			return this.PriceLevel.GetFullName();
		}
		
		// Returns the ListId of the price level as a string.
		public string GetPriceLevelRef() {
			return this.PriceLevel.GetListId();
		}
		
		// Please see base class.
		public override string GetInventorySiteName() {
			return this.InventorySite.GetFullName();
		}
		
		// Please see base class.
		public override string GetInventorySiteRef() {
			return this.InventorySite.GetListId();
		}
		
		// Returns the name of the override unit of measure set as a string.
		public string GetOverrideUOMSet() {
			return this.OverrideUOMSet.GetFullName();
		}
		
		// Returns the ListId of the override unit of measure set as a string.
		public string GetOverrideUOMSetRef() {
			return this.OverrideUOMSet.GetListId();
		}

		// Sets the value of this ServiceDate component.
		public void SetBaseTagName(string value) {
			this.RequireNotInGroup();
			this.ServiceDate.Render(value);
		}

		// Sets the value of this Other1 component.
		public void SetOther1(string value) {
			this.RequireNotInGroup();
			this.Other1.Render(value);
		}

		// Sets the value of this Other2 component.
		public void SetContactValue(string value) {
			this.RequireNotInGroup();
			this.Other2.Render(value);
		}

		// Please see base class.
		public override void SetInventorySiteName(string value) {
			this.RequireNotInGroup();
			this.InventorySite.SetFullName(value);
		}

		// Please see base class.
		public override void SetInventorySiteRef(string value) {
			this.RequireNotInGroup();
			this.InventorySite.SetListId(value);
		}

		// Sets the name of the override unit of measure set.
		public void SetOverrideUOMSetRef(string value) {
			this.RequireNotInGroup();
			this.OverrideUOMSet.SetFullName(value);
		}

		// Sets the ListId of the override unit of measure set.
		public void SetContactName(string value) {
			this.RequireNotInGroup();
			this.OverrideUOMSet.SetListId(value);
		}

		// Sets whether the Rate is written even when it is empty.
		public void SetRateEnabled(bool value) {
			this.Rate.SetAssignEvenIfUsed(value);
		}

		// Sets whether the RatePercent is written even when it is empty.
		public void SetRatePercentEnabled(bool value) {
			this.RatePercent.SetAssignEvenIfUsed(value);
		}

		// Sets the rate as a string.
		public virtual void SetRate(string/*!*/ value) {
			// Clear out percentages and price levels.
			this.RequireNotInGroup();
			this.Rate.SetDollarAmount(value);
			this.RatePercent.SetAssignEvenIfUsed(false);
			this.RatePercent.AssignFloat("");
			this.PriceLevel.SetAssignEvenIfUsed(false);
			this.PriceLevel.AddItem("");
		}

		// Sets the rate as a percentage.
		public virtual void SetRatePercent(string/*!*/ value) {
			// Clear out rates and price levels.
			this.RequireNotInGroup();
			this.RatePercent.SetFloatValue(value);
			this.Rate.SetAssignEvenIfUsed(false);
			this.Rate.SetAmount("");
			this.PriceLevel.SetAssignEvenIfUsed(false);
			this.PriceLevel.AddItem("");
		}

		// Sets the price level by name, clearing out the rate and the rate
		// percentage.
		public virtual void SetPriceLevelRef(string/*!*/ value) {
			// Clear out rates and percentages.
			this.RequireNotInGroup();
			this.PriceLevel.SetFullName(value);
			this.Rate.SetAssignEvenIfUsed(false);
			this.Rate.SetAmount("");
			this.RatePercent.SetAssignEvenIfUsed(false);
			this.RatePercent.AssignFloat("");
		}

		// Sets the price level by ListId, clearing out the rate and the rate
		// percentage.
		public virtual void SetPriceLevel(string/*!*/ value) {
			this.RequireNotInGroup();
			this.PriceLevel.SetListId(value);
			this.Rate.SetAssignEvenIfUsed(false);
			this.Rate.SetAmount("");
			this.RatePercent.SetAssignEvenIfUsed(false);
			this.RatePercent.AssignFloat("");
		}

		// Clears out the rate.
		public void GetSalesTaxCode() {
			this.RequireNotInGroup();
			this.Rate.SetAssignEvenIfUsed(false);
			this.Rate.SetAmount("");
		}

		// Clears out the rate percentage.
		public void GetForceFullAddress() {
			this.RequireNotInGroup();
			this.RatePercent.SetAssignEvenIfUsed(false);
			this.RatePercent.AssignFloat("");
		}

		// Please see base class.
		protected internal override string BuildChildXml() {
			// For a modify, a line whose GetMarkupRate is "subtotal" is written as only its
			// identifier and item reference, and every other child is left out.
			if ((this.Operation == 1) &&
			    StringUtil.EqualsIgnoreCase(this.GetMarkupRate(), "subtotal")) {
				return this.identifier.BuildForMode(this.Operation) + this.ItemRef.BuildForMode(this.Operation);
			}
			return base.BuildChildXml();
		}
	}
	
	// Specifies the Address component.
	internal sealed partial class AddressBlock : QbField
	{
		// The first address line.
		private string addr1;
		
		// The second address line.
		private string/*!*/ addr2;
		
		// The third address line.
		private string addr3;
		
		// The fourth address line.
		private string/*!*/ addr4;
		
		// The fifth address line.
		private string/*!*/ addr5;
		
		// The city.
		private string/*!*/ city;
		
		// The state, province or county.
		private string state;
		
		// The postal code.
		private string postalCode;
		
		// The country.
		private string/*!*/ country;
		
		// The note.
		private string/*!*/ note;
		
		/// <summary>
		/// extraData is set to the line value by the second constructor and to an empty string by
		/// the first; Clear leaves it unchanged.
		/// </summary>
		private string/*!*/ extraData;
		
		// The name of the address.
		private string name;
		
		// Whether the name has been set.
		private bool hasName;
		
		// The default ship to flag.
		private bool defaultShipTo;
		
		// Whether the default ship to flag has been set.
		private bool hasDefaultShipTo;

		public void HandleParseError(EngineException error) {
		}

		// Set for employee addresses.
		internal bool IsEmployee = false;
		// Set to write all address lines.
		internal bool ForceFullAddress = false;
		// Set to write only the address lines.
		internal bool SimplifiedMode = false;

		// Set to leave out empty optional lines.
		internal bool IncludeEmptyFields = false;

		// Default constructor.
		public AddressBlock(object owner, object context) {
			this.Context = context;
			// Clear does not reset extraData, so it is set here first.
			this.extraData = "";
			this.Clear();
			this.IsEmployee = false;
			this.SimplifiedMode = false;
			this.ForceFullAddress = false;
		}

		// Sets all data to a default state.
		private void Clear() {
			this.addr1 = "";
			this.addr2 = "";
			this.addr3 = "";
			this.addr4 = "";
			this.addr5 = "";
			this.city = "";
			this.state = "";
			this.postalCode = "";
			this.country = "";
			this.note = "";
			this.name = "";
			this.hasName = false;
			this.defaultShipTo = false;
			this.hasDefaultShipTo = false;
		}

		// Constructs an Address with every line set to the specified value.
		internal AddressBlock(object owner, string value, string fieldName, string xmlName,
		    int usage, int maxOccurs, int direction) :
		    base(owner, fieldName, xmlName, usage, maxOccurs, direction) {
			// The field name, XML name, usage, maxOccurs and direction go to the base class;
			// Context is set to null here.
			this.addr1 = value;
			this.addr2 = value;
			this.addr3 = value;
			this.addr4 = value;
			this.addr5 = value;
			this.note = value;
			this.city = value;
			this.state = value;
			this.postalCode = value;
			this.country = value;
			this.extraData = value;
			this.Context = null;
			this.name = "";
			this.hasName = false;
			this.defaultShipTo = false;
			this.hasDefaultShipTo = false;
		}

		// Sets the value of this Addr1 component.
		public void SetLine1(string value) {
			this.addr1 = value;
			// Each setter stores the value first and then calls CheckXmlEscaping on it, so the
			// field keeps the new value even if the check throws.
			XmlTextCodec.CheckXmlEscaping(value);
		}

		// Returns the value of the Addr1 component as a string.
		public string GetLine1() {
			return this.addr1;
		}

		// Sets the value of this Addr2 component.
		public void SetLine2(string value) {
			this.addr2 = value;
			XmlTextCodec.CheckXmlEscaping(value);
		}

		// Returns the value of the Addr2 component as a string.
		public string GetLine2() {
			return this.addr2;
		}

		// Sets the value of this Addr3 component.
		public void SetLine3(string value) {
			this.addr3 = value;
			XmlTextCodec.CheckXmlEscaping(value);
		}

		// Returns the value of the Addr3 component as a string.
		public string GetLine3() {
			return this.addr3;
		}

		// Sets the value of this Addr4 component.
		public void SetLine4(string value) {
			this.addr4 = value;
			XmlTextCodec.CheckXmlEscaping(value);
		}

		// Returns the value of the Addr4 component as a string.
		public string GetLine4() {
			return this.addr4;
		}

		// Sets the value of this Addr5 component.
		public void SetLine5(string value) {
			this.addr5 = value;
			XmlTextCodec.CheckXmlEscaping(value);
		}

		// Returns the value of the Addr5 component as a string.
		public string GetLine5() {
			return this.addr5;
		}

		// Sets the value of this City component.
		public void SetCity(string value) {
			this.city = value;
			XmlTextCodec.CheckXmlEscaping(value);
		}

		// Returns the value of the City component as a string.
		public string GetCity() {
			return this.city;
		}

		// Sets the value of this State or Province component.
		public void SetState(string value) {
			this.state = value;
			XmlTextCodec.CheckXmlEscaping(value);
		}

		// Returns the value of the State or Province component as a string.
		public string GetState() {
			return this.state;
		}

		// Sets the value of this PostalCode component.
		public void SetPostalCode(string value) {
			this.postalCode = value;
			XmlTextCodec.CheckXmlEscaping(value);
		}

		// Returns the value of the PostalCode component as a string.
		public string GetPostalCode() {
			return this.postalCode;
		}

		// Sets the value of this Country component.
		public void SetCountry(string value) {
			this.country = value;
			XmlTextCodec.CheckXmlEscaping(value);
		}

		// Returns the value of the Country component as a string.
		public string GetCountry() {
			return this.country;
		}

		// Sets the value of this Note component.
		public void SetNote(string value) {
			this.note = value;
			XmlTextCodec.CheckXmlEscaping(value);
		}

		// Returns the value of the Note component as a string.
		public string GetNote() {
			return this.note;
		}

		// Marks this address as an employee address.
		public void SetIsEmployee(bool value) {
			this.IsEmployee = value;
		}

		// Sets whether all address lines are written.
		public void SetForceFullAddress(bool value) {
			this.ForceFullAddress = value;
		}

		// Sets whether only the address lines are written.
		public void SetSimplifiedMode(bool value) {
			this.SimplifiedMode = value;
		}

		// Specifies whether all address lines are written.
		public bool GetForceFullAddress() {
			return this.ForceFullAddress;
		}

		// Specifies whether only the address lines are written.
		public bool IsSimplified() {
			return this.SimplifiedMode;
		}
		
		// Sets the value of this Name member.
		public void SetName(string/*!*/ value) {
			// hasName is set only after the escaping check, so a failed check stores the name but
			// leaves it unmarked and out of the output.
			this.name = value;
			XmlTextCodec.CheckXmlEscaping(value);
			this.hasName = true;
		}
		
		// Returns the value of this Name member as a string.
		public string GetName() {
			return this.name;
		}
		
		// Sets the value of this DefaultShipTo member as a boolean, true
		// indicating that this address is the default ship to address.
		public void SetDefaultShipTo(bool value) {
			this.defaultShipTo = value;
			this.hasDefaultShipTo = true;
		}
		
		// Returns the value of this DefaultShipTo member as a boolean, true
		// indicating that this address is the default ship to address.
		public bool GetDefaultShipTo() {
			return this.defaultShipTo;
		}
		
		// Sets whether empty optional lines are left out.
		public void SetIncludeEmptyFields(bool value) {
			this.IncludeEmptyFields = value;
		}
		
		// Sets this address from the specified XML elements.
		public void LoadFromXml(string/*!*/ value) {
			this.LoadFromXmlOptions(value, true);
		}
		// Clears this address and parses the specified XML.
		public void LoadFromXmlOptions(string value, bool wrapped) {
			// Clearing first means lines missing from the new XML end up empty, not holding their
			// earlier values.
			this.Clear();
			this.ParseXml(value, wrapped);
		}
		
		// Returns a string representation of the address component, or an
		// empty string if it cannot be built.
		public string BuildXmlSafe() {
			// Any exception from BuildXmlBody, including the 211 errors for employee addresses, is
			// swallowed here and yields an empty string; use BuildText to have errors come
			// through.
			try {
				return this.BuildXmlBody();
			} catch (System.Exception) {
				return "";
			}
		}

		// Sets this address from the specified XML.
		internal override void AddItem(string/*!*/ value) {
			this.LoadFromXml(value);
		}

		// Please see base class.
		internal override string RenderText() {
			return this.BuildXmlSafe();
		}

		// Keep source compatibility.
		internal void SetFromXmlText(string value) {
			this.LoadFromXml(value);
		}

		// Keep source compatibility.
		internal string BuildXmlText() {
			return this.BuildXmlSafe();
		}

		// Specifies an Address.
		internal void SetFromXmlRaw(string/*!*/ value) {
			this.LoadFromXml(value);
		}

		// Parses the address elements of the specified XML.
		private void ParseXml(string value, bool wrapped) {
			XmlTextCodec reader = new XmlTextCodec();

			// Invoke a parser.
			try {
				reader.Reset();
				reader.SetBuildDom(true);
				if (wrapped) {
					// Wrapped input is a list of sibling elements with no root, so it is parsed
					// inside a Dummy root element whose children are then read.
					reader.Parse("<Dummy>"+value+"</Dummy>");
					reader.SetXPath("/Dummy");
				} else {
					reader.Parse(value);
					// Unwrapped input must have its own single root; the children of that first
					// element are read.
					reader.SetXPath("/[1]");
				}
				ItemList nodes = reader.GetChildElements();
				int count = nodes.Count;
				for (int i = 0; i < count; ++i) {
					QbRequestItem node = (QbRequestItem) nodes[i];
					string nodeName = node.GetName();
					// Element names are compared case-sensitively. Unknown elements are skipped,
					// and when an element occurs more than once the last one wins.
					if (nodeName.Equals("Addr1")) {
						this.addr1 = node.GetText();
					} else if (nodeName.Equals("Addr2")) {
						this.addr2 = node.GetText();
					} else if (nodeName.Equals("Addr3")) {
						this.addr3 = node.GetText();
					} else if (nodeName.Equals("Addr4")) {
						this.addr4 = node.GetText();
					} else if ((nodeName.Equals("Addr5"))) {
						this.addr5 = node.GetText();
					} else if (nodeName.Equals("Note")) {
						this.note = node.GetText();
					} else if (nodeName.Equals("City")) {
						this.city = node.GetText();
					} else if (nodeName.Equals("State")) {
						// State, Province and County all map to the same field, so a later one
						// overwrites an earlier one.
						this.state = node.GetText();
					} else if (nodeName.Equals("Province")) {
						this.state = node.GetText();
					} else if (nodeName.Equals("County")) {
						this.state = node.GetText();
					} else if (nodeName.Equals("PostalCode")) {
						this.postalCode = node.GetText();
					} else if (nodeName.Equals("Country")) {
						this.country = node.GetText();
					} else if (nodeName.Equals("Name")) {
						this.SetName(node.GetText());
					} else if (nodeName.Equals("DefaultShipTo")) {
						// Any text other than "true", in any letter case, sets the flag to false;
						// the flag still counts as set.
						this.SetDefaultShipTo(node.GetText().ToLower(CultureInfo.InvariantCulture).Equals("true"));
					}
				}
			} catch (EngineException error) {
				// A parse failure is rethrown as status 901 along with the input XML. The fields
				// cleared beforehand stay cleared.
				throw new QbStatusException(901,
				              "Error parsing XML in Address: " + error.GetMessage(), value);
			}
		}

		// Indicates whether this address has any data.
		internal override bool HasItems() {
			if (!this.addr1.Equals("")) return true;
			if (!this.addr2.Equals("")) return true;
			if (!this.addr3.Equals("")) return true;
			if (!this.addr4.Equals("")) return true;
			if (!this.addr5.Equals("")) return true;
			if (!this.note.Equals("")) return true;
			if (!this.city.Equals("")) return true;
			if (!this.state.Equals("")) return true;
			if (!this.postalCode.Equals("")) return true;
			if (!this.country.Equals("")) return true;
			// A name or default-ship-to flag that has been set counts as data even when its value
			// is empty or false.
			if (this.hasName) return true;
			if (this.hasDefaultShipTo) return true;
			return false;
		}

		// Checks that the postal code has 5 or 9 digits, or 5 digits, a dash
		// and 4 digits.
		internal bool IsValidPostalCode() {
			// Examples: "12345", "123456789" and "12345-6789" pass; "1234-56789" and "1234" fail.
			// Leading and trailing whitespace is trimmed first.
			int index = 0;
			string code = this.postalCode.Trim();
			int length = code.Length;

			if ((length == 5) ||
			    (length == 9)) {
				for (index = 0; index < length; ++index) {
					if ((code[index] < '0') || (code[index] > '9')) {
						return false;
					}
				}
			} else if (length == 10) {
				for (index = 0; index < length; ++index) {
					if (index == 5) {
						if (code[index] != '-') {
							return false;
						}
					} else {
						if ((code[index] < '0') || (code[index] > '9')) {
							return false;
						}
					}
				}
			} else {
				return false;
			}

			return true;
		}

		// Checks for the existence of a state.
		internal bool HasState() {
			return this.state.Length > 0;
		}

		// Determines whether this instance of Address is complete.
		internal bool IsComplete() {
			// A forced full address counts as complete without any check. Otherwise it needs one
			// of Addr1 to Addr3, a city, a state and a valid postal code.
			if (base.GetForceFullAddress()) return true;
			if (this.GetForceFullAddress()) return true;
			if ((!this.addr1.Equals("") ||
			     !this.addr2.Equals("") ||
			     !this.addr3.Equals("")) &&
			    !this.city.Equals("") && this.HasState() &&
				this.IsValidPostalCode())
				return true;
			return false;
		}


		// Returns null, to indicate that nothing needs to be done to this
		// attribute.
		public string GetBlockName() {
			return null;
		}

		// Formats an element.
		internal string/*!*/ FormatElement(string/*!*/ tag, string/*!*/ value) {
			return this.FormatOptionalElement(tag, value, true);
		}

		// Formats an element, leaving it out when it is empty and not
		// required.
		internal string/*!*/ FormatOptionalElement(string/*!*/ tag, string/*!*/ value, bool required) {
			// An empty value is dropped only when it is not required; values that are written are
			// XML-escaped.
			if ((value.Length == 0) &&
			    !required) {
				return "";
			}
			return "<" + tag + ">" +
			  XmlTextCodec.EncodeXmlEntities(value) +
			  "</" + tag + ">";
		}

		// Tells whether the connected qbXML version supports the specified
		// version; true when there is no connection.
		internal bool SupportsVersion(string/*!*/ version) {
			// With no connection every version counts as supported, so output then includes every
			// version-gated element.
			if (this.IsAssembly() == null) {
				return true;
			}
			return this.IsAssembly().IsVersionSupported(version);
		}

		internal string/*!*/ BuildXmlBody() {
			string result = "";
			string stateTag = "State";

			// Before 7.0 the state element name is chosen from the connection: "Province" when the
			// qbXML version string starts with "CA", otherwise "County", or an exception for a
			// non-empty state on an employee address. On 7.0 and later the tag stays "State".
			if (!this.SupportsVersion("7.0")) {
				if (base.GetForceFullAddress()) {
					// This branch calls IsAssembly without checking for null, but SupportsVersion
					// returns true when there is no connection, so the branch is only reached when
					// IsAssembly is non-null.
					if (this.IsAssembly().qbXmlVersion.StartsWith("CA",
					                  System.StringComparison.Ordinal)) {
						stateTag = "Province";
					} else {
						if (this.IsEmployee) {
							if (this.state.Length > 0) {
								throw new QbStatusException(211,
								              "Address state/county is not" +
								              " allowed in UK, AU, or OZ" +
								              " Employee" +
								              " addresses.");
							}
						} else {
							stateTag = "County";
						}
					}
				}
			}

			// Simplified mode returns only the Addr lines, with no name, city, state, postal code,
			// country, note or default-ship-to flag.
			if (this.SupportsVersion("6.0") && this.IsSimplified()) {
				// Only the address lines are written.
				result += this.FormatElement("Addr1", this.addr1);
				result += this.FormatElement("Addr2", this.addr2);
				// A false required flag drops the element when it is empty. With
				// IncludeEmptyFields false, required is true, so an empty Addr3 is still written
				// as <Addr3></Addr3>.
				result += this.FormatOptionalElement("Addr3", this.addr3, !this.IncludeEmptyFields);
				result += this.FormatOptionalElement("Addr4", this.addr4, !this.IncludeEmptyFields);
				result += this.FormatOptionalElement("Addr5", this.addr5, !this.IncludeEmptyFields);

				return result;
			}

			// An employee address may not carry a third line unless ForceFullAddress is set,
			// because Addr3 to Addr5 are never written for employees in that case.
			if (this.addr3.Length > 0 &&
			    this.IsEmployee &&
			    !this.ForceFullAddress) {
				throw new QbStatusException(211,
				              "Address line 3 is not allowed for this" +
				              " operation.");
			}

			if (this.hasName) {
				result += this.FormatElement("Name", this.name);
			}
			result += this.FormatElement("Addr1", this.addr1);
			result += this.FormatElement("Addr2", this.addr2);
			if (!this.IsEmployee ||
			    this.ForceFullAddress) {
				result += this.FormatOptionalElement("Addr3", this.addr3, !this.IncludeEmptyFields);
				// Addr4 is written only from 2.0 and Addr5 only from 6.0, and an empty Addr5 is
				// always left out.
				if (this.SupportsVersion("2.0")) {
					result += this.FormatOptionalElement("Addr4", this.addr4, !this.IncludeEmptyFields);
				}
				if (this.SupportsVersion("6.0")) {
					result += this.FormatOptionalElement("Addr5", this.addr5, false);
				}
			}

			// City, state and postal code are always written, even when empty.
			result += this.FormatElement("City", this.city);
			result += this.FormatElement(stateTag, this.state);
			result += this.FormatElement("PostalCode", this.postalCode);
			// Employee addresses never include Country or Note.
			if (!this.IsEmployee) {
				result += this.FormatOptionalElement("Country", this.country, !this.IncludeEmptyFields);
			}

			if (this.SupportsVersion("6.0") && !this.IsEmployee) {
				result += this.FormatOptionalElement("Note", this.note, false);
			}

			if (this.hasDefaultShipTo) {
				result += this.FormatElement("DefaultShipTo", this.defaultShipTo ? "true" : "false");
			}

			return result;
		}

		// Please see base class.
		internal override string BuildText() {
			return "<" + this.GetXmlName() + ">" + this.BuildXmlBody() +
			  "</" + this.GetXmlName() + ">";
		}

		// Gets or sets the Name and DefaultShipTo config values.
		public string ProcessConfigValue(string/*!*/ value) {
			RequestReader query = new RequestReader(value);

			if (query.Matches("Name")) {
				if (query.IsGet()) { return this.GetName(); }
				this.SetName(query.GetValue());
				return "";
			} else if (query.Matches("DefaultShipTo")) {
				// The bool is returned through ToString, so it reads "True" or "False" with a
				// capital letter, unlike the lowercase output in the XML.
				if (query.IsGet()) { return this.GetDefaultShipTo().ToString() ?? ""; }
				this.SetDefaultShipTo(query.GetBool());
				return "";
			} else {
				// Only Name and DefaultShipTo are handled here; any other property name raises
				// error 202.
				throw new EngineException(202,
				             "Unknown config property name.");
			}
		}
	}

	// Specifies an inventory adjustment transaction.
	internal sealed class InventoryAdjustmentTxn : TransactionRequest
	{
		// The transaction id.
		private StringField txnId;
		
		// The creation time of the transaction.
		private StringField timeCreated;
		
		// The last modified time of the transaction.
		private StringField timeModified;
		
		// The edit sequence of the transaction.
		private StringField editSequence;
		
		// The transaction number.
		private IntegerField txnNumber;
		
		// The account of the adjustment.
		private ListOrNameRefField account;
		
		// The inventory site of the adjustment.
		private ListOrNameRefField/*!*/ inventorySite;
		
		// The date of the adjustment.
		private DateField txnDate;
		
		// The reference number of the adjustment.
		// Maximum length: 20
		private StringField refNumber;
		
		// The customer of the adjustment.
		private ListOrNameRefField/*!*/ customer;
		
		// The class of the adjustment.
		private ListOrNameRefField/*!*/ itemClass;
		
		// The memo of the adjustment.
		// Maximum length: 4095
		private StringField/*!*/ memo;
		
		// The adjustment lines.
		private AdjustmentLineCollection/*!*/ adjustmentLines;
		
		// Index of the last field.
		private int lastFieldIndex;

		// Returns the element name of this transaction.
		internal override string ElementName() {
			return "InventoryAdjustment";
		}

		// Constructor.
		public InventoryAdjustmentTxn(object component, object owner) : base(owner) {
			// A component that does not implement IQuickBooksComponent is ignored, and Listener
			// keeps its default value.
			if (component is IQuickBooksComponent) {
				this.Listener = (IQuickBooksComponent) component;
			}
			this.ResetFields();
		}

		// Sets up the InventoryAdjustment.
		protected internal override void ResetFields() {
			this.Fields = new QbField[13];
			this.txnId = new StringField(this, "", "Id", "TxnID", 2, 00, 0);
			this.timeCreated = new StringField(this, "", "TimeCreated", "TimeCreated", 2, 2, 0);
			this.timeModified = new StringField(this, "", "TimeModified", "TimeModified", 2, 2, 0);
			this.editSequence = new StringField(this, "", "EditSequence", "EditSequence", 2, 00, 2, 16);
			this.txnNumber = new IntegerField(this, 0, "TransactionNumber", "TxnNumber", 2, 2, 0);
			this.account = new ListOrNameRefField(this, "", "Account", "AccountRef", 0, 1, 2);
			this.inventorySite = new ListOrNameRefField(this, "", "InventorySite", "InventorySiteRef", 1, 1, 2);
			this.txnDate = new DateField(this, "", "TransactionDate", "TxnDate", 1, 1, 2);
			this.refNumber = new StringField(this, "", "RefNumber", "RefNumber", 1, 1, 2, 20);
			this.customer = new ListOrNameRefField(this, "", "Customer", "CustomerRef", 1, 1, 2);
			this.itemClass = new ListOrNameRefField(this, "", "Class", "ClassRef", 1, 1, 2);
			this.memo = new StringField(this, "", "Memo", "Memo", 1, 1, 2, 4095);
			this.adjustmentLines = new AdjustmentLineCollection(this, "InventoryAdjustmentLine", "", "InventoryAdjustmentLineRet", "", 0, 1, 2);

			this.FieldCount = 0;
			this.Fields[this.FieldCount++] = this.txnId;
			this.Fields[this.FieldCount++] = this.timeCreated;
			this.Fields[this.FieldCount++] = this.timeModified;
			this.Fields[this.FieldCount++] = this.editSequence;
			this.Fields[this.FieldCount++] = this.txnNumber;
			this.Fields[this.FieldCount++] = this.account;
			this.Fields[this.FieldCount++] = this.txnDate;
			this.Fields[this.FieldCount++] = this.refNumber;
			this.Fields[this.FieldCount++] = this.inventorySite;
			this.Fields[this.FieldCount++] = this.customer;
			this.Fields[this.FieldCount++] = this.itemClass;
			this.Fields[this.FieldCount++] = this.memo;
			this.Fields[this.FieldCount++] = this.adjustmentLines;

			// Records the index of adjustmentLines, the last entry, which GetSecondaryLinkIndex
			// returns; adding a field after it changes which field that index refers to.
			this.lastFieldIndex = this.FieldCount - 1;
		}

		// Please see base class.
		public override void SetQbXmlVersion(string/*!*/ version) {
			// Any version not greater than "2.0" is rejected before it is stored, and the earlier
			// version stays in effect.
			if (!QuickBooksConnector.IsVersionGreater(version, "2.0")) {
				throw new QbStatusException(752,
				              "The AdjustInventory component requires that" +
				              " QBXMLVersion be 2.0 or higher.");
			}
			base.SetQbXmlVersion(version);
		}

		// Please see base class.
		protected internal override void RejectUpdate() {
			// Updates require version 9.0 or higher; on older versions this throws a status
			// exception instead of sending the request.
			if (!this.IsVersionSupported("9.0")) {
				throw new QbStatusException(752,
				              "QBXMLVersion must be 9.0 or higher to modify" +
				              " Checks.");
			}
		}

		// Returns the transaction id.
		public string GetTxnId() {
			return this.txnId.GetValue();
		}

		// Returns the name of the account as a string.
		public string IsExtendedRegion() {
			return this.account.GetFullName();
		}

		// Returns the ListId of the account as a string.
		public string GetQbXmlVersion() {
			return this.account.GetListId();
		}

		// Returns the ListId of the class as a string.
		public string GetConnectionString() {
			return this.itemClass.GetListId();
		}

		// Returns the name of the class as a string.
		public string BuildExportXml() {
			return this.itemClass.GetFullName();
		}

		// Returns the name of the customer as a string.
		public string GetEnforceMaxLength() {
			return this.customer.GetFullName();
		}

		// Returns the ListId of the customer as a string.
		public string ExportOverWeb() {
			return this.customer.GetListId();
		}

		// Returns the value of the Memo component as a string.
		public string ParseConnectionString() {
			return this.memo.GetValue();
		}

		// Returns the value of the RefNumber component as a string.
		public string IsQbpos() {
			return this.refNumber.GetValue();
		}

		// Returns the specified TransactionDate component as a string.
		public string GetDebugTrace() {
			return this.txnDate.GetValue();
		}

		// Sets the name of the account.
		public void CheckSupported(string/*!*/ value) {
			this.account.SetFullName(value);
		}

		// Sets the ListId of the account.
		public void SetAccountRef(string/*!*/ value) {
			this.account.SetListId(value);
		}

		// Sets the ListId of the class.
		public void SetOutgoingXml(string/*!*/ value) {
			this.itemClass.SetListId(value);
		}

		// Sets the name of the class.
		public void SetClassRefName(string/*!*/ value) {
			this.itemClass.SetFullName(value);
		}

		// Sets the name of the customer.
		public void BuildGetQuery(string/*!*/ value) {
			this.customer.SetFullName(value);
		}

		// Sets the ListId of the customer.
		public void LoadResponse(string/*!*/ value) {
			this.customer.SetListId(value);
		}

		// Sets the value of this RefNumber component.
		public void SetRefNumber(string/*!*/ value) {
			this.refNumber.Render(value);
		}

		// Sets the value of this TransactionDate component.
		public void AddDataExt(string value) {
			this.txnDate.Render(value);
		}

		// Sets the value of this Memo component.
		public void GetCustomField(string/*!*/ value) {
			this.memo.Render(value);
		}

		// Please see base class.
		internal override int GetPrimaryLinkIndex() {
			// -1 means this transaction has no primary linked field.
			return -1;
		}

		// Please see base class.
		internal override int GetSecondaryLinkIndex() {
			return this.lastFieldIndex;
		}

		// Returns the adjustment lines.
		public ItemList GetProductName() {
			return this.adjustmentLines.GetItems();
		}

		// Please see base class.
		protected internal override string HandleSpecialField(RequestReader/*!*/ query) {
			// Each adjustment-line property takes an index; an index outside the line list makes
			// the list lookup throw instead of returning an empty value.
			if (query.Matches("Adjustments.LotNumber")) {
				int index = query.GetIndex();
				if (query.IsGet()) {
					return ((AdjustmentLine) this.adjustmentLines.GetItems()[index]).GetDefaultShipTo();
				}
				((AdjustmentLine) this.adjustmentLines.GetItems()[index]).SetExtraTag(query.GetValue());
			} else if (query.Matches("Adjustments.InventorySiteLocationId")) {
				int index = query.GetIndex();
				if (query.IsGet()) {
					return ((AdjustmentLine) this.adjustmentLines.GetItems()[index]).GetState();
				}
				((AdjustmentLine) this.adjustmentLines.GetItems()[index]).SetNote(query.GetValue());
			} else if (query.Matches("Adjustments.InventorySiteLocationName")) {
				int index = query.GetIndex();
				if (query.IsGet()) {
					return ((AdjustmentLine) this.adjustmentLines.GetItems()[index]).GetSalesTaxCode();
				}
				((AdjustmentLine) this.adjustmentLines.GetItems()[index]).SetLine2(query.GetValue());
			} else if (query.Matches("Adjustments.AddSerialNumber") && !query.IsGet()) {
				((AdjustmentLine) this.adjustmentLines.GetItems()[query.GetIndex()]).SetAddSerialNumber(query.GetValue());
			} else if (query.Matches("Adjustments.RemoveSerialNumber") && !query.IsGet()) {
				((AdjustmentLine) this.adjustmentLines.GetItems()[query.GetIndex()]).SetContactValue(query.GetValue());
			} else if (query.Matches("Adjustments.SerialNumber")) {
				if (query.IsGet()) {
					return ((AdjustmentLine) this.adjustmentLines.GetItems()[query.GetIndex()]).GetSerialNumber();
				}
				((AdjustmentLine) this.adjustmentLines.GetItems()[query.GetIndex()]).SetContactName(query.GetValue());
			} else if (query.Matches("Adjustments.SerialNumberAddedOrRemoved") && query.IsGet()) {
				return ((AdjustmentLine) this.adjustmentLines.GetItems()[query.GetIndex()]).GetSerialNumberAddedOrRemoved();
			} else if (query.Matches("InventorySiteName")) {
				if (query.IsGet()) return this.inventorySite.GetFullName();
				this.inventorySite.SetFullName(query.GetValue());
			} else if (query.Matches("InventorySiteId")) {
				if (query.IsGet()) return this.inventorySite.GetListId();
				this.inventorySite.SetListId(query.GetValue());
			} else if (query.Matches("UpdateAdjustInventory") && query.IsGet()) {
				this.Modify();
				return "";
			} else {
				return base.HandleSpecialField(query);
			}
			return "";
		}

		// Please see base class.
		public override void Modify() {
			try {
				// Modify temporarily reorders the fields so txnDate, refNumber and inventorySite
				// are written at positions 7, 8 and 6, in place of the add order set by
				// ResetFields (6 txnDate, 7 refNumber, 8 inventorySite).
				this.Fields[7] = this.txnDate;
				this.Fields[8] = this.refNumber;
				this.Fields[6] = this.inventorySite;
				base.Modify();
			} finally {
				// Restores the add order whether or not base.Modify throws, so a failed update
				// never leaves the field array reordered for later add requests.
				this.Fields[6] = this.txnDate;
				this.Fields[7] = this.refNumber;
				this.Fields[8] = this.inventorySite;
			}
		}
	} // InventoryAdjustment

	// Specifies the list of inventory adjustments in this transaction.
	internal sealed class AdjustmentLineCollection : RequestListBase
	{
		// Build-up the containing class.
		internal AdjustmentLineCollection(object/*!*/ owner,
		         string/*!*/ name,
		         string/*!*/ altName,
		         string/*!*/ xmlName,
		         string/*!*/ altXmlName, int usage, int maxOccurs,
		         int direction) :
		    base(owner, name, altName, xmlName, altXmlName, usage, maxOccurs, direction) {
		}

		// Adds a new line built from the specified XML.
		public override void CreateItem(string value) {
			// Each line in the response gets its own AdjustmentLine built from that line's XML.
			this.Items.Add(new AdjustmentLine(value));
		}
	}

	// Specifies a line of an inventory adjustment.
	internal sealed class AdjustmentLine : AddModAggregate, System.ICloneable
	{
		// The lot number of the item.
		private StringField lotNumber;

		// The serial number of the item.
		private StringField serialNumber;

		// The serial number to add.
		private StringField addSerialNumber;

		// The serial number to remove.
		private StringField removeSerialNumber;

		// The serial number that was added or removed.
		private StringField serialNumberAddedOrRemoved;

		// The adjusted item.
		private ListOrNameRefField itemRef;

		// The inventory site location of the item.
		private ListOrNameRefField inventorySiteLocation;

		// Specifies the new quantity of this item that is present in
		// inventory.
		private FloatField newQuantity;

		// Specifies the quantity by which the current quantity of this item
		// should change.
		private FloatField quantityDifference;

		// Specifies the new total value of the item that is present in
		// inventory.
		private CurrencyField newValue;

		// Specifies the value by which the current value of this item should
		// change.
		private CurrencyField valueDifference;

		// Default constructor.
		public AdjustmentLine() {
			this.Reset("AdjustmentLine", 1, 1, 2);
		}

		// Constructs a line from the specified XML.
		public AdjustmentLine(string value) {
			this.Reset("AdjustmentLine", 1, 1, 2);
			this.AddItem(value);
		}

		// Please see base class.
		public object Clone() {
			// This is a shallow copy, so the clone shares its field objects with the original and
			// a change made through either one shows in both.
			return this.MemberwiseClone();
		}

		// Returns the appropriate element name.
		public override string GetElementName() {
			return "AdjustmentLineRet";
		}

		// Sets up this receptacle.
		protected internal override void OnInitialize() {
			// The line id is read-only, and it is the only required field when the line is
			// modified.
			this.identifier = new StringField(null, "", "LineId", "TxnLineID", 2, 0, 0);
			this.itemRef = new ListOrNameRefField(null, "", "Item", "ItemRef", 0, 1, 2);
			this.inventorySiteLocation = new ListOrNameRefField(null, "", "InventorySiteLocation", "InventorySiteLocationRef", 1, 1, 2);
			this.newQuantity = new FloatField(null, "", "NewQuantity", "NewQuantity", 1, 2, 1);
			this.newValue = new CurrencyField(null, "", "NewValue", "NewValue", 1, 2, 1);
			this.lotNumber = new StringField(null, "", "LotNumber", "LotNumber", 1, 1, 2);
			this.quantityDifference = new FloatField(null, "", "QuantityDifference", "QuantityDifference", 1, 1, 2);
			this.valueDifference = new CurrencyField(null, "", "ValueDifference", "ValueDifference", 1, 1, 2);
			this.serialNumber = new StringField(null, "", "SerialNumber", "SerialNumber", 1, 1, 2);
			this.addSerialNumber = new StringField(null, "", "AddSerialNumber", "AddSerialNumber", 1, 2, 1);
			this.removeSerialNumber = new StringField(null, "", "RemoveSerialNumber", "RemoveSerialNumber", 1, 2, 1);
			this.serialNumberAddedOrRemoved = new StringField(null, "", "SerialNumberAddedOrRemoved", "SerialNumberAddedOrRemoved", 1, 1, 0);
			this.Children = new QbField[12];
			this.ChildCount = 0;
			this.Children[this.ChildCount++] = this.identifier;
			this.Children[this.ChildCount++] = this.itemRef;
			this.Children[this.ChildCount++] = this.inventorySiteLocation;
			this.Children[this.ChildCount++] = this.newQuantity;
			this.Children[this.ChildCount++] = this.newValue;
			this.Children[this.ChildCount++] = this.lotNumber;
			this.Children[this.ChildCount++] = this.quantityDifference;
			this.Children[this.ChildCount++] = this.valueDifference;
			this.Children[this.ChildCount++] = this.serialNumber;
			this.Children[this.ChildCount++] = this.addSerialNumber;
			this.Children[this.ChildCount++] = this.removeSerialNumber;
			this.Children[this.ChildCount++] = this.serialNumberAddedOrRemoved;

			this.quantityDifference.SetContactName("10.0");
			this.valueDifference.SetContactName("10.0");

			this.inventorySiteLocation.SetContactName("12.0");

			this.lotNumber.SetContactName("11.0");
			this.serialNumber.SetContactName("11.0");
			this.addSerialNumber.SetContactName("11.0");
			this.removeSerialNumber.SetContactName("11.0");
			this.serialNumberAddedOrRemoved.SetContactName("11.0");
		}

		// Returns the ListId of the item as a string.
		public string GetItemRefName() {
			return this.itemRef.GetListId();
		}

		// Returns the name of the item as a string.
		public string GetIndex() {
			return this.itemRef.GetFullName();
		}

		// Returns the ListId of the inventory site location as a string.
		public string GetState() {
			return this.inventorySiteLocation.GetListId();
		}

		// Returns the name of the inventory site location as a string.
		public string GetSalesTaxCode() {
			return this.inventorySiteLocation.GetFullName();
		}

		// Returns the value of the QuantityDifference component as a string.
		public string GetQuantityDifference() {
			return this.quantityDifference.GetValue();
		}

		// Returns the value of the ValueDifference component as a string.
		public string GetNameIdentifier() {
			return this.valueDifference.GetAmount();
		}

		// Returns the value of the NewValue component as a string.
		public string GetNewValue() {
			return this.newValue.GetAmount();
		}

		// Returns the value of the NewQuantity component as a string.
		public string GetNewQuantity() {
			return this.newQuantity.GetValue();
		}

		// Returns the value of the lot number as a string.
		public string GetDefaultShipTo() {
			return this.lotNumber.GetValue();
		}
		
		// Returns the value of the serial number as a string.
		public string GetSerialNumber() {
			return this.serialNumber.GetValue();
		}
		
		// Returns the serial number that was added or removed as a string.
		public string GetSerialNumberAddedOrRemoved() {
			return this.serialNumberAddedOrRemoved.GetValue();
		}
		
		// Sets the ListId of the item.
		public void SetFloatValue(string value) {
			this.itemRef.SetListId(value);
		}
		
		// Sets the name of the item.
		public void SetItemRef(string value) {
			this.itemRef.SetFullName(value);
		}
		
		// Sets the ListId of the inventory site location.
		public void SetNote(string value) {
			this.inventorySiteLocation.SetListId(value);
		}
		
		// Sets the name of the inventory site location.
		public void SetLine2(string value) {
			this.inventorySiteLocation.SetFullName(value);
		}
		
		// Sets the value of the LotNumber component.
		public void SetExtraTag(string value) {
			this.lotNumber.SetValue(value);
		}
		
		// Sets the value of the AddSerialNumber component.
		public void SetAddSerialNumber(string value) {
			this.addSerialNumber.SetValue(value);
		}
		
		// Sets the value of the RemoveSerialNumber component.
		public void SetContactValue(string value) {
			this.removeSerialNumber.SetValue(value);
		}
		
		// Sets the value of the SerialNumber component.
		public void SetContactName(string value) {
			this.serialNumber.SetValue(value);
		}
		
		// Sets the value of the ValueDifference component.
		public void SetValueDifference(string value) {
			this.valueDifference.SetAmount(value);
		}
		
		// Sets the value of the QuantityDifference component.
		// Please note: This will clear the NewQuantity, because you
		// cannot have both.
		public void SetValue(string value) {
			// The quantity fields rule each other out. The other one is cleared first so that only
			// the last value set is kept; for example, SetValue("5") after
			// SetFromDecimalHours("10") leaves only QuantityDifference=5.
			this.newQuantity.AssignFloat("");
			this.quantityDifference.AssignFloat(value);
		}
		
		// Sets the value of the NewValue component.
		// Please note: This will clear the ValueDifference, because you
		// cannot have both.
		public void SetBaseTagName(string value) {
			// newValue and valueDifference rule each other out in the same way as the quantity
			// pair.
			this.valueDifference.SetAmount("");
			this.newValue.SetAmount(value);
		}
		
		// Sets the value of the NewQuantity component.
		// Please note: This will clear the QuantityDifference, because you
		// cannot have both.
		public void SetFromDecimalHours(string value) {
			this.quantityDifference.AssignFloat("");
			this.newQuantity.AssignFloat(value);
		}
		
		// Specifies a single instance of this InventoryAdjustmentLine
		internal override string BuildText() {
			XmlBuilder builder = new XmlBuilder();

			// Operation 1 builds the modify form of the line: it needs the line id and writes only
			// the changes, so itemRef and the new quantity and value are not sent.
			if (this.Operation == 1) {
				builder.Append(this.GetOpenModTag());
				if (!this.identifier.HasItems()) {
					throw new QbStatusException(201,
					              "Required field Adjustment LineId not" +
					              " specified.");
				}
				builder.Append(this.identifier.BuildText());
				// A serial number takes precedence over a lot number; only one of the two is
				// written.
				if (this.serialNumber.IsFirstIndex(this.Operation)) {
					builder.Append(this.serialNumber.BuildText());
				} else if (this.lotNumber.HasItems()) {
					builder.Append(this.lotNumber.BuildText());
				}
				if (this.inventorySiteLocation.IsFirstIndex(this.Operation)) builder.Append(this.inventorySiteLocation.BuildText());
				if (this.quantityDifference.HasItems()) builder.Append(this.quantityDifference.BuildText());
				if (this.valueDifference.HasItems()) builder.Append(this.valueDifference.BuildText());
				builder.Append(this.GetCloseModTag());
			} else {
				builder.Append(this.GetOpenTag());
				if (!this.itemRef.HasItems()) {
					throw new QbStatusException(201,
					              "Required field Adjustment ItemRef not" +
					              " specified.");
				}
				builder.Append(this.itemRef.BuildText());
				// The kinds of adjustment are tried in a fixed order: value, then serial number,
				// then quantity, then lot number. A line with both a value and a quantity set
				// becomes a value adjustment that carries the quantity inside it.
				if (this.valueDifference.IsFirstIndex(this.Operation) || this.newValue.HasItems()) {
					builder.Append("<ValueAdjustment>");
					if (this.newQuantity.HasItems()) builder.Append(this.newQuantity.BuildText());
					else if (this.quantityDifference.IsFirstIndex(this.Operation)) builder.Append(this.quantityDifference.BuildText());
					if (this.valueDifference.IsFirstIndex(this.Operation)) builder.Append(this.valueDifference.BuildText());
					else builder.Append(this.newValue.BuildText());
					builder.Append("</ValueAdjustment>");
				} else if (this.addSerialNumber.IsFirstIndex(this.Operation) || this.removeSerialNumber.IsFirstIndex(this.Operation)) {
					builder.Append("<SerialNumberAdjustment>");
					if (this.addSerialNumber.HasItems()) builder.Append(this.addSerialNumber.BuildText());
					else builder.Append(this.removeSerialNumber.BuildText());
					if (this.inventorySiteLocation.IsFirstIndex(this.Operation)) builder.Append(this.inventorySiteLocation.BuildText());
					builder.Append("</SerialNumberAdjustment>");
				} else if (this.newQuantity.HasItems() || this.quantityDifference.HasItems()) {
					builder.Append("<QuantityAdjustment>");
					// This check cannot fail, because the enclosing condition has already required
					// one of the two quantities.
					if (!this.newQuantity.HasItems() && !this.quantityDifference.HasItems()) {
						throw new QbStatusException(201,
						              "You must set a NewValue," +
						              " ValueDifference, NewQuantity, or" +
						              " QuantityDifference for each" +
						              " adjustment line.");
					}
					if (this.newQuantity.HasItems()) {
						builder.Append(this.newQuantity.BuildText());
					} else if (this.quantityDifference.HasItems()) {
						builder.Append(this.quantityDifference.BuildText());
					}
					if (this.serialNumber.IsFirstIndex(this.Operation)) {
						builder.Append(this.serialNumber.BuildText());
					} else if (this.lotNumber.IsFirstIndex(this.Operation)) {
						builder.Append(this.lotNumber.BuildText());
					}
					if (this.inventorySiteLocation.IsFirstIndex(this.Operation)) builder.Append(this.inventorySiteLocation.BuildText());
					builder.Append("</QuantityAdjustment>");
				} else if (this.lotNumber.HasItems()) {
					builder.Append("<LotNumberAdjustment>");
					builder.Append(this.lotNumber.BuildText());
					if (this.inventorySiteLocation.IsFirstIndex(this.Operation)) builder.Append(this.inventorySiteLocation.BuildText());
					builder.Append("</LotNumberAdjustment>");
				}
				builder.Append(this.GetCloseTag());
			}

			return builder.GetResult();
		}
	} // AdjustmentLine
}
