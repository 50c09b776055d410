/*
 * Describes a check, adding a payee, an account, an address, a print flag, tax settings and an
 * optional application of the check to another transaction to the base transaction fields. These
 * are placed in a fixed 25-slot table, where link indexes 19 and 21 point at ParentRequest and
 * ItemLines. HandleSpecialField exposes the applied transaction's ID and amount as two flat
 * properties by reading and writing the children of ApplyCheckToTxn. Modification requires version
 * 6.0 or higher.
 */
namespace QuickBooksInterop
{
	using System;

	/// <summary>
	/// QBXMLLib's 'Check' object.
	/// <para>
	/// Notes:
	/// </para>
	/// <list type="bullet">
	/// <item>
	/// <description>
	/// For a complete COM reference, run ReadMe.html from:
	/// <ms-help://MS.QBSDK.15.english/cypgsdk/htm/CheckEdit26.htm</ms-help>
	/// </description>
	/// </item>
	/// </list>
    /// </summary>
	internal sealed class CheckTransaction : TransactionBase2
	{

		internal ListOrNameRefField Payee;
		internal ListOrNameRefField Account;
		internal AddressBlock Address;
		internal BoolField IsToBePrinted2;
		internal BoolField IsTaxIncluded2;
		internal ListOrNameRefField SalesTaxCode2;
		/// <summary>
		/// Composite of a transaction ID and an amount. It is reached from outside only through the
		/// ApplyCheckToTxnId and ApplyCheckToTxnAmount special fields.
		/// </summary>
		internal ApplyCheckToTxnLine ApplyCheckToTxn;

		internal override string ElementName()
		{
			return "Check";
		}

		internal override int GetPrimaryLinkIndex()
		{
			return 19;
		}

		internal override int GetSecondaryLinkIndex()
		{
			return 21;
		}

		protected internal override void ResetFields()
		{
			// Base fields come first because the table stores them. The base's array is then
			// replaced by this 25-slot one.
			base.ResetFields();

            this.Fields = new QbField[25];
            this.FieldCount = 25;

			this.Payee = new ListOrNameRefField(this, "", "Payee", "PayeeEntityRef", 1, 1, 2);
			this.Account = new ListOrNameRefField(this, "", "Account", "AccountRef", 0, 1, 2);
			this.TotalAmount = new CurrencyField(this, "", "Amount", "Amount", 2, 2, 0);
			this.Address = new AddressBlock(this, "", "Address", "Address", 1, 1, 2);
			this.IsToBePrinted2 = new BoolField(this, false, "IsToBePrinted", "IsToBePrinted", 1, 1, 2);
			this.TxnDate = new DateField(this, "", "TransactionDate", "TxnDate", 0, 1, 2);
			this.SalesTaxCode2 = new ListOrNameRefField(this, "", "SalesTaxCode", "SalesTaxCodeRef", 1, 1, 2);
			this.IsTaxIncluded2 = new BoolField(this, false, "IsTaxIncluded", "IsTaxIncluded", 1, 1, 2);
			this.ApplyCheckToTxn = new ApplyCheckToTxnLine(this, "ApplyCheckToTxn", "ApplyCheckToTxn", 1, 1, 2);

			this.IsTaxIncluded2.SetContactName("6.0");
			SalesTaxCode2.SetContactName("6.0");
			this.ApplyCheckToTxn.SetContactName("7.0");

			((QbField)this.Address).GetDefaultShipTo();
			this.SalesTaxCode2.GetDefaultShipTo();
			this.IsTaxIncluded2.GetDefaultShipTo();
			this.ApplyCheckToTxn.GetDefaultShipTo();


            // Each slot from 0 to 24 is filled exactly once, out of order. Slot 19 must stay
            // ParentRequest and slot 21 must stay ItemLines to match the link indexes.
            this.Fields[0] = TxnId;
			this.Fields[1] = TimeCreated;
			this.Fields[2] = TimeModified;
			this.Fields[3] = EditSequence;
			this.Fields[4] = TxnNumber;
			this.Fields[6] = Payee;
			this.Fields[8] = this.TxnDate;
			this.Fields[5] = this.Account;
			this.Fields[9] = this.TotalAmount;
			this.Fields[10] = Currency;
			this.Fields[18] = ClearExpenseLines;
			this.Fields[19] = this.ParentRequest;
			this.Fields[20] = ClearItemLines;
			this.Fields[21] = ItemLines;
			this.Fields[12] = Address;
			this.Fields[11] = this.Memo;
			this.Fields[7] = this.RefNumber;
			this.Fields[14] = this.IsTaxIncluded2;
			this.Fields[15] = SalesTaxCode2;
			this.Fields[13] = this.IsToBePrinted2;
			this.Fields[22] = PrimaryLink;
			this.Fields[23] = SecondaryLink;
            this.Fields[24] = this.RateListener;
			this.Fields[16] = this.ExchangeRateField;
			this.Fields[17] = this.ApplyCheckToTxn;
		}

		protected internal override void RejectUpdate()
		{
			// The base qualifier reaches the inherited version check rather than this class's
			// IsVersionSupported(String), which sets the account name.
			if (!base.IsVersionSupported("6.0"))
				throw new QbStatusException(752, "QBXMLVersion must be 6.0 or higher to modify Checks.");
		}

		public CheckTransaction(object @as, object bb) : base(bb)
		{
			// Listener is set only when the first argument implements IConnectionComponent2.
			if (@as is IConnectionComponent2)
				this.Listener = (IConnectionComponent2)@as;
			this.ResetFields();
		}

		#region qbXML Property Get Accessors

		public string HasConnectionInfo()
		{
			return this.Payee.GetFullName();
		}

		public string Cancel()
		{
			return this.Payee.GetListId();
		}

		public string GetQbXmlVersion()
		{
			return this.Account.GetFullName();
		}

		public string GetOutgoingXml()
		{
			return this.Account.GetListId();
		}

		public string GetAddress()
		{
			return this.Address.BuildXmlText();
		}
        
		public bool IsExtendedRegion()
		{
			return this.IsToBePrinted2.GetFlag();
		}

		#endregion

		#region qbXML Property Set Accessors

		public void SetPayeeName(String @as)
		{
			Payee.SetFullName(@as);
		}

		public void SetPayeeId(String @as)
		{
			Payee.SetListId(@as);
		}

		public void IsVersionSupported(String @as)
		{
			this.Account.SetFullName(@as);
		}

		public void SetOutgoingXml(String @as)
		{
			this.Account.SetListId(@as);
		}

		public void SetAddress(String @as)
		{
			this.Address.SetFromXmlRaw(@as);
		}

		public void SetIsToBePrinted(bool @as)
		{
			this.IsToBePrinted2.SetFlag(@as);
		}

		#endregion

		protected internal override string HandleSpecialField(RequestReader @as)
		{
			// The child names TxnID and Amount match those given to the children in
			// ApplyCheckToTxnLine's constructor. After a set stores its value, the method returns
			// an empty string.
			if (@as.Matches("ApplyCheckToTxnId"))
			{
				if (@as.IsGet())
					return ApplyCheckToTxn.GetChildValue("TxnID");
				else
					ApplyCheckToTxn.SetChildValue("TxnID", @as.GetValue());
			}
			else if (@as.Matches("ApplyCheckToTxnAmount"))
			{
				if (@as.IsGet())
					return ApplyCheckToTxn.GetChildValue("Amount");
				else
					ApplyCheckToTxn.SetChildValue("Amount", @as.GetValue());
			}
			else
				return base.HandleSpecialField(@as);

			return "";
		}

	} // QuickBooksInterop.CheckTransaction
} // QuickBooksInterop
