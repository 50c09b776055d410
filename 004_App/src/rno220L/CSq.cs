/*
 * Holds the conditions on one column K as a list of CSa entries: comparisons inside a CSa are
 * joined with AND, and the entries with OR, as t shows when it renders them. N concatenates two
 * such lists and J combines them pairwise. Simplify and L reduce or filter a list. Entries are
 * reduced through CSa.x with the given operator type and, under AND, through CSa.r on K.
 */
namespace rno220L
{
    using System;

    internal class CSq : YaZ<CSa>
    {
        /// <summary>
        /// The column all conditions refer to; IsRangeComparison compares against it and t renders
        /// it.
        /// </summary>
        public CSS K;

        /// <summary>
        /// Leaves the list empty; Simplify and J use it and add entries later.
        /// </summary>
        private CSq(CSS column)
        {
            this.K = column;
        }

        public CSq(CSS column, CSa conjunction)
        {
            this.K = column;
            base.Add(conjunction);
        }

        public CSS Q()
        {
            CSS column = this.K;
            return column;
        }

        private bool IsRangeComparison(CSN comparison)
        {
            bool flag = false;
            // Only comparisons whose C() equals K count. Among those, equal and the four ordering
            // types qualify, and any other type gives false.
            if (this.K.Equals(comparison.C()))
            {
                switch (comparison.r())
                {
                    case EvdeFen.Sql.ComparisonType.EQUAL:
                    case EvdeFen.Sql.ComparisonType.BIGGER_EQUAL:
                    case EvdeFen.Sql.ComparisonType.BIGGER:
                    case EvdeFen.Sql.ComparisonType.SMALLER_EQUAL:
                    case EvdeFen.Sql.ComparisonType.SMALLER:
                        flag = true;
                        break;
                }
            }
            return flag;
        }

        private CSq Simplify(CSY operatorType, CET scope, CEw context)
        {
            CSq result = null;
            System.Collections.Generic.IEnumerator<CSa> iterator = this.i();
            try
            {
                while (iterator.MoveNext())
                {
                    CSa conjunction = iterator.Current;
                    CSa reduced = conjunction.x(operatorType);
                    // An entry for which x returns null makes the whole result null at once.
                    if (reduced == null)
                    {
                        return null;
                    }
                    if (operatorType == CSY.AND)
                    {
                        // Only under AND is each entry also passed to r with K, scope and context.
                        // A null from r drops just that entry instead of aborting.
                        reduced = reduced.r(this.Q(), scope, context);
                    }
                    if (reduced != null)
                    {
                        if (result == null)
                        {
                            result = new CSq(this.Q());
                        }
                        // A non-null entry whose gm() is 0 creates the result without being added,
                        // so an empty CSq can come back.
                        if (reduced.gm() > 0)
                        {
                            result.Add(reduced);
                        }
                    }
                    // A dropped entry resets a still-empty result to null. If the first entry
                    // reduces to an empty CSa and r drops the second, the result is null, yet in
                    // the reverse order an empty CSq is returned.
                    if ((reduced == null) && ((result != null) && (result.gm() == 0)))
                    {
                        result = null;
                    }
                }
            }
            finally
            {
                if (iterator != null)
                {
                    iterator.Dispose();
                }
            }
            return result;
        }

        public CSq N(CSq other, CSY operatorType, CET scope, CEw context)
        {
            // Without other, N is just Simplify.
            if (other == null)
            {
                return this.Simplify(operatorType, scope, context);
            }
            // Entries of this come first, then those of other, each passed through x only, with no
            // r step and no dropping. Any x that returns null makes N return null.
            CSq result = null;
            System.Collections.Generic.IEnumerator<CSa> iterator = this.i();
            try
            {
                while (iterator.MoveNext())
                {
                    CSa conjunction = iterator.Current;
                    CSa reduced = conjunction.x(operatorType);
                    if (reduced == null)
                    {
                        return null;
                    }
                    if (result == null)
                    {
                        // Every result is created with this list's K, whatever other.K is.
                        result = new CSq(this.Q(), reduced);
                    }
                    else
                    {
                        result.Add(reduced);
                    }
                }
            }
            finally
            {
                if (iterator != null)
                {
                    iterator.Dispose();
                }
            }
            iterator = other.i();
            try
            {
                while (iterator.MoveNext())
                {
                    CSa otherConjunction = iterator.Current;
                    CSa otherReduced = otherConjunction.x(operatorType);
                    if (otherReduced == null)
                    {
                        return null;
                    }
                    if (result == null)
                    {
                        result = new CSq(this.Q(), otherReduced);
                    }
                    else
                    {
                        result.Add(otherReduced);
                    }
                }
            }
            finally
            {
                if (iterator != null)
                {
                    iterator.Dispose();
                }
            }
            // result is null here only when both lists are empty; the condition and its message go
            // to CCa.b.
            CCa.b(result != null, "wrong disjunction");
            return result;
        }

        public CSq J(CSq other, CSY operatorType, CET scope, CEw context)
        {
            // Likewise, J is just Simplify when other is null.
            if (other == null)
            {
                return this.Simplify(operatorType, scope, context);
            }
            CSq result = null;
            System.Collections.Generic.IEnumerator<CSa> iterator = this.i();
            try
            {
                // Forms the cross product, pairing each entry of this with each entry of other, so
                // 2 and 3 entries give up to 6 combined entries.
                while (iterator.MoveNext())
                {
                    CSa left = iterator.Current;
                    System.Collections.Generic.IEnumerator<CSa> iterator2 = other.i();
                    try
                    {
                        while (iterator2.MoveNext())
                        {
                            CSa right = iterator2.Current;
                            CSa leftReduced = left.x(operatorType);
                            CSa rightReduced = right.x(operatorType);
                            CSa combined;
                            // If one side reduces to null, the other side is used alone, and if
                            // both do, the pair is skipped. Otherwise right's comparisons are
                            // appended to leftReduced itself.
                            if (leftReduced == null)
                            {
                                combined = rightReduced;
                            }
                            else if (rightReduced == null)
                            {
                                combined = leftReduced;
                            }
                            else
                            {
                                combined = leftReduced;
                                System.Collections.Generic.IEnumerator<CSN> iterator3 = rightReduced.i();
                                try
                                {
                                    while (iterator3.MoveNext())
                                    {
                                        CSN comparison = iterator3.Current;
                                        combined.Add(comparison);
                                    }
                                }
                                finally
                                {
                                    if (iterator3 != null)
                                    {
                                        iterator3.Dispose();
                                    }
                                }
                            }
                            if (combined != null)
                            {
                                // From here on, the pair follows the same r, add and reset rules
                                // as Simplify.
                                if (operatorType == CSY.AND)
                                {
                                    combined = combined.r(this.Q(), scope, context);
                                }
                                if (combined != null)
                                {
                                    if (result == null)
                                    {
                                        result = new CSq(this.Q());
                                    }
                                    if (combined.gm() > 0)
                                    {
                                        result.Add(combined);
                                    }
                                }
                            }
                            if ((combined == null) && ((result != null) && (result.gm() == 0)))
                            {
                                result = null;
                            }
                        }
                    }
                    finally
                    {
                        if (iterator2 != null)
                        {
                            iterator2.Dispose();
                        }
                    }
                }
            }
            finally
            {
                if (iterator != null)
                {
                    iterator.Dispose();
                }
            }
            return result;
        }

        public bool i(CSq other)
        {
            // Two lists concern the same column when K.S(other.K) returns 0.
            bool flag = this.K.S(other.K) == 0;
            return flag;
        }

        public CSq L(CSY operatorType)
        {
            CSq candidate = null;
            System.Collections.Generic.IEnumerator<CSa> iterator = this.i();
            try
            {
                while (iterator.MoveNext())
                {
                    CSa item = iterator.Current;
                    CSa conjuncts = null;
                    System.Collections.Generic.IEnumerator<CSN> iterator2 = item.i();
                    try
                    {
                        while (iterator2.MoveNext())
                        {
                            CSN comparison = iterator2.Current;
                            // Range comparisons on K are left out, and everything else in the
                            // entry is kept.
                            if (!this.IsRangeComparison(comparison))
                            {
                                if (conjuncts == null)
                                {
                                    conjuncts = new CSa();
                                }
                                conjuncts.Add(comparison);
                            }
                        }
                    }
                    finally
                    {
                        if (iterator2 != null)
                        {
                            iterator2.Dispose();
                        }
                    }
                    // An entry with nothing left, or whose remainder x reduces to null, makes L
                    // return null; an empty list returns null as well.
                    if (conjuncts == null)
                    {
                        return null;
                    }
                    CSa reduced = conjuncts.x(operatorType);
                    if (reduced == null)
                    {
                        return null;
                    }
                    if (candidate == null)
                    {
                        // The unreduced remainder is stored; x served only as the check above.
                        candidate = new CSq(this.Q(), conjuncts);
                    }
                    else
                    {
                        candidate.Add(conjuncts);
                    }
                }
            }
            finally
            {
                if (iterator != null)
                {
                    iterator.Dispose();
                }
            }
            return candidate;
        }

        public string t()
        {
            // K must be a CSC<CYa>; its Es() gives the left-hand expression shared by all
            // criteria.
            EvdeFen.Sql.SqlExpression expression = ((CSC<CYa>) this.Q()).b().Es();
            EvdeFen.Sql.SqlConditionNode node = null;
            EvdeFen.Sql.SqlConditionNode disjunction = null;
            System.Collections.Generic.IEnumerator<CSa> iterator = this.i();
            try
            {
                while (iterator.MoveNext())
                {
                    CSa conjunct = iterator.Current;
                    EvdeFen.Sql.SqlConditionNode conjunction = null;
                    System.Collections.Generic.IEnumerator<CSN> iterator2 = conjunct.i();
                    try
                    {
                        while (iterator2.MoveNext())
                        {
                            CSN comparison = iterator2.Current;
                            EvdeFen.Sql.SqlExpression value = comparison.w();
                            // A comparison without a w() value stops both loops and makes t return
                            // null.
                            if (value == null)
                            {
                                node = null;
                                break;
                            }
                            node = new EvdeFen.Sql.SqlCriteria(expression, comparison.r(), value);
                            if (conjunction == null)
                            {
                                conjunction = node;
                            }
                            else
                            {
                                // Comparisons are chained left-deep with AND, and entries likewise
                                // with OR. So the entries (>= 1, < 5) and (= 9) form ((K >= 1 AND
                                // K < 5) OR K = 9).
                                node = new EvdeFen.Sql.SqlCondition(conjunction, EvdeFen.Sql.SqlLogicalOperator.And, node);
                                conjunction = node;
                            }
                        }
                    }
                    finally
                    {
                        if (iterator2 != null)
                        {
                            iterator2.Dispose();
                        }
                    }
                    if (node == null)
                    {
                        break;
                    }
                    if (disjunction == null)
                    {
                        disjunction = node;
                    }
                    else
                    {
                        node = new EvdeFen.Sql.SqlCondition(disjunction, EvdeFen.Sql.SqlLogicalOperator.Or, node);
                        disjunction = node;
                    }
                }
            }
            finally
            {
                if (iterator != null)
                {
                    iterator.Dispose();
                }
            }
            // An empty list leaves node null and yields null instead of text.
            return ((node == null) ? null : EvdeFen.Sql.SqlBuilder.CreateBuilder().BuildCriteria(node));
        }

        public bool S()
        {
            System.Collections.Generic.IEnumerator<CSa> iterator = this.i();
            try
            {
                while (iterator.MoveNext())
                {
                    CSa item = iterator.Current;
                    // True when no entry has a gm() above zero, including when there are no
                    // entries at all.
                    if (item.gm() > 0)
                    {
                        return false;
                    }
                }
            }
            finally
            {
                if (iterator != null)
                {
                    iterator.Dispose();
                }
            }
            return true;
        }
    }
}
