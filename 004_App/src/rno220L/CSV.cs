/*
 * Holds what a query provider reported about one SQL statement and answers which clauses can run
 * on the provider. k reads an IQueryEvaluationResult and records, for each OperationRank, the
 * elements that cannot be pushed down. Each loose element is placed by a search through the
 * statement tree. The lowest rank that has any such elements becomes rank, and GetSupport and the
 * public checks Q, y, G and w turn that into per-clause decisions. The result-set method i tries a
 * fixed chain of evaluators, the last one built from CST.w(this), and returns the first result
 * that is not null. k should run before these checks, since they read the maps it fills.
 */
using EvdeFen.Sql;
using System;

namespace rno220L
{
	internal partial class CSV
	{
		private SqlStatement statement;

		/// <summary>
		/// True only when the provider gave an operation map itself; false means the map was
		/// inferred in k.
		/// </summary>
		private bool operationsReported;

		/// <summary>
		/// Lookup keyed by statement elements, read by b(ISqlCloneable); it may stay null if the
		/// provider gave no tips.
		/// </summary>
		private CYK<object, object> executionTips;

		/// <summary>
		/// Lowest rank that has unsupported elements. It starts at Full and only ever moves lower,
		/// never back up.
		/// </summary>
		private OperationRank rank = OperationRank.Full;

		private CYK<OperationRank, YaZ<object>> unsupportedOperations = new CYK<OperationRank, YaZ<object>>();

		private CET context;

		private EvdeFen.Sql.ResultInfo resultInfo = EvdeFen.Sql.ResultInfo.None;

		private CuB source;

		private wO provider;

		public CSV(SqlStatement sqlStatement, wO queryProvider, CuB querySource)
		{
			statement = sqlStatement;
			context = new CET(queryProvider);
			source = querySource;
			provider = queryProvider;
		}

		/// <summary>
		/// With no operation map from the provider, a result info of None, or Partial with no
		/// element list, forces Where to count as unsupported. Otherwise an empty Offset entry is
		/// recorded. The order matters: loose elements are ranked before reclassifying, and
		/// UpdateRank runs last so it sees every entry.
		/// </summary>
		internal void k(IQueryEvaluationResult evaluation, bool forceWhere)
		{
			unsupportedOperations = evaluation.GetUnsupportedOperations();
			YaZ<object> elements = evaluation.GetUnsupportedElements();
			resultInfo = evaluation.GetResultInfo();
			executionTips = evaluation.GetExecutionTips();
			operationsReported = unsupportedOperations != null;
			if (!operationsReported)
			{
				unsupportedOperations = new CYK<OperationRank, YaZ<object>>();
				if (resultInfo == EvdeFen.Sql.ResultInfo.None || (resultInfo == EvdeFen.Sql.ResultInfo.Partial && elements == null))
				{
					forceWhere = true;
				}
				else
				{
					unsupportedOperations.y(OperationRank.Offset, new YaZ<object>());
				}
			}
			// The Zh.bec marker stands in for the whole criteria; GetRank maps it back to Where.
			if (forceWhere && !unsupportedOperations.ContainsKey(OperationRank.Where))
			{
				YaZ<object> whereElements = new YaZ<object>();
				whereElements.Add(Zh.bec);
				unsupportedOperations.y(OperationRank.Where, whereElements);
			}
			AddUnsupportedElements(elements);
			// Only provider-reported SelectListItem and Having lists are rechecked, since their
			// elements may belong to an earlier clause.
			if (operationsReported)
			{
				ReclassifyElements(OperationRank.SelectListItem);
				ReclassifyElements(OperationRank.Having);
			}
			UpdateRank();
		}

		private void AddUnsupportedElements(YaZ<object> elements)
		{
			if (elements != null)
			{
				CBS<object> enumerator = elements.i();
				try
				{
					while (enumerator.MoveNext())
					{
						object current = enumerator.get_Current();
						OperationRank operationRank = GetRank(current);
						H(current, operationRank);
					}
				}
				finally
				{
					if (enumerator != null)
					{
						((IDisposable)enumerator).Dispose();
					}
				}
			}
		}

		/// <summary>
		/// Appends to the list for that rank, creating the list first if the rank has none, so
		/// duplicates are kept.
		/// </summary>
		protected void H(object element, OperationRank operation)
		{
			YaZ<object> list = e(operation);
			if (list == null)
			{
				list = new YaZ<object>();
				unsupportedOperations.y(operation, list);
			}
			list.Add(element);
		}

		/// <summary>
		/// Takes the smallest key by CompareTo, starting from Full. For example, with Offset and
		/// Where keys the result is whichever compares lower, and rank drops to it only if that is
		/// below the current rank.
		/// </summary>
		private void UpdateRank()
		{
			OperationRank operationRank = OperationRank.Full;
			foreach (OperationRank item in unsupportedOperations.P())
			{
				if (operationRank.CompareTo(item) > 0)
				{
					operationRank = item;
				}
			}
			if (rank.CompareTo(operationRank) > 0)
			{
				rank = operationRank;
			}
		}

		/// <summary>
		/// The checks run in clause order, and the first match wins: criteria, having, subquery
		/// kinds, joins, join conditions, select columns, order specs, limit and offset, order by,
		/// group by, then union parts. An element found in a having, column or order-by expression
		/// under an unsupported formula ranks as Grouping instead.
		/// </summary>
		private OperationRank GetRank(object element)
		{
			if (element == Zh.bec)
			{
				return OperationRank.Where;
			}
			if (element == Zh.bed)
			{
				return OperationRank.Grouping;
			}
			if (i((SqlExpression)statement.GetCriteria(), element) != YY.UNKNOWN)
			{
				return OperationRank.Where;
			}
			YY support;
			if (statement is SqlSelectStatement)
			{
				support = i((SqlExpression)((SqlSelectStatement)statement).GetHavingClause(), element);
				if (support != YY.UNKNOWN)
				{
					return (support == YY.SUPPORTED) ? OperationRank.Having : OperationRank.Grouping;
				}
			}
			if (element is SqlSubQueryExpression || element is SqlConditionExists || element is SqlConditionInSelect)
			{
				return OperationRank.SubSelect;
			}
			if (element is SqlJoin)
			{
				return OperationRank.Join;
			}
			SqlTable sqlTable = statement.GetTable();
			// Walks the join chain: each step moves to the joined table and asks it for its next
			// join, until none is left.
			for (SqlJoin join = sqlTable.GetJoin(); join != null; join = sqlTable.GetJoin())
			{
				sqlTable = join.GetTable();
				if (i((SqlExpression)join.GetCondition(), element) != YY.UNKNOWN)
				{
					return OperationRank.Join;
				}
			}
			// Operation expressions not found in the criteria, having or join conditions get None
			// and skip the select-list search.
			if (element is SqlOperationExpression)
			{
				return OperationRank.None;
			}
			if (element is SqlExpression)
			{
				foreach (SqlColumn column in statement.GetColumns())
				{
					support = i(column, element);
					if (support != YY.UNKNOWN)
					{
						return (support == YY.SUPPORTED) ? OperationRank.SelectListItem : OperationRank.Grouping;
					}
				}
			}
			if (element is SqlOrderSpec)
			{
				return OperationRank.OrderBy;
			}
			if (statement is SqlSelectStatement)
			{
				SqlSelectStatement selectStatement = (SqlSelectStatement)statement;
				if (selectStatement.GetLimitExpr() == element)
				{
					return OperationRank.Limit;
				}
				if (selectStatement.GetOffsetExpr() == element)
				{
					return OperationRank.Offset;
				}
				support = FindInOrderBy(selectStatement.GetOrderBy(), element);
				if (support != YY.UNKNOWN)
				{
					return (support == YY.SUPPORTED) ? OperationRank.OrderBy : OperationRank.Grouping;
				}
				SqlCollection<SqlExpression> groupBy = selectStatement.GetGroupBy();
				if (groupBy != null)
				{
					foreach (SqlExpression expression in groupBy)
					{
						if (i(expression, element) != YY.UNKNOWN)
						{
							return OperationRank.Grouping;
						}
					}
				}
			}
			if (statement is SqlSelectUnionStatement)
			{
				SqlSelectUnionStatement unionStatement = (SqlSelectUnionStatement)statement;
				if (unionStatement.GetLimitExpr() == element)
				{
					return OperationRank.Limit;
				}
				if (unionStatement.GetOffsetExpr() == element)
				{
					return OperationRank.Offset;
				}
				support = FindInOrderBy(unionStatement.GetOrderBy(), element);
				if (support != YY.UNKNOWN)
				{
					return (support == YY.SUPPORTED) ? OperationRank.OrderBy : OperationRank.Grouping;
				}
			}
			return OperationRank.None;
		}

		/// <summary>
		/// Re-ranks each element of one list and also adds it to the lower rank's list. It never
		/// adds back to the list being walked, because H only runs when the new rank is strictly
		/// lower. The original entry is kept.
		/// </summary>
		private void ReclassifyElements(OperationRank operation)
		{
			YaZ<object> unsupportedOperationElements = unsupportedOperations.w(operation);
			if (unsupportedOperationElements != null)
			{
				CBS<object> enumerator = unsupportedOperationElements.i();
				try
				{
					while (enumerator.MoveNext())
					{
						object current = enumerator.get_Current();
						OperationRank operationRank = GetRank(current);
						if (operation.CompareTo(operationRank) > 0)
						{
							H(current, operationRank);
						}
					}
				}
				finally
				{
					if (enumerator != null)
					{
						((IDisposable)enumerator).Dispose();
					}
				}
			}
		}

		private YY FindInOrderBy(SqlCollection<SqlOrderSpec> orderBy, object element)
		{
			if (orderBy != null)
			{
				foreach (SqlOrderSpec item in orderBy)
				{
					YY support = i(item.GetExpr(), element);
					if (support != YY.UNKNOWN)
					{
						return support;
					}
				}
			}
			return YY.UNKNOWN;
		}

		private CEL Evaluate(CCu evaluator, Cuw options)
		{
			CEL result = evaluator.S(options);
			return result;
		}

		private void Release(CEL evaluation)
		{
		}

		/// <summary>
		/// Operations below rank are FULL, and operations above it are NONE. At rank itself, a list
		/// that reports gm() above zero gives PARTIAL, except for Limit and Offset, which get NONE
		/// because they cannot be split.
		/// </summary>
		private Yn GetSupport(OperationRank operation)
		{
			Yn result;
			if (rank.CompareTo(operation) == 0)
			{
				YaZ<object> unsupportedOperationElements = e(operation);
				if (unsupportedOperationElements == null)
				{
					result = Yn.NONE;
				}
				else if (unsupportedOperationElements.gm() > 0 && operation != OperationRank.Limit && operation != OperationRank.Offset)
				{
					result = Yn.PARTIAL;
				}
				else
				{
					result = Yn.NONE;
				}
			}
			else
			{
				result = (rank.CompareTo(operation) > 0) ? Yn.FULL : Yn.NONE;
			}
			return result;
		}

		/// <summary>
		/// Searches the expression tree for the exact element object. It returns SUPPORTED where
		/// found, UNKNOWN where absent, and UNSUPPORTED when the element is, or sits inside, a
		/// formula column whose name Chi.x flags.
		/// </summary>
		public static YY i(SqlExpression expression, object element)
		{
			if (expression == null)
			{
				return YY.UNKNOWN;
			}
			if (element == expression)
			{
				bool flag = expression is SqlFormulaColumn && Chi.x(((SqlFormulaColumn)expression).GetColumnName());
				return flag ? YY.UNSUPPORTED : YY.SUPPORTED;
			}
			YY support;
			if (expression is SqlCondition)
			{
				SqlCondition sqlCondition = (SqlCondition)expression;
				support = i(sqlCondition.GetLeft(), element);
				if (support != YY.UNKNOWN)
				{
					return support;
				}
				return i(sqlCondition.GetRight(), element);
			}
			if (expression is SqlCriteria)
			{
				SqlCriteria sqlCriteria = (SqlCriteria)expression;
				support = i(sqlCriteria.GetLeft(), element);
				if (support != YY.UNKNOWN)
				{
					return support;
				}
				return i(sqlCriteria.GetRight(), element);
			}
			if (expression is SqlConditionNot)
			{
				return i(((SqlConditionNot)expression).GetCondition(), element);
			}
			if (expression is SqlFormulaColumn)
			{
				SqlFormulaColumn sqlFormulaColumn = (SqlFormulaColumn)expression;
				bool flag2 = Chi.x(sqlFormulaColumn.GetColumnName());
				foreach (SqlExpression parameter in sqlFormulaColumn.GetParameters())
				{
					support = i(parameter, element);
					if (support != YY.UNKNOWN)
					{
						// An unsupported formula masks whatever its parameter search returned.
						return flag2 ? YY.UNSUPPORTED : support;
					}
				}
			}
			else if (expression is SqlOperationExpression)
			{
				SqlOperationExpression sqlOperationExpression = (SqlOperationExpression)expression;
				support = i(sqlOperationExpression.GetLeft(), element);
				if (support != YY.UNKNOWN)
				{
					return support;
				}
				support = i(sqlOperationExpression.GetRight(), element);
				if (support != YY.UNKNOWN)
				{
					return support;
				}
			}
			return YY.UNKNOWN;
		}

		public bool b()
		{
			bool result = operationsReported;
			return result;
		}

		/// <summary>
		/// Without a provider map, Limit counts as supported only when no Limit elements were
		/// recorded, the result is Partial, and the given limit is zero or below. With a map,
		/// GetSupport must give FULL.
		/// </summary>
		public bool Q(int limit)
		{
			bool result;
			if (!operationsReported)
			{
				YaZ<object> unsupportedOperationElements = e(OperationRank.Limit);
				bool noLimitElements = unsupportedOperationElements == null || unsupportedOperationElements.gm() == 0;
				result = noLimitElements && resultInfo == EvdeFen.Sql.ResultInfo.Partial && limit <= 0;
			}
			else
			{
				result = GetSupport(OperationRank.Limit) == Yn.FULL;
			}
			return result;
		}

		public bool y()
		{
			bool result = GetSupport(OperationRank.Offset) == Yn.FULL;
			return result;
		}

		/// <summary>
		/// Order-by support is assumed when GetSupport gives FULL. Otherwise it is refused when
		/// there is no result info, no Where support, or any recorded OrderBy, Grouping, Having or
		/// Join elements. If the map came from the provider, it is then accepted.
		/// </summary>
		public bool G()
		{
			bool result = true;
			if (GetSupport(OperationRank.OrderBy) != Yn.FULL)
			{
				if (resultInfo == EvdeFen.Sql.ResultInfo.None)
				{
					result = false;
				}
				else if (GetSupport(OperationRank.Where) == Yn.NONE)
				{
					result = false;
				}
				else
				{
					YaZ<object> unsupportedOperationElements = e(OperationRank.OrderBy);
					if (unsupportedOperationElements != null && unsupportedOperationElements.gm() > 0)
					{
						result = false;
					}
					else
					{
						unsupportedOperationElements = e(OperationRank.Grouping);
						if (unsupportedOperationElements != null && unsupportedOperationElements.gm() > 0)
						{
							result = false;
						}
						else
						{
							unsupportedOperationElements = e(OperationRank.Having);
							if (unsupportedOperationElements != null && unsupportedOperationElements.gm() > 0)
							{
								result = false;
							}
							else
							{
								unsupportedOperationElements = e(OperationRank.Join);
								if (unsupportedOperationElements != null && unsupportedOperationElements.gm() > 0)
								{
									result = false;
								}
								else if (operationsReported)
								{
									result = true;
								}
								else if (!(statement is SqlSelectStatement))
								{
									result = false;
								}
								else
								{
									SqlSelectStatement sqlSelectStatement = (SqlSelectStatement)statement;
									if (sqlSelectStatement.IsJoinQuery())
									{
										result = false;
									}
									else
									{
										SqlConditionNode havingClause = sqlSelectStatement.GetHavingClause();
										if (havingClause != null)
										{
											result = false;
										}
										else
										{
											SqlCollection<SqlExpression> groupBy = sqlSelectStatement.GetGroupBy();
											if (groupBy != null && groupBy.Size() > 0)
											{
												result = false;
											}
											else
											{
												SqlCollection<SqlOrderSpec> orderBy = sqlSelectStatement.GetOrderBy();
												if (orderBy == null || orderBy.Size() == 0)
												{
													result = false;
												}
												else
												{
													result = false;
													SqlExpression limitExpr = sqlSelectStatement.GetLimitExpr();
													if (limitExpr != null)
													{
														unsupportedOperationElements = e(OperationRank.Limit);
														if (unsupportedOperationElements != null && unsupportedOperationElements.gm() > 0)
														{
															result = true;
														}
													}
													if (!result)
													{
														SqlExpression offsetExpr = sqlSelectStatement.GetOffsetExpr();
														if (offsetExpr != null)
														{
															unsupportedOperationElements = e(OperationRank.Offset);
															if (unsupportedOperationElements != null && unsupportedOperationElements.gm() > 0)
															{
																result = true;
															}
														}
													}
												}
											}
										}
									}
								}
							}
						}
					}
				}
			}
			return result;
		}

		public bool w()
		{
			bool result = GetSupport(OperationRank.Where) != Yn.NONE;
			return result;
		}

		/// <summary>
		/// Returns null, not an empty list, for ranks with no entry. The callers above check for
		/// null before reading gm().
		/// </summary>
		public YaZ<object> e(OperationRank operation)
		{
			YaZ<object> result = unsupportedOperations.ContainsKey(operation) ? unsupportedOperations.w(operation) : null;
			return result;
		}

		public EvdeFen.Sql.ResultInfo r()
		{
			EvdeFen.Sql.ResultInfo result = resultInfo;
			return result;
		}

		public SqlStatement C()
		{
			SqlStatement result = statement;
			return result;
		}

		public OperationRank L()
		{
			OperationRank result = rank;
			return result;
		}

		/// <summary>
		/// The five general evaluators are tried in a fixed order, and the first result that is not
		/// null is returned, capped at maxRows. Without a provider map, the chain stops there with
		/// null. Otherwise CaY is tried for CNS statements, and then an evaluator built on the
		/// rank-specific rewriter. Release runs on every exit path.
		/// </summary>
		public IResultSet i(CuP query, int maxRows, Cuw options, wO queryProvider)
		{
			CEL evaluation = null;
			try
			{
				IFunctionResolver functionResolver = queryProvider.GetFunctionResolver(query.GetQuery().GetQuery().GetSelect());
				CCu evaluator = new CNw(query, functionResolver);
				evaluation = Evaluate(evaluator, options);
				if (evaluation != null)
				{
					return evaluation.P(maxRows);
				}
				evaluator = new CNK(query, functionResolver);
				evaluation = Evaluate(evaluator, options);
				if (evaluation != null)
				{
					return evaluation.P(maxRows);
				}
				evaluator = new CNP(query, functionResolver);
				evaluation = Evaluate(evaluator, options);
				if (evaluation != null)
				{
					return evaluation.P(maxRows);
				}
				evaluator = new CNd(query, functionResolver);
				evaluation = Evaluate(evaluator, options);
				if (evaluation != null)
				{
					return evaluation.P(maxRows);
				}
				evaluator = new CCS(query, functionResolver);
				evaluation = Evaluate(evaluator, options);
				if (evaluation != null)
				{
					return evaluation.P(maxRows);
				}
				if (!operationsReported)
				{
					return null;
				}
				if (query.GetQuery().GetQuery().GetStatement() is CNS)
				{
					evaluator = new CaY(query, functionResolver, this);
					evaluation = Evaluate(evaluator, options);
					if (evaluation != null)
					{
						return evaluation.P(maxRows);
					}
				}
				CST rewriter = CST.w(this);
				evaluator = new CNR(rewriter, query, functionResolver);
				evaluation = Evaluate(evaluator, options);
				if (evaluation != null)
				{
					return evaluation.P(maxRows);
				}
				return null;
			}
			finally
			{
				Release(evaluation);
			}
		}

		/// <summary>
		/// Returns null when no tips were stored or the element has none.
		/// </summary>
		public object b(ISqlCloneable element)
		{
			object result = (executionTips != null && executionTips.ContainsKey(element)) ? executionTips.w(element) : null;
			return result;
		}

		public CET e()
		{
			CET result = context;
			return result;
		}

		public CuB M()
		{
			CuB result = source;
			return result;
		}

		public wO N()
		{
			wO result = provider;
			return result;
		}
	}
}
