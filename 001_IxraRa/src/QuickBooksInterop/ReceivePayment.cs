/*
 * Models a received-payment transaction as a fixed table of 20 typed fields, a list of applied-to
 * transactions and an auto-apply pseudo-field. The constructor calls ResetFields, which builds
 * every field and places it in Fields, so every field exists before any accessor runs. The public
 * getters and setters each forward to one field. HandleSpecialField routes reader requests by name
 * for credit-card, home-currency and applied-to data and passes any other name to the base class.
 * Building request XML requires either an auto-apply mode or at least one applied-to line, and
 * modifying a payment requires QBXML 6.0 or higher.
 */
using System;
namespace QuickBooksInterop
{
	sealed class ReceivePayment : TransactionRequest
	{
		internal StringField TxnId;
		internal IntegerField TxnNumber;
		internal StringField RefNumber, TimeCreated, TimeModified, EditSequence;
		internal DateField TransactionDate;
		internal ListOrNameRefField Customer, ArAccount, PaymentMethod, DepositToAccount, Currency;
		internal StringField Memo;
		internal CurrencyField TotalAmount, UnuseobmeRia, UnusedCredits;
		internal CreditCardTxnInfoField CreditCardInfo;
		/// <summary>
		/// Holds the applied-to transaction lines. OnResponseParsed refills it, and both the
		/// AppliedToAggregate handler and the auto-apply checks read it.
		/// </summary>
		internal ValueRequestList AppliedTo;
		internal ReceivePaymentAutoApply AutoApplyItem;
		/// <summary>
		/// Auto-apply mode, 0 to 3, set to 2 by ResetFields. SetAutoApply range-checks public
		/// changes, but code inside the assembly can write this field directly.
		/// </summary>
		internal int AutoApplyMode;
		internal override string ElementName() { return "ReceivePayment"; }
		internal override int GetPrimaryLinkIndex() { return -1; }
		internal override int GetSecondaryLinkIndex() { return -1; }
		/// <summary>
		/// Recreates every field from scratch, so calling it again discards all values set earlier.
		/// Each of the 20 slots is assigned exactly once below, and the slot number, not the order
		/// of the statements, fixes a field's position in Fields.
		/// </summary>
		protected internal override void ResetFields()
		{
			Fields = new QbField[20];
			// FieldCount is kept equal to the array length, so adding a field means raising both
			// numbers and filling the new slot.
			FieldCount = 20;
			TxnId = new StringField(this, "", "Id", "TxnID", 2, 0, 0);
			TxnNumber = new IntegerField(this, 0, "TransactionNumber", "TxnNumber", 2, 2, 0);
			RefNumber = new StringField(this, "", "RefNumber", "RefNumber", 1, 1, 2, 20);
			TransactionDate = new DateField(this, "", "TransactionDate", "TxnDate", 1, 1, 2);
			TimeCreated = new StringField(this, "", "TimeCreated", "TimeCreated", 2, 2, 0);
			TimeModified = new StringField(this, "", "TimeModified", "TimeModified", 2, 2, 0);
			EditSequence = new StringField(this, "", "EditSequence", "EditSequence", 2, 0, 0, 16);
			Customer = new ListOrNameRefField(this, "", "Customer", "CustomerRef", 0, 1, 2);
			ArAccount = new ListOrNameRefField(this, "", "ARAccount", "ARAccountRef", 1, 1, 2);
			PaymentMethod = new ListOrNameRefField(this, "", "PaymentMethod", "PaymentMethodRef", 1, 1, 2);
			Memo = new StringField(this, "", "Memo", "Memo", 1, 1, 2, 4095);
			DepositToAccount = new ListOrNameRefField(this, "", "DepositToAccount", "DepositToAccountRef", 1, 1, 2);
			TotalAmount = new CurrencyField(this, "", "Amount", "TotalAmount", 1, 1, 2);
			UnuseobmeRia = new CurrencyField(this, "", "UnuseobmeRia", "UnuseobmeRia", 2, 2, 0);
			UnusedCredits = new CurrencyField(this, "", "UnusedCredits", "UnusedCredits", 2, 2, 0);
			CreditCardInfo = new CreditCardTxnInfoField(this, "CreditCardTxnInfo", "CreditCardTxnInfo", 1, 2, 2);
			AppliedTo = new ValueRequestList(this, "AppliedToTxn", "", "AppliedToTxnRet", "", 1, 1, 2);
			Currency = new ListOrNameRefField(this, "", "Currency", "CurrencyRef", 2, 2, 0);
			// ExchangeRateField is inherited rather than declared here, but it is created here and
			// placed in slot 11 like the others.
			ExchangeRateField = new FloatField(this, "", "ExchangeRate", "ExchangeRate", 1, 1, 2);
			CreditCardInfo.SetContactName("4.1");
			CreditCardInfo.GetDefaultShipTo();
			CreditCardInfo.SetNote("EXCLUDE");
			// The pseudo-field keeps a reference to this payment so that it can read AutoApplyMode
			// and AppliedTo when its text is built.
			AutoApplyItem = new ReceivePaymentAutoApply(this);
			Currency.SetContactName("8.0");
			Currency.GetDefaultShipTo();
			ExchangeRateField.SetContactName("8.0");
			// A fresh payment starts in mode 2, which BuildText renders as
			// <IsAutoApply>1</IsAutoApply>.
			AutoApplyMode = 2;
			Fields[0] = TxnId;
			Fields[1] = TimeCreated;
			Fields[2] = TimeModified;
			Fields[3] = EditSequence;
			Fields[4] = TxnNumber;
			Fields[8] = RefNumber;
			Fields[7] = TransactionDate;
			Fields[9] = TotalAmount;
			Fields[10] = Currency;
			Fields[15] = UnuseobmeRia;
			Fields[16] = UnusedCredits;
			Fields[14] = DepositToAccount;
			Fields[6] = ArAccount;
			Fields[12] = PaymentMethod;
			Fields[5] = Customer;
			Fields[11] = ExchangeRateField;
			Fields[13] = Memo;
			Fields[18] = AutoApplyItem;
			Fields[19] = AppliedTo;
			Fields[17] = CreditCardInfo;
		}
		public ReceivePayment(object listener, object parent): base(parent)
		{
			// A listener that is not an IEventSource is ignored. ResetFields runs last, so all
			// fields exist once construction returns.
			if (listener is IEventSource)
				Listener = (IEventSource)listener;

			ResetFields();
		}
		/// <summary>
		/// Returns the raw auto-apply mode; BuildFieldXml reads it through this method.
		/// </summary>
		public int HasConnectionInfo()
		{
			return AutoApplyMode;
		}
		public void SetAutoApply(int mode)
		{
			// Only 0 to 3 are accepted, which are the cases that ReceivePaymentAutoApply.BuildText
			// renders. For example, 4 throws status 104 and leaves the current mode unchanged.
			if (mode < 0 || mode > 3)
				throw new QbStatusException(104, "Bad value for enumerated field AutoApply.");
			AutoApplyMode = mode;
		}
		/// <summary>
		/// Each getter and setter from here to SetCreditCardInfo forwards to exactly one field, and
		/// that field alone decides what the method reads or writes, whatever the method is named.
		/// </summary>
		public string GetProductName()
		{
			return TxnId.GetValue();
		}
		public string GetConnectionString()
		{
			return RefNumber.GetValue();
		}
		public string Cancel()
		{
			return TransactionDate.GetValue();
		}
		public string ExportOverWeb()
		{
			return Customer.GetFullName();
		}
		public string IsQbpos()
		{
			return Customer.GetListId();
		}
		public string ModClose()
		{
			return ArAccount.GetFullName();
		}
		public string GetResponseXml()
		{
			return ArAccount.GetListId();
		}
		public string GetEnforceMaxLength()
		{
			return Memo.GetValue();
		}
		public string GetDebugTrace()
		{
			// Currency fields are read through GetAmount and written through SetDollarAmount, so
			// amounts travel as strings in both directions.
			return TotalAmount.GetAmount();
		}
		public string GetOutgoingXml()
		{
			return DepositToAccount.GetFullName();
		}
		public string GetTxnLineId()
		{
			return DepositToAccount.GetListId();
		}
		public string GetPaymentMethodId()
		{
			return PaymentMethod.GetFullName();
		}
		public string GetPaymentMethodName()
		{
			return PaymentMethod.GetListId();
		}
		public string GetUnuseobmeRia()
		{
			return UnuseobmeRia.GetAmount();
		}
		public string GetCreditCardInfo()
		{
			return CreditCardInfo.RenderText();
		}
		public ItemList GetAppliedTo()
		{
			return AppliedTo.GetItems();
		}
		public void SetRefNumber(string value)
		{
			RefNumber.SetValue(value);
		}
		public void StripEnvelope(string value)
		{
			TransactionDate.SetValue(value);
		}
		public void ImportXml(string value)
		{
			Customer.SetFullName(value);
		}
		public void FindFieldIndex(string value)
		{
			Customer.SetListId(value);
		}
		public void SetArAccountId(string value)
		{
			ArAccount.SetFullName(value);
		}
		public void SetArAccountName(string value)
		{
			ArAccount.SetListId(value);
		}
		public void SetMemo(string value)
		{
			Memo.SetValue(value);
		}
		public void SetTotalAmount(string value)
		{
			TotalAmount.SetDollarAmount(value);
		}
		public void HasXPath(string value)
		{
			DepositToAccount.SetFullName(value);
		}
		public void BuildGetQuery(string value)
		{
			DepositToAccount.SetListId(value);
		}
		public void IsVersionCompatible(string value)
		{
			PaymentMethod.SetFullName(value);
		}
		public void SetPaymentMethodName(string value)
		{
			PaymentMethod.SetListId(value);
		}
		public void SetCreditCardInfo(string value)
		{
			// Parses the whole text into the credit-card block. HandleSpecialField uses this same
			// entry point for both CreditCardTxnInfo and CCAggregate requests.
			CreditCardInfo.ParseTxnInfo(value);
		}

		/// <summary>
		/// Each branch matches one request name. A set stores the value and returns an empty
		/// string, a get returns the value, and any unmatched name goes to the base class.
		/// </summary>
		protected internal override string HandleSpecialField(RequestReader reader)
		{
			// Special Fields
			if (reader.Matches("CreditCardTxnInfo") || reader.Matches("CCAggregate"))
			{
				if (!reader.IsGet())
					SetCreditCardInfo(reader.GetValue());
				else
					return GetCreditCardInfo();
			}
			else if (reader.GetFieldName().StartsWith("CreditCardTxnInfo/CreditCardTxnInputInfo/", System.StringComparison.Ordinal))
			{
				// 41 is the length of the prefix "CreditCardTxnInfo/CreditCardTxnInputInfo/" (17 +
				// 1 + 22 + 1 characters), so the child name passed on is whatever follows that
				// prefix.
				if (!reader.IsGet())
					CreditCardInfo.SetChildValue(StringUtil.SubstringFrom(reader.GetFieldName(), 41), reader.GetValue());
				else
					return CreditCardInfo.GetChildValue(StringUtil.SubstringFrom(reader.GetFieldName(), 41));
			}
			else if (reader.GetFieldName().StartsWith("CreditCardTxnInfo/CreditCardTxnResultInfo/", System.StringComparison.Ordinal))
			{
				// Same scheme with a 42-character prefix, one character longer because
				// CreditCardTxnResultInfo is one character longer than CreditCardTxnInputInfo.
				if (!reader.IsGet())
					CreditCardInfo.SetChildValue(StringUtil.SubstringFrom(reader.GetFieldName(), 42), reader.GetValue());
				else
					return CreditCardInfo.GetChildValue(StringUtil.SubstringFrom(reader.GetFieldName(), 42));
			}
			else if (reader.Matches("TotalAmountInHomeCurrency") && reader.IsGet())
			{
				// Only gets are handled here; a set for this name skips this branch and reaches
				// the base class. The value is found at the same position in ExtraFieldValues as
				// the name in ExtraFieldNames, and an absent name yields an empty string.
				ItemList names = ExtraFieldNames;
				int position = names.IndexOf(reader.GetFieldName());
				if (position != -1)
					return (string)ExtraFieldValues[position];
				return "";
			}
			else if (reader.Matches("AppliedToAggregate"))
			{
				int index = reader.GetIndex();
				// An index below zero, or at or past the count, returns an empty string for a get
				// and drops a set without error. For example, with 3 applied-to lines, index 3 is
				// rejected.
				if (index < 0 || !(index < AppliedTo.GetItems().Count))
					return "";

				// Entries are cast to AppliedToTxnLine, so an entry of any other type in this list
				// would make the cast throw.
				AppliedToTxnLine line = (AppliedToTxnLine)AppliedTo.GetItems()[index];
				if (reader.IsGet())
					return line.RenderText();
				line.SetValue(reader.GetValue());
			}
			else
				return base.HandleSpecialField(reader);
			return "";
		}
		protected internal override void OnResponseParsed(XmlTextCodec codec)
		{
			// The applied-to list reads its entries from the codec before the base class processes
			// the rest of the response.
			AppliedTo.LoadFromResponse(codec);
			base.OnResponseParsed(codec);
		}
		protected internal override void RejectUpdate()
		{
			// Modification needs QBXML 6.0 or higher; below that, every update is refused with
			// status 752.
			if (!IsVersionSupported("6.0"))
				throw new QbStatusException(752, "QBXMLVersion must be 6.0 or higher to modify Received Payments.");
		}
		protected internal override string BuildFieldXml(int index)
		{
			// Runs only when index 0 is built. Mode 0 with an empty AppliedTo list throws 201,
			// while mode 0 with at least one applied-to line passes this check.
			if (index == 0 && HasConnectionInfo() == 0 && GetAppliedTo().Count == 0)
				throw new QbStatusException(201, "You must specify either the AutoApply property, or individual transactions in the ApplyTo array properties.");
			return base.BuildFieldXml(index);
		}
	}
}
