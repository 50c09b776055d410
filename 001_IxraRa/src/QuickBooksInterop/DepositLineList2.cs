/*
 * Holds a deposit's lines. CreateItem turns each line's XML fragment into a new DepositLine and
 * appends it to Items.
 */
namespace QuickBooksInterop
{
	using System.Web;
	using System.Security.Cryptography;
	internal sealed class DepositLineList2 : RequestListBase
	{
		internal DepositLineList2(object owner, string name, string prefix, string xmlName, string suffix, int addMode, int modMode, int retMode) : base(owner, name, prefix, xmlName, suffix, addMode, modMode, retMode)
		{
		}

		public override  void CreateItem(string xmlText)
		{
			this.Items.Add(new DepositLine(xmlText));
		}
	}

}
