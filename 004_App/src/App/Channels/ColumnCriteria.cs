/*
 * Builds and simplifies the per-column search conditions that query planning works with, and
 * tracks which columns equal-join conditions tie together. A CriteriaGroup holds conditions joined
 * by AND; it can be narrowed to a filter mode and have its literal comparisons merged. A
 * ColumnCriteria is a list of such groups joined by OR, tied to one column. Its And forms the
 * cross product of two group lists, and its Or concatenates them. ColumnEquivalenceSets keeps
 * disjoint sets of columns declared equal. JoinEquivalences fills those sets from each table's
 * criteria when it is constructed.
 */
using System.Collections.Generic;

namespace App.Channels
{
    using CData.Sql;

    internal class CriteriaGroup : ItemList<ColumnCriterion>
	{
		/// <summary>
		/// Returns a new group holding only the criteria that support the mode, or null when none
		/// do, including when this group is empty; this group is left unchanged.
		/// </summary>
		public CriteriaGroup Filter(FilterMode a)
		{
			CriteriaGroup result = null;
			foreach (ColumnCriterion criterion in this)
			{
				bool b = criterion.Supports(a);
				if (b)
				{
					bool flag = result == null;
					if (flag)
					{
						result = new CriteriaGroup();
					}
					result.Add(criterion);
				}
			}
			return result;
		}

		/// <summary>
		/// Rebuilds the list in comparer order by keying a SortedMap with each criterion, so
		/// criteria the comparer ranks equal share one entry.
		/// </summary>
		private void SortDistinct(CriterionComparer a)
		{
			bool flag = base.GetCount() < 2;
			if (!flag)
			{
				SortedMap<ColumnCriterion, ColumnCriterion> map = new SortedMap<ColumnCriterion, ColumnCriterion>(a);
				foreach (ColumnCriterion criterion in this)
				{
					map.Put(criterion, criterion);
				}
				this.Clear();
				foreach (ColumnCriterion item in map.Values)
				{
					this.Add(item);
				}
			}
		}

		/// <summary>
		/// Merges criteria whose operand is a literal and keeps the rest as they are. It returns
		/// this group unchanged when there are fewer than two literals. It returns null when any
		/// pairwise Merge gives null. It returns an empty group when a Merge gives an empty array.
		/// Otherwise it returns a new group: the non-literal criteria first, then the merge
		/// results, whose order comes from a HashSet.
		/// </summary>
		public CriteriaGroup Simplify(ColumnReference a, QueryContext b, PlanningContext d)
		{
			CriteriaGroup others = null;
			CriteriaGroup literals = null;
			bool hasContext = b != null;
			if (hasContext)
			{
				// Binding happens before the loop so the column's data type is ready for Merge
				// below.
				a.Bind(b);
			}
			foreach (ColumnCriterion criterion in this)
			{
				bool flag = criterion.GetOperand().IsLiteral();
				if (flag)
				{
					bool flag2 = literals == null;
					if (flag2)
					{
						literals = new CriteriaGroup();
					}
					literals.Add(criterion);
				}
				else
				{
					bool flag3 = others == null;
					if (flag3)
					{
						others = new CriteriaGroup();
					}
					others.Add(criterion);
				}
			}
			bool flag4 = literals == null || literals.GetCount() < 2;
			CriteriaGroup result;
			if (flag4)
			{
				result = this;
			}
			else
			{
				bool flag5 = others == null;
				if (flag5)
				{
					others = new CriteriaGroup();
				}
				// Sorting brings the literals into comparer order so each one is merged only with
				// its neighbour, and duplicates collapse first.
				literals.SortDistinct(d.GetCriterionComparer());
				// When deduplication leaves a single literal there is nothing to merge, so it
				// simply joins the others.
				bool flag6 = literals.GetCount() < 2;
				if (flag6)
				{
					using (ItemEnumerator<ColumnCriterion> enumerator3 = literals.GetEnumerator())
					{
						while (enumerator3.MoveNext())
						{
							ColumnCriterion item = enumerator3.Current;
							others.Add(item);
						}
						result = others;
						return result;
					}
				}
				HashSet<ColumnCriterion> hashSet = new HashSet<ColumnCriterion>();
				ColumnCriterion previous = literals.GetAt(0);
				// Walks neighbouring pairs. With literals [p,q,r], if Merge(q,p) gives [x],
				// previous becomes x and r is then merged with x. If that gives [y,z], previous
				// becomes r itself, not z.
				for (int i = 1; i < literals.GetCount(); i++)
				{
					ColumnCriterion current = literals.GetAt(i);
					ColumnCriterion[] array = current.Merge(previous, a.GetDataType(), d);
					bool flag7 = array == null;
					if (flag7)
					{
						result = null;
						return result;
					}
					bool flag8 = array.Length == 0;
					if (flag8)
					{
						// An empty merge result empties the whole group, discarding the
						// non-literal criteria as well.
						others.Clear();
						result = others;
						return result;
					}
					ColumnCriterion[] array2 = array;
					for (int j = 0; j < array2.Length; j++)
					{
						ColumnCriterion item2 = array2[j];
						previous = item2;
						hashSet.Add(item2);
					}
					bool flag9 = array.Length > 1;
					if (flag9)
					{
						previous = current;
					}
				}
				using (HashSet<ColumnCriterion>.Enumerator enumerator5 = hashSet.GetEnumerator())
				{
					while (enumerator5.MoveNext())
					{
						ColumnCriterion item3 = enumerator5.Current;
						others.Add(item3);
					}
					result = others;
				}
			}
			return result;
		}
	}

	/// <summary>
	/// An OR of AND-groups over one column, held in Column; each CriteriaGroup in the list is one
	/// alternative.
	/// </summary>
	internal class ColumnCriteria : ItemList<CriteriaGroup>
	{
		public ColumnReference Column;

		private ColumnCriteria(ColumnReference a)
		{
			this.Column = a;
		}

		public ColumnCriteria(ColumnReference a, CriteriaGroup d)
		{
			this.Column = a;
			base.Add(d);
		}

		public ColumnReference GetColumnReference()
		{
			ColumnReference column = this.Column;
			return column;
		}

		/// <summary>
		/// True only when the operand is this same column and the comparison is one of the five
		/// ordering or equality types.
		/// </summary>
		private bool IsSelfComparison(ColumnCriterion a)
		{
			bool flag = !this.Column.Equals(a.GetOperand());
			bool result;
			if (flag)
			{
				result = false;
			}
			else
			{
				switch (a.GetComparison())
				{
				case ComparisonType.EQUAL:
				case ComparisonType.BIGGER_EQUAL:
				case ComparisonType.BIGGER:
				case ComparisonType.SMALLER_EQUAL:
				case ComparisonType.SMALLER:
					result = true;
					return result;
				}
				result = false;
			}
			return result;
		}

		/// <summary>
		/// Filters each group, and simplifies it in Optimized mode. Any group with no supported
		/// criteria makes the whole result null. A simplified group that comes back empty is
		/// dropped, but the result object still exists, so a ColumnCriteria with zero groups can be
		/// returned.
		/// </summary>
		private ColumnCriteria Filter(FilterMode a, QueryContext d, PlanningContext m)
		{
			ColumnCriteria criteria = null;
			foreach (CriteriaGroup group in this)
			{
				CriteriaGroup filtered = group.Filter(a);
				bool flag = filtered == null;
				if (flag)
				{
					return null;
				}
				bool flag2 = a == FilterMode.Optimized;
				if (flag2)
				{
					filtered = filtered.Simplify(this.GetColumnReference(), d, m);
				}
				bool flag3 = filtered != null;
				if (flag3)
				{
					bool flag4 = criteria == null;
					if (flag4)
					{
						criteria = new ColumnCriteria(this.GetColumnReference());
					}
					bool flag5 = filtered.GetCount() > 0;
					if (flag5)
					{
						criteria.Add(filtered);
					}
				}
				// A null from Simplify turns the result back to null only if no group has been
				// kept yet.
				bool flag6 = filtered == null && criteria != null && criteria.GetCount() == 0;
				if (flag6)
				{
					criteria = null;
				}
			}
			return criteria;
		}

		/// <summary>
		/// With no other side this is just Filter. Otherwise the filtered groups of both sides are
		/// listed one after another without simplification, and an unsupported group on either side
		/// yields null.
		/// </summary>
		public ColumnCriteria Or(ColumnCriteria a, FilterMode d, QueryContext m, PlanningContext q)
		{
			ColumnCriteria criteria;
			bool flag = a == null;
			if (flag)
			{
				criteria = this.Filter(d, m, q);
			}
			else
			{
				criteria = null;
				foreach (CriteriaGroup group in this)
				{
					CriteriaGroup filtered = group.Filter(d);
					bool flag2 = filtered == null;
					if (flag2)
					{
						return null;
					}
					bool flag3 = criteria == null;
					if (flag3)
					{
						criteria = new ColumnCriteria(this.GetColumnReference(), filtered);
					}
					else
					{
						criteria.Add(filtered);
					}
				}
				foreach (CriteriaGroup otherGroup in a)
				{
					CriteriaGroup otherFiltered = otherGroup.Filter(d);
					bool flag4 = otherFiltered == null;
					if (flag4)
					{
						return null;
					}
					bool flag5 = criteria == null;
					if (flag5)
					{
						criteria = new ColumnCriteria(this.GetColumnReference(), otherFiltered);
					}
					else
					{
						criteria.Add(otherFiltered);
					}
				}
				bool flag6 = criteria != null;
				// Fails when both sides have no groups, since nothing was added.
				Assertion.IsTrue(flag6, "wrong disjunction");
			}
			return criteria;
		}

		/// <summary>
		/// With no other side this is just Filter. Otherwise every group here is paired with every
		/// group of the other side. Two groups on each side give four combined AND-groups, each
		/// optionally simplified.
		/// </summary>
		public ColumnCriteria And(ColumnCriteria a, FilterMode d, QueryContext m, PlanningContext q)
		{
			ColumnCriteria criteria;
			bool flag = a == null;
			if (flag)
			{
				criteria = this.Filter(d, m, q);
			}
			else
			{
				criteria = null;
				foreach (CriteriaGroup group in this)
				{
					using (ItemEnumerator<CriteriaGroup> enumerator2 = a.GetEnumerator())
					{
						while (enumerator2.MoveNext())
						{
							CriteriaGroup otherGroup = enumerator2.Current;
							// Both groups are filtered anew for each pair because Filter returns a
							// fresh group and the next lines append into it. Reusing one copy
							// would carry criteria from one pair into the next.
							CriteriaGroup filtered = group.Filter(d);
							CriteriaGroup otherFiltered = otherGroup.Filter(d);
							CriteriaGroup combined;
							bool flag2 = filtered != null;
							if (flag2)
							{
								bool flag3 = otherFiltered != null;
								if (flag3)
								{
									combined = filtered;
									foreach (ColumnCriterion item in otherFiltered)
									{
										combined.Add(item);
									}
								}
								else
								{
									combined = filtered;
								}
							}
							else
							{
								// When only one side supports the mode that side is used alone;
								// when neither does, combined is null and the pair adds nothing.
								combined = otherFiltered;
							}
							bool flag4 = combined != null;
							if (flag4)
							{
								bool flag5 = d == FilterMode.Optimized;
								if (flag5)
								{
									combined = combined.Simplify(this.GetColumnReference(), m, q);
								}
								bool flag6 = combined != null;
								if (flag6)
								{
									bool flag7 = criteria == null;
									if (flag7)
									{
										criteria = new ColumnCriteria(this.GetColumnReference());
									}
									bool flag8 = combined.GetCount() > 0;
									if (flag8)
									{
										criteria.Add(combined);
									}
								}
							}
							bool flag9 = combined == null && criteria != null && criteria.GetCount() == 0;
							if (flag9)
							{
								criteria = null;
							}
						}
					}
				}
			}
			return criteria;
		}

		/// <summary>
		/// Compares columns with CompareTo rather than Equals, unlike IsSelfComparison.
		/// </summary>
		public bool HasSameColumn(ColumnCriteria a)
		{
			bool flag = this.Column.CompareTo(a.Column) == 0;
			return flag;
		}

		/// <summary>
		/// Removes each criterion that compares the column with itself, then filters each group by
		/// mode. A group left empty, or with nothing supported, makes the whole result null.
		/// </summary>
		public ColumnCriteria ExcludeSelfComparisons(FilterMode a)
		{
			ColumnCriteria result = null;
			foreach (CriteriaGroup group in this)
			{
				CriteriaGroup kept = null;
				foreach (ColumnCriterion criterion in group)
				{
					bool flag = this.IsSelfComparison(criterion);
					if (flag)
					{
						continue;
					}
					bool flag2 = kept == null;
					if (flag2)
					{
						kept = new CriteriaGroup();
					}
					kept.Add(criterion);
				}
				bool flag3 = kept == null;
				ColumnCriteria result2;
				if (flag3)
				{
					result2 = null;
					return result2;
				}
				CriteriaGroup filtered = kept.Filter(a);
				bool flag4 = filtered == null;
				if (flag4)
				{
					result2 = null;
					return result2;
				}
				bool flag5 = result == null;
				if (flag5)
				{
					result = new ColumnCriteria(this.GetColumnReference(), filtered);
				}
				else
				{
					result.Add(filtered);
				}
			}
			return result;
		}

		/// <summary>
		/// Renders the groups as SQL, ANDing the criteria inside each group and ORing the groups.
		/// For example [[x&gt;1, x&lt;5],[x=7]] becomes (x&gt;1 AND x&lt;5) OR x=7. It returns null
		/// when there are no groups, when the first group is empty, or when any criterion has no
		/// value expression.
		/// </summary>
		public string BuildCriteria()
		{
			SqlExpression searchColumn = this.GetColumnReference().GetColumnInfo().ToExpression();
			SqlConditionNode criteria = null;
			SqlConditionNode result = null;
			foreach (CriteriaGroup group in this)
			{
				SqlConditionNode sqlConditionNode = null;
				foreach (ColumnCriterion criterion in group)
				{
					SqlExpression sqlExpression = criterion.GetValue();
					if (sqlExpression == null)
					{
						// Clearing criteria here makes the outer break below stop the loop, so the
						// method returns null.
						criteria = null;
						break;
					}
					criteria = new SqlCriteria(searchColumn, criterion.GetComparison(), sqlExpression);
					if (sqlConditionNode == null)
					{
						sqlConditionNode = criteria;
					}
					else
					{
						criteria = new SqlCondition(sqlConditionNode, SqlLogicalOperator.And, criteria);
						sqlConditionNode = criteria;
					}
				}
				if (criteria == null)
				{
					break;
				}
				if (result == null)
				{
					result = criteria;
				}
				else
				{
					criteria = new SqlCondition(result, SqlLogicalOperator.Or, criteria);
					result = criteria;
				}
			}
			// After the loop criteria holds the same node as result, so the whole OR tree is
			// built.
			string result2 = (criteria == null) ? null : SqlBuilder.CreateBuilder().BuildCriteria(criteria);
			return result2;
		}

		/// <summary>
		/// True when there are no groups or every group is empty.
		/// </summary>
		public bool IsEmpty()
		{
			foreach (CriteriaGroup group in this)
			{
				bool flag = group.GetCount() > 0;
				if (flag)
				{
					bool result = false;
					return result;
				}
			}
			bool result2 = true;
			return result2;
		}
	}

	/// <summary>
	/// Disjoint sets of column references; two references share a set when they were joined through
	/// Union.
	/// </summary>
	internal class ColumnEquivalenceSets : ItemList<HashSet<ColumnReference>>
	{
		/// <summary>
		/// Puts a into the set that holds d, merging a's own set into it when a already belongs to
		/// another set. If d is in no set, a new set is made that holds only a, so callers first
		/// call Union(x, x) to give x a set.
		/// </summary>
		public void Union(ColumnReference a, ColumnReference d)
		{
			HashSet<ColumnReference> targetSet = null;
			foreach (HashSet<ColumnReference> set in this)
			{
				bool flag = set.Contains(d);
				if (flag)
				{
					targetSet = set;
					break;
				}
			}
			bool flag2 = targetSet != null;
			if (flag2)
			{
				HashSet<ColumnReference> sourceSet = null;
				foreach (HashSet<ColumnReference> set in this)
				{
					bool flag3 = set.Contains(a);
					if (flag3)
					{
						sourceSet = set;
						break;
					}
				}
				bool flag4 = sourceSet != null;
				if (flag4)
				{
					bool flag5 = sourceSet != targetSet;
					if (flag5)
					{
						using (HashSet<ColumnReference>.Enumerator enumerator3 = sourceSet.GetEnumerator())
						{
							while (enumerator3.MoveNext())
							{
								ColumnReference item = enumerator3.Current;
								targetSet.Add(item);
							}
						}
						// The source set is dropped once its members are copied, so each reference
						// stays in one set.
						base.Remove(sourceSet);
					}
				}
				else
				{
					targetSet.Add(a);
				}
			}
			else
			{
				HashSet<ColumnReference> newSet = new HashSet<ColumnReference>();
				newSet.Add(a);
				base.Add(newSet);
			}
		}

		/// <summary>
		/// Gathers the columns from every set whose table alias matches the given table's alias,
		/// ignoring case; returns null when none match.
		/// </summary>
		public ItemList<ColumnInfo> GetTableColumns(SqlTable a)
		{
			ItemList<ColumnInfo> result = null;
			foreach (HashSet<ColumnReference> set in this)
			{
				foreach (ColumnReference reference in set)
				{
					ColumnInfo column = reference.GetColumnInfo();
					bool flag = StringUtil.EqualsIgnoreCase(column.GetTable().GetAlias(), a.GetAlias());
					if (flag)
					{
						bool flag2 = result == null;
						if (flag2)
						{
							result = new ItemList<ColumnInfo>();
						}
						result.Add(column);
					}
				}
			}
			return result;
		}

		/// <summary>
		/// Finds the set holding a column with the same name and table alias as the given one,
		/// ignoring case. The break leaves only the inner loop, so a match in a later set replaces
		/// an earlier one. It then returns another member of that set that belongs to table d, or
		/// null.
		/// </summary>
		public ColumnInfo FindEquivalent(ColumnInfo a, SqlTable d)
		{
			HashSet<ColumnReference> matchSet = null;
			ColumnInfo match = null;
			foreach (HashSet<ColumnReference> set in this)
			{
				foreach (ColumnReference reference in set)
				{
					ColumnInfo column = reference.GetColumnInfo();
					bool flag = StringUtil.EqualsIgnoreCase(column.GetName(), a.GetName()) && StringUtil.EqualsIgnoreCase(column.GetTable().GetAlias(), a.GetTable().GetAlias());
					if (flag)
					{
						matchSet = set;
						match = column;
						break;
					}
				}
			}
			bool flag2 = matchSet == null;
			ColumnInfo result;
			if (flag2)
			{
				result = null;
			}
			else
			{
				foreach (ColumnReference reference2 in matchSet)
				{
					ColumnInfo column = reference2.GetColumnInfo();
					// Reference comparison skips the matched column itself, so the column found is
					// never the one passed in.
					bool flag3 = match == column;
					if (flag3)
					{
						continue;
					}
					bool flag4 = StringUtil.EqualsIgnoreCase(column.GetTable().GetAlias(), d.GetAlias());
					if (flag4)
					{
						result = column;
						return result;
					}
				}
				result = null;
			}
			return result;
		}

		/// <summary>
		/// Sets are gathered first and removed afterwards, because removing them while enumerating
		/// the list would disturb the enumeration.
		/// </summary>
		public void RemoveSingletons()
		{
			ItemList<HashSet<ColumnReference>> singletons = null;
			foreach (HashSet<ColumnReference> item in this)
			{
				bool flag = item.Count < 2;
				if (flag)
				{
					bool flag2 = singletons == null;
					if (flag2)
					{
						singletons = new ItemList<HashSet<ColumnReference>>();
					}
					singletons.Add(item);
				}
			}
			bool flag3 = singletons != null;
			if (flag3)
			{
				foreach (HashSet<ColumnReference> item2 in singletons)
				{
					base.Remove(item2);
				}
			}
		}
	}

	internal class JoinEquivalences : ItemList<ColumnCriteriaMap>
	{
		/// <summary>
		/// The equal-column sets found at construction; null when there are none or when
		/// construction skipped collection.
		/// </summary>
		private ColumnEquivalenceSets equivalences;

		public JoinEquivalences(ItemList<SqlTable> a, CriteriaAnalyzer d, QueryContext m, QueryLog q)
		{
			this.Initialize(a, d, m, q);
		}

		/// <summary>
		/// Adds to q each criteria column of a table, recursing first into a nested join and then
		/// handling that join's table. Each column gets its own set, and an EQUAL comparison with a
		/// different non-literal column merges the two sets. For example, t1.a = t2.b puts both in
		/// one set. Returns q, created on first need, or null if no table had criteria.
		/// </summary>
		private ColumnEquivalenceSets Collect(SqlTable a, CriteriaAnalyzer d, QueryContext m, ColumnEquivalenceSets q)
		{
			bool isNestedJoinTable = a.IsNestedJoinTable();
			if (isNestedJoinTable)
			{
				a = a.GetNestedJoin();
				q = this.Collect(a, d, m, q);
				a = a.GetJoin().GetTable();
			}
			ColumnCriteriaMap map = d.GetTableCriteria(a, -1, FilterMode.Optimized, m);
			bool flag = map == null;
			ColumnEquivalenceSets result;
			if (flag)
			{
				result = q;
			}
			else
			{
				foreach (ColumnReference column in map.Keys)
				{
					bool flag2 = q == null;
					if (flag2)
					{
						q = new ColumnEquivalenceSets();
					}
					q.Union(column, column);
					ColumnCriteria criteria = map.Get(column);
					foreach (CriteriaGroup group in criteria)
					{
						foreach (ColumnCriterion criterion in group)
						{
							ColumnReference operand = criterion.GetOperand();
							bool flag3 = operand.IsLiteral();
							if (!flag3)
							{
								bool flag4 = object.Equals(criterion.GetComparison(), ComparisonType.EQUAL) && column.CompareTo(operand) != 0;
								if (flag4)
								{
									q.Union(operand, column);
								}
							}
						}
					}
				}
				result = q;
			}
			return result;
		}

		private void Initialize(ItemList<SqlTable> a, CriteriaAnalyzer d, QueryContext m, QueryLog q)
		{
			bool i = ReplicationDataAccess.IsReplicating;
			// While replicating, no equivalences are collected and the field stays null.
			if (i) { }
			else
			{
				ColumnEquivalenceSets sets = null;
				foreach (SqlTable sqlTable in a)
				{
					sets = this.Collect(sqlTable, d, m, sets);
				}
				bool flag = sets != null;
				if (flag)
				{
					// A set with fewer than two columns records no equality, so it is removed
					// before logging and storing.
					sets.RemoveSingletons();
					// The message is built only for a real log. Each set becomes one line such as
					// t1.a == t2.b.
					bool flag2 = !(q is NullQueryLog);
					if (flag2)
					{
						bool flag3 = sets.GetCount() > 0;
						if (flag3)
						{
							RequestBuilder message = new RequestBuilder("ON criteria propagation (equal source columns)");
							using (ItemEnumerator<HashSet<ColumnReference>> enumerator2 = sets.GetEnumerator())
							{
								while (enumerator2.MoveNext())
								{
									HashSet<ColumnReference> hashSet = enumerator2.Current;
									RequestBuilder line = new RequestBuilder();
									bool flag4 = false;
									foreach (ColumnReference column in hashSet)
									{
										bool flag5 = flag4;
										if (flag5)
										{
											line.Append(" == ");
										}
										line.Append(column.GetTableAlias()).Append(".").Append(column.GetColumnInfo().GetName());
										flag4 = true;
									}
									message.Append("\n").Append(line);
								}
							}
							q.Log(message.ToString(), LogLevel.Debug);
						}
					}
				}
				// An empty collection is stored as null, so callers test for null rather than for
				// count.
				this.equivalences = ((sets != null && sets.GetCount() != 0) ? sets : null);
			}
		}

		public ColumnEquivalenceSets GetEquivalences()
		{
			ColumnEquivalenceSets sets = this.equivalences;
			return sets;
		}
	}
}
