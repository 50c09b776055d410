/*
 * Holds the earnings entries of a payroll info. CreateItem builds an Earnings object from each XML
 * fragment and appends it to Items.
 */
namespace QuickBooksInterop
{
	using System.Web;
	using System.Security.Cryptography;
	internal sealed class EarningsList : RequestListBase
	{
		internal EarningsList(object owner, string name, string prefix, string xmlName, string suffix, int addMode, int modMode, int retMode) : base(owner, name, prefix, xmlName, suffix, addMode, modMode, retMode)
		{
		}

		public override  void CreateItem(string xmlText)
		{
			this.Items.Add(new Earnings(xmlText));
		}
	}

}
