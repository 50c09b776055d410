/*
 * Base row type: an ordered list of items with a name, an owner and two per-position integer
 * arrays used in ordering. Queries run over the items, either over all of them (IA, Ig, gn) or
 * until the first hit (gh), or copy them into a new CFZ made by Ij (gR, Q). Ordering compares
 * items position by position through sV or sR; sR indexes the per-position arrays directly, so
 * they must cover every position, as gn ensures by padding them. In and IR answer false when there
 * is no owner.
 */
using System;
using System.Collections;
using System.Collections.Generic;


namespace rno220L
{
    internal abstract class CFm : CFw, CFh, CFE, CFu, CFO, IList<CFF>, ICollection<CFF>, IEnumerable<CFF>, IEnumerable, CFF
    {
        private CFE source;
        private bool isRowValue;
        private string tableName;
        private int[] typeArr;
        private int[] notNullArr;

        public static CFZ M(bool rowValue, string name, CFE owner, int[] types, int[] notNulls)
        {
            CFZ row = new CFZ(rowValue, name, owner, types, notNulls);
            return row;
        }

        /// <summary>
        /// Stored by gF and returned by IK; -1 until set.
        /// </summary>
        private int length = -1;

        /// <summary>
        /// Shared counter: each construction passes the current value to the base constructor and
        /// then increments it.
        /// </summary>
        private static int generateStatementIndex = 0;

        protected CFm(string name, CFE owner, bool rowValue, int[] types, int[] notNulls) : base(generateStatementIndex++)
        {
            source = owner;
            isRowValue = rowValue;
            tableName = name;
            typeArr = types;
            notNullArr = notNulls;
        }

        protected CFm(string name, CFE owner) : this(name, owner, false, null, null) { }

        protected CFm(string name, CFE owner, bool rowValue) : this(name, owner, rowValue, null, null) { }

        /// <summary>
        /// Pads a per-position array to gm() entries with 1, keeping existing values; e.g. {-1}
        /// with gm() of 3 becomes {-1,1,1}. An array of at least gm() entries is returned as the
        /// same instance.
        /// </summary>
        private int[] FillDefaults(int[] values)
        {
            int[] filled;
            if (values == null || values.Length < this.gm())
            {
                filled = new int[this.gm()];
                int i = 0;
                if (values != null)
                {
                    for (; i < values.Length; i++)
                    {
                        filled[i] = values[i];
                    }
                }
                for (; i < filled.Length; i++)
                {
                    filled[i] = 1;
                }
                return filled;
            }
            return values;
        }

        protected bool y()
        {
            return isRowValue;
        }


        protected int[] G()
        {
            return typeArr;
        }

        protected int[] J()
        {
            return notNullArr;
        }

        public void gA(object value)
        {
        }

        public bool gh(object value)
        {
            if (value == null)
            {
                return false;
            }
            // Items come from the IB snapshot in order; the first item whose gh accepts the value
            // ends the search, and each item must be a CFE and CFu or the cast throws.
            CBS<CFh> enumerator = IB().i();
            try
            {
                while (enumerator.MoveNext())
                {
                    CFE item = (CFE)enumerator.Current;
                    bool found = ((CFu)item).gh(value);
                    if (found)
                    {
                        return true;
                    }
                }
            }
            finally
            {
                if (null != enumerator) ((IDisposable)enumerator).Dispose();
            }
            return false;
        }

        public bool gh(YaZ<object> values)
        {
            if (values == null)
            {
                return false;
            }
            // True as soon as any one value is found; an empty collection gives false.
            CBS<object> enumerator = values.i();
            try
            {
                while (enumerator.MoveNext())
                {
                    object value = enumerator.Current;
                    bool found = this.gh(value);
                    if (found)
                    {
                        return true;
                    }
                }
            }
            finally
            {
                if (null != enumerator) ((IDisposable)enumerator).Dispose();
            }
            return false;
        }

        public virtual CFO Ij(bool rowValue)
        {
            // The copy keeps name and arrays but has no owner, so its In and IR report false.
            CFO row = M(rowValue, tableName, null, typeArr, notNullArr);
            return row;
        }

        public CFE IV()
        {
            CFE owner = source;
            return owner;
        }



        public virtual void sB(CFh oldItem, CFh newItem)
        {
            // A null old item means append.
            if (oldItem == null)
            {
                Add(newItem);
                return;
            }
            int index = 0;
            CBS<CFF> enumerator = this.i();
            try
            {
                while (enumerator.MoveNext())
                {
                    CFF current = enumerator.Current;
                    // Reference identity, not Equals, decides the match, so an equal but distinct
                    // item is not replaced; with no match the row is left unchanged.
                    if ((object)current == oldItem)
                    {
                        // Nothing iterates after Remove: the method returns at once and the
                        // finally disposes the enumerator.
                        Remove(oldItem);
                        H(index, newItem);
                        return;
                    }
                    index++;
                }
            }
            finally
            {
                if (null != enumerator) ((IDisposable)enumerator).Dispose();
            }
        }

        public bool IA()
        {

            // True when every item's IA is true, including for an empty row; each item must be a
            // CFE.
            CBS<CFF> enumerator = this.i();
            CFF item;
            try
            {
                while (enumerator.MoveNext())
                {
                    item = enumerator.Current;
                    bool result = ((CFE)item).IA();
                    if (!result)
                    {
                        return false;
                    }
                }
            }
            finally
            {
                if (null != enumerator) ((IDisposable)enumerator).Dispose();
            }
            return true;
        }

        public virtual bool Ih()
        {
            return false;
        }

        public virtual bool IX()
        {
            return false;
        }

        public bool ID()
        {
            return false;
        }

        public bool IF()
        {
            return false;
        }

        public bool In()
        {
            // Owner-dependent answers are false for a row without an owner.
            bool result = IV() != null && IV().In();
            return result;
        }

        public bool IR()
        {
            bool result = IV() != null && IV().IR();
            return result;
        }

        public virtual bool IY()
        {
            bool result = IV() != null && IV().IY();
            return result;
        }

        public virtual void gX(CEE context)
        {
        }


        public virtual void gn(CYY context)
        {
            // Arrays are completed before the items are processed, so sR can index any position
            // afterwards.
            typeArr = FillDefaults(typeArr);
            notNullArr = FillDefaults(notNullArr);
            CBS<CFF> enumerator = this.i();
            try
            {
                while (enumerator.MoveNext())
                {
                    CFF item = enumerator.Current;
                    ((CFh)item).gn(context);
                }
            }
            finally
            {
                if (null != enumerator) ((IDisposable)enumerator).Dispose();
            }
        }

        public virtual CFF gR(CFj context)
        {
            // Deep copy: a new row of the same row-value kind holding each item's gR result in the
            // same order.
            CFO row = Ij(isRowValue);
            CBS<CFF> enumerator = this.i();
            try
            {
                while (enumerator.MoveNext())
                {
                    CFF item = enumerator.Current;
                    CFF copy = ((CFh)item).gR(context);
                    row.Iq(copy);
                }
            }
            finally
            {
                if (null != enumerator) ((IDisposable)enumerator).Dispose();
            }
            CFF result = row;
            return result;
        }

        public virtual CFF gY(CFj context)
        {
            CFF result = this;
            return result;
        }

        public CFF Q(CFj context)
        {
            // Unlike gR, the copy is never a row value and holds each item's gY result.
            CFO row = Ij(false);
            CBS<CFF> enumerator = this.i();
            try
            {
                while (enumerator.MoveNext())
                {
                    CFF item = enumerator.Current;
                    row.Iq(
                                ((CFh)item).gY(context))
                              ;
                }
            }
            finally
            {
                if (null != enumerator) ((IDisposable)enumerator).Dispose();
            }
            CFF result = row;
            return result;
        }

        public void gV(object value)
        {
        }

        public void gB(object value)
        {
        }

        public bool Ig()
        {
            CBS<CFF> enumerator = this.i();
            CFF item;
            try
            {
                while (enumerator.MoveNext())
                {
                    item = enumerator.Current;
                    bool result = item.Ig();
                    if (!result)
                    {
                        return false;
                    }
                }
            }
            finally
            {
                if (null != enumerator) ((IDisposable)enumerator).Dispose();
            }
            return true;
        }



        /// <summary>
        /// Hash-code difference used by sV as its first ordering key; CYF returns 0 here so only
        /// the items decide.
        /// </summary>
        protected virtual int Ig(CFF other)
        {
            int result = GetHashCode() - other.GetHashCode();
            return result;
        }

        public virtual int sV(CFF other, CEw context)
        {
            // Null sorts after everything; the same instance is equal without looking at items.
            if (other == null)
            {
                return int.MaxValue;
            }
            if (this == other)
            {
                return 0;
            }
            int difference = Ig(other);
            if (difference != 0)
            {
                return difference;
            }
            // Another CFO is required, otherwise the cast throws; items are then compared pairwise
            // by jh index until one differs.
            CFO row = (CFO)other;
            int index = 0;
            while (index < this.gm())
            {
                CFF left = this.jh(index);
                CFF right = row.jh(index);
                int result = left.sV(right, context);
                if (result != 0)
                {
                    return result;
                }
                index++;
            }
            return 0;
        }

        public virtual int sR(CFO other, CEw context)
        {
            if (other == null)
            {
                return int.MaxValue;
            }
            if (this == other)
            {
                return 0;
            }
            int index = 0;
          
            while (index < this.gm())
            {
                CFF left = this.jh(index);
                CFF right = other.jh(index);
                int result = left.sV(right, context);
                if (result != 0)
                {
                    // The first differing position decides: its result is multiplied by typeArr
                    // there and, when either item's Ig() is true, by notNullArr too. Example:
                    // result 1, typeArr -1, notNullArr -1 and left.Ig() true give 1 * -1 * -1 = 1;
                    // padded defaults of 1 keep the sign.
                    result *= typeArr[index];
                    if (right.Ig() || left.Ig())
                    {
                        result *= notNullArr[index];
                    }
                    return result;
                }
                index++;
            }
            // When all positions tie, row values are equal and other rows are ordered by the
            // difference of their pI() values.
            return isRowValue ? 0 : pI() - other.pI();
        }

        

        public int II()
        {
            int result = CFY.SU.C.U();
            return result;
        }

        public int Ip()
        {
            return -99;
        }

        public YaZ<CFh> IB()
        {
            // A fresh list, so callers can iterate it while this row changes; each item must be a
            // CFh.
            YaZ<CFh> items = new YaZ<CFh>();
            CBS<CFF> enumerator = this.i();
            try
            {
                while (enumerator.MoveNext())
                {
                    CFF item = enumerator.Current;
                    items.Add(
                                (CFh)item);
                }
            }
            finally
            {
                if (null != enumerator) ((IDisposable)enumerator).Dispose();
            }
            YaZ<CFh> result = items;
            return result;
        }

        public string Im() => null;


        public string IT() => null;

        public int IK() => length;

        public virtual void gF(int value) => length = value;

        public void gD(int value) { }

        public int Iu() => int.MaxValue;

        public virtual EvdeFen.Sql.ColumnInfo sA(int columnIndex, int itemIndex)
        {
            // An index outside 0 to gm()-1 describes the row itself, with IE() as name and IT() or
            // an empty string as label; a valid index delegates to that item with item index 0.
            if (itemIndex < 0 || itemIndex >= this.gm())
            {
                string label = IT();
                if (label == null)
                {
                    label = "";
                }
                return new EvdeFen.Sql.MetaInfo(columnIndex, "", "", label, label, IE(), Im(), 13, 0, this.gm(), 0, 0, false, false, false, true, true, false, false, null, null, null);
            }
            return ((CFh)this.jh(itemIndex)).sA(columnIndex, 0);
        }

        public string IE() => tableName;


        public virtual CFE[] Iz()
        {
            // Flattens the Iz arrays of all items, in item order, into one array.
            YaZ<CFE> columns = new YaZ<CFE>();
            CBS<CFh> enumerator = IB().i();
            try
            {
                while (enumerator.MoveNext())
                {
                    CFE item = (CFE)enumerator.Current;
                    CFE[] parts = item.Iz();
                    foreach (CFE column in parts)
                    {
                        columns.Add(column);
                    }
                }
            }
            finally
            {
                if (null != enumerator) ((IDisposable)enumerator).Dispose();
            }
            CFE[] result = columns.f(typeof(CFE));
            return result;
        }

        public bool sh(CFE other, CYY context)
        {
            // False unless hi.MH accepts both names; only then does CFS.f decide.
            if (hi.MH(IE(), other.IE()))
            {
                return CFS.f(this, other, context);
            }
            return false;
        }

        public void gm(CFF item)
        {
        }

        public CFF pc()
        {
            CFF result = null;
            return result;
        }

        public virtual bool pq()
        {
            bool result = false;
            return result;
        }

        public bool pW()
        {
            bool result = false;
            return result;
        }

        public void N(int[] types, int[] notNulls)
        {
            // Replaces both arrays as given; unlike gn it does not pad them.
            typeArr = types;
            notNullArr = notNulls;
        }

        public virtual void II(CEE context)
        {
        }

        public virtual void pl()
        {
        }
    }
}
