/*
 * Models the cash-back part of a deposit as a composite of four child fields: a line id, an
 * account reference, a memo and an amount. Getters and setters forward to those children, HasItems
 * reports only on the account, and the four tag overrides give the element names written when the
 * aggregate is sent in add or modify form. Deposit2 creates one instance and exposes these
 * accessors through its own methods.
 */
namespace QuickBooksInterop
{
    using System;
    using System.Web;
    using System.Security.Cryptography;

    internal sealed class CashBackInfo : CompositeField
    {
        private StringField lineId;
        private StringField memo;
        private ListOrNameRefField account;
        private CurrencyField amount;        

        public CashBackInfo(object owner, string name, string xmlName, int addMode, int modMode, int retMode) : base(owner, name, xmlName, addMode, modMode, retMode)
        { 
            lineId = new StringField(owner, "", "LineId", "TxnLineID", 2, 2, 0);                        
            account = new ListOrNameRefField(owner, "", "Account", "AccountRef", 1, 1, 2);
            memo = new StringField(owner, "", "Memo", "Memo", 1, 1, 2);
            amount = new CurrencyField(owner, "", "Amount", "Amount", 1, 1, 2);                        

            ChildCount = 0;

            // The array is sized for exactly the four children added below, so adding a child
            // means enlarging it. The children are held in the order they are assigned here.
            base.Children = new QbField[4];
            base.Children[ChildCount++] = lineId;
            base.Children[ChildCount++] = account;
            base.Children[ChildCount++] = memo;
            base.Children[ChildCount++] = amount;            
       }

        /// <summary>
        /// Only the account decides whether the aggregate counts as set. A memo or amount with no
        /// account leaves it reported empty.
        /// </summary>
        internal override  bool HasItems()
        {
            return account.HasItems();
        }

        public String HasPendingChildren()
        {
            return account.GetListId();
        }

        public String GetAccountName()
        {
            return account.GetFullName();
        }

        public String GetLineId()
        {
            return lineId.GetValue();
        }

        public String GetMemo()
        {
            return memo.GetValue();
        }       

        public String GetAmount()
        {
            return amount.GetAmount();
        }

        public void SetAccountRef(String value)
        {
            account.SetListId(value);
        }

        public void SetAccountName(String value)
        {
            account.SetFullName(value);
        }

        public void SetMemo(String value)
        {
            memo.SetValue(value);
        }

        public void SetAmount(String value)
        {
            amount.SetDollarAmount(value);
        }

        public override  string GetOpenTag()
        {
            return "<CashBackInfoAdd>";
        }

        public override  string GetCloseTag()
        {
            return "</CashBackInfoAdd>";
        }

        public override  string GetOpenModTag()
        {
            return "<CashBackInfoMod>";
        }

        public override  string GetCloseModTag()
        {
            return "</CashBackInfoMod>";
        }
    }
}
