/*
 * Row that can hold multi-valued expression items (CEB) and expand them into one row per value
 * position. Adding or replacing items records whether any CEB or CaC is present and the largest
 * Bg() among added CEB items. Ip then walks positions 0 to length-1 across calls, building a row
 * from each CEB's En(index) and skipping positions where BI() is true. II(CEE) calls VV on the
 * entry of each context row that holds such a CEB.
 */
using System;
using System.Collections;
using System.Collections.Generic;

namespace rno220L
{
    internal class CFZ : CFm, CFi, CFO, IList<CFF>, ICollection<CFF>, IEnumerable<CFF>, IEnumerable, CFF
    {
        /// <summary>
        /// Set once a CEB is added or a CaC replaces an item, and never cleared; IY reports it
        /// instead of asking the owner.
        /// </summary>
        private bool containsLogicalExpr;
        /// <summary>
        /// Largest Bg() of the CEB items added so far, which is the number of positions Ip can
        /// produce.
        /// </summary>
        private int length = 0;
        /// <summary>
        /// Next position for Ip; kept between calls so repeated Ip(false) calls continue where the
        /// last one stopped.
        /// </summary>
        private int index = 0;

        public CFZ(bool rowValue, string name, CFE owner, int[] types, int[] notNulls)
          : base(name, owner, rowValue, types, notNulls)
        {
        }

        protected CFZ(string name, CFE owner)
          : base(name, owner)
        {
        }

        public override void Iq(CFF item)
        {
            base.Iq(item);
            if (item is CEB)
            {
                containsLogicalExpr = true;
                CEB expr = (CEB)item;
                int count = expr.Bg();
                if (length < count)
                {
                    length = count;
                }
            }
        }

        public override void sB(CFh oldItem, CFh newItem)
        {
            base.sB(oldItem, newItem);
            // A CaC sets the flag without raising length, so Ip can return null at once when no
            // CEB was added.
            containsLogicalExpr = containsLogicalExpr || newItem is CaC;
        }


        public override bool IY()
        {
            bool result = containsLogicalExpr;
            return result;
        }

      


        public CFi Ip(bool reset)
        {
            bool expand;
            CFZ target, row;
            CFF item, value;
            CEB expr;
            if (!IY())
            {
                // Without expression items the row itself is the only result: returned on reset,
                // null otherwise.
                return reset ? this : null;
            }
            if (reset)
            {
                index = 0;
            }
            if (index >= length)
            {
                return null;
            }
            // With more than one position a fresh row of the same shape is cleared and refilled
            // per position; with one, this row itself is returned, still holding its CEB items.
            expand = length > 1;
            target = expand ? CFm.M(y(), IE(), IV(), G(), J()) : this;
            do
            {
                row = target;
                if (expand)
                {
                    row.Clear();
                }
                CBS<CFF> enumerator = this.i();
                try
                {
                    while (enumerator.MoveNext())
                    {
                        item = enumerator.Current;
                        value = item;
                        if (item is CEB)
                        {
                            expr = (CEB)item;
                            // BI() is read after En(index), and a true result discards the row for
                            // this position.
                            value = expr.En(index);
                            if (expr.BI())
                            {
                                row = null;
                                break;
                            }
                        }
                         
                        if (expand)
                        {
                            row.Iq(value);
                        }
                    }
                }
                finally
                {
                    if (null != enumerator) ((IDisposable)enumerator).Dispose();
                }
                index++;
            }
            while (index < length && row == null);
            return row;
        }


        public override void II(CEE context)
        {
            if (context != null && IY())
            {
                IEnumerator<CFi> rows = context.VI().GetEnumerator();
                try
                {
                    while (rows.MoveNext())
                    {
                        CFi row = rows.Current;
                        IEnumerator<CFF> items = row.GetEnumerator();
                        try
                        {
                            while (items.MoveNext())
                            {
                                CFF item = items.Current;
                                if (item is CEB && ((CEB)item).BI())
                                {
                                    // Each row is handled once, since the item loop stops at the
                                    // first matching CEB.
                                    context.pc(row).VV();
                                    break;
                                }
                            }
                        }
                        finally
                        {
                            if (null != items) items.Dispose();
                        }
                    }
                }
                finally
                {
                    if (null != rows) rows.Dispose();
                }
            }
        }
    }
}
