/*
 * Keeps a purchase order's lines: CreateItem wraps each name in a new PurchaseOrderLine and
 * appends it to the inherited Items list, which must already exist.
 */
namespace QuickBooksInterop
{
   /// <summary>
   /// List of the lines of a purchase order.
   /// </summary>
   internal sealed class PurchaseOrderLineList : ReferenceRequestList
   {
      internal PurchaseOrderLineList(object owner, string itemName, string groupName, string retName, string groupRetName, int fieldKind, int readMode, int writeMode) : base(owner, itemName, groupName, retName, groupRetName, fieldKind, readMode, writeMode)
      {
      }
      public override void CreateItem(string name)
      {
         this.Items.Add(new PurchaseOrderLine(name));
      }
   }
}
