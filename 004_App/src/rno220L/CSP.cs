/*
 * Exposes one computed pivot row through IResultSet. The constructor makes one lookup key per
 * column from the pivot values, H copies the matching entries of a row's map into values, and Next
 * then yields that row once. Previous always fails, while Close and AddNextPageWatcher do nothing.
 */
namespace rno220L
{
    internal sealed class CSP : EvdeFen.Sql.IResultSet
    {
        private EvdeFen.Sql.ColumnInfo[] columns;
        private CFF[] values;
        private CFi[] keys;
        private bool countAggregation;
        /// <summary>
        /// -1 stands before the single row; Next moves it to 0 once.
        /// </summary>
        private int position = -1;

        public CSP(EvdeFen.Sql.ColumnInfo[] columns, YaZ<string> pivotValues, bool countAggregation)
        {
            this.columns = columns;
            this.values = new CFF[this.columns.Length];
            this.keys = new CFi[this.columns.Length];
            for (int index = 0; index < this.columns.Length; index++)
            {
                // keys line up with columns by index; key i is made from pivotValues.jh(i).
                this.keys[index] = k(new CFC(pivotValues.jh(index), 16, false));
            }
            this.countAggregation = countAggregation;
        }

        public static CFi k(CFF value)
        {
            // The arguments to CFm.M are fixed, so keys differ only in the value passed to Iq. CSR
            // builds its map keys through this same method, which lets H find them.
            bool b = true;
            string texto = "";
            int[] matriz = new int[] { 1 };
            int[] l = new int[] { 1 };
            CFi key = CFm.M(b, texto, null, matriz, l);
            key.Iq(value);
            CFi result = key;
            return result;
        }

        public void H(CFF row)
        {
            CES z = (CES) row.Ij();
            for (int index = 0; index < this.columns.Length; index++)
            {
                // A pivot value present in the row's CES map takes jh(0) of its stored entry. An
                // absent one gets CFR.O when counting and CFR.t otherwise.
                bool flag = !z.ContainsKey(this.keys[index]);
                if (!flag)
                {
                    this.values[index] = z.Eg(this.keys[index]).jh(0);
                }
                else
                {
                    this.values[index] = this.countAggregation ? CFR.O : CFR.t;
                }
            }
            // Resetting lets Next yield the new row even after the previous row was read.
            this.position = -1;
        }

        public bool Previous()
        {
            bool flag = false;
            return flag;
        }

        public bool Next()
        {
            bool flag;
            // True only on the move from -1 to 0; later calls return false until H or Absolute(-1)
            // resets position.
            bool flag2 = (this.position + 1) <= 0;
            if (!flag2)
            {
                flag = false;
            }
            else
            {
                this.position++;
                flag = true;
            }
            return flag;
        }

        public bool Absolute(int row)
        {
            bool flag;
            // Only -1 is accepted, and it rewinds to before the row. Any other number returns
            // false and leaves position as it is.
            bool flag2 = !(row == -1);
            if (!flag2)
            {
                this.position = -1;
                flag = true;
            }
            else
            {
                flag = false;
            }
            return flag;
        }

        public void Close()
        {
        }

        public EvdeFen.Sql.ColumnInfo[] GetMetadata()
        {
            EvdeFen.Sql.ColumnInfo[] infoArray = this.columns;
            return infoArray;
        }

        public object GetValue(int column)
        {
            object obj2;
            // An out-of-range index yields null rather than throwing; the overload below ignores
            // its type argument.
            bool flag = (column >= 0) && (column < this.columns.Length);
            if (!flag)
            {
                obj2 = null;
            }
            else
            {
                obj2 = this.values[column];
            }
            return obj2;
        }

        public object GetValue(int column, int type)
        {
            object obj2 = this.GetValue(column);
            return obj2;
        }

        public int GetColumnCount()
        {
            int length = this.columns.Length;
            return length;
        }

        public int GetRowsAffected()
        {
            int num = 0;
            return num;
        }

        public void AddNextPageWatcher(EvdeFen.Sql.INextPageWatcher watcher)
        {
        }
    }
}
