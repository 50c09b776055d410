/*
 * Models one applied-to line of a bill payment: a transaction ID plus optional payment, credit and
 * discount amounts, along with response-only values such as type, date, reference, balance and
 * amount. OnInitialize builds the eleven child fields in a fixed order. BuildText renders either
 * the add form or the modify form, depending on RenderMode. A raw XML string set through SetValue
 * bypasses all of that: when it is non-empty, HasItems reports content and BuildText emits it
 * verbatim. BillPaymentTransaction reads and replaces these lines by index through its
 * AppliedToAggregate special field.
 */
namespace QuickBooksInterop
{
	using System;

	/// <summary>
	/// Overview:
    /// <para>
	/// The AppliedToTxnRet aggregate directs QuickBooks which bill(s), invoice(s), etc.
	/// a bill payment or credit memo applies to. All attributes are optional, 
	/// but you must supply the Id attribute in each AppliedTo line.
	/// </para>
	/// <para>
	/// Required attributes:
	/// <code>
	/// Id
	/// </code>
	/// </para>
	/// </summary>
	internal sealed class AppliedToTxnLine : AddModAggregate, ICloneable
	{

		private StringField txnId;
		private StringField txnType;
		private StringField refNumber;
		private StringField creditMemoId;
		private CurrencyField balanceRemaining;
		private CurrencyField amount;

		private CurrencyField discountAmount;
		private CurrencyField creditMemoAppliedAmount;
		private CurrencyField paymentAmount;
		private DateField txnDate;
		private ListOrNameRefField discountAccount;

		/// <summary>
		/// Raw XML for the whole line. It is empty after OnInitialize, and any non-empty value from
		/// SetValue overrides every field when the line is rendered.
		/// </summary>
		private String rawXml;

		/// <summary>
		/// Default constructor
		/// </summary>
		public AppliedToTxnLine()
		{
			this.Reset("AppliedToTxn", 0, 1, 2);
		}

		/// <summary>
		/// Creates a line from its XML.
		/// </summary>
		public AppliedToTxnLine(string c)
		{
			this.Reset("AppliedToTxn", 0, 1, 2);
            // Reset runs first so that the child fields exist before AddItem fills them from the
            // XML in c.
            this.AddItem(c);
		}

        public object Clone()
        {
            // MemberwiseClone makes a shallow copy, so the clone shares the same field objects
            // with this line and a change made through one is seen by the other.
            return base.MemberwiseClone();
        }

		public override string GetElementName()
		{
			return "AppliedToTxnRet";
		}

		protected internal override void OnInitialize()
		{
			this.txnId = new StringField(null, "", "Id", "TxnID", 0, 0, 2);
			this.paymentAmount = new CurrencyField(null, "", "PaymentAmount", "PaymentAmount", 1, 1, 2);
			this.creditMemoId = new StringField(null, "", "CreditMemoId", "CreditTxnID", 1, 1, 2);
			this.creditMemoAppliedAmount = new CurrencyField(null, "", "CreditMemoAppliedAmount", "AppliedAmount", 1, 1, 2);
			this.discountAmount = new CurrencyField(null, "", "DiscountAmount", "DiscountAmount", 1, 1, 0);
			this.discountAccount = new ListOrNameRefField(null, "", "DiscountAccount", "DiscountAccountRef", 1, 1, 0);
			this.txnType = new StringField(null, "", "TransactionType", "TxnType", 2, 2, 0);
			this.txnDate = new DateField(null, "", "TransactionDate", "TxnDate", 2, 2, 0);
			this.refNumber = new StringField(null, "", "RefNumber", "RefNumber", 2, 2, 0);
			this.balanceRemaining = new CurrencyField(null, "", "BalanceRemaining", "BalanceRemaining", 2, 2, 0);
			this.amount = new CurrencyField(null, "", "Amount", "Amount", 2, 2, 0);

			this.ChildCount = 0;
			// Sized for exactly the eleven fields added below, so adding a field means growing
			// this array too.
			this.Children = new QbField[11];
			this.Children[this.ChildCount++] = this.txnId;
			this.Children[this.ChildCount++] = paymentAmount;
			this.Children[this.ChildCount++] = this.creditMemoId;
			this.Children[this.ChildCount++] = creditMemoAppliedAmount;
			this.Children[this.ChildCount++] = this.discountAmount;
			this.Children[this.ChildCount++] = this.discountAccount;
			this.Children[this.ChildCount++] = this.txnType;
			this.Children[this.ChildCount++] = txnDate;
			this.Children[this.ChildCount++] = refNumber;
			this.Children[this.ChildCount++] = balanceRemaining;
			this.Children[this.ChildCount++] = amount;

			// Clearing rawXml here means that re-initialising a line drops any raw XML set
			// earlier.
			this.rawXml = "";
		}

		internal override bool HasItems()
		{
			// Raw XML alone counts as content, so a line set only through SetValue is still
			// rendered.
			if (this.rawXml.Length > 0)
				return true;
			return base.HasItems();
		}

		internal override string BuildText()
		{
			XmlBuilder q = new XmlBuilder();

			if (this.rawXml.Length > 0)
			{
				q.Append(this.rawXml);
			}
			else
			{
				// When RenderMode is 1 the modify tags are used; any other value uses the add tags.
				if (this.RenderMode == 1)
					q.Append(this.GetOpenModTag());
				else
					q.Append(this.GetOpenTag());

				// The transaction ID is checked after the opening tag has been appended. The
				// exception discards the partial builder, so no half-built text is returned.
				if (!this.txnId.HasItems())
					throw new QbStatusException(201, "You must set a RefId for each AppliedTo line.");

				q.Append(this.txnId.BuildText());

				// In modify mode with no PaymentAmount set, the Amount value is used in its place.
				// For example, with only Amount set, the output holds a PaymentAmount element
				// wrapping amount.RenderText(). If neither is set, nothing is written for the
				// payment.
				if (this.RenderMode == 1 && !this.paymentAmount.HasItems())
				{
					if (this.amount.HasItems())
						q.Append("<PaymentAmount>" + this.amount.RenderText() + "</PaymentAmount>");
				}
				else
				{
					q.Append(this.paymentAmount.SetState(this.RenderMode));
				}

				// The credit memo ID and the applied amount go together into one SetCredit
				// element. Setting only one of them raises status 201 instead of emitting an
				// incomplete credit.
				if (this.creditMemoId.HasItems() || this.creditMemoAppliedAmount.HasItems())
				{
					if (!(this.creditMemoId.HasItems() && this.creditMemoAppliedAmount.HasItems()))
						throw new QbStatusException(201, "CreditMemoId and CreditMemoAppliedAmount must either both be present, or neither be present in an AppliedTo line.");

					q.Append("<SetCredit>");
					q.Append(this.creditMemoId.BuildText());
					q.Append(this.creditMemoAppliedAmount.BuildText());
					q.Append("</SetCredit>");
				}

				q.Append(this.discountAmount.SetState(this.RenderMode));
				q.Append(this.discountAccount.SetState(this.RenderMode));

				if (this.RenderMode == 1)
					q.Append(this.GetCloseModTag());
				else
					q.Append(this.GetCloseTag());
			}

			return q.GetResult();
		}

		#region qbXML Property Get Accessors

		/// <summary>
		/// Each get accessor below reads one child field straight through. Amounts use GetAmount,
		/// and the discount account is read by list ID or by full name.
		/// </summary>
		public string GetLine3()
		{
			return this.amount.GetAmount();
		}

		public string GetAltTagName()
		{
			return this.balanceRemaining.GetAmount();
		}

		public string UsesAltTag()
		{
			return this.creditMemoAppliedAmount.GetAmount();
		}

		public string GetLine2()
		{
			return this.creditMemoId.GetValue();
		}

		public string GetNameIdentifier()
		{
			return this.discountAccount.GetListId();
		}

		public string GetSalesTaxCode()
		{
			return this.discountAccount.GetFullName();
		}

		public string GetDiscountAmount()
		{
			return this.discountAmount.GetAmount();
		}

		public string BuildXmlText()
		{
			return this.paymentAmount.GetAmount();
		}

		public string GetTxnId()
		{
			return this.txnId.GetValue();
		}

		public string IsSimplified()
		{
			return this.refNumber.GetValue();
		}

		public string GetTxnType()
		{
			return this.txnType.GetValue();
		}

		public string GetHoursAccrued()
		{
			return this.txnDate.GetValue();
		}

		#endregion

		#region qbXML Property Set Accessors

		/// <summary>
		/// The set accessors cover only the fields a request sends. Type, date, reference, balance
		/// and amount have no setter here.
		/// </summary>
		public void SetCreditMemoAppliedAmount(String c)
		{
			this.creditMemoAppliedAmount.SetDollarAmount(c);
		}

		public void SetCreditMemoId(String c)
		{
			this.creditMemoId.SetValue(c);
		}

		public void SetLine2(String c)
		{
			this.discountAccount.SetListId(c);
		}

		public void SetDiscountAccountName(String c)
		{
			this.discountAccount.SetFullName(c);
		}

		public void SetDiscountAmount(String c)
		{
			this.discountAmount.SetDollarAmount(c);
		}

		public void SetPaymentAmount(String c)
		{
			this.paymentAmount.SetDollarAmount(c);
		}

		public void SetTxnId(String c)
		{
			this.txnId.SetValue(c);
		}

		#endregion

		public void SetValue(String c)
		{
			// Stores the XML exactly as given, and BuildText emits it without checks. Passing an
			// empty string returns the line to field-based rendering.
			this.rawXml = c;
		}

	} // QuickBooksInterop.AppliedToTxnLine

} // namespace QuickBooksInterop
