/*
 * Base class for columns that wrap one inner column and change its values. Row reads go through
 * TransformForRow, and lookup reads go through TransformForLookup. jy, jI and Wj forward to the
 * inner column unchanged. nn sets the inner column and ignores its outer argument.
 */
using CData.Sql;

namespace App.Channels {
    internal abstract class WrappedColumnBase : Dsj {

        private Dss innerColumn;
        private ItemList<Dss> innerColumns;

        protected abstract DAw TransformForRow(DAw p0);
        protected abstract DAw TransformForLookup(DAw p0);

        protected WrappedColumnBase(string name, Dsk owner)
                : base(name, owner) {
        }

        protected Dsk GetInnerColumn() {
            return innerColumn;
        }

        public override void nn(Dss outer, Dss inner) {
            innerColumn = inner;
            // Clearing the cached list makes jn rebuild it for the new inner column.
            innerColumns = null;
        }

        /// <summary>
        /// The single-element list is built lazily and cached. Without an inner column, it stays
        /// null and jn returns null.
        /// </summary>
        public override ItemList<Dss> jn() {
            ItemList<Dss> result;
            if (innerColumns != null) {
                result = innerColumns;
            } else {
                if (innerColumn != null) {
                    innerColumns = new ItemList<Dss>();
                    innerColumns.Add(innerColumn);
                }
                result = innerColumns;
            }
            return result;
        }

        public override bool jy() {
            // jy, jI, Wj, WT and WL all dereference innerColumn, so they require nn to have set a
            // non-null inner column first.
            bool result = innerColumn.jy();
            return result;
        }

        public override string jI() {
            var result = innerColumn.jI();
            return result;
        }

        public override void Wj(Dji state) {
            innerColumn.Wj(state);
        }

        protected override DAw WT(DsG row) {
            var value = this.TransformForRow(innerColumn.Wm(row));
            return value;
        }

        public override DAw WL(DsG row) {
            var value = this.TransformForLookup(innerColumn.WL(row));
            return value;
        }

        protected override ColumnInfo nW(int index, int position) {
            // Without an inner column, the base implementation a(index) supplies the column info.
            // Otherwise the request is forwarded to the inner column with both arguments.
            var info = innerColumn == null ? this.a(index) : innerColumn.ny(index, position);
            return info;
        }
    }
}
