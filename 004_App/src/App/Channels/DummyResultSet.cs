/*
 * Builds a result set with one row and one column, "id", whose only cell is the string "1". It
 * also has static helpers that recognize dummy table names through SqlUtilities. Next returns true
 * once after construction or after Absolute(-1). Previous always returns false. Close and
 * AddNextPageWatcher do nothing.
 */
using CData.Sql;

namespace App.Channels {
    internal class DummyResultSet : IResultSet {
        private int position = -1;
        private object[] rows;
        public static DummyResultSet Create() {
            var resultSet = new DummyResultSet();
            return resultSet;
        }

        private ColumnInfo[] metadata;

        private DummyResultSet() {
            rows = new object[1];
            rows[0] = new object[] { "1" };
            this.metadata = new[] { MetaInfo.CreateFrom(0, "#dummy", "#dummy", "id", "id", new ColumnInfo("id", 16, 0)) };
        }

        public static bool IsDummyTable(SqlTable table) {
            bool result = DummyResultSet.IsDummyTableName(table.GetName());
            return result;
        }

        public static bool IsDummyTableName(string name) {
            bool result = SqlUtilities.IsDummyTable(name);
            return result;
        }

        public static IResultSet CreateResultSet() {
            IResultSet resultSet = DummyResultSet.Create();
            return resultSet;
        }

        public bool Previous() {
            bool result;
            result = false;
            return result;
        }

        public bool Next() {
            // position starts at -1, so the first call moves it to 0 and returns true. The second
            // call moves it to 1 and returns false. position keeps rising on later calls, so they
            // stay false until Absolute(-1) rewinds it.
            var result = (this.position += 1) == 0;
            return result;
        }

        public bool Absolute(int index) {
            bool result;
            // Only -1, meaning before the first row, is accepted as a target. Any other index
            // leaves position unchanged and returns false.
            if (index == -1) {
                this.position = -1;
                result = true;
            } else {
                result = false;
            }
            return result;
        }

        public void Close() {
        }

        public ColumnInfo[] GetMetadata() {
            var columns = this.metadata;
            return columns;
        }

        public object GetValue(int index) {
            // An index outside 0 to GetColumnCount()-1 gives null instead of throwing. With one
            // column, only index 0 returns "1".
            var value = index >= 0 && index < this.GetColumnCount() ? ((object[])rows[0])[index] : null;
            return value;
        }

        public object GetValue(int index, int row) {
            // The row argument is ignored. Every call reads the single stored row with the same
            // column bounds check.
            var value = index >= 0 && index < this.GetColumnCount() ? ((object[])rows[0])[index] : null;
            return value;
        }

        public int GetColumnCount() {
            var count = this.metadata.Length;
            return count;
        }

        public int GetRowsAffected() {
            var affected = -1;
            return affected;
        }

        public void AddNextPageWatcher(INextPageWatcher watcher) {
        }
    }
}
