/*
 * Works out, for a multi-table query, which conditions can go to each table's own query and which
 * join filters link the tables. U runs once per instance. It walks join conditions table by table
 * and builds a CSF for each table from comparisons against earlier tables. It merges these into
 * filters and then builds joinResolver over them; k reads a table's merged filter. f clears and
 * refills pushdowns through AnalyzeConditions, which also collects per-table ORDER BY clauses and
 * may remove conditions from the list it is given. Calling U before f lets pushdown analysis map
 * other tables' columns through joinResolver.
 */
namespace rno220L {
    using EvdeFen.Sql;

    internal class CEi {
        /// <summary>
        /// rowLimit and rowOffset are both reset to -1 whenever AnalyzeConditions decides that not
        /// everything can be pushed, which includes any query over more than one table.
        /// </summary>
        private int rowLimit;
        private int rowOffset;
        private CSV capabilities;
        private CEw context;
        private CSw joinResolver;
        /// <summary>
        /// Holds the merged join filters from the single U pass; k reads from it and joinResolver
        /// is built over it.
        /// </summary>
        private CEZ filters = new CEZ();
        private bool analyzed = false;
        /// <summary>
        /// Rebuilt by every f call; C reads it.
        /// </summary>
        private CYK<EvdeFen.Sql.SqlTable, CSm> pushdowns = new CYK<EvdeFen.Sql.SqlTable, CSm>();
        public CEi(int rowLimit, int rowOffset, CEw context) {
            this.rowLimit = rowLimit;
            this.rowOffset = rowOffset;
            this.context = context;
            capabilities = context.VR();
        }
        private bool IsEquality(EvdeFen.Sql.ComparisonType comparison) {
            bool result = comparison.Equals(EvdeFen.Sql.ComparisonType.EQUAL);
            return result;
        }
        private bool IsAnd(EvdeFen.Sql.SqlLogicalOperator logicalOperator) {
            bool result = logicalOperator.Equals(EvdeFen.Sql.SqlLogicalOperator.And);
            return result;
        }
        /// <summary>
        /// pushAll starts true only when capabilities report partial results and there is exactly
        /// one table, and any failure clears it. Conditions flagged by IF, In, ID or IX are never
        /// pushed. On a single table with partial results, IR conditions become ORDER BY text.
        /// Every other condition for which Ih holds gets a pushdown built for each table.
        /// </summary>
        private void AnalyzeConditions(YaZ<CFE> conditions, YaZ<EvdeFen.Sql.SqlTable> tables, CYK<EvdeFen.Sql.SqlTable, CSm> pushed, CYK<EvdeFen.Sql.SqlTable, string> orderClauses) {
            SqlBuilder builder = SqlBuilder.CreateBuilder();
            bool partialResults = capabilities != null && capabilities.r() == EvdeFen.Sql.ResultInfo.Partial;
            bool singleTable = tables.gm() == 1;
            bool pushAll = !partialResults ? false : singleTable;
            for (int index = 0; index < conditions.gm(); ++index) {
                CFE condition = conditions.jh(index);
                if (condition.IF() || condition.In() || condition.ID() || condition.IX())
                {
                    pushAll = false;
                }
                else if (!singleTable || !partialResults || !condition.IR())
                {
                    // Conditions for which Ih is false are left alone here and do not clear
                    // pushAll.
                    if (condition.Ih())
                    {
                        bool supportsFilters = capabilities.w();
                        if (!supportsFilters)
                        {
                            pushAll = false;
                        }
                        using (CBS<EvdeFen.Sql.SqlTable> enumerator = tables.i())
                        {
                            while (enumerator.MoveNext()) {
                                EvdeFen.Sql.SqlTable table = enumerator.get_Current();
                                // Each table gets a fresh resolver from joinResolver.M() and a
                                // fresh deferred list. Before U has run there is no resolver, so
                                // IsSupported rejects every column of another table.
                                CSj resolver = joinResolver == null ? null : joinResolver.M();
                                CYi deferred = new CYi();
                                CSm pushdown = BuildPushdown(condition, table, resolver, deferred);
                                if (!(pushdown == null))
                                {
                                    pushdown.w();
                                    if (pushdown.U())
                                    {
                                        pushAll = false;
                                    }
                                    // A pushdown whose k holds is stored only when the source
                                    // supports filters, and one whose P holds is stored in any
                                    // case; any other pushdown clears pushAll.
                                    if (pushdown.k())
                                    {
                                        if (supportsFilters)
                                        {
                                            pushed.y(table, pushdown);
                                        }
                                    }
                                    else if (pushdown.P())
                                    {
                                        pushed.y(table, pushdown);
                                    }
                                    else
                                    {
                                        pushAll = false;
                                    }
                                }
                                else
                                {
                                    pushAll = false;
                                }
                            }
                        }
                    }
                }
                else
                {
                    using (CBS<EvdeFen.Sql.SqlTable> enumerator = tables.i())
                    {
                        while (enumerator.MoveNext()) {
                            EvdeFen.Sql.SqlTable table = enumerator.get_Current();
                            // This branch is reached only on a single table with partial results,
                            // so at most one clause is recorded per condition.
                            string orderClause = BuildOrderBy(condition, table, builder);
                            if (orderClause != null)
                            {
                                orderClauses.y(table, orderClause);
                                // Removing the condition shifts later entries down, and index--
                                // makes the loop revisit the same slot instead of skipping the
                                // next condition. The caller's list is changed.
                                conditions.RemoveAt(index--);
                            }
                            else
                            {
                                pushAll = false;
                            }
                        }
                    }
                }
            }
            if (!pushAll)
            {
                rowLimit = -1;
                rowOffset = -1;
            }
        }
        /// <summary>
        /// Returns null when capabilities.G() is false, when the condition is not a CuX, when
        /// IsSupported rejects it for OrderBy, or when it has no order specs. Otherwise it returns
        /// " ORDER BY " plus the builder's text, with the leading space included so it can be
        /// appended to a statement.
        /// </summary>
        private string BuildOrderBy(CFE condition, EvdeFen.Sql.SqlTable table, SqlBuilder builder) {
            if (!capabilities.G())
            {
                string unsupported = null;
                return unsupported;
            }
            if (condition is CuX)
            {
                if (this.IsSupported(condition, table, SupportedOperations(EvdeFen.Sql.OperationRank.OrderBy), null, null, null))
                {
                    EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlOrderSpec> orderSpecs = ((CuX) condition).w();
                    if (orderSpecs == null || orderSpecs.Size() == 0)
                    {
                        string empty = null;
                        return empty;
                    }
                    CBB clause = new CBB();
                    clause.AR(" ORDER BY ").AR(builder.BuildOrderBy(orderSpecs));
                    string result = clause.ToString();
                    return result;
                }
            }
            string none = null;
            return none;
        }
        /// <summary>
        /// Turns a condition tree into a CSm for one table, or null if any part cannot be turned
        /// into one. Comparisons (CYB) build their own CSm from the IsSupported verdict. Logical
        /// nodes need both sides and join them with o for And and with r for any other operator. A
        /// CEX negates the pushdown of its first child through v. Other node types give null.
        /// </summary>
        private CSm BuildPushdown(CFE condition, EvdeFen.Sql.SqlTable table, CSj resolver, CYi deferred) {
            if (condition is CYB)
            {
                // mappings exists exactly when a resolver does, and IsSupported relies on this
                // before it calls mappings.Os.
                CYX mappings = resolver == null ? null : new CYX();
                bool supported = this.IsSupported(condition, table, SupportedOperations(EvdeFen.Sql.OperationRank.Where), resolver, mappings, deferred);
                CSm comparisonPushdown = ((CYB) condition).I(capabilities, supported, table, mappings, deferred, context);
                return comparisonPushdown;
            }
            if (condition is CYh)
            {
                CYh logical = (CYh) condition;
                CFE left = logical.N();
                CSm leftPushdown = BuildPushdown(left, table, resolver, deferred);
                if (leftPushdown == null)
                {
                    CSm noLeft = null;
                    return noLeft;
                }
                CFE right = logical.S();
                CSm rightPushdown = BuildPushdown(right, table, resolver, deferred);
                if (rightPushdown == null)
                {
                    CSm noRight = null;
                    return noRight;
                }
                CSm combined = logical.x() == EvdeFen.Sql.SqlLogicalOperator.And ? leftPushdown.o(rightPushdown, context) : leftPushdown.r(rightPushdown);
                return combined;
            }
            if (condition is CEX)
            {
                CEX negation = (CEX) condition;
                CSm operandPushdown = BuildPushdown(negation.IB().jh(0), table, resolver, deferred);
                if (operandPushdown == null)
                {
                    CSm noOperand = null;
                    return noOperand;
                }
                CSm negated = operandPushdown.v(context);
                return negated;
            }
            CSm none = null;
            return none;
        }
        private YaZ<object> SupportedOperations(EvdeFen.Sql.OperationRank rank) {
            YaZ<object> result = capabilities.e(rank);
            return result;
        }
        /// <summary>
        /// Checks whether a condition tree can run against table alone. With neither mappings nor a
        /// deferred list, the first unsupported child ends the walk. Otherwise every child is still
        /// visited so that column equivalents and ChT nodes are all collected, and the result is
        /// still false if any child failed.
        /// </summary>
        private bool IsSupported(CFE node, EvdeFen.Sql.SqlTable table, YaZ<object> operations, CSj resolver, CYX mappings, CYi deferred) {
            // A node for which gh holds against the allowed operations is unsupported. A ChT node
            // is queued in deferred when a deferred list is kept; otherwise any collected mappings
            // are discarded.
            if (node.gh(operations))
            {
                if (node is ChT && deferred != null)
                {
                    deferred.Add(node);
                }
                else if (mappings != null)
                {
                    mappings.Clear();
                }
                return false;
            }
            YaZ<CFh> children = node.IB();
            if (children != null)
            {
                bool allSupported = true;
                using (CBS<CFh> enumerator = children.i())
                {
                    while (enumerator.MoveNext()) {
                        CFh child = enumerator.get_Current();
                        if (!this.IsSupported(child, table, operations, resolver, mappings, deferred))
                        {
                            if (mappings == null && deferred == null)
                            {
                                return false;
                            }
                            allSupported = false;
                        }
                    }
                }
                return allSupported;
            }
            // Leaves for which IA holds are accepted without a table check.
            if (node.IA())
            {
                return true;
            }
            if (!(node is CYa))
            {
                if (mappings != null)
                {
                    mappings.Clear();
                }
                return false;
            }
            CYa column = (CYa) node;
            bool sameTable = CNT.v(column.El().GetAlias(), table.GetAlias());
            if (sameTable)
            {
                return true;
            }
            if (resolver == null)
            {
                return false;
            }
            // A column of another table is never supported directly. If the resolver finds an
            // equivalent column in this table, the pair is recorded in mappings, which
            // BuildPushdown passes on to CYB.I.
            CYa equivalent = resolver.d(column, table);
            if (equivalent != null)
            {
                mappings.Os(column, equivalent);
            }
            return false;
        }
        /// <summary>
        /// Builds the CSF that links table to the tables listed before it. A non-AND logical node
        /// lowers strength to the lesser of Partial and the incoming strength under CSY ordering,
        /// so an OR under a Full request works at Partial. Both sides are then combined with CEZ.C
        /// for And or CEZ.Q otherwise, and both cope with either side being null.
        /// </summary>
        private CSF BuildJoinFilter(CFE node, EvdeFen.Sql.SqlTable table, YaZ<EvdeFen.Sql.SqlTable> previousTables, bool isJoin, bool isInnerJoin, CSY strength, CET metadata) {
            if (node is CYB)
            {
                CSF comparisonFilter = BuildComparisonFilter((CYB) node, table, previousTables, isJoin, isInnerJoin, strength);
                return comparisonFilter;
            }
            if (node is CYh)
            {
                CYh logical = (CYh) node;
                CSY level = strength;
                if (!IsAnd(logical.x()))
                {
                    level = CSY.Partial;
                    if (level.CompareTo(strength) > 0)
                    {
                        level = strength;
                    }
                }
                CFE left = logical.N();
                CSF leftFilter = BuildJoinFilter(left, table, previousTables, isJoin, isInnerJoin, level, metadata);
                CFE right = logical.S();
                CSF rightFilter = BuildJoinFilter(right, table, previousTables, isJoin, isInnerJoin, level, metadata);
                CSF combined = logical.x() == EvdeFen.Sql.SqlLogicalOperator.And ? CEZ.C(leftFilter, rightFilter, level, metadata) : CEZ.Q(leftFilter, rightFilter, level, metadata);
                return combined;
            }
            CSF none = null;
            return none;
        }
        /// <summary>
        /// The level starts as None when L holds, as the incoming strength for an equality, and
        /// otherwise as the lesser of Partial and the incoming strength. Every operand must be a
        /// column that is not flagged pq. A column of table becomes ownColumn, a column of an
        /// earlier table becomes a reference, and anything else gives null.
        /// </summary>
        private CSF BuildComparisonFilter(CYB comparison, EvdeFen.Sql.SqlTable table, YaZ<EvdeFen.Sql.SqlTable> previousTables, bool isJoin, bool isInnerJoin, CSY strength) {
            CSa references = null;
            CYa ownColumn = null;
            CSY level;
            if (comparison.L())
            {
                level = CSY.None;
            } else if (IsEquality(comparison.S())) {
                level = strength;
            } else {
                level = CSY.Partial;
                if (level.CompareTo(strength) > 0)
                {
                    level = strength;
                }
            }
            using (CBS<CFh> enumerator = comparison.IB().i())
            {
                while (enumerator.MoveNext()) {
                    CFh operand = enumerator.get_Current();
                    if (!(operand is CYa))
                    {
                        CSF notColumn = null;
                        return notColumn;
                    }
                    if (operand.pq())
                    {
                        CSF excludedColumn = null;
                        return excludedColumn;
                    }
                    if (CNT.v(((CYq) operand).El().GetAlias(), table.GetAlias()))
                    {
                        ownColumn = (CYa) operand;
                    } else if (!ReferencesTables(operand, previousTables)) {
                        CSF unknownTable = null;
                        return unknownTable;
                    } else {
                        // In an outer join, a Partial comparison drops to None unless both the
                        // operand's IA and the comparison's a hold. The lowered level carries over
                        // to later operands.
                        if (level == CSY.Partial && isJoin && !isInnerJoin)
                        {
                            if (!(operand.IA() && comparison.a()))
                            {
                                level = CSY.None;
                            }
                        }
                        if (references == null)
                        {
                            references = new CSa();
                        }
                        references.Add(new CSN(new CSS((CYa) operand, context.Bc()), comparison.S(), level));
                    }
                }
            }
            // For A.x = B.y checked against table B after A, B.y is the own column and A.x the
            // single reference. Checked against A, B is not an earlier table, so the result is
            // null.
            if (ownColumn == null || references == null)
            {
                CSF none = null;
                return none;
            }
            CSS key = new CSS(ownColumn, context.Bc());
            CSq join = new CSq(key, references);
            CSF filter = new CSF(key, join, context);
            return filter;
        }
        /// <summary>
        /// A leaf passes when IA holds, or when it is a CYq whose table alias matches one in
        /// tables. An inner node passes only if all its children pass. With an empty tables list,
        /// every column leaf fails.
        /// </summary>
        private bool ReferencesTables(CFE node, YaZ<EvdeFen.Sql.SqlTable> tables) {
            YaZ<CFh> children = node.IB();
            if (children == null || children.gm() == 0)
            {
                if (node.IA())
                {
                    return true;
                }
                if (!(node is CYq))
                {
                    return false;
                }
                EvdeFen.Sql.SqlTable nodeTable = ((CYq) node).El();
                using (CBS<EvdeFen.Sql.SqlTable> enumerator = tables.i())
                {
                    while (enumerator.MoveNext()) {
                        EvdeFen.Sql.SqlTable candidate = enumerator.get_Current();
                        if (CNT.v(nodeTable.GetAlias(), candidate.GetAlias()))
                        {
                            return true;
                        }
                    }
                }
                return false;
            }
            using (CBS<CFh> enumerator = children.i())
            {
                while (enumerator.MoveNext()) {
                    CFh child = enumerator.get_Current();
                    if (!ReferencesTables(child, tables))
                    {
                        return false;
                    }
                }
            }
            return true;
        }
        /// <summary>
        /// Runs only once per instance, and later calls return at once even with different
        /// arguments. Only conditions that are CYE values, for which Ih holds and none of In, IR or
        /// IX holds, are analysed.
        /// </summary>
        public void U(YaZ<CFE> conditions, YaZ<EvdeFen.Sql.SqlTable> tables, CET metadata) {
            if (analyzed)
            {
                return;
            }
            using (CBS<CFE> enumerator = conditions.i())
            {
                while (enumerator.MoveNext()) {
                    CFE condition = enumerator.get_Current();
                    if (condition.In() || condition.IR())
                    {
                        continue;
                    }
                    if (!condition.Ih() || condition.IX())
                    {
                        continue;
                    }
                    if (!(condition is CYE))
                    {
                        continue;
                    }
                    EvdeFen.Sql.SqlJoin join = ((CYE) condition).Ec();
                    bool isJoin = !(join == null);
                    bool isInnerJoin = isJoin && join.GetJoinType().Equals(EvdeFen.Sql.JoinType.INNER);
                    // previousTables grows as the loop advances. For tables A, B and C, the filter
                    // for A can reference no table, B can reference A, and C can reference A and
                    // B. The order of tables therefore decides which side of a join gets the
                    // filter.
                    YaZ<EvdeFen.Sql.SqlTable> previousTables = new YaZ<EvdeFen.Sql.SqlTable>();
                    for (int index = 0; index < tables.gm(); ++index) {
                        EvdeFen.Sql.SqlTable table = tables.jh(index);
                        // Every table starts at Full strength; filters.U ignores a null result and
                        // merges repeated filters at Partial.
                        CSF filter = BuildJoinFilter(condition, table, previousTables, isJoin, isInnerJoin, CSY.Full, metadata);
                        filters.U(table, filter, metadata);
                        previousTables.Add(table);
                    }
                }
            }
            // The resolver is built only once, after all filters are merged, and later f calls
            // reuse it.
            EnsureResolver(tables, metadata);
            analyzed = true;
        }
        private void EnsureResolver(YaZ<EvdeFen.Sql.SqlTable> tables, CET metadata) {
            if (joinResolver == null)
            {
                joinResolver = new CSw(tables, filters, metadata);
            }
        }
        /// <summary>
        /// Requests the filter at Full strength; CEZ.H handles a missing filter and a negative
        /// position.
        /// </summary>
        public CSF k(EvdeFen.Sql.SqlTable table, int position, CET metadata) {
            CSF result = filters.H(table, position, CSY.Full, metadata);
            return result;
        }
        /// <summary>
        /// pushdowns is cleared first so that C reflects only this call's conditions. The call may
        /// also remove ORDER BY conditions from conditions and reset rowLimit and rowOffset.
        /// </summary>
        public CYK<EvdeFen.Sql.SqlTable, string> f(YaZ<CFE> conditions, YaZ<EvdeFen.Sql.SqlTable> tables) {
            pushdowns.Clear();
            CYK<EvdeFen.Sql.SqlTable, string> orderClauses = new CYK<EvdeFen.Sql.SqlTable, string>();
            AnalyzeConditions(conditions, tables, pushdowns, orderClauses);
            CYK<EvdeFen.Sql.SqlTable, string> result = orderClauses;
            return result;
        }
        /// <summary>
        /// Returns false when the table has no stored pushdown or when P does not hold for it.
        /// </summary>
        public bool C(EvdeFen.Sql.SqlTable table) {
            CSm pushdown = pushdowns.ContainsKey(table) ? pushdowns.w(table) : null;
            bool result = pushdown != null && pushdown.P();
            return result;
        }
        /// <summary>
        /// Pairs a string array with a flag; k returns the stored array itself, so changes made
        /// through it are seen by every holder.
        /// </summary>
        public sealed class IF {
            public IF(string[] values, bool flag) {
                this.values = values;
                this.flag = flag;
            }
            public string[] k() {
                string[] result = values;
                return result;
            }
            public bool i()
            {
                bool result = flag;
                return result;
            }
            private string[] values;
            private bool flag;
        }
    }
}
