namespace QuickBooksInterop
{

	/// <summary>
	/// QBXMLLib's CheckToApply aggregate that applies a bill pay check to
	/// a QBOB of type QBOBPayeeEntity.
	/// 
	/// <para>
	/// Notes:
	/// </para>
	/// <list type="bullet">
	/// <item>
	/// <description>
	/// For a complete COM reference, run ReadMe.html from:
	/// <ms-help://MS.QBSDK.15.english/cypgsdk/htm/CheckToApplyAdd.htm</ms-help>
	/// </description>
	/// </item>
	/// </list>
	/// </summary>
	internal sealed class ApplyCheckToTxnLine : CompositeField
	{
		internal CurrencyField Amount;
		internal StringField txnId;

		/// <summary>
		/// Builds two children, TxnID first and then Amount, in that output order. Children holds
		/// exactly two, so a third would throw.
		/// </summary>
		public ApplyCheckToTxnLine(object b, string c, string k, int @as, int bb, int be) :
			base(b, c, k, @as, bb, be)
		{
			this.txnId = new StringField(this, "", "TxnID", "TxnID", 0, 0, 2);
			this.Amount = new CurrencyField(this, "", "Amount", "Amount", 1, 1, 2);

			this.Children = new QbField[2];

			this.Children[base.ChildCount++] = txnId;
			this.Children[base.ChildCount++] = Amount;

			this.SetContactName("7.0");
			this.GetDefaultShipTo();
		}

		#region qbXML Property Get Accessors

		/// <summary>
		/// The add and modify wrapper tags are fixed. They do not depend on the names passed to the
		/// constructor.
		/// </summary>
		public override string GetOpenTag()
		{
			return "<ApplyCheckToTxnAdd>";
		}

		public override string GetCloseTag()
		{
			return "</ApplyCheckToTxnAdd>";
		}

		public override string GetOpenModTag()
		{
			return "<ApplyCheckToTxnMod>";
		}

		public override string GetCloseModTag()
		{
			return "</ApplyCheckToTxnMod>";
		}

		#endregion

	} // QuickBooksInterop.ApplyCheckToTxnLine
} // QuickBooksInterop
