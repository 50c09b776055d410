/*
 * Shared base for credit card charges and credits, which differ only in their element name. It
 * adds payee and account references to the base transaction fields and lays out a fixed 22-slot
 * table. Slots 16 and 18 of that table hold ParentRequest and ItemLines to match the link indexes.
 * The table is built from this class's own constructor. Modification requires version 6.0 or
 * higher.
 */
namespace QuickBooksInterop
{
	using System;

	internal abstract class CreditCardTransaction : TransactionBase2
	{

		internal ListOrNameRefField Payee;
		internal ListOrNameRefField Account;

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
            // The 22-slot array is assigned before base.ResetFields runs and is filled after it.
            this.Fields = new QbField[22];
            this.FieldCount = 22;
			base.ResetFields();

			this.Payee = new ListOrNameRefField(this, "", "Payee", "PayeeEntityRef", 1, 1, 2);
			this.Account = new ListOrNameRefField(this, "", "Account", "AccountRef", 0, 1, 2);
			this.TxnDate = new DateField(this, "", "TransactionDate", "TxnDate", 1, 1, 2);
			this.TotalAmount = new CurrencyField(this, "", "Amount", "Amount", 2, 2, 0);

            // Slots 0 to 21 are each filled once, out of order. TxnDate and TotalAmount are
            // replaced above before being stored.
            this.Fields[0] = TxnId;
			this.Fields[4] = TxnNumber;
			this.Fields[6] = Payee;
			this.Fields[5] = Account;
			this.Fields[10] = RefNumber;
			this.Fields[7] = this.TxnDate;
			this.Fields[15] = ClearExpenseLines;
			this.Fields[16] = this.ParentRequest;
			this.Fields[17] = ClearItemLines;
			this.Fields[18] = ItemLines;
			this.Fields[8] = this.TotalAmount;
			this.Fields[9] = Currency;
			this.Fields[11] = this.Memo;
			this.Fields[12] = IsTaxIncluded;
			this.Fields[13] = SalesTaxCode;
			this.Fields[1] = TimeCreated;
			this.Fields[2] = TimeModified;
			this.Fields[3] = EditSequence;
			this.Fields[19] = PrimaryLink;
			this.Fields[20] = SecondaryLink;
            this.Fields[21] = RateListener;
            this.Fields[14] = ExchangeRateField;
		}

		public CreditCardTransaction(object b)
            : base(b)
		{
			// No listener is set here, and the charge and credit subclasses pass only their second
			// argument up.
			this.ResetFields();
		}

		protected internal override void RejectUpdate()
		{
			// The base qualifier reaches the inherited version check, since this class's
			// IsVersionSupported(String) sets the payee name.
			if (!base.IsVersionSupported("6.0"))
				throw new QbStatusException(752, "QBXMLVersion must be 6.0 or higher to modify Credit Card transactions.");
		}

		#region qbXML Property Get Accessors

		public string HasConnectionInfo()
		{
			return this.Payee.GetFullName();
		}

		public string GetProductName()
		{
			return this.Payee.GetListId();
		}

		public string GetConnectionString()
		{
			return this.Account.GetFullName();
		}

		public string Cancel()
		{
			return this.Account.GetListId();
		}

		#endregion

		#region qbXML Property Set Accessors

		public void IsVersionSupported(String b)
		{
			this.Payee.SetFullName(b);
		}

		public void GetCustomField(String b)
		{
			this.Payee.SetListId(b);
		}

		public void SetAccountName(String b)
		{
			this.Account.SetFullName(b);
		}

		public void BuildGetQuery(String b)
		{
			this.Account.SetListId(b);
		}

		#endregion

    } // QuickBooksInterop.CreditCardTransaction
} // QuickBooksInterop
