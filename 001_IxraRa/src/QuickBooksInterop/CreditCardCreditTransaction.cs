namespace QuickBooksInterop
{
	/// <summary>
	/// QBXMLLib's 'CreditCardCredit' object.
	///	<para>
	///	Notes:
	///	</para>
	///	<list type="bullet">
	///	<item>
	///	<description>
	///	For a complete COM reference, run ReadMe.html from:
	///	<ms-help://MS.QBSDK.15.english/cypgsdk/htm/CreditCardCreditEdit.htm</ms-help>
	///	</description>
	///	</item>
	///	</list>
    /// </summary>
	internal sealed class CreditCardCreditTransaction : CreditCardTransaction
	{

		/// <summary>
		/// The element name is the only member defined here; every field comes from
		/// CreditCardTransaction.
		/// </summary>
		internal override string ElementName()
		{
			return "CreditCardCredit";
		}

		public CreditCardCreditTransaction(object b, object @as) : base(@as)
		{
		}
		
    } // QuickBooksInterop.CreditCardCreditTransaction
} // QuickBooksInterop
