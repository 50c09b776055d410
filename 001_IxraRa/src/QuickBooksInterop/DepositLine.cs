/*
 * Represents one deposit line with fifteen child fields. They cover the line's entity, account,
 * memo, check number, payment method, class and amount, plus, for a line that carries a payment
 * transaction id, that id, its line id and override fields. The setters keep the override memo,
 * check number and class equal to their plain counterparts, and AddItem does the same after
 * parsing. BuildChildXml either emits every child or emits only the payment-related ones,
 * depending on whether a payment transaction id is set.
 */
namespace QuickBooksInterop
{
	using System;
	using System.Web;
	using System.Security.Cryptography;
	internal sealed class DepositLine : AddModAggregate, ICloneable
	{
		private StringField txnType;
		private StringField txnId;
		private StringField paymentTxnId;
		private StringField paymentTxnLineId;
		private StringField memo;
		private StringField checkNumber;
		private StringField overrideMemo;
		private StringField overrideCheckNumber;

		private ListOrNameRefField entity;
		private ListOrNameRefField account;
		private ListOrNameRefField paymentMethod;
		private ListOrNameRefField classRef;
		private ListOrNameRefField overrideClassRef;

		private CurrencyField amount;

		public DepositLine() {
			Reset("DepositLine", 1, 1, 2);
		}
		/// <summary>
		/// Does the same as the parameterless constructor, then loads the fields from the given XML
		/// through AddItem. AddItem also copies the parsed values into the override fields.
		/// </summary>
		public DepositLine(string xmlText) {
			Reset("DepositLine", 1, 1, 2);
			AddItem(xmlText);
		}
		public object Clone()
		{
			// MemberwiseClone copies references only. The clone therefore shares its field objects
			// with the original, and a change made through one shows in the other.
			return this.MemberwiseClone();
		}
		public override  string GetElementName()
		{
			return "DepositLineRet";
		}

		protected internal override  void OnInitialize()
		{
			// All children are created without an owner. identifier is a base-class field, filled
			// here from TxnLineID.
			txnType = new StringField(null, "", "TxnType", "TxnType", 2, 2, 0);
			txnId = new StringField(null, "", "Id", "TxnID", 2, 2, 0);
			identifier = new StringField(null, "", "LineId", "TxnLineID", 2, 0, 0);
			paymentTxnId = new StringField(null, "", "PaymentTxnID", "PaymentTxnID", 3, 3, 2);
			paymentTxnLineId = new StringField(null, "", "PaymentTxnLineID", "PaymentTxnLineID", 3, 3, 2);
			overrideMemo = new StringField(null, "", "OverrideMemo", "OverrideMemo", 3, 3, 1);
			overrideCheckNumber = new StringField(null, "", "OverrideCheckNumber", "OverrideCheckNumber", 3, 3, 1);
			overrideClassRef = new ListOrNameRefField(null, "", "OverrideClassRef", "OverrideClassRef", 3, 3, 1);

			entity = new ListOrNameRefField(null, "", "Entity", "EntityRef", 1, 1, 2);
			account = new ListOrNameRefField(null, "", "Account", "AccountRef", 1, 1, 2);
			memo = new StringField(null, "", "Memo", "Memo", 1, 1, 2);
			checkNumber = new StringField(null, "", "CheckNumber", "CheckNumber", 1, 1, 2);
			paymentMethod = new ListOrNameRefField(null, "", "PaymentMethod", "PaymentMethodRef", 1, 1, 2);
			classRef = new ListOrNameRefField(null, "", "Class", "ClassRef", 1, 1, 2);

			amount = new CurrencyField(null, "", "Amount", "Amount", 1, 1, 2);

			ChildCount = 0;
			// The array is sized for exactly the fifteen children assigned below.
			base.Children = new QbField[15];
			base.Children[ChildCount++] = txnType;
			base.Children[ChildCount++] = txnId;
			base.Children[ChildCount++] = identifier;
			base.Children[ChildCount++] = paymentTxnId;
			base.Children[ChildCount++] = paymentTxnLineId;
			base.Children[ChildCount++] = entity;
			base.Children[ChildCount++] = account;
			base.Children[ChildCount++] = memo;
			base.Children[ChildCount++] = checkNumber;
			base.Children[ChildCount++] = paymentMethod;
			base.Children[ChildCount++] = classRef;
			base.Children[ChildCount++] = amount;
			base.Children[ChildCount++] = overrideMemo;
			base.Children[ChildCount++] = overrideCheckNumber;
			base.Children[ChildCount++] = overrideClassRef;
		}

		protected internal override  string BuildChildXml()
		{
			// Without a payment transaction id, every child goes through the base builder. With
			// one, only the payment id, the payment line id and the three override fields are
			// emitted, each only when it holds a value. For example, a payment id plus a memo set
			// through SetValue yields the payment id text followed by the override memo text, and
			// entity, account and amount are left out.
			if (!paymentTxnId.HasItems())
				return base.BuildChildXml();
			String c = "";
			c += paymentTxnId.BuildText();
			if (paymentTxnLineId.HasItems())
				c += paymentTxnLineId.BuildText();
			if (overrideMemo.HasItems())
				c += overrideMemo.BuildText();
			if (overrideCheckNumber.HasItems())
				c += overrideCheckNumber.BuildText();
			if (overrideClassRef.HasItems())
				c += overrideClassRef.BuildText();
			return c;
		}

		internal override  void AddItem(string xmlText)
		{
			// After the base parse fills the plain fields, their values are copied into the
			// overrides. A parsed line rebuilt in payment form then keeps its memo, check number
			// and class.
			base.AddItem(xmlText);
			overrideMemo.AddItem(memo.GetValue());
			overrideCheckNumber.AddItem(checkNumber.GetValue());
			overrideClassRef.AddItem(classRef.RenderText());
		}

		public void SetEntityRef(string value)
		{
			entity.SetListId(value);
		}

		public void SetEntityName(string value)
		{
			entity.SetFullName(value);
		}

		public void SetAccountRef(string value)
		{
			account.SetListId(value);
		}

		public void SetLine2(string value)
		{
			account.SetFullName(value);
		}

		public void SetValue(string value)
		{
			// Writes both the memo and the override memo, so whichever branch of BuildChildXml
			// runs carries the same text. SetCheckNumber and the two class setters below follow
			// the same pattern.
			memo.SetValue(value);
			overrideMemo.SetValue(value);
		}

		public void SetCheckNumber(string value)
		{
			checkNumber.SetValue(value);
			overrideCheckNumber.SetValue(value);
		}

		public void SetPaymentMethodRef(string value)
		{
			paymentMethod.SetListId(value);
		}

		public void SetPaymentMethodName(string value)
		{
			paymentMethod.SetFullName(value);
		}

		public void SetContactName(string value)
		{
			classRef.SetListId(value);
			overrideClassRef.SetListId(value);
		}

		public void SetContactValue(string value)
		{
			classRef.SetFullName(value);
			overrideClassRef.SetFullName(value);
		}
		public void SetAmount(string value)
		{
			amount.SetDollarAmount(value);
		}
		public void SetPaymentTxnId(string value)
		{
			paymentTxnId.SetValue(value);
		}
		public void SetPaymentTxnLineId(string value)
		{
			paymentTxnLineId.SetValue(value);
		}

		public string GetTxnType()
		{
			return txnType.GetValue();
		}
		public string GetAltTagName()
		{
			return txnId.GetValue();
		}
		public string GetEntityRef()
		{
			return entity.GetListId();
		}
		public string GetNameIdentifier()
		{
			return entity.GetFullName();
		}
		public string GetLine3()
		{
			return account.GetListId();
		}
		public string GetAccountName()
		{
			return account.GetFullName();
		}
		public string GetMemo()
		{
			return memo.GetValue();
		}
		public string IsAssembly()
		{
			return checkNumber.GetValue();
		}
		public string GetPaymentMethodRef()
		{
			return paymentMethod.GetListId();
		}
		public string GetIndex()
		{
			return paymentMethod.GetFullName();
		}
		public string GetClassRef()
		{
			return classRef.GetListId();
		}
		public string GetClassName()
		{
			return classRef.GetFullName();
		}
		public string GetAmount()
		{
			return amount.GetAmount();
		}

		public string UsesAltTag()
		{
			return paymentTxnId.GetValue();
		}

		public string GetPaymentTxnLineId()
		{
			return paymentTxnLineId.GetValue();
		}
	}
}
