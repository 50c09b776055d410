/*
 * A reference request list whose items are created as CreditMemoLine objects, one per string, with
 * the list allocated on first use.
 */
namespace QuickBooksInterop
{
	internal sealed class MultiStringField : ReferenceRequestList
	{
		internal MultiStringField(object b, string c, string k, string @as, string bb, int be, int bi, int bp) :
			base(b, c, k, @as, bb, be, bi, bp)
		{
		}

		public override void CreateItem(string b)
		{
			if (this.f == null)
				this.f = new ItemList();

			this.f.Add(new CreditMemoLine(b));
		}
	} // QuickBooksInterop.MultiStringField
} // QuickBooksInterop
