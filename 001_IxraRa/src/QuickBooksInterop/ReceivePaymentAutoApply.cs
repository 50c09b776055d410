/*
 * Supplies a received payment's IsAutoApply element through a pseudo-field that holds no value of
 * its own. It reads the owning ReceivePayment's mode and applied-to list at build time.
 */
namespace QuickBooksInterop
{
	// autoapply
	sealed class ReceivePaymentAutoApply : QbField
	{
		private ReceivePayment payment;
		public ReceivePaymentAutoApply(ReceivePayment owner)
		{
			payment = owner;
			IsSet = true;
			Position = 1;
			Usage = 0;
			MaxLength = 2;
			XmlName = "bar";
		}
		internal override int GetApplyType(int index)
		{
			if (index == 0)
				return 0;
			return 2;
		}
		internal override void AddItem(string value) {}
		internal override string RenderText() { return ""; }
		internal override bool HasItems() { return true; }
		internal override bool IsFirstIndex(int index)
		{
			return index == 0;
		}
		internal override string BuildText()
		{
			// Modes 1 and 2 emit the element with 0 and 1. Mode 3 emits nothing but requires
			// applied-to lines. Mode 0, and any value outside 0 to 3 written directly to the
			// field, throws.
			switch (payment.AutoApplyMode)
			{
				case 0:
					throw new QbStatusException(201, "You must set the AutoApply property before attempting an Add.");
				case 1:
					return "<IsAutoApply>0</IsAutoApply>";
				case 2:
					return "<IsAutoApply>1</IsAutoApply>";
				case 3:
					// make sure they've set some values in AppliedToTxn
					if (!payment.AppliedTo.HasItems())
						throw new QbStatusException(141, "You must set the AppliedTo collection to do a custom ReceivePayment.");
					return "";
				default:
					throw new QbStatusException(999, "Bad value for AutoApply.");
			}
		}
	}
}
