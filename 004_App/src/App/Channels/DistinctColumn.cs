/*
 * Wraps a formula column so that, within each row group, a value passes through only the first
 * time it appears, and repeats come back as a shared static emptyValue. Null values, and values
 * whose WB reports true, also return emptyValue. The seen values are kept in seenValues, keyed by
 * the integer mK gives for the grouping row. Wj empties these sets but keeps their keys.
 */
using System;
using CData.Sql;

namespace App.Channels {
    internal class DistinctColumn : WrappedColumnBase {
        private static DAw emptyValue = Dsc.r;
        private static DsG defaultRow = new Dsf(0);

        private SafeDictionary<int, SafeDictionary<object, object>> seenValues = new SafeDictionary<int, SafeDictionary<object, object>>();

        public DistinctColumn(SqlFormulaColumn formula, Dsk owner)
            : base("DISTINCT", owner) {
            this.WU(formula);
        }

        public override void nn(Dss outer, Dss inner) {
            // A bare "*" inner column, compared through DcR.i, is rejected with a syntax error
            // before the base class stores the inner column.
            if (inner != null && inner is DhB && DcR.i(((DhB)inner).LG(), "*")) {
                throw new Exception("Incorrect syntax near '*': " + this.jG());
            }
            base.nn(outer, inner);
        }

        public override void Wj(Dji state) {
            base.Wj(state);
            foreach (SafeDictionary<Object, Object> values in seenValues.Values) {
                values.Clear();
            }
        }

        public override void WW(int value) {
            if (jU() != null) {
                jU().WW(value);
            }
        }

        protected override DAw TransformForRow(DAw value) {
            if (value == null || value.WB()) {
                return emptyValue;
            }

            // The row group comes from jU only when jU exists and its jm reports true. Otherwise
            // every value falls under the single static defaultRow, so distinctness then spans all
            // rows.
            var row = jU() != null && jU().jm() ? ((Dsh)jU()).mV() : defaultRow;
            if (!seenValues.ContainsKey(row.mK())) {
                seenValues.g(row.mK(), new SafeDictionary<object, object>());
            }
            var values = seenValues.k(row.mK());
            // Values are compared by what Wp returns, so two DAw objects with equal Wp results
            // count as one value.
            if (values.ContainsKey(value.Wp())) {
                return emptyValue;
            }
            values.g(value.Wp(), emptyValue);

            return value;
        }

        protected override DAw TransformForLookup(DAw value) {
            return value;
        }
    }
}
