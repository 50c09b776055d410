/*
 * Maps each SqlTable to one merged CSF filter. C and Q combine two filters that may be null: they
 * call P (in C) or C (in Q) on whichever filter is not null and pass the other. They return null
 * only when both are null. CEi's join-filter builder uses C for AND and Q for other operators.
 */
namespace rno220L {
    internal class CEZ: CYK<EvdeFen.Sql.SqlTable, CSF> {
        public static CSF C(CSF first, CSF second, CSY strength, CET metadata) {
            if (first != null)
            {
                CSF fromFirst = first.P(second, strength, metadata);
                return fromFirst;
            }
            if (second != null)
            {
                CSF fromSecond = second.P(first, strength, metadata);
                return fromSecond;
            }
            CSF none = null;
            return none;
        }
        public static CSF Q(CSF first, CSF second, CSY strength, CET metadata) {
            if (first != null)
            {
                CSF fromFirst = first.C(second, strength, metadata);
                return fromFirst;
            }
            if (second != null)
            {
                CSF fromSecond = second.C(first, strength, metadata);
                return fromSecond;
            }
            CSF none = null;
            return none;
        }
        /// <summary>
        /// A null filter is ignored. A second filter for a table is merged with the first at
        /// Partial strength. If the merge gives null, the earlier filter stays in place rather than
        /// the entry being dropped.
        /// </summary>
        public void U(EvdeFen.Sql.SqlTable table, CSF filter, CET metadata) {
            if (filter == null)
            {
                return;
            }
            CSF existing = ContainsKey(table) ? w(table) : null;
            if (existing == null)
            {
                y(table, filter);
                return;
            }
            existing = C(existing, filter, CSY.Partial, metadata);
            if (existing != null)
            {
                y(table, existing);
            }
        }
        /// <summary>
        /// Reads the stored filter, then applies P with no partner and then U with the strength,
        /// stopping as soon as either gives null. A negative position skips the J call.
        /// </summary>
        public CSF H(EvdeFen.Sql.SqlTable table, int position, CSY strength, CET metadata) {
            CSF filter = ContainsKey(table) ? w(table) : null;
            filter = filter == null ? null : filter.P(null, strength, metadata);
            if (filter != null)
            {
                filter = filter.U(strength);
            }
            if (filter != null && position >= 0)
            {
                filter.J(table, position);
            }
            CSF result = filter;
            return result;
        }
    }
}
