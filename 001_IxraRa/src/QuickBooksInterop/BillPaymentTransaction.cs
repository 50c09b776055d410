/*
 * Represents a bill payment made either by check or by credit card. The stored payment method
 * chooses the request element name, the rules checked before sending and the field states.
 * ResetFields builds the twenty fields in request order, records where IsToBePrinted sits so that
 * GetSpecialValue can answer for it, and ends by selecting the check method. Add and RejectUpdate
 * enforce the method's rules before the base class sends anything. Applied-to lines are loaded
 * from each parsed response and exposed by index through HandleSpecialField.
 */
namespace QuickBooksInterop
{
	using System;

	/// <summary>
	/// QBXMLLib's 'Check' Bill payment object.
	///	<para>
	///	Notes:
	///	</para>
	///	<list type="bullet">
	///	<item>
	///	<description>
	///	For a complete COM reference, run ReadMe.html from:
	///	<ms-help://MS.QBSDK.15.english/cypgsdk/htm/BillPaymentEdit.htm</ms-help>
	///	</description>
	///	</item>
	///	</list>
    /// </summary>
	internal sealed class BillPaymentTransaction : TransactionRequest
	{
		private StringField txnId;
		private StringField timeCreated;
		private StringField timeModified;
		private StringField editSequence;

		private IntegerField txnNumber;
		private ListOrNameRefField payeeEntity;
		private ListOrNameRefField apAccount;
		private DateField txnDate;
		private ListOrNameRefField bankAccount;
		private ListOrNameRefField creditCardAccount;
		private CurrencyField amount;
		private ListOrNameRefField currency;
		private CurrencyField amountInHomeCurrency;
		private BoolField isToBePrinted;
		private StringField refNumber;
		private StringField memo;

		/// <summary>
		/// Holds the AppliedToTxnRet lines of a response. HandleSpecialField casts its items to
		/// AppliedToTxnLine.
		/// </summary>
		private ValueRequestList appliedToTxns;
		private AddressBlock address;
        private AddressBlock addressBlock;

		/// <summary>
		/// 0 selects check and 1 selects credit card. SetPaymentMethod is the only writer, and it
		/// refuses any other value.
		/// </summary>
		private int paymentMethod;
		/// <summary>
		/// Position of isToBePrinted in Fields. It is -1 until ResetFields runs, and 14 with the
		/// current field order.
		/// </summary>
		private int printFieldIndex = -1;


		public BillPaymentTransaction(object b, object @as)
            : base(@as)
		{
            // Listener is set only when the first argument implements IQbComponent.
            if (b is IQbComponent)
                this.Listener = (IQbComponent)b;
			this.ResetFields();
		}

        internal override string ElementName()
		{
			// With the default method 0 the element is BillPaymentCheck; after SetPaymentMethod(1)
			// it is BillPaymentCreditCard.
			return ("BillPayment" + (this.BuildExportXml() == 0 ? "Check" : "CreditCard"));
		}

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
            this.Fields = new QbField[20];
            this.FieldCount = 20;

			this.txnId = new StringField(this, "", "Id", "TxnID", 2, 0, 0);
			this.timeCreated = new StringField(this, "", "TimeCreated", "TimeCreated", 2, 2, 0);
			this.timeModified = new StringField(this, "", "TimeModified", "TimeModified", 2, 2, 0);
			this.editSequence = new StringField(this, "", "EditSequence", "EditSequence", 2, 0, 0);
			this.txnNumber = new IntegerField(this, 0, "TransactionNumber", "TxnNumber", 2, 2, 0);

			this.payeeEntity = new ListOrNameRefField(this, "", "PayeeEntity", "PayeeEntityRef", 0, 2, 2);
			this.apAccount = new ListOrNameRefField(this, "", "APAccount", "APAccountRef", 1, 2, 2);
			this.txnDate = new DateField(this, "", "TxnDate", "TxnDate", 1, 1, 2);
			this.bankAccount = new ListOrNameRefField(this, "", "BankAccount", "BankAccountRef", 0, 1, 0);
			this.creditCardAccount = new ListOrNameRefField(this, "", "CreditCardAccount", "CreditCardAccountRef", 0, 2, 2);

			this.amount = new CurrencyField(this, "", "Amount", "Amount", 2, 1, 2);
			this.currency = new ListOrNameRefField(this, "", "Currency", "CurrencyRef", 2, 2, 0);
			this.amountInHomeCurrency = new CurrencyField(this, "", "AmountInHomeCurrency", "AmountInHomeCurrency", 2, 2, 0);
			this.ExchangeRateField = new FloatField(this, "", "ExchangeRate", "ExchangeRate", 1, 1, 2);
			this.isToBePrinted = new BoolField(this, false, "IsToBePrinted", "IsToBePrinted", 1, 3, 2);
			this.refNumber = new StringField(this, "", "RefNumber", "RefNumber", 1, 1, 2);
			this.memo = new StringField(this, "", "Memo", "Memo", 1, 1, 2);
			this.address = new AddressBlock(this, "", "Address", "Address", 2, 2, 0);
			this.addressBlock = new AddressBlock(this, "", "AddressBlock", "AddressBlock", 2, 2, 0);
			this.appliedToTxns = new ValueRequestList(this, "AppliedToTxn", "", "AppliedToTxnRet", "", 0, 1, 2);

			this.addressBlock.SetSimplifiedMode(true);

			this.ExchangeRateField.SetContactName("8.0");
			this.currency.SetContactName("8.0");
			this.currency.GetDefaultShipTo();
			this.amountInHomeCurrency.SetContactName("8.0");

			// FieldCount is reset so that it counts the fields as they are stored. The twenty
			// entries below fill the array exactly.
			this.FieldCount = 0;
			this.Fields[this.FieldCount++] = this.txnId;
			this.Fields[this.FieldCount++] = timeCreated;
			this.Fields[this.FieldCount++] = this.timeModified;
			this.Fields[this.FieldCount++] = this.editSequence;
			this.Fields[this.FieldCount++] = this.txnNumber;

			this.Fields[this.FieldCount++] = this.payeeEntity;
			this.Fields[this.FieldCount++] = this.apAccount;
			this.Fields[this.FieldCount++] = this.txnDate;
			this.Fields[this.FieldCount++] = this.bankAccount;
			this.Fields[this.FieldCount++] = this.creditCardAccount;

			this.Fields[this.FieldCount++] = this.amount;
			this.Fields[this.FieldCount++] = this.currency;
			this.Fields[this.FieldCount++] = this.amountInHomeCurrency;
			this.Fields[this.FieldCount++] = this.ExchangeRateField;
			this.Fields[this.FieldCount++] = this.isToBePrinted;
			// Taken right after isToBePrinted is stored. Fifteen fields are in place at that
			// point, so the index is 14; moving fields above it shifts this value.
			this.printFieldIndex = this.FieldCount - 1;

			this.Fields[this.FieldCount++] = this.refNumber;
			this.Fields[this.FieldCount++] = this.memo;
			this.Fields[this.FieldCount++] = this.appliedToTxns;
			this.Fields[this.FieldCount++] = this.address;
			this.Fields[this.FieldCount++] = this.addressBlock;

			// New and reset objects start as check payments, which also applies the check-side
			// field states.
			this.SetPaymentMethod(0);
		}

		protected internal override void RejectUpdate()
		{
			// Modification needs version 6.0 or higher and is allowed only for check payments. The
			// version is checked first.
			if (!this.IsVersionSupported("6.0"))
				throw new QbStatusException(752, "QBXMLVersion must be 6.0 or higher to modify BillPayments.");

			if (this.BuildExportXml() != 0)
				throw new QbStatusException(421, "Updates are only allowed for the 'Check' PaymentMethod.");
		}

        public override void SetQbXmlVersion(string b)
        {
            // Checked before the base stores the version, so a rejected value leaves the previous
            // one in place.
            if (!QuickBooksConnector.IsVersionGreater(b, "2.0"))
                throw new QbStatusException(752, "The BillPayment component requires that QBXMLVersion be 2.0 or higher.");
			base.SetQbXmlVersion(b);
		}

		public override void Add()
		{
			if (this.BuildExportXml() == 0)
			{
				// A check payment needs IsToBePrinted or RefNumber to be set before it is added. A
				// credit card payment skips this test.
				if (!this.isToBePrinted.HasItems() && !this.refNumber.HasItems())
					throw new QbStatusException(201, "You must set IsToBePrinted or RefNumber when adding Bill Payment Check transactions.");
			}

			base.Add();
		}

		protected internal override int GetSpecialValue(int b, int @as)
		{
			// For the IsToBePrinted slot, the answer is 2 when the second argument is 1 and
			// RefNumber holds a value, and 1 otherwise. Every other index is passed to the base.
			if (b == this.printFieldIndex)
			{
				if ((@as == 1) && this.refNumber.HasItems())
					return 2;
				else
					return 1;
			}

			return base.GetSpecialValue(b, @as);
		}

		#region qbXML Property Get Accessors

		/// <summary>
		/// Returns the stored payment method, 0 or 1. ElementName, Add, RejectUpdate and the two
		/// setters below all branch on this value.
		/// </summary>
		public int BuildExportXml()
		{
			return this.paymentMethod;
		}

		public string GetQbXmlVersion()
		{
			return this.txnId.GetValue();
		}

		public string ParseConnectionString()
		{
			return this.apAccount.GetListId();
		}

		public string BuildIncludeRetElements()
		{
			return this.apAccount.GetFullName();
		}

		public string GetEnforceMaxLength()
		{
			return this.bankAccount.GetListId();
		}

		public string GetBankAccountName()
		{
			return this.bankAccount.GetFullName();
		}

		public string GetXPathValue()
		{
			return this.creditCardAccount.GetListId();
		}

		public string GetCreditCardAccountName()
		{
			return this.creditCardAccount.GetFullName();
		}

		public bool GetResponseXml()
		{
			return this.isToBePrinted.GetFlag();
		}

		public string GetIncludeLinkedTxns()
		{
			return this.memo.GetValue();
		}

		public string IsQbpos()
		{
			return this.payeeEntity.GetListId();
		}

		public string ModOpen()
		{
			return this.payeeEntity.GetFullName();
		}

		public string HasConnectionInfo()
		{
			return this.refNumber.GetValue();
		}

		public string GetXElement()
		{
			return this.txnDate.GetValue();
		}

		public string GetAmount()
		{
			return this.amount.GetAmount();
		}

		public string GetAddress()
		{
			return this.address.BuildXmlText();
		}

		public string GetAmountInHomeCurrency()
		{
			return this.amountInHomeCurrency.GetAmount();
		}

		#endregion

		#region qbXML Property Set Accessors

		public void CheckSupported(String b)
		{
			this.apAccount.SetListId(b);
		}

		public void BuildGetQuery(String b)
		{
			this.apAccount.SetFullName(b);
		}
		public void SetBankAccountId(String b)
		{
			this.bankAccount.SetListId(b);
		}

		public void IsVersionCompatible(String b)
		{
			this.bankAccount.SetFullName(b);
		}

		public void SetCreditCardAccountId(String b)
		{
			this.creditCardAccount.SetListId(b);
		}

		public void SetCreditCardAccountName(String b)
		{
			this.creditCardAccount.SetFullName(b);
		}

		public void SetIsToBePrinted(bool b)
		{
			this.isToBePrinted.SetFlag(b);

			// Only for a check payment is refNumber also given its default value. Credit card
			// payments leave it untouched.
			if (this.paymentMethod == 0)
			{
				this.refNumber.AddItem(this.refNumber.GetDefaultValue2());
			}
		}

		public void AddDataExt(String b)
		{
			this.memo.SetValue(b);
		}

		public void SetPayeeEntityId(String b)
		{
			this.payeeEntity.SetListId(b);
		}

		public void SetPayeeEntityName(String b)
		{
			this.payeeEntity.SetFullName(b);
		}
		public void SetRefNumber(String b)
		{
			this.refNumber.SetValue(b);

			// For a check payment, this calls ResetWasSet on isToBePrinted. SetIsToBePrinted in
			// turn touches refNumber, so calling the two setters in a different order can leave
			// the fields in different states.
			if (this.paymentMethod == 0)
			{
				this.isToBePrinted.ResetWasSet();
			}
		}

		public void SetTransactionDate(String b)
		{
			this.txnDate.SetValue(b);
		}

		public void SetPaymentMethod(int b)
		{
			// Each accepted method gives bankAccount, creditCardAccount, refNumber and
			// isToBePrinted their own state values. The bank account and credit card account
			// values are swapped between the two cases.
			switch (b)
			{
				case 0:
					this.bankAccount.SetCurrentValue(0);
					this.creditCardAccount.SetCurrentValue(2);
					this.refNumber.SetCurrentValue(1);
					this.isToBePrinted.SetCurrentValue(1);
					break;

				case 1:
					this.bankAccount.SetCurrentValue(2);
					this.creditCardAccount.SetCurrentValue(0);
					this.refNumber.SetCurrentValue(0);
					this.isToBePrinted.SetCurrentValue(2);
					break;

				default:
					throw new QbStatusException(104, "Invalid value for PaymentMethod.");
			}

			// The method is stored only after the switch. An invalid value therefore throws status
			// 104 and keeps the previous method and field states.
			this.paymentMethod = b;
		}

		#endregion

		public ItemList GetAppliedToTxns()
		{
			return this.appliedToTxns.GetItems();
		}

		protected internal override void OnResponseParsed(XmlTextCodec b)
		{
			// Applied-to lines are loaded first, and then the base class handles the rest of the
			// response.
			this.appliedToTxns.LoadFromResponse(b);

			base.OnResponseParsed(b);
		}

		protected internal override string HandleSpecialField(RequestReader b)
		{
			if (b.Matches("AppliedToAggregate"))
			{
				// An index below zero, or at or past the list count, returns an empty string for
				// both get and set, so writes to a missing line are silently dropped.
				int bb = b.GetIndex();

				if (bb < 0 || (bb >= this.appliedToTxns.GetItems().Count))
					return "";

				AppliedToTxnLine be = (AppliedToTxnLine)this.appliedToTxns.GetItems()[bb];

				if (b.IsGet())
				{
					return be.RenderText();
				}
				else
				{
					// A set replaces the whole line with the given raw XML, which
					// AppliedToTxnLine.BuildText then emits verbatim.
					be.SetValue(b.GetValue());
				}
			}
				else if (b.Matches("AmountInHomeCurrency") && b.IsGet())
			{
				// Only a get is handled here; a set of AmountInHomeCurrency falls through to the
				// base handler.
				return this.GetAmountInHomeCurrency();
			}
			else
				return base.HandleSpecialField(b);

			// Reached after a handled set, which has no value to return.
			return "";
		}

	} // QuickBooksInterop.BillPaymentTransaction
}
