/*
 * Translates a parsed SQL query into three text fragments: a select list, a where expression and
 * an order-by list, which callers read through the getters after calling Translate. It also turns
 * INSERT, UPDATE or UPSERT statements into indexed property, propertytype and propertyvalue
 * entries on a DataRecord. Column lookups go through AttributeFormatter.GetColumnInfo against the
 * schema given to SetSchema. Extra-info keys such as "other:selectname", "other:filtername",
 * "other:whereclause" and "other:orderby" decide how names are mapped and which conditions are
 * sent. Conditions that cannot be expressed are dropped and recorded by clearing
 * filterFullyApplied, so the caller can tell that the where text is incomplete.
 */
using CData.Sql;
using System;
using System.Collections;
using System.Collections.Generic;

namespace App.Channels
{
    /// <summary>
    /// Fields are never reset, so reusing one instance carries filterFullyApplied, asOfDateApplied
    /// and filterValues over from earlier calls.
    /// </summary>
    internal class SqlQueryTranslator
	{
		/// <summary>
		/// Set by Translate from the table name. It gates the AsOfDate detection in BuildCriteria,
		/// so it must be set before the where clause is built.
		/// </summary>
		private bool isExchangeRates = false;
		/// <summary>
		/// Passed to TempTableReader.ReadRows. While it is null, values starting with "#TEMP" are
		/// kept as literal text instead of being expanded.
		/// </summary>
		private ErrorHandler2 errorHandler;
		private string selectClause = "";
		private string whereClause = "";
		private string orderByClause = "";
		private string countryCode = "";
		/// <summary>
		/// Used by every column lookup, so SetSchema must be called before Translate or
		/// ExecuteStatement.
		/// </summary>
		private TableSchema schema = null;
		/// <summary>
		/// Starts true and is set to false by BuildCriteria whenever any condition is left out.
		/// Nothing sets it back to true.
		/// </summary>
		private bool filterFullyApplied = true;
		private bool asOfDateApplied = false;
		/// <summary>
		/// Set by ExecuteStatement. BuildPropertyList keeps empty values for updates but drops most
		/// of them for inserts.
		/// </summary>
		private bool isUpdate = false;
		/// <summary>
		/// Columns given here take precedence over the statement's own columns in
		/// BuildPropertyList.
		/// </summary>
		private SqlCollection<SqlColumn> columns = null;
		private bool keepColumnNames = false;
		/// <summary>
		/// Maps a lower-cased column name to the raw value of each equality condition that was
		/// written into the where clause.
		/// </summary>
		private SafeDictionary<string, string> filterValues = new SafeDictionary<string, string>();
		private TableInfo tableInfo = null;

		public SqlQueryTranslator() { }

		public SqlQueryTranslator(SqlCollection<SqlColumn> columns, bool keepColumnNames)
		{
			this.columns = columns;
			this.keepColumnNames = keepColumnNames;
		}

		/// <summary>
		/// The table flag is set first because BuildWhereClause reads it when it looks for an
		/// AsOfDate condition.
		/// </summary>
		public void Translate(SqlQueryStatement statement)
		{
			this.isExchangeRates = ValueHelper.EqualsIgnoreCase(statement.GetTableName(), "exchangerates");
			this.BuildSelectClause(statement);
			this.BuildWhereClause(statement);
			this.BuildOrderByClause(statement);
		}

		/// <summary>
		/// Only INSERT, UPDATE and UPSERT are accepted. Any other statement type raises error code
		/// 500 with the original query text.
		/// </summary>
		public void ExecuteStatement(SqlParser parser, DataRecord record, OperationContext context, bool useRecordValues)
		{
			this.isUpdate = parser.GetStatementType() == StatementType.UPDATE;
			bool unsupported = parser.GetStatementType() != StatementType.INSERT && parser.GetStatementType() != StatementType.UPDATE && !(parser.GetStatementType() == StatementType.UPSERT);
			if (!unsupported)
			{
				this.BuildPropertyList(parser.GetStatement(), record, context, useRecordValues);
			}
			else
			{
				string code = "500";
				string message = "Attempted to execute an unsupported query: {0}";
				object[] args = new object[1];
				args[0] = parser.GetOriginal();
				throw ErrorMessages.CreateError(code, message, args);
			}
		}

		public string GetSelectClause()
		{
			string result = this.selectClause;
			return result;
		}

		public string GetOrderByClause()
		{
			string result = this.orderByClause;
			return result;
		}

		public string GetWhereClause()
		{
			string result = this.whereClause;
			return result;
		}

		public bool IsAsOfDateApplied()
		{
			bool result = this.asOfDateApplied;
			return result;
		}

		public void SetCountryCode(string code)
		{
			this.countryCode = code;
		}

		/// <summary>
		/// A null schema is ignored, so the previously set schema stays in effect.
		/// </summary>
		public void SetSchema(TableSchema tableSchema)
		{
			bool isNull = tableSchema == null;
			if (!isNull)
			{
				this.schema = tableSchema;
			}
		}

		/// <summary>
		/// Returns true only when every condition was translated, or when there were none.
		/// </summary>
		public bool IsNoFilterApplied()
		{
			bool result = this.filterFullyApplied;
			return result;
		}

		public void SetTableInfo(TableInfo info)
		{
			this.tableInfo = info;
		}

		/// <summary>
		/// Gives "*" as soon as a wildcard, a plain column, or a formula not named as a count is
		/// met. It gives "COUNT(*)" when the only formulas are counts and no other column forces
		/// "*". It gives an empty string when the statement has no columns. For example, SELECT
		/// COUNT(*) AS count_rows gives "COUNT(*)", while SELECT COUNT(*) AS count_rows, Name gives
		/// "*".
		/// </summary>
		private void BuildSelectClause(SqlQueryStatement statement)
		{
			string countClause = "";
			RequestBuilder builder = new RequestBuilder();
			bool selectAll = false;
			foreach (SqlColumn current in statement.GetColumns())
			{
				bool flag = current is SqlWildcardColumn;
				if (flag)
				{
					selectAll = true;
					break;
				}
				bool flag2 = current is SqlGeneralColumn;
				if (flag2)
				{
					ColumnInfo column = AttributeFormatter.GetColumnInfo(current.GetColumnName(), this.schema);
					selectAll = true;
					break;
				}
				if (current is SqlFormulaColumn)
				{
					SqlCollection<SqlExpression> parameters = ((SqlFormulaColumn)current).GetParameters();
					using (SqlCollectionEnum<SqlExpression> enumerator2 = parameters.GetEnumerator())
					{
						while (enumerator2.MoveNext())
						{
							SqlExpression current2 = enumerator2.Current;
							bool flag4 = current2 is SqlGeneralColumn && !(current2 is SqlWildcardColumn);
							if (flag4)
							{
								ColumnInfo column = AttributeFormatter.GetColumnInfo(((SqlGeneralColumn)current2).GetColumnName(), this.schema);
							}
						}
					}
					// Lower-casing lets names such as "COUNT" or "Count_All" match the count test.
					string columnName = current.GetColumnName().ToLower();
					if (columnName.StartsWith("count_") || columnName.Equals("count"))
					{
						countClause = "COUNT(*)";
					}
					else
					{
						selectAll = true;
						break;
					}
				}
			}
			if (selectAll)
			{
				builder.Append("*");
			}
			else
			{
				if (countClause.Equals("COUNT(*)"))
				{
					builder.Append(countClause);
				}
			}
			this.selectClause = builder.ToString();
		}

		/// <summary>
		/// Only plain column expressions are used; other sort expressions are ignored. A column
		/// whose "other:orderby" is not true throws. A column whose "other:countrycode" does not
		/// contain the upper-cased country code is skipped silently. Each kept column is written as
		/// its selectname plus ASC or DESC, separated by ", ", for example "Name ASC, TxnDate
		/// DESC".
		/// </summary>
		protected internal void BuildOrderByClause(SqlQueryStatement statement)
		{
			RequestBuilder builder = new RequestBuilder();
			foreach (SqlOrderSpec item in statement.GetOrderBy())
			{
				bool flag = item.GetExpr() is SqlGeneralColumn;
				if (flag)
				{
					SqlGeneralColumn sqlGeneralColumn = (SqlGeneralColumn)item.GetExpr();
					ColumnInfo column = AttributeFormatter.GetColumnInfo(sqlGeneralColumn.GetColumnName(), this.schema);
					bool flag2 = ValueHelper.ToBool(column.GetExtraInfo("other:orderby"), false);
					if (!flag2)
					{
						throw new LoggingException("", "qbo:Can't sort by column " + column.GetColumnName() + ".");
					}
					// This is a substring test, so a code list such as "US,CA" matches a country
					// code of "us".
					bool flag4 = column.GetExtraInfo("other:countrycode").Contains(this.countryCode.ToUpper());
					if (flag2 && flag4)
					{
						if (builder.Length() > 0)
						{
							builder.Append(", ");
						}
						string selectName = column.GetExtraInfo("other:selectname");
						builder.Append(selectName + " " + ((item.GetOrder() == SortOrder.ASC) ? "ASC" : "DESC"));
					}
				}
			}
			this.orderByClause = builder.ToString();
		}

		/// <summary>
		/// Stays empty when the statement has no criteria.
		/// </summary>
		private void BuildWhereClause(SqlQueryStatement statement)
		{
			RequestBuilder builder = new RequestBuilder();
			bool flag = statement.GetCriteria() != null;
			if (flag)
			{
				this.BuildCriteria(statement, builder, statement.GetCriteria());
			}
			this.whereClause = builder.ToString();
		}

		/// <summary>
		/// Returns true when the expression was left out, and false when its text was written into
		/// builder. Every left-out piece clears filterFullyApplied. For example, "A = 1 AND (B = 2
		/// OR C = 3)" writes only "A = 1" and marks the filter as not fully applied.
		/// </summary>
		private bool BuildCriteria(SqlQueryStatement statement, RequestBuilder builder, SqlExpression expression)
		{
			bool flag = false;
			bool flag2 = expression is SqlCondition;
			if (flag2)
			{
				SqlCondition sqlCondition = (SqlCondition)expression;
				RequestBuilder leftBuilder = new RequestBuilder();
				RequestBuilder rightBuilder = new RequestBuilder();
				if (sqlCondition.GetLogicOp() == SqlLogicalOperator.And)
				{
					// Each side is built into its own builder, so a left-out side contributes no
					// text and no dangling AND.
					bool left = this.BuildCriteria(statement, leftBuilder, sqlCondition.GetLeft());
					bool right = this.BuildCriteria(statement, rightBuilder, sqlCondition.GetRight());
					bool flag4 = !left && !right;
					if (flag4)
					{
						builder.Append(leftBuilder).Append(" AND ").Append(rightBuilder);
					}
					else
					{
						if (!left)
						{
							builder.Append(leftBuilder);
						}
						else
						{
							if (!right)
							{
								builder.Append(rightBuilder);
							}
							else
							{
								// When both sides are left out, this AND reports itself as left
								// out too, so an enclosing AND drops it cleanly.
								flag = true;
							}
						}
					}
				}
				else
				{
					if (sqlCondition.GetLogicOp() == SqlLogicalOperator.Or)
					{
						// An OR cannot be applied in part, so the whole OR is left out and
						// reported.
						flag = true;
					}
				}
			}
			else
			{
				if (expression is SqlCriteria)
				{
					SqlCriteria sqlCriteria = (SqlCriteria)expression;
					Bound leftBound = new Bound();
					Bound rightBound = new Bound();
					if (sqlCriteria.GetLeft() is SqlGeneralColumn)
					{
						leftBound = this.BindColumn((SqlGeneralColumn)sqlCriteria.GetLeft());
					}
					else
					{
						if (sqlCriteria.GetLeft() is SqlValueExpression)
						{
							leftBound = AttributeFormatter.BindValue((SqlValueExpression)sqlCriteria.GetLeft(), new Bound());
						}
					}
					if (sqlCriteria.GetRight() is SqlGeneralColumn)
					{
						rightBound = this.BindColumn((SqlGeneralColumn)sqlCriteria.GetRight());
					}
					else
					{
						if (sqlCriteria.GetRight() is SqlValueExpression)
						{
							rightBound = AttributeFormatter.BindValue((SqlValueExpression)sqlCriteria.GetRight(), new Bound());
						}
						else
						{
							if (sqlCriteria.GetRight() is SqlExpressionList)
							{
								rightBound = AttributeFormatter.BindValueList((SqlExpressionList)sqlCriteria.GetRight(), new Bound());
							}
						}
					}
					// GetOperator returns "skipcriteria" for comparisons that have no mapping.
					string op = "=";
					op = this.GetOperator(sqlCriteria, rightBound.Value);
					if (op.Equals("skipcriteria"))
					{
						flag = true;
					}
					else
					{
						// Only three shapes are accepted: column against value, value against
						// column, and column against an expression list. Every other shape is left
						// out.
						if (!(sqlCriteria.GetLeft() is SqlGeneralColumn) || !(sqlCriteria.GetRight() is SqlValueExpression))
						{
							if (!(sqlCriteria.GetRight() is SqlGeneralColumn) || !(sqlCriteria.GetLeft() is SqlValueExpression))
							{
								if (!(sqlCriteria.GetLeft() is SqlGeneralColumn) || !(sqlCriteria.GetRight() is SqlExpressionList))
								{
									flag = true;
								}
							}
						}
					}
					// At least one side must be a column whose "other:whereclause" is true.
					// Otherwise the condition is left out.
					if (!((leftBound.Kind == AttributeFormatter.BoundKind.COLUMN && ValueHelper.ToBool(leftBound.Column.GetExtraInfo("other:whereclause"), false)) || (rightBound.Kind == AttributeFormatter.BoundKind.COLUMN && ValueHelper.ToBool(rightBound.Column.GetExtraInfo("other:whereclause"), false))))
					{
						flag = true;
					}
					if (rightBound.Value == null)
					{
						flag = true;
					}
					if (!flag)
					{
						// Moves the column to the left and mirrors the operator. For example, 5 <
						// Amount becomes Amount > 5, so the code below always formats the value on
						// the right.
						if (rightBound.Kind == AttributeFormatter.BoundKind.COLUMN)
						{
							Bound swap = leftBound;
							leftBound = rightBound;
							rightBound = swap;
							op = this.ReverseOperator(op);
						}
						// The value is formatted by the left column's type, which after the swap
						// is the column's own type.
						int dataType = this.GetDataType(leftBound, rightBound);
						// leftBound.Value holds the mapped filter name, so this matches a filter
						// name of "AsOfDate" in any letter case, and only on the exchangerates
						// table.
						if (this.isExchangeRates && !this.asOfDateApplied && ValueHelper.EqualsIgnoreCase(leftBound.Value, "AsOfDate"))
						{
							this.asOfDateApplied = true;
						}
						string condition = "";
						// Formats each list item by the column type and joins the items. For
						// example, INT values 1 and 2 become "('1','2')", which replaces Value.
						if (op.Equals("IN") && leftBound.Kind == AttributeFormatter.BoundKind.COLUMN && rightBound.Values != null)
						{
							RequestBuilder listBuilder = new RequestBuilder();
							for (int i = 0; i < rightBound.Values.Size(); i++)
							{
								listBuilder.Append((listBuilder.Length() > 0) ? ("," + this.FormatValue(rightBound.Values.Get(i), dataType)) : this.FormatValue(rightBound.Values.Get(i), dataType));
							}
							rightBound.Value = "(" + listBuilder.ToString() + ")";
						}
						// A single value is formatted here. A list value has already been
						// formatted above and is used as it is.
						condition = leftBound.Value + " " + op + " " + ((rightBound.Values == null) ? this.FormatValue(rightBound.Value, dataType) : rightBound.Value);
						builder.Append(condition);
						// Only equality conditions are recorded, keyed by the lower-cased column
						// name.
						if (rightBound.Value != null && op.Equals("="))
						{
							this.filterValues.Put(leftBound.GetColumn().GetColumnName().ToLower(), rightBound.Value);
						}
						if (rightBound.Value == null)
						{
							flag = true;
						}
					}
				}
				else
				{
					flag = true;
				}
			}
			if (flag)
			{
				this.filterFullyApplied = false;
			}
			return flag;
		}

		/// <summary>
		/// Gives STRING when the right side is bound as NULL. Otherwise it gives the left column's
		/// data type.
		/// </summary>
		private int GetDataType(Bound left, Bound right)
		{
			int dataType = ColumnTypeResolver.STRING;
			bool flag = right.Kind == AttributeFormatter.BoundKind.NULL;
			int result;
			if (flag)
			{
			}
			else
			{
				bool flag2 = left.Kind == AttributeFormatter.BoundKind.COLUMN;
				if (flag2)
				{
					dataType = left.Column.GetDataType();
				}
				else
				{
					dataType = left.Column.GetDataType();
				}
			}
			result = dataType;
			return result;
		}

		/// <summary>
		/// IS maps to "=" and IS NOT maps to "!=". Any comparison not listed gives "skipcriteria",
		/// which leaves the condition out.
		/// </summary>
		private string GetOperator(SqlCriteria criteria, string value)
		{
			string text = "";
			bool flag = criteria.GetOperator() == ComparisonType.EQUAL || criteria.GetOperator() == ComparisonType.IS;
			string result;
			if (flag)
			{
				text = "=";
			}
			else
			{
				bool flag2 = criteria.GetOperator() == ComparisonType.NOT_EQUAL || criteria.GetOperator() == ComparisonType.IS_NOT;
				if (flag2)
				{
					text = "!=";
				}
				else
				{
					if (criteria.GetOperator() == ComparisonType.BIGGER)
					{
						text = ">";
					}
					else
					{
						bool flag4 = criteria.GetOperator() == ComparisonType.BIGGER_EQUAL;
						if (flag4)
						{
							text = ">=";
						}
						else
						{
							if (criteria.GetOperator() == ComparisonType.SMALLER)
							{
								text = "<";
							}
							else
							{
								if (criteria.GetOperator() == ComparisonType.SMALLER_EQUAL)
								{
									text = "<=";
								}
								else
								{
									if (criteria.GetOperator() == ComparisonType.LIKE)
									{
										text = "LIKE";
									}
									else
									{
										if (criteria.GetOperator() == ComparisonType.IN)
										{
											text = "IN";
										}
										else
										{
											if (criteria.GetOperator() == ComparisonType.CONTAINS)
											{
												text = "CONTAINS";
											}
											else
											{
												text = "skipcriteria";
											}
										}
									}
								}
							}
						}
					}
				}
			}
			result = text;
			return result;
		}

		/// <summary>
		/// Mirrors only the four inequality operators. "=", "!=", LIKE, IN and CONTAINS are
		/// returned unchanged.
		/// </summary>
		private string ReverseOperator(string op)
		{
			if (op.Equals(">"))
			{
				op = "<";
			}
			else if (op.Equals(">="))
			{
				op = "<=";
			}
			else if (op.Equals("<"))
			{
				op = ">";
			}
			else if (op.Equals("<="))
			{
				op = ">=";
			}
			return op;
		}

		/// <summary>
		/// Key columns use their selectname. Other columns use their filtername, falling back to
		/// the selectname when the filtername is null. A name of "*" means the SQL column name is
		/// used with underscores turned into dots, so "BillAddr_City" becomes "BillAddr.City". When
		/// the column is not found, Value stays unset.
		/// </summary>
		private Bound BindColumn(SqlGeneralColumn sqlColumn)
		{
			Bound bound = new Bound();
			bound.Kind = AttributeFormatter.BoundKind.COLUMN;
			ColumnInfo column = AttributeFormatter.GetColumnInfo(sqlColumn.GetColumnName(), this.schema);
			bound.Column = column;
			Bound result;
			bool flag = column == null;
			if (!flag)
			{
				bound.Value = (column.GetIsKey() ? column.GetExtraInfo("other:selectname") : column.GetExtraInfo("other:filtername"));
				bool flag2 = bound.Value == null;
				if (flag2)
				{
					bound.Value = column.GetExtraInfo("other:selectname");
				}
				if (bound.Value.Equals("*"))
				{
					bound.Value = sqlColumn.GetColumnName().Replace('_', '.');
				}
			}
			result = bound;
			return result;
		}

		/// <summary>
		/// Collects writable columns as LineItemValue entries and gathers read-only ones to report
		/// in a single error. It then finds the entity id and line id in the criteria or in the
		/// column values and writes them onto the record. Finally it writes the sorted items as
		/// property, propertytype and propertyvalue entries at consecutive indices.
		/// </summary>
		protected internal void BuildPropertyList(SqlStatement statement, DataRecord record, OperationContext context, bool useRecordValues)
		{
			// The single empty entry means that, with no "aggregatecolumns", the aggregate loop
			// below only compares column names against an empty string.
			string[] array = new string[]
			{
				""
			};
			bool flag = !ValueHelper.IsNullOrEmpty(record.Get("aggregatecolumns"));
			if (flag)
			{
				array = ValueHelper.Split(record.Get("aggregatecolumns"), ",");
			}
			ItemList<SqlQueryTranslator.LineItemValue> items = new ItemList<SqlQueryTranslator.LineItemValue>();
			RequestBuilder readOnlyColumns = new RequestBuilder();
			int index = 0;
			int lineNumber = 1;
			// The statement's columns are used only when none were supplied and keepColumnNames is
			// false.
			bool flag2 = this.columns == null && !this.keepColumnNames;
			if (flag2)
			{
				this.columns = statement.GetColumns();
			}
			using (SqlCollectionEnum<SqlColumn> enumerator = this.columns.GetEnumerator())
			{
				while (enumerator.MoveNext())
				{
					SqlColumn current = enumerator.Current;
					string columnName = current.GetColumnName();
					string originalName = columnName;
					int itemIndex = 1;
					// A "#n" suffix gives the line item index. For example, "Line_Amount#2" gives
					// the column "Line_Amount" with index 2. A '#' in first position is not
					// treated as a suffix, and a non-numeric suffix falls back to 1.
					if (columnName.IndexOf('#') > 0)
					{
						itemIndex = ValueHelper.ToInt(StringUtil.SubstringFrom(columnName, columnName.IndexOf('#') + 1), 1);
						columnName = StringUtil.SubstringRange(columnName, 0, columnName.IndexOf('#'));
					}
					ColumnInfo column = AttributeFormatter.GetColumnInfo(columnName, this.schema);
					bool flag4 = column != null && !column.GetIsReadonly();
					if (flag4)
					{
						string propertyName = column.GetColumnName();
						string propertyType = column.GetExtraInfo("other:datasourcedatatype");
						// A key whose selectname is "id" is sent under that name. A "lineid" key
						// is renamed to the record's "linekey" when the two differ.
						if (column.GetIsKey())
						{
							if (ValueHelper.EqualsIgnoreCase(column.GetExtraInfo("other:selectname"), "id"))
							{
								propertyName = column.GetExtraInfo("other:selectname");
							}
							else
							{
								if (ValueHelper.EqualsIgnoreCase(propertyName, "lineid") && !ValueHelper.EqualsIgnoreCase(propertyName, record.Get("linekey")))
								{
									propertyName = record.Get("linekey");
								}
							}
						}
						else
						{
							string[] coordinates = new string[]
							{
								"Latitude",
								"Longitude"
							};
							// Latitude and Longitude are sent under their selectname instead of
							// the column name.
							if (ValueHelper.ContainsValue(coordinates, propertyName, true))
							{
								propertyName = column.GetExtraInfo("other:selectname");
							}
						}
						// Columns listed in the record's "aggregatecolumns" get the property type
						// "aggregate" in place of their data source type.
						for (int i = 0; i < array.Length; i++)
						{
							if (array[i].Equals(column.GetColumnName()))
							{
								propertyType = "aggregate";
							}
						}
						string propertyValue = null;
						if (useRecordValues)
						{
							// Unless keepColumnNames is set, the record value for "Line_Amount#2"
							// is looked up as "Line_Amount_2".
							if (originalName.IndexOf('#') > 0 && !this.keepColumnNames)
							{
								propertyValue = record.Get(ValueHelper.ReplaceAll(originalName, "#", "_"));
							}
							else
							{
								propertyValue = record.Get(originalName);
							}
						}
						// A value in the SQL statement overrides the record value unless it
						// evaluates to NULL. Evaluation errors are wrapped in
						// OperationNotFoundException.
						if (current.GetValueExpr() != null)
						{
							try
							{
								SqlValue value = current.GetValueExpr().Evaluate();
								if (value.GetValueType() != SqlValueType.NULL)
								{
									propertyValue = current.GetValueExpr().Evaluate().GetValueAsString("");
								}
							}
							catch (Exception ex)
							{
								throw new OperationNotFoundException(ex);
							}
						}
						if (propertyValue == null)
						{
							propertyValue = "";
						}
						else
						{
							// A value starting with "#TEMP" names a temporary table. Its rows are
							// turned into JSON for one specific operation name and into an
							// XML-path document for every other operation.
							if (ValueHelper.StartsWith(propertyValue, "#TEMP", true) && this.errorHandler != null)
							{
								if (ValueHelper.EqualsIgnoreCase(context.GetInput().Get("_opname"), "quickbooksonlineadoOnlineJsonAdd"))
								{
									propertyValue = this.BuildJsonValue(context, column, propertyValue);
								}
								else
								{
									propertyValue = this.BuildChildTableValue(context, record, column, propertyValue);
								}
							}
						}
						SqlQueryTranslator.LineItemValue lineItem = new SqlQueryTranslator.LineItemValue();
						// Line item properties get "#index" appended, for example "Amount#2". The
						// comparer uses that index to keep line items in order.
						if (ValueHelper.ToBool(column.GetExtraInfo("lineItemProperty"), false))
						{
							propertyName = propertyName + "#" + itemIndex;
							lineItem.Index = itemIndex;
						}
						// Numbers "lineaggregate" entries 1, 2, 3 and so on when the record asks
						// for autoinvoice. The comparer uses this number to break ties.
						if (ValueHelper.EqualsIgnoreCase(propertyName, "lineaggregate") && ValueHelper.ToBool(record.Get("autoinvoice"), false))
						{
							lineItem.LineNumber = lineNumber++;
						}
						lineItem.Name = propertyName;
						lineItem.Order = column.GetOrdinal();
						lineItem.Value = propertyValue;
						lineItem.Type = propertyType;
						lineItem.DataType = column.GetDataType();
						items.Add(lineItem);
					}
					else
					{
						// Key columns named id, lineid and CreditMemo_Id are not reported, even
						// when read-only.
						if (column.GetIsReadonly() && !ValueHelper.EqualsIgnoreCase(column.GetColumnName(), "id") && !ValueHelper.EqualsIgnoreCase(column.GetColumnName(), "lineid") && !ValueHelper.EqualsIgnoreCase(column.GetColumnName(), "CreditMemo_Id"))
						{
							readOnlyColumns.Append(column.GetColumnName()).Append(",");
						}
					}
				}
			}
			// Removes the trailing comma, so "A,B," becomes "A,B" in the error message.
			if (readOnlyColumns.Length() > 0)
			{
				readOnlyColumns.SetLength(readOnlyColumns.Length() - 1);
				string code = "500";
				string message = "Columns {0} could not be inserted. These columns are read-only.";
				object[] array2 = new object[1];
				array2[0] = readOnlyColumns.ToString();
				throw ErrorMessages.CreateError(code, message, array2);
			}
			string entityName = record.Get("entityname");
			string lineKey = record.Get("linekey");
			string collectionIdName = record.Get("collectionidname");
			if (collectionIdName == null)
			{
				collectionIdName = "LineId";
			}
			ColumnInfo lineKeyColumn = null;
			// The line key column is used only when the schema really has it.
			if (this.schema.HasColumn(lineKey))
			{
				lineKeyColumn = AttributeFormatter.GetColumnInfo(lineKey, this.schema);
			}
			string entityId = "";
			string lineId = "";
			// The criteria key is the entity name plus "id", for example "Invoiceid". When the
			// criteria do not give it, the assigned column values are searched.
			entityId = AttributeFormatter.GetCriteriaValue(statement.GetCriteria(), entityName + "id");
			lineId = AttributeFormatter.GetCriteriaValue(statement.GetCriteria(), collectionIdName);
			if (ValueHelper.IsNullOrEmpty(entityId))
			{
				entityId = AttributeFormatter.GetColumnValue(statement.GetColumns(), entityName + "id");
			}
			if (ValueHelper.IsNullOrEmpty(lineId))
			{
				lineId = AttributeFormatter.GetColumnValue(statement.GetColumns(), collectionIdName);
			}
			if (!ValueHelper.IsNullOrEmpty(entityId))
			{
				record.Set("id", entityId);
				record.Set(entityName + "id", entityId);
			}
			// When both ids are known and the line key is writable, the pair takes indices 0 and 1
			// as Id and linekey#1, and the sorted items start at index 2.
			if (lineKeyColumn != null && !ValueHelper.IsNullOrEmpty(lineKey) && !ValueHelper.IsNullOrEmpty(entityId) && !ValueHelper.IsNullOrEmpty(lineId) && !lineKeyColumn.GetIsReadonly())
			{
				record.SetAt("property", "Id", index);
				record.SetAt("propertytype", "guid", index);
				record.SetAt("propertyvalue", entityId, index);
				index++;
				record.SetAt("property", lineKey + "#1", index);
				record.SetAt("propertytype", "guid", index);
				record.SetAt("propertyvalue", lineId, index);
				index++;
			}
			object[] array3 = ValueHelper.Sort(items.ToArray(), new SqlQueryTranslator.LineItemComparer());
			object[] array4 = array3;
			for (int j = 0; j < array4.Length; j++)
			{
				object obj = array4[j];
				SqlQueryTranslator.LineItemValue lineItem = (SqlQueryTranslator.LineItemValue)obj;
				// Inserts drop items with empty values, except ParentRef. Updates keep them, so an
				// update sends empty values.
				if (!(ValueHelper.IsNullOrEmpty(lineItem.Value) && !this.isUpdate && !ValueHelper.EqualsIgnoreCase(lineItem.Name, "ParentRef")))
				{
					record.SetAt("property", lineItem.Name, index);
					record.SetAt("propertytype", lineItem.Type, index);
					// Dates and datetimes are chosen by the property type text and reformatted.
					// Booleans are chosen by data type and lower-cased.
					if (lineItem.Type.Equals("date"))
					{
						record.SetAt("propertyvalue", QueryProcessorBase.FormatDate(lineItem.Value), index);
					}
					else
					{
						if (lineItem.Type.Equals("datetime"))
						{
							record.SetAt("propertyvalue", QueryProcessorBase.FormatDateTime(lineItem.Value), index);
						}
						else
						{
							if (lineItem.DataType == ColumnTypeResolver.BOOLEAN)
							{
								record.SetAt("propertyvalue", lineItem.Value.ToLower(), index);
							}
							else
							{
								string tagName = lineItem.Name;
								string itemName = lineItem.Name;
								string itemValue = lineItem.Value;
								// The tag is the part after the first underscore, so "Line_Detail"
								// gives "Detail". An aggregate value such as "<Detail>x</Detail>"
								// (18 characters) keeps indices 8 up to 9, which leaves "x". The
								// tag test ignores letter case.
								if (itemName.IndexOf('_') > 0)
								{
									tagName = StringUtil.SubstringFrom(itemName, itemName.IndexOf('_') + 1);
								}
								if (lineItem.Type.Equals("aggregate") && lineItem.Value.ToLower().StartsWith("<" + tagName.ToLower() + ">") && lineItem.Value.ToLower().EndsWith("</" + tagName.ToLower() + ">"))
								{
									lineItem.Value = StringUtil.SubstringRange(itemValue, tagName.Length + 2, lineItem.Value.Length - tagName.Length - 3);
								}
								record.SetAt("propertyvalue", lineItem.Value, index);
							}
						}
					}
					// On an Account update with an empty ParentRef, an extra SubAccount=false
					// entry is written at the next index and the record is marked with
					// isParentRef.
					if (ValueHelper.IsNullOrEmpty(lineItem.Value) && ValueHelper.EqualsIgnoreCase(lineItem.Name, "ParentRef") && this.isUpdate && ValueHelper.EqualsIgnoreCase(entityName, "Account"))
					{
						index++;
						record.SetAt("property", "SubAccount", index);
						record.SetAt("propertytype", "boolean", index);
						record.SetAt("propertyvalue", "false", index);
						record.Set("isParentRef", "true");
					}
				}
				// The index advances for every sorted item, including skipped ones, so skipped
				// items leave gaps in the indices.
				index++;
			}
		}

		/// <summary>
		/// Reads the temporary table rows and writes each field at "/Row[i]/name", typed by the
		/// entity schema. The name comes from "other:insertname" when that is set. Any read-only
		/// field throws, and when there are no rows the writer's empty output is returned.
		/// </summary>
		private string BuildJsonValue(OperationContext context, ColumnInfo column, string tempTable)
		{
			TableSchema tableSchema = AttributeFormatter.GetTableSchema(context, context.GetValue("entityname"));
			DataRecord[] array;
			try
			{
				array = TempTableReader.ReadRows(this.errorHandler, tempTable, column.GetColumnName(), null, true, false);
			}
			catch (Exception ex)
			{
				throw new OperationNotFoundException(ex);
			}
			JsonWriter writer = new JsonWriter();
			bool flag = array != null;
			if (flag)
			{
				for (int i = 0; i < array.Length; i++)
				{
					string[] array2 = array[i].GetNames();
					string[] array3 = array2;
					for (int j = 0; j < array3.Length; j++)
					{
						string name = array3[j];
						ColumnInfo childColumn = tableSchema.GetColumn(name);
						bool flag2 = childColumn.GetIsReadonly();
						if (flag2)
						{
							string code = "500";
							string message = "Column [{0}] could not be updated. This column is read-only.";
							object[] array4 = new object[1];
							array4[0] = childColumn.GetColumnName();
							throw ErrorMessages.CreateError(code, message, array4);
						}
						string value = array[i].Get(name);
						string insertName = ValueHelper.IsNullOrEmpty(childColumn.GetExtraInfo("other:insertname")) ? name : childColumn.GetExtraInfo("other:insertname");
						writer.Write(string.Concat(new object[]
						{
							"/Row[",
							i,
							"]/",
							insertName
						}), value, AttributeFormatter.ToColumnType(childColumn.GetDataType(), ColumnTypes<ColumnType>.Default));
					}
				}
			}
			return writer.ToString();
		}

		/// <summary>
		/// Reads rows for the column's "other:childtable" and keeps a row when its docnumber or the
		/// record's docnumber is empty, or when the two match ignoring case. Dates are written as
		/// yyyy-MM-dd. Paths use the row's position in the full result, so rows left out leave gaps
		/// in the Row numbers.
		/// </summary>
		private string BuildChildTableValue(OperationContext context, DataRecord record, ColumnInfo column, string tempTable)
		{
			string childTable = column.GetExtraInfo("other:childtable");
			TableSchema tableSchema = AttributeFormatter.GetTableSchema(context, childTable);
			DataRecord[] array;
			try
			{
				array = TempTableReader.ReadRows(this.errorHandler, tempTable, column.GetColumnName(), childTable, true, false);
			}
			catch (Exception ex)
			{
				throw new OperationNotFoundException(ex);
			}
			XmlPathWriter writer = new XmlPathWriter();
			bool flag = array != null;
			if (flag)
			{
				for (int i = 0; i < array.Length; i++)
				{
					string[] array2 = array[i].GetNames();
					bool flag2 = ValueHelper.IsNullOrEmpty(array[i].Get("docnumber")) || ValueHelper.IsNullOrEmpty(record.Get("docnumber")) || ValueHelper.EqualsIgnoreCase(array[i].Get("docnumber"), record.Get("docnumber"));
					if (flag2)
					{
						string[] array3 = array2;
						for (int j = 0; j < array3.Length; j++)
						{
							string name = array3[j];
							ColumnInfo childColumn = tableSchema.GetColumn(name);
							if (childColumn.GetIsReadonly())
							{
								string code = "500";
								string message = "Column [{0}] could not be updated. This column is read-only.";
								object[] array4 = new object[1];
								array4[0] = childColumn.GetColumnName();
								throw ErrorMessages.CreateError(code, message, array4);
							}
							string value = array[i].Get(name);
							int dataType = childColumn.GetDataType();
							bool flag4 = dataType == ColumnTypeResolver.DATE;
							if (flag4)
							{
								value = DateFormatter.Parse(value, false).Format("yyyy-MM-dd");
							}
							else
							{
								if (dataType == ColumnTypeResolver.DATETIME)
								{
									value = DateFormatter.Parse(value, false).Format("");
								}
							}
							string insertName = ValueHelper.IsNullOrEmpty(childColumn.GetExtraInfo("other:insertname")) ? name : childColumn.GetExtraInfo("other:insertname");
							writer.Write(string.Concat(new object[]
							{
								"/Row[",
								i,
								"]/",
								insertName
							}), value);
						}
					}
				}
			}
			return writer.ToString();
		}

		/// <summary>
		/// Booleans become bare true or false. Numbers are quoted with backslashes and apostrophes
		/// escaped. Dates become 'yyyy-MM-dd', and datetimes become UTC 'yyyy-MM-ddTHH:mm:ssZ'.
		/// Other strings also escape hyphens, so O'Neil-Smith becomes 'O\'Neil\-Smith'. Null and
		/// empty strings are returned unchanged.
		/// </summary>
		private string FormatValue(string value, int dataType)
		{
			bool flag = dataType == ColumnTypeResolver.BOOLEAN;
			if (flag)
			{
				value = (ValueHelper.ToBool(value, false) ? "true" : "false");
			}
			else
			{
				bool flag2 = dataType == ColumnTypeResolver.DECIMAL || dataType == ColumnTypeResolver.DOUBLE || dataType == ColumnTypeResolver.INT;
				if (flag2)
				{
					value = "'" + (value ?? "").Replace("\\", "\\\\").Replace("'", "\\'") + "'";
				}
				else
				{
					if (dataType == ColumnTypeResolver.DATE)
					{
						DateFormatter date = DateFormatter.ParseDate(value, false, true);
						value = "'" + date.Format("yyyy-MM-dd") + "'";
					}
					else
					{
						bool flag4 = dataType == ColumnTypeResolver.DATETIME;
						if (flag4)
						{
							string format = "yyyy-MM-dd'T'HH:mm:ss";
							DateFormatter dateTime = DateFormatter.ParseDate(value, false, true).ToUniversalTime();
							value = "'" + dateTime.Format(format) + "Z'";
						}
						else
						{
							if (!ValueHelper.IsNullOrEmpty(value))
							{
								if (value.Equals(""))
								{
									value = "' '";
								}
								else
								{
									value = "'" + value.Replace("\\", "\\\\").Replace("-", "\\-").Replace("'", "\\'") + "'";
								}
							}
						}
					}
				}
			}
			string result = value;
			return result;
		}

		public void SetContext(ErrorHandler2 handler)
		{
			this.errorHandler = handler;
		}

		public SafeDictionary<string, string> GetFilterValues()
		{
			SafeDictionary<string, string> result = this.filterValues;
			return result;
		}

		/// <summary>
		/// The -1 defaults mark an order, data type, line number or index that was never set.
		/// </summary>
		internal sealed class LineItemValue
		{
			public string Name = "";
			public string Value = "";
			public string Type = "";
			public int Order = -1;
			public int DataType = -1;
			public int LineNumber = -1;
			public int Index = -1;

			public LineItemValue() { }
		}

		/// <summary>
		/// Sorts by column ordinal. Within one ordinal, two names that both contain '#' are sorted
		/// by Index, so Amount#1 comes before Amount#2. Otherwise they are sorted by name using
		/// string.CompareTo, then by LineNumber.
		/// </summary>
		internal sealed class LineItemComparer : IComparer
		{
			public int Compare(object x, object y)
			{
				SqlQueryTranslator.LineItemValue first = (SqlQueryTranslator.LineItemValue)x;
				SqlQueryTranslator.LineItemValue second = (SqlQueryTranslator.LineItemValue)y;
				bool flag = first.Order == second.Order;
				int result;
				if (flag)
				{
					bool flag2 = first.Name.Contains("#") && second.Name.Contains("#");
					if (flag2)
					{
						if (first.Index == second.Index)
						{
							result = 0;
						}
						else
						{
							result = ((first.Index > second.Index) ? 1 : -1);
						}
					}
					else
					{
						int num = first.Name.CompareTo(second.Name);
						bool flag4 = num == 0;
						if (flag4)
						{
							if (first.LineNumber > second.LineNumber)
							{
								result = 1;
							}
							else
							{
								if (first.LineNumber < second.LineNumber)
								{
									result = -1;
								}
								else
								{
									result = 0;
								}
							}
						}
						else
						{
							result = num;
						}
					}
				}
				else
				{
					// Differing ordinals never compare equal, so ordinal order always wins over
					// the name and index tie-breaks.
					result = ((first.Order > second.Order) ? 1 : -1);
				}
				return result;
			}
		}
	}
}
