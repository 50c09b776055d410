/*
 * Keeps a set of CFj rows, each built from the result set's current row, so that L can drop rows
 * already seen; what counts as a duplicate follows CFj's equality.
 */
namespace rno220L
{
    internal sealed class CEa: System.Collections.Generic.HashSet<CFj>
    {
        private CEw context;
        public CEa(CEw context)
        {
            this.context = context;
        }
        /// <summary>
        /// A column is included when no mask is given, when its index lies past the end of the
        /// mask, or when its mask entry is nonzero. With mask {1, 0} and three columns, columns 0
        /// and 2 are kept.
        /// </summary>
        private CFj BuildRow(EvdeFen.Sql.IResultSet resultSet, int[] columnMask)
        {
            EvdeFen.Sql.ColumnInfo[] columns = resultSet.GetMetadata();
            CFV row = new CFV(context);
            if (columnMask == null)
            {
                row.G(columns.Length);
            }
            for (int index = 0; index < columns.Length; ++index)
            {
                if (columnMask == null || index >= columnMask.Length || columnMask[index] != 0)
                {
                    CFF value = new CFC(resultSet.GetValue(index), columns[index].GetDataType(), context.Vz());
                    row.Iq(value);
                }
            }
            CFj result = row;
            return result;
        }
        internal CFj J(EvdeFen.Sql.IResultSet resultSet)
        {
            CFj row = BuildRow(resultSet, null);
            return row;
        }
        internal CFj L(EvdeFen.Sql.IResultSet resultSet, int[] columnMask)
        {
            CFj key = BuildRow(resultSet, columnMask);
            int countBefore = Count;
            Add(key);
            // A duplicate leaves Count unchanged and gives null. Otherwise a masked key is rebuilt
            // as a full row, so callers get every column while uniqueness is judged on the masked
            // columns only.
            CFj result = countBefore == Count ? null : columnMask == null ? key : BuildRow(resultSet, null);
            return result;
        }
    }
}
