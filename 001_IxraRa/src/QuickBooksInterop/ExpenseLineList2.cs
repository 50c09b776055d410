/*
 * Holds ExpenseLine entries for a request list. The item list is created lazily on the first add,
 * and lookups by index return null instead of throwing.
 */
using System;

namespace QuickBooksInterop
{
   internal sealed class ExpenseLineList2 : RequestListBase
   {
      internal ExpenseLineList2(object owner, string itemName, string groupName, string retName, string groupRetName, int fieldKind, int readMode, int writeMode) : base(owner, itemName, groupName, retName, groupRetName, fieldKind, readMode, writeMode)
      {
      }
      public override void CreateItem(string name)
      {
         if (Items == null) Items = new ItemList();
         Items.Add(new ExpenseLine(name));
      }
      public ExpenseLine GetExpenseLine(int index)
      {
         // With three items, index 3 or -1 returns null.
         if (Items == null) return null;
         else if (index < 0 || index >= Items.Count) return null;
         return (ExpenseLine)Items[index];
      }
   }
}
