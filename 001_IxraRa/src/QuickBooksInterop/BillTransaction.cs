/*
 * Describes a vendor bill. It adds a due date, terms, a link-to transaction ID, a paid flag and
 * linked transactions to the vendor transaction fields, then lays every field out in a fixed
 * 27-slot table. GetPrimaryLinkIndex and GetSecondaryLinkIndex return positions in that table,
 * pointing at ParentRequest and ItemLines, so reordering the table means updating them as well.
 * Modification requires version 3.0 or higher.
 */
namespace QuickBooksInterop
{
	using System;

	/// <summary>
	/// QBXMLLib's 'Bill' Invoice object.
	//	<para>
	//	Notes:
	//	</para>
	//	<list type="bullet">
	//	<item>
	//	<description>
	//	For a complete COM reference, run ReadMe.html from:
	//	<ms-help://MS.QBSDK.15.english/cypgsdk/htm/InvoiceAdd26.htm</ms-help>
	//	</description>
	//	</item>
	//	</list>
    /// </summary>
	internal sealed class BillTransaction : VendorTransactionBase
	{
		internal DateField DueDate;

        internal ListOrNameRefField Terms;
        internal StringField LinkToTxnId;
        internal BoolField IsPaid;


        internal override string ElementName()
        {
            return "Bill";
        }

        internal override int GetPrimaryLinkIndex()
		{
			// Slot 20 of the table built in ResetFields holds ParentRequest, and slot 22, returned
			// below, holds ItemLines.
			return 20;
		}

		internal override int GetSecondaryLinkIndex()
		{
			return 22;
		}

		protected internal override void ResetFields()
		{
			// The base fields are created first because the table below stores many of them. The
			// base's own array is then replaced by a new 27-slot one.
			base.ResetFields();

            this.Fields = new QbField[27];
            this.FieldCount = 27;

			this.DueDate = new DateField(this, "", "DueDate", "DueDate", 1, 1, 2);
			this.TotalAmount = new CurrencyField(this, "", "Amount", "AmountDue", 2, 2, 0);
			this.LinkToTxnId = new StringField(this, "", "LinkToTxnID", "LinkToTxnID", 1, 2, 2);
			this.Terms = new ListOrNameRefField(this, "", "Terms", "TermsRef", 1, 1, 2);
			this.IsPaid = new BoolField(this, false, "IsPaid", "IsPaid", 2, 2, 0);
			this.IsTaxIncluded = new BoolField(this, false, "IsTaxIncluded", "IsTaxIncluded", 1, 1, 2);
			this.SalesTaxCode = new ListOrNameRefField(this, "", "SalesTaxCode", "SalesTaxCodeRef", 1, 1, 2);
			// Linked transactions are kept in Parent and returned as a list by
			// GetEnforceMaxLength.
			this.Parent = new TextRequestList(this, "LinkedTxn", "", "LinkedTxn", "", 2, 2, 0);

			this.LinkToTxnId.SetContactName("4.0");
			this.LinkToTxnId.GetDefaultShipTo();


			// Slots are assigned by number rather than in order, and each of 0 to 26 is filled
			// exactly once. A new field needs a free slot and a larger array.
			this.Fields[0] = TxnId;
			this.Fields[1] = TimeCreated;
			this.Fields[2] = this.TimeModified;
			this.Fields[3] = this.EditSequence;
			this.Fields[4] = TxnNumber;
			this.Fields[5] = this.Vendor;
			this.Fields[7] = this.TxnDate;
            this.Fields[6] = this.ApAccount;
			this.Fields[8] = DueDate;
			this.Fields[9] = this.TotalAmount;
			this.Fields[10] = this.Currency;
            this.Fields[18] = this.LinkToTxnId;
			this.Fields[11] = this.RefNumber;
			this.Fields[12] = this.Terms;
			this.Fields[13] = this.Memo;
			this.Fields[14] = this.IsTaxIncluded;
			this.Fields[15] = this.SalesTaxCode;
			this.Fields[19] = ClearExpenseLines;
            this.Fields[20] = this.ParentRequest;
			this.Fields[21] = ClearItemLines;
			this.Fields[22] = ItemLines;
			this.Fields[23] = this.Parent;
			this.Fields[17] = this.IsPaid;
			this.Fields[24] = PrimaryLink;
			this.Fields[25] = SecondaryLink;
            this.Fields[26] = RateListener;
            this.Fields[16] = ExchangeRateField;
		}

		public BillTransaction(object b, object @as) : base(@as)
		{
			// Listener is set only when the owner implements IQbBillHost. ResetFields runs after
			// the base constructor in either case.
			if (b is IQbBillHost)
                this.Listener = (IQbBillHost)b;
			this.ResetFields();
		}

		protected internal override void RejectUpdate()
		{
			// The cast reaches the version check declared on QuickBooksConnector.
			if (!((QuickBooksConnector)this).IsVersionSupported("3.0"))
				throw new QbStatusException(752, "QBXMLVersion must be 3.0 or higher to modify invoices.");
		}

        #region qbXML Property Get Accessors

		public string GetDueDate()
		{
			return this.DueDate.GetValue();
		}

		public string IsExtendedRegion()
		{
			return this.Terms.GetListId();
		}

		public string GetQbXmlVersion()
		{
			return this.Terms.GetFullName();
		}

		public bool GetConnectionString()
		{
			return this.IsPaid.GetFlag();
		}

		public string BuildExportXml()
		{
			return this.LinkToTxnId.GetValue();
		}

		#endregion

        public ItemList GetEnforceMaxLength()
        {
            return this.Parent.GetItems();
        }

        #region qbXML Property Set Accessors

		public void SetDueDate(String b)
		{
			this.DueDate.SetValue(b);
		}

		public void ImportXml(String b)
		{
			this.Terms.SetListId(b);
		}

		public void SetTermsName(String b)
		{
			this.Terms.SetFullName(b);
		}

		public void BuildGetQuery(String b)
		{
			this.LinkToTxnId.SetValue(b);
		}

		#endregion

	} // QuickBooksInterop.BillTransaction
} // QuickBooksInterop
