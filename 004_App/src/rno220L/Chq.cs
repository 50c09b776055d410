/*
 * Buffers rows in batches and hands them back either in insertion order or grouped by key values.
 * Without a non-empty key map the rows live in the list itself, and C reads them in order. With
 * one, a KeyIndex groups the rows by their key values, i selects the group matching a row's
 * boundary values, and C reads from that group. r adds a row and reports whether the batch still
 * has room, f sets the batch size, and k builds a condition string from the stored groups through
 * KeyIndex.H. ChP supplies an optional function, built by name, that is applied to the literals.
 */
namespace rno220L
{
    internal class Chq : YaZ<CFj>
    {
        /// <summary>
        /// Read position for the list case. i resets it to 0 so that C starts over from the first
        /// row.
        /// </summary>
        private int readIndex = 0;
        /// <summary>
        /// With the default batch size of one, the first r call already reports the batch as full.
        /// </summary>
        private int batchSize = 1;
        private Chj index = null;
        
        public Chq(CSF keyMap, EvdeFen.Sql.ColumnInfo[] keyColumns, EvdeFen.Sql.ColumnInfo[] boundaryColumns) 
        {
            if (keyMap != null && keyMap.y() > 0) 
            {
                // Without a key map, or with an empty one, index stays null and every method below
                // falls back to the list itself.
                index = new Chq.KeyIndex(keyMap, keyColumns, boundaryColumns);
            }
        }
        
        public string k(int maxGroups, string functionName, EvdeFen.Sql.IDataConnection connection) 
        {
            // Returns null when there is no index. Otherwise KeyIndex.H turns the stored groups
            // into a condition, with maxGroups and functionName passed into the ChP.
            return index != null ? ((Chq.KeyIndex) index).H(new ChP(maxGroups, functionName, connection)) : null;
        }
        
        public void i(CFj row) 
        {
            if (index != null) 
            {
                index.Eu(row);
            }
            
            // Resetting readIndex lets the list rows be read again from the start. With an index,
            // Eu picks the group that C will read.
            readIndex = 0;
        }
        
        public CFj C() 
        {
            if (index != null) 
            {
                return index.BV();
            }
            
            // Returns null once every list row has been read, and readIndex then stays at the
            // count.
            if (readIndex + 1 > this.gm()) 
            {
                return null;
            }
            
            return this.jh(readIndex++);
        }
        
        public bool r(CFj row) 
        {
            // A null row is never stored and returns false, the same answer as a full batch.
            if (row == null) 
            {
                return false;
            }
            
            if (index != null) 
            {
                index.ET(row);
                // Example: with batch size 3, the first two rows return true and the third returns
                // false, signalling that the batch is full. With an index, the count is the total
                // number of rows over all groups, not the number of groups.
                return index.BA() < batchSize;
            }
            
            Add(row);
            return this.gm() < batchSize;
        }
        
        public void f(int size) 
        {
            // Zero or negative sizes are ignored, keeping the current batch size.
            if (size > 0) 
            {
                batchSize = size;
            }
        }
        
        public int v() 
        {
            return index != null ? index.BA() : this.gm();
        }
        
        public override void Clear() 
        {
            if (index != null) 
            {
                // The index groups are emptied as well as the list, so both storage forms reset
                // together.
                index.BB();
            }
            
            base.Clear();
        }
        
        private sealed class RowGroup : CFw, CEq, CFj, System.Collections.Generic.IList<CFF>, System.Collections.Generic.ICollection<CFF>, System.Collections.Generic.IEnumerable<CFF>, System.Collections.IEnumerable
        {
            /// <summary>
            /// Position of the last row Vh returned. VA sets it to -1 so that the next Vh returns
            /// the first row.
            /// </summary>
            private int position;
            /// <summary>
            /// Rows added to this group through Ep. The group's own values are added through x into
            /// the base class and are what SameKeys compares.
            /// </summary>
            private YaZ<CFj> rows = new YaZ<CFj>();
            
            public RowGroup(int capacity) : 
                    base(capacity)
            {
            }
            
            public void VA() 
            {
                position = -1;
            }
            
            public CFj Vh() 
            {
                position++;
                // Returns null once the position passes the last row, and the position keeps
                // growing on further calls.
                return position >= rows.gm() ? null : rows.jh(position);
            }
            
            public void Ep(CFj row) 
            {
                rows.Add(row);
            }
            
            public void x(CFF value) 
            {
                Iq(value);
            }
            
            public override int GetHashCode() 
            {
                // Hashing is left to the base class. ET and Eu use this hash as the starting map
                // key when they look for a group.
                return base.GetHashCode();
            }
        }
        
        /// <summary>
        /// Maps the hash of a row's key values to the group of rows with those values. A hash already
        /// taken by a group with other key values moves on to the next free hash, so two different
        /// key tuples with equal hashes keep their own groups.
        /// </summary>
        private sealed class KeyIndex : CYK<int, CEq>, Chj
        {
            /// <summary>
            /// Key order is fixed by copying the map's keys once. The type arrays, value groups and
            /// H all index keys by the same position.
            /// </summary>
            private YaZ<CSS> keys;
            private CSF keyMap;
            private CEq current;
            /// <summary>
            /// Data type and precision for each position of the key and boundary values, taken from
            /// template rows in ResolveTypes.
            /// </summary>
            private int[] keyTypes;
            private int[] keyPrecisions;
            private int[] boundaryTypes;
            private int[] boundaryPrecisions;
            /// <summary>
            /// Total rows added through ET across all groups; BB sets it back to 0.
            /// </summary>
            private int rowCount = 0;
            
            public KeyIndex(CSF keyMap, EvdeFen.Sql.ColumnInfo[] keyColumns, EvdeFen.Sql.ColumnInfo[] boundaryColumns) 
            {
                YaZ<CSS> list = new YaZ<CSS>();
                
                foreach (CSS key in keyMap.Keys) 
                {
                    list.Add(key);
                }
                
                keys = list;
                this.keyMap = keyMap;
                ResolveTypes(keyColumns, boundaryColumns);
            }
            
            private void ResolveTypes(EvdeFen.Sql.ColumnInfo[] keyColumns, EvdeFen.Sql.ColumnInfo[] boundaryColumns) 
            {
                CFj boundaryRow = CreateTemplateRow(boundaryColumns);
                CFj keyRow = CreateTemplateRow(keyColumns);
                // Both value groups are built while the type arrays are still null, so the
                // template values are taken unconverted and their own types are recorded.
                CEq boundaryValues = GetBoundaryValues(boundaryRow);
                CEq keyValues = GetKeyValues(keyRow);
                // CCa.k receives whether both groups have the same size, since the loop below
                // reads position p of both groups.
                CCa.k(boundaryValues.Count == keyValues.Count);
                int count = boundaryValues.Count;
                keyTypes = new int[count];
                keyPrecisions = new int[count];
                boundaryTypes = new int[count];
                boundaryPrecisions = new int[count];
                
                for (int position = 0; position < count; position++) 
                {
                    CFF boundaryValue = boundaryValues.jh(position);
                    boundaryTypes[position] = boundaryValue.II();
                    boundaryPrecisions[position] = boundaryValue.Ip();
                    CFF keyValue = keyValues.jh(position);
                    keyTypes[position] = keyValue.II();
                    keyPrecisions[position] = keyValue.Ip();
                }
            }
            
            private CFj CreateTemplateRow(EvdeFen.Sql.ColumnInfo[] columns) 
            {
                CFj row = new CFw(0);
                
                foreach (EvdeFen.Sql.ColumnInfo column in columns) 
                {
                    // Each column adds one value made by CFY.Q from its data type, giving a row
                    // for gR to be called on.
                    row.Iq(CFY.Q(column.GetDataType(), keyMap.M()));
                }
                
                return row;
            }
            
            private CEq GetBoundaryValues(CFj row) 
            {
                Chq.RowGroup values = new Chq.RowGroup(0);
                int position = 0;
                CBS<CSS> keyIterator = keys.i();
                CBS<CSa> rangeIterator;
                CBS<CSN> boundIterator;
                try
                {
                    while (keyIterator.MoveNext()) 
                    {
                        // Only the first bound of the first range for each key is used. A key with
                        // no range or no bound adds no value and does not advance position.
                        CSq ranges = keyMap.pc(keyIterator.Current);
                        rangeIterator = ranges.i();
                        try
                        {
                            if (rangeIterator.MoveNext()) 
                            {
                                boundIterator = rangeIterator.Current.i();
                                try
                                {
                                    if (boundIterator.MoveNext()) 
                                    {
                                        CYa boundary = ((CSC<CYa>) boundIterator.Current.C()).b();
                                        // The condition passed to CCa.b requires a bound that is
                                        // not null and that has either IA() true or Ej() not
                                        // negative.
                                        CCa.b(boundary != null && (boundary.IA() || !(boundary.Ej() < 0)), "Incorrect boundaries");
                                        CFF value = boundary.gR(row);
                                        
                                        if (keyTypes != null) 
                                        {
                                            // After ResolveTypes, each boundary value is converted
                                            // with CFY.e to the type and precision of the key at
                                            // the same position.
                                            value = CFY.e(value, keyTypes[position], keyPrecisions[position], keyMap.M());
                                            position++;
                                        }
                                        
                                        values.x(value);
                                    }
                                }
                                finally
                                {
                                    if (boundIterator != null) 
                                    {
                                        ((System.IDisposable) boundIterator).Dispose();
                                    }
                                }
                            }
                        }
                        finally
                        {
                            if (rangeIterator != null) 
                            {
                                ((System.IDisposable) rangeIterator).Dispose();
                            }
                        }
                    }
                }
                finally
                {
                    if (keyIterator != null) 
                    {
                        ((System.IDisposable) keyIterator).Dispose();
                    }
                }
                
                return values;
            }
            
            private CEq GetKeyValues(CFj row) 
            {
                Chq.RowGroup values = new Chq.RowGroup(0);
                int position = 0;
                CBS<CSS> keyIterator = keys.i();
                try
                {
                    while (keyIterator.MoveNext()) 
                    {
                        CSS key = keyIterator.Current;
                        CYa expression = ((CSC<CYa>) key).b();
                        // The condition passed to CCa.b requires a key expression that is not null
                        // and whose Ej() is not negative.
                        CCa.b(expression != null && !(expression.Ej() < 0), "Incorrect keys");
                        CFF value = ((CSC<CYa>) key).b().gR(row);
                        
                        if (boundaryTypes != null) 
                        {
                            // Key values are converted the other way, to the boundary type and
                            // precision at the same position. While ResolveTypes is still running,
                            // boundaryTypes is null and this step is skipped.
                            value = CFY.e(value, boundaryTypes[position], boundaryPrecisions[position], keyMap.M());
                            position++;
                        }
                        
                        values.x(value);
                    }
                }
                finally
                {
                    if (keyIterator != null) 
                    {
                        ((System.IDisposable) keyIterator).Dispose();
                    }
                }
                
                return values;
            }
            
            /// <summary>
            /// Whether two groups hold the same key values, compared value by value.
            /// </summary>
            private bool SameKeys(CEq group, CEq other) 
            {
                if (group.Count != other.Count) 
                {
                    return false;
                }
                
                for (int position = 0; position < group.Count; position++) 
                {
                    // Values are compared with sV under keyMap.M(), and a non-zero result at any
                    // position means the keys differ.
                    if (group.jh(position).sV(other.jh(position), keyMap.M()) != 0) 
                    {
                        return false;
                    }
                }
                
                return true;
            }
            
            public void ET(CFj row) 
            {
                CEq group = GetKeyValues(row);
                // Example: if hash 42 holds a group with other values, 43 is tried, then 44, until
                // either a group with equal values or a free hash is found.
                int hash = group.GetHashCode();
                
                while (ContainsKey(hash) && !SameKeys(w(hash), group)) 
                {
                    hash++;
                }
                
                if (!ContainsKey(hash)) 
                {
                    // A new group is stored under the free hash. Otherwise the row joins the
                    // stored group, and the freshly built values are dropped.
                    base.y(hash, group);
                }
                else
                {
                    group = w(hash);
                }
                
                group.Ep(row);
                rowCount++;
            }
            
            public void Eu(CFj row) 
            {
                // With no rows stored there is nothing to select, and current is left as it was.
                if (BA() == 0) 
                {
                    return;
                }
                
                CEq group = GetBoundaryValues(row);
                int hash = group.GetHashCode();
                
                // Probing follows the same sequence of hashes as ET, so it reaches the group whose
                // values equal these boundary values, or a free hash when none does.
                while (ContainsKey(hash) && !SameKeys(w(hash), group)) 
                {
                    hash++;
                }
                
                if (ContainsKey(hash)) 
                {
                    current = w(hash);
                    // Rewinds the found group so that BV returns its rows from the first. With no
                    // match, current becomes null and BV returns null.
                    current.VA();
                }
                else
                {
                    current = null;
                }
            }
            
            public CFj BV() 
            {
                return current == null ? null : current.Vh();
            }
            
            public void BB() 
            {
                foreach (CEq group in Values) 
                {
                    group.Clear();
                }
                
                Clear();
                rowCount = 0;
            }
            
            public int BA() 
            {
                return rowCount;
            }
            
            public string H(ChP filter) 
            {
                // A negative maxGroups disables the limit. Otherwise, when G() exceeds it, no
                // condition is built and null is returned.
                if (filter.b() >= 0 && G() > filter.b()) 
                {
                    return null;
                }
                
                YaZ<EvdeFen.Sql.SqlExpression> columns = new YaZ<EvdeFen.Sql.SqlExpression>();
                int[] valueTypes = new int[keys.gm()];
                int position = 0;
                CBS<CSS> keyIterator = keys.i();
                CBS<CSa> rangeIterator;
                CBS<CSN> boundIterator;
                try
                {
                    while (keyIterator.MoveNext()) 
                    {
                        CSq ranges = keyMap.pc(keyIterator.Current);
                        // -1 marks a key with no usable bound or with an IA() bound. Such keys add
                        // no target column, and their values are skipped in every row.
                        valueTypes[position] = -1;
                        rangeIterator = ranges.i();
                        try
                        {
                            if (rangeIterator.MoveNext()) 
                            {
                                boundIterator = rangeIterator.Current.i();
                                try
                                {
                                    if (boundIterator.MoveNext()) 
                                    {
                                        CYa boundary = ((CSC<CYa>) boundIterator.Current.C()).b();
                                        CCa.b(boundary != null && (boundary.IA() || !(boundary.Ej() < 0)), "Incorrect boundaries");
                                        
                                        if (!boundary.IA()) 
                                        {
                                            columns.Add(boundary.Es());
                                            // Only bounds whose IA() is false add a target, taken
                                            // from their Es() expression, and record the boundary
                                            // type for their position.
                                            valueTypes[position] = boundaryTypes[position];
                                        }
                                    }
                                }
                                finally
                                {
                                    if (boundIterator != null) 
                                    {
                                        ((System.IDisposable) boundIterator).Dispose();
                                    }
                                }
                            }
                        }
                        finally
                        {
                            if (rangeIterator != null) 
                            {
                                ((System.IDisposable) rangeIterator).Dispose();
                            }
                        }
                        
                        position++;
                    }
                }
                finally
                {
                    if (keyIterator != null) 
                    {
                        ((System.IDisposable) keyIterator).Dispose();
                    }
                }
                
                EvdeFen.Sql.SqlExpression[] targets = columns.f(typeof(EvdeFen.Sql.SqlExpression));
                YaZ<YaZ<EvdeFen.Sql.SqlExpression>> rows = new YaZ<YaZ<EvdeFen.Sql.SqlExpression>>();
                
                foreach (CEq group in Values) 
                {
                    YaZ<EvdeFen.Sql.SqlExpression> row = new YaZ<EvdeFen.Sql.SqlExpression>();
                    
                    // Group positions match key positions, so valueTypes[column] tells whether the
                    // value at that column has a target.
                    for (int column = 0; column < group.gm(); column++) 
                    {
                        if (valueTypes[column] < 0) 
                        {
                            continue;
                        }
                        
                        CFF value = group.jh(column);
                        
                        if (boundaryTypes != null) 
                        {
                            // Each value goes through CFY.e with the boundary type and precision
                            // of its position before Ns gives its text, which is wrapped as a
                            // string literal.
                            value = CFY.e(value, boundaryTypes[column], boundaryPrecisions[column], keyMap.M());
                        }
                        
                        string text = keyMap.M().EB(false).Ns(value.Ij());
                        EvdeFen.Sql.SqlExpression literal = new EvdeFen.Sql.SqlValueExpression(new EvdeFen.Sql.SqlValue(EvdeFen.Sql.SqlValueType.STRING, text));
                        // The literal goes through filter.C only when ChP has a function and the
                        // position's type equals CFY.SU.q.U().
                        row.Add(filter.J() && valueTypes[column] == CFY.SU.q.U() ? filter.C(literal) : literal);
                    }
                    
                    rows.Add(row);
                }
                
                EvdeFen.Sql.SqlExpressionList[] lists = new EvdeFen.Sql.SqlExpressionList[rows.gm()];
                
                for (int index = 0; index < rows.gm(); index++) 
                {
                    lists[index] = new EvdeFen.Sql.SqlExpressionList(rows.jh(index).f(typeof(EvdeFen.Sql.SqlExpression)));
                }
                
                // With a function, every target is replaced by a call to the function named by
                // e(), taking the target as its argument. target counts only positions that added
                // a target, which keeps it in step with the targets array.
                if (filter.J()) 
                {
                    EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlExpression> arguments = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlExpression>();
                    
                    int target = 0;
                    
                    for (int column = 0; column < valueTypes.Length; column++) 
                    {
                        if (valueTypes[column] < 0) 
                        {
                            continue;
                        }
                        
                        arguments.Clear();
                        arguments.Add(targets[target]);
                        targets[target] = new EvdeFen.Sql.SqlFormulaColumn(filter.e(), arguments);
                        target++;
                    }
                }
                
                EvdeFen.Sql.SqlCriteria criteria;
                
                // One target and one group give target = value. Otherwise the targets form a tuple
                // tested IN the list of value rows: for example, targets a and b with groups (1,
                // x) and (2, y) give (a, b) IN ((1, x), (2, y)) in the builder's syntax.
                if (targets.Length == 1 && lists.Length == 1) 
                {
                    criteria = new EvdeFen.Sql.SqlCriteria(targets[0], EvdeFen.Sql.ComparisonType.EQUAL, (EvdeFen.Sql.SqlExpression) lists[0]);
                }
                else
                {
                    EvdeFen.Sql.SqlExpressionList valueList = new EvdeFen.Sql.SqlExpressionList(lists);
                    EvdeFen.Sql.SqlExpressionList targetList = new EvdeFen.Sql.SqlExpressionList(targets);
                    criteria = new EvdeFen.Sql.SqlCriteria((EvdeFen.Sql.SqlExpression) targetList, EvdeFen.Sql.ComparisonType.IN, (EvdeFen.Sql.SqlExpression) valueList);
                }
                
                // The built condition is returned inside one pair of parentheses, so it stays a
                // single term when joined with others.
                return "(" + EvdeFen.Sql.SqlBuilder.CreateBuilder().BuildCriteria(criteria) + ")";
            }
        }
    }
    
    /// <summary>
    /// Holds the group limit for KeyIndex.H and an optional function that C applies to string
    /// literals.
    /// </summary>
    internal sealed class ChP
    {
        private int maxGroups;
        private EvdeFen.Sql.IFunction function;
        private EvdeFen.Sql.FunctionEvaluationContext evaluationContext;
        private CBB builder;
        /// <summary>
        /// One-slot argument array, reused by every client-side evaluation in C.
        /// </summary>
        private object[] arguments = new object[1];
        
        public ChP(int maxGroups, string functionName, EvdeFen.Sql.IDataConnection connection) 
        {
            // When CNT.C is true for the name, no function is built, J() returns false, and H
            // leaves both literals and targets unchanged.
            function = CNT.C(functionName) ? null : BuildFunction(connection, functionName);
            this.maxGroups = maxGroups;
            
            if (function != null) 
            {
                evaluationContext = new CSB.YK(((wO) connection).WI());
                arguments = new object[1];
                builder = new CBB();
            }
        }
        
        private EvdeFen.Sql.IFunction BuildFunction(EvdeFen.Sql.IDataConnection connection, string functionName) 
        {
            EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlExpression> parameters = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlExpression>();
            // The formula is built with one string placeholder argument, matching the single
            // argument that C later passes.
            parameters.Add((EvdeFen.Sql.SqlExpression) new EvdeFen.Sql.SqlValueExpression(EvdeFen.Sql.SqlValueType.STRING, "any"));
            EvdeFen.Sql.SqlFormulaColumn formula = new EvdeFen.Sql.SqlFormulaColumn(functionName, parameters);
            EvdeFen.Sql.IFormula compiled = PN.j.Build(formula);
            EvdeFen.Sql.FormulaEvaluationContext context = ((wO) connection).WI();
            return compiled.GetFunction(context);
        }
        
        public int b() 
        {
            return maxGroups;
        }
        
        public EvdeFen.Sql.SqlExpression C(EvdeFen.Sql.SqlExpression value) 
        {
            // The literal's value is read back as a string to feed the function.
            string text = value.Evaluate().GetValueAsString("");
            object result;
            
            if (function.IsServerSideFunction()) 
            {
                // Server-side UPPER and LOWER are applied here with ToUpper and ToLower, which use
                // the current culture. Any other server-side function is returned as a formula
                // call around the literal.
                if (CNT.v(function.GetName(), "UPPER")) 
                {
                    result = text == null ? null : text.ToUpper();
                }
                else if (CNT.v(function.GetName(), "LOWER")) 
                {
                    result = text == null ? null : text.ToLower();
                }
                else
                {
                    EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlExpression> parameters = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlExpression>();
                    parameters.Add(value);
                    return new EvdeFen.Sql.SqlFormulaColumn(function.GetName(), parameters);
                }
            }
            else
            {
                arguments[0] = text;
                // Client-side functions run here on the text through the reused arguments array.
                result = function.Evaluate(evaluationContext, arguments);
            }
            
            // A string result replaces the literal; any other result, including null, keeps the
            // original literal.
            return result is string ? new EvdeFen.Sql.SqlValueExpression(new EvdeFen.Sql.SqlValue(EvdeFen.Sql.SqlValueType.STRING, (string) result)) : value;
        }
        
        public bool J() 
        {
            return function != null;
        }
        
        public string e() 
        {
            return function != null ? function.GetName() : "";
        }
    }
}
