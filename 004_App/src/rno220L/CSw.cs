/*
 * Finds groups of columns tied by equality conditions across the given tables and keeps them for
 * lookup through M. For each table it asks criteriaSource for AND criteria, registers every
 * criteria key in a group, and links each column that a key is compared equal to into that key's
 * group through CSj.k. Groups with a single member are then dropped, and the rest are printed when
 * CuK.brx is set. Nothing is collected when CuK.I is set, and M returns null when no group
 * remains.
 */
namespace rno220L
{
    using System;
    using System.Collections.Generic;

    internal class CSw : YaZ<CSF>
    {
        /// <summary>
        /// Null unless at least one group of two or more columns was found.
        /// </summary>
        private CSj equalColumns;

        public CSw(YaZ<EvdeFen.Sql.SqlTable> tables, CEZ criteriaSource, CET scope)
        {
            // Collection runs inside the constructor, so M holds its final groups once
            // construction ends.
            CollectEqualColumns(tables, criteriaSource, scope);
        }

        private void CollectEqualColumns(YaZ<EvdeFen.Sql.SqlTable> tables, CEZ criteriaSource, CET scope)
        {
            if (!CuK.I)
            {
                CSj groups = null;
                System.Collections.Generic.IEnumerator<EvdeFen.Sql.SqlTable> iterator = tables.i();
                try
                {
                    while (iterator.MoveNext())
                    {
                        EvdeFen.Sql.SqlTable sourceTable = iterator.Current;
                        // -1 and CSY.AND are passed for every table; a table for which H returns
                        // null is skipped.
                        CSF criteria = criteriaSource.H(sourceTable, -1, CSY.AND, scope);
                        if (criteria == null)
                        {
                            continue;
                        }
                        System.Collections.Generic.IEnumerator<CSS> enumerator2 = criteria.Keys.GetEnumerator();
                        try
                        {
                            while (enumerator2.MoveNext())
                            {
                                CSS key = enumerator2.Current;
                                if (groups == null)
                                {
                                    groups = new CSj();
                                }
                                // Linking a key to itself creates its group if it is missing and
                                // does nothing if the key is already grouped. So the k calls
                                // below, with key as anchor, always find a group.
                                groups.k(key, key);
                                CSq disjunction = criteria.pc(key);
                                System.Collections.Generic.IEnumerator<CSa> enumerator3 = disjunction.i();
                                try
                                {
                                    while (enumerator3.MoveNext())
                                    {
                                        CSa conjunction = enumerator3.Current;
                                        System.Collections.Generic.IEnumerator<CSN> enumerator4 = conjunction.i();
                                        try
                                        {
                                            while (enumerator4.MoveNext())
                                            {
                                                CSN item = enumerator4.Current;
                                                CSS css2 = item.C();
                                                // Comparisons whose other column reports e() are
                                                // skipped.
                                                if (css2.e())
                                                {
                                                    continue;
                                                }
                                                // Only EQUAL comparisons against a different column
                                                // (S not 0) join that column to the key's group. For
                                                // example, key P with P = Q and P > R groups only Q
                                                // with P, and a later key Q with Q = S extends the
                                                // same group to {P, Q, S}.
                                                if (item.r().Equals(EvdeFen.Sql.ComparisonType.EQUAL) && (key.S(css2) != 0))
                                                {
                                                    groups.k(css2, key);
                                                }
                                            }
                                        }
                                        finally
                                        {
                                            if (enumerator4 != null)
                                            {
                                                enumerator4.Dispose();
                                            }
                                        }
                                    }
                                }
                                finally
                                {
                                    if (enumerator3 != null)
                                    {
                                        enumerator3.Dispose();
                                    }
                                }
                            }
                        }
                        finally
                        {
                            enumerator2.Dispose();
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
                if (groups != null)
                {
                    // Singletons are removed before printing and storing, so every stored group
                    // has at least two columns.
                    groups.v();
                    if (CuK.brx)
                    {
                        if (groups.gm() > 0)
                        {
                            Console.Out.WriteLine("ON criteria propagation (equal source columns) -->>");
                        }
                        System.Collections.Generic.IEnumerator<System.Collections.Generic.HashSet<CSS>> enumerator5 = groups.i();
                        try
                        {
                            while (enumerator5.MoveNext())
                            {
                                System.Collections.Generic.HashSet<CSS> group = enumerator5.Current;
                                CBB text = new CBB();
                                System.Collections.Generic.IEnumerator<CSS> enumerator6 = group.GetEnumerator();
                                try
                                {
                                    while (enumerator6.MoveNext())
                                    {
                                        CSS css3 = enumerator6.Current;
                                        // Each member prints as J(), a dot and the column's Eq(),
                                        // followed by " : "; the cast requires CSC<CYa> members.
                                        text.AR(css3.J()).AR(".").AR(((CSC<CYa>)css3).b().Eq()).AR(" : ");
                                    }
                                }
                                finally
                                {
                                    if (enumerator6 != null)
                                    {
                                        enumerator6.Dispose();
                                    }
                                }
                                Console.Out.WriteLine(text);
                            }
                        }
                        finally
                        {
                            if (enumerator5 != null)
                            {
                                enumerator5.Dispose();
                            }
                        }
                    }
                }
                // A CSj left empty after v is also stored as null.
                this.equalColumns = ((groups == null) || (groups.gm() == 0)) ? null : groups;
            }
        }

        public CSj M()
        {
            CSj groups = this.equalColumns;
            return groups;
        }
    }
}
