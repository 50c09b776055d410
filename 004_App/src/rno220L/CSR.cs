/*
 * Provides the aggregate that collects pivot data. Each group's accumulator holds a CES map from
 * pivot key to an entry, and every row adds its value to the entry for its pivot value, which CSP
 * later reads by the same keys.
 */
namespace rno220L
{
    internal sealed class CSR : CFa
    {
        public CSR(EvdeFen.Sql.SqlFormulaColumn column, CFE source) : base(column, source)
        {
        }

        protected override CFa.Sm sD(CFh argument, CEw context)
        {
            CFa.Sm aggregator = new CSR.PivotAggregator(argument.sA(-1, 1), context);
            return aggregator;
        }

        private sealed class PivotAggregator : CFa.Sm
        {
            public PivotAggregator(EvdeFen.Sql.ColumnInfo info, CEw context) : base(info, context)
            {
            }

            public override CNL qn(CFj values, int position, bool reset)
            {
                CNL accumulator = base.qn(values, position, reset);
                bool flag = values.Count > position;
                if (!flag)
                {
                    // When position is at or past values.Count, the accumulator gets a fresh CES
                    // map built from this.b().
                    accumulator.gV(new CES(this.b()));
                }
                CNL result = accumulator;
                return result;
            }

            public override CFF qF(CNL accumulator, CFF row, YaZ<CFF> arguments)
            {
                CFZ pair = (CFZ) row;
                CFF pivotValue = pair.jh(0);
                CFF aggregatedValue = pair.jh(1);
                // Row element 0 is the pivot value and element 1 the value to add. The key comes
                // from CSP.k so that CSP's lookups match it. A CEN entry is created for the first
                // value of a key and reused afterwards.
                CFi key = CSP.k(pivotValue);
                CES map = (CES) accumulator.Ij();
                CEh entry;
                if (!map.ContainsKey(key))
                {
                    entry = new CEN(0, true, key);
                    map.OB(key, entry);
                }
                else
                {
                    entry = map.Eg(key);
                }
                entry.Iq(aggregatedValue);
                CFF result = accumulator;
                return result;
            }
        }
    }
}
