/*
 * Keeps groups of CSS columns, each a HashSet, and merges groups as pairs of columns are linked,
 * much like a union of sets. k links a column into an anchor's group, d finds the counterpart of a
 * column for another table within a matching group, and v drops groups with fewer than two
 * members. CSw fills an instance through k and then calls v.
 */
namespace rno220L
{
    internal class CSj : YaZ<System.Collections.Generic.HashSet<CSS>>
    {
        public void k(CSS column, CSS anchor)
        {
            // The first group that holds anchor is found before the column's own group is looked
            // up.
            System.Collections.Generic.HashSet<CSS> anchorSet = null;
            System.Collections.Generic.IEnumerator<System.Collections.Generic.HashSet<CSS>> iterator = this.i();
            try
            {
                while (iterator.MoveNext())
                {
                    System.Collections.Generic.HashSet<CSS> item = iterator.Current;
                    if (item.Contains(anchor))
                    {
                        anchorSet = item;
                        break;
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
            if (anchorSet != null)
            {
                System.Collections.Generic.HashSet<CSS> columnSet = null;
                iterator = this.i();
                try
                {
                    while (iterator.MoveNext())
                    {
                        System.Collections.Generic.HashSet<CSS> set3 = iterator.Current;
                        if (set3.Contains(column))
                        {
                            columnSet = set3;
                            break;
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
                if (columnSet != null)
                {
                    // Two distinct groups are merged: every member of column's group moves into
                    // anchor's group, and the emptied set is removed. For example, {a,b} and {c}
                    // linked by k(c, a) become {a,b,c}.
                    if (!ReferenceEquals(columnSet, anchorSet))
                    {
                        System.Collections.Generic.IEnumerator<CSS> enumerator2 = columnSet.GetEnumerator();
                        try
                        {
                            while (enumerator2.MoveNext())
                            {
                                CSS member = enumerator2.Current;
                                anchorSet.Add(member);
                            }
                        }
                        finally
                        {
                            enumerator2.Dispose();
                        }
                        this.Remove(columnSet);
                        return;
                    }
                }
                // Reached when column has no group yet, or is already in anchor's group, where
                // HashSet.Add changes nothing.
                anchorSet.Add(column);
            }
            else
            {
                // When anchor is in no group, the new group holds only column; anchor is not
                // added, which for k(key, key) is the same column.
                System.Collections.Generic.HashSet<CSS> item = new System.Collections.Generic.HashSet<CSS>();
                item.Add(column);
                this.Add(item);
            }
        }

        public CYa d(CYa column, EvdeFen.Sql.SqlTable table)
        {
            System.Collections.Generic.HashSet<CSS> first = null;
            CYa matched = null;
            System.Collections.Generic.IEnumerator<System.Collections.Generic.HashSet<CSS>> iterator = this.i();
            try
            {
                while (iterator.MoveNext())
                {
                    System.Collections.Generic.HashSet<CSS> set2 = iterator.Current;
                    System.Collections.Generic.IEnumerator<CSS> iterator2 = set2.GetEnumerator();
                    try
                    {
                        while (iterator2.MoveNext())
                        {
                            CSS current = iterator2.Current;
                            // Every member must be a CSC<CYa> for this cast.
                            CYa candidate = ((CSC<CYa>) current).b();
                            // A match needs CNT.v to agree on both Eq() and the table alias. The
                            // break leaves only the inner loop, so a later group that also matches
                            // replaces the earlier choice.
                            if (CNT.v(candidate.Eq(), column.Eq()) && CNT.v(candidate.El().GetAlias(), column.El().GetAlias()))
                            {
                                first = set2;
                                matched = candidate;
                                break;
                            }
                        }
                    }
                    finally
                    {
                        iterator2.Dispose();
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
            if (first == null)
            {
                return null;
            }
            System.Collections.Generic.IEnumerator<CSS> iterator3 = first.GetEnumerator();
            try
            {
                while (iterator3.MoveNext())
                {
                    CSS current = iterator3.Current;
                    CYa candidate = ((CSC<CYa>) current).b();
                    // Skips the matched column itself and returns the first other member whose
                    // table alias matches table per CNT.v. If there is none, or the column is in
                    // no group, the result is null.
                    if (ReferenceEquals(matched, candidate))
                    {
                        continue;
                    }
                    if (CNT.v(candidate.El().GetAlias(), table.GetAlias()))
                    {
                        return candidate;
                    }
                }
            }
            finally
            {
                iterator3.Dispose();
            }
            return null;
        }

        public void v()
        {
            YaZ<System.Collections.Generic.HashSet<CSS>> trash = null;
            System.Collections.Generic.IEnumerator<System.Collections.Generic.HashSet<CSS>> iterator = this.i();
            try
            {
                while (iterator.MoveNext())
                {
                    System.Collections.Generic.HashSet<CSS> item = iterator.Current;
                    // Small groups are collected first and removed after the loop, so the list is
                    // not changed while it is being enumerated.
                    if (item.Count < 2)
                    {
                        if (trash == null)
                        {
                            trash = new YaZ<System.Collections.Generic.HashSet<CSS>>();
                        }
                        // trash is created only when needed; with no small group, nothing is
                        // removed.
                        trash.Add(item);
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
            if (trash != null)
            {
                iterator = trash.i();
                try
                {
                    while (iterator.MoveNext())
                    {
                        System.Collections.Generic.HashSet<CSS> set2 = iterator.Current;
                        this.Remove(set2);
                    }
                }
                finally
                {
                    if (iterator != null)
                    {
                        iterator.Dispose();
                    }
                }
            }
        }
    }
}
