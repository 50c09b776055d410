/*
 * Presents successive batches of parsed queries as one result set. Each batch becomes a
 * SlicedResultSet, and when one batch runs out of rows, the next batch is requested from the
 * context and run. The constructor keeps trying batches until one gives metadata, and that
 * metadata fixes the column layout for the whole result. Later batches run without requiring
 * metadata. A page watcher set on this object is remembered and attached to each new batch.
 */
using CData.Sql;

namespace App.Channels {
    internal sealed class UnitedResultSet : IResultSet {
    
        private IResultSet slices;
        private Dhq context;
        private bool sliceOption;
        private SqlTable table;
        private IDataAccess dataAccess;
        private Duw engine;
        private int queryOption;
        private bool directExecution;

        private ColumnInfo[] metadata;

        private INextPageWatcher pageWatcher;

        public UnitedResultSet(Dhq context, SqlParser[] parsers, SqlTable table, bool sliceOption, IDataAccess dataAccess, Duw engine, int queryOption, bool directExecution) {
            this.context = context;
            this.sliceOption = sliceOption;
            this.table = table;
            this.dataAccess = dataAccess;
            this.engine = engine;
            this.queryOption = queryOption;
            this.directExecution = directExecution;
            // A batch that gives no metadata is discarded and the next pending batch is tried. The
            // loop ends on success or when GetPendingSlices returns null, which leaves slices and
            // metadata null.
            while (parsers != null && this.ExecuteSlices(parsers, true) == false) {
                parsers = this.GetPendingSlices();
            }

            metadata = slices == null ? null : (slices.GetMetadata());
        }

        private bool ExecuteSlices(SqlParser[] parsers, bool requireMetadata) {
            DEm statements = new DEn();

            DcZ log = ReplicationDataAccess.D(context.mE().dT());
            log.yz("Executing h-sliced query! Composing united result set with slices", DRs.cbu);
            for (int i = 0; i < parsers.Length; ++i) {
                var parser = parsers[i];
                statements.F(parser.GetSelect());
                log.yz(i, parser.GetStatement().ToString());
            }

            SlicedResultSet sliced = new SlicedResultSet(statements.P(), dataAccess, engine, queryOption, context, directExecution, requireMetadata);
            // Without the metadata requirement, a batch is always accepted, even if it holds no
            // slices.
            slices = requireMetadata && sliced.GetMetadata() == null ? null : sliced;
            bool executed = slices != null;
            return executed;
        }

        private SqlParser[] GetPendingSlices() {
            // Returns null when context.mE().xn() is false or the builder gives no parsers. An
            // empty array is treated as null so that callers stop.
            if (!context.mE().xn()) {
                return null;
            }
            DcZ log = ReplicationDataAccess.D(context.mE().dT());
            log.yz("Continue with pending slices", DRs.V);
            DhD builder = context.GU(sliceOption, true, table);
            var parsers = builder.mp();
            var result = parsers == null || parsers.Length == 0 ? null : parsers;

            return result;
        }

        public bool Previous() {
            bool result;

            result = false;

            return result;
        }

        /// <summary>
        /// When the current batch runs out, it is closed and the next batch is started with
        /// Absolute(-1), because SlicedResultSet only sets its current slice there. The recursive
        /// call then reads from the new batch. An empty batch leads to another recursion, and each
        /// one adds a stack frame. The recursion ends with false when no batch remains.
        /// </summary>
        public bool Next() {
            if (slices != null) {
                if (slices.Next()) {
                    return true;
                }

                slices.Close();
                slices = null;

                var pending = GetPendingSlices();
                if (pending != null && this.ExecuteSlices(pending, false) && slices != null) {
                    slices.Absolute(-1);
                    slices.AddNextPageWatcher(pageWatcher);
                }
            }

            return slices != null && this.Next();
        }

        /// <summary>
        /// Only the current batch is repositioned. Batches that have already been closed cannot be
        /// reached again.
        /// </summary>
        public bool Absolute(int position) {
            bool result = slices != null && slices.Absolute(position);
            return result;
        }

        public void Close() {
            if (slices != null) {
                slices.Close();
                slices = null;
            }
        }

        public ColumnInfo[] GetMetadata() {
            var columns = metadata;
            return columns;
        }

        public object GetValue(int index) {
            object value = slices != null ? slices.GetValue(index) : null;
            return value;
        }

        public object GetValue(int index, int row) {
            object value = slices != null ? slices.GetValue(index, row) : null;
            return value;
        }

        public int GetColumnCount() {
            int count = metadata != null ? metadata.Length : 0;
            return count;
        }

        /// <summary>
        /// The count comes from the current batch alone. It is 0 once every batch has been used and
        /// closed.
        /// </summary>
        public int GetRowsAffected() {
            int affected = slices != null ? slices.GetRowsAffected() : 0;
            return affected;
        }

        public void AddNextPageWatcher(INextPageWatcher watcher) {
            pageWatcher = watcher;

            if (slices != null) {
                slices.AddNextPageWatcher(watcher);
            }
        }
    }
}
