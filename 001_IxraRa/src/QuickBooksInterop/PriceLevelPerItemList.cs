/*
 * A request list whose items are PriceLevelPerItem entries, with one appended by CreateItem for
 * each name.
 */
namespace QuickBooksInterop
{
   internal sealed class PriceLevelPerItemList : RequestListBase
   {
      internal PriceLevelPerItemList(object owner, string itemName, string groupName, string retName, string groupRetName, int fieldKind, int readMode, int writeMode) : base(owner, itemName, groupName, retName, groupRetName, fieldKind, readMode, writeMode)
      {
      }
      public override void CreateItem(string name)
      {
         // Items is not created here, so it must already exist before CreateItem runs.
         this.Items.Add(new PriceLevelPerItem(name));
      }
   }
}
