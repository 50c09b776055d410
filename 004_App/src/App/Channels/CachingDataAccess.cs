/*
 * Rewrites SELECT queries in place to add WHERE conditions taken from table bindings, then hands
 * the call on to the wrapped data access. ExecuteQuery decides whether a statement is rewritten.
 * CollectSelectTables walks each query statement gathered by QueryStatementCollector, sending
 * single-table statements to ApplyRowFilters and join statements to ApplyJoinFilters.
 * FindApplicableBindings first records the equality and IN predicates already in the WHERE clause
 * into dby through VisitCriteria, then chooses bindings and classifies each with GetAccessKind.
 * The nested SqlModifier classes edit the parsed statement tree: they inject conditions, wrap
 * tables in nested selects, or drop predicates. dby is reset for every statement and again at the
 * end of a pass, and V is reset at the end of a pass.
 */
using System;
using CData.Sql;

namespace App.Channels {
    partial class CachingDataAccess : CData.Sql.ProxyIDataAccess
    {
        /// <summary>
        /// Any rewrite changes the query object held by iStmt, so it has to finish before the base
        /// call. The result set is whatever base.ExecuteQuery returns for those same arguments.
        /// </summary>
        public override IResultSet ExecuteQuery(IDataStatement iStmt, QueryParameterCollection qParams, int startIndex)
        {
            SQLQuery qu = iStmt.GetQuery();
            SqlTable tbl = null;
            // The parsed query may carry no statement. In that case tbl stays null, and the test
            // below still lets CollectSelectTables run.
            if (qu.GetQuery().GetStatement() != null)
            {
                tbl = qu.GetQuery().GetStatement().GetTable();
            }

            // The rewrite is skipped when AccessPolicy.GG returns true for K and this statement.
            // Otherwise it runs when there is no table, or when the table is neither a dummy table
            // nor a function-value table whose name Helpers.Ch matches against "NativeQuery".
            if (!AccessPolicy.GG(K, iStmt) && (tbl == null || (!(tbl.IsFunctionValueTable() && Helpers.Ch(tbl.GetName(), "NativeQuery"))
                        && !SqlUtilities.IsDummyTable(tbl.GetName()))))
            {
                CollectSelectTables(qu);
            }

            // The arguments reach base unchanged; only the query object inside iStmt may have been
            // edited.
            return base.ExecuteQuery(iStmt, qParams, startIndex);
        }

        /// <summary>
        /// Statements of any type other than SELECT are left untouched.
        /// </summary>
        public virtual void CollectSelectTables(SQLQuery query) {
			if (query.GetQuery().GetStatementType() == StatementType.SELECT)
			{
				// The collector runs a SqlModifier traversal over the parsed query and returns
				// each SqlQueryStatement it visits. That can include statements nested inside the
				// outer one.
				QueryStatementCollector collector = new QueryStatementCollector(query.GetQuery());
				ItemEnumerator<SqlQueryStatement> E = collector.GetQueryStatements().e();
				try {
					while (E.MoveNext()) {
						SqlQueryStatement qs = E.Current;
						// dby is replaced per statement, so predicates that VisitCriteria recorded
						// for one statement are not seen by the HasColumnOperator checks of the
						// next.
						dby = new LookupTable<string, ColumnBinding>();	// Table alias to column mapping. 
						SqlTable sql_tabl;
						// The assignment to sql_tabl is only evaluated for statements that are not
						// unions, because the || stops at the first true operand. Unions and
						// statements without a table are skipped.
						if(qs is SqlSelectUnionStatement || (sql_tabl = qs.GetTable()) == null)
							continue;
						// Only plain single-table statements take this route. Nested-query tables,
						// join queries and dummy tables do not.
						if(!sql_tabl.IsNestedQueryTable() && !qs.IsJoinQuery() && !SqlUtilities.IsDummyTable(sql_tabl.GetName()))
							ApplyRowFilters(qs, sql_tabl.GetCatalog(), sql_tabl.GetSchema(), sql_tabl.GetName(), sql_tabl.GetAlias());

						// A join statement is handled per table through ApplyJoinFilters, which
						// wraps each bound table in a filtered nested select.
						if(qs.IsJoinQuery())
							ApplyJoinFilters(qs);
					}
				}finally {
					// The enumerator is disposed even when a filter step throws a
					// LoggingException.
					if(E != null) ((IDisposable)E).Dispose();
				}
				// Both lookup tables end the pass empty, so state left by this query does not
				// carry into the next call of CollectSelectTables.
				dby = new LookupTable<string, ColumnBinding>();	// Table alias to column mapping.     
                V = new LookupTable<string, int>();
			}
        }

		/// <summary>
		/// Turns the predicates in the statement's WHERE clause that touch the binding's G columns
		/// into text and merges that text into binding.w, so later SQL built from w carries them
		/// too. The binding object itself is changed.
		/// </summary>
		public void ApplyCriteriaFilter(SqlQueryStatement statement, TableBinding binding) {
            string criteria;
            if (binding.G != null && binding.G.Length > 0)
            {
                // BuildCriteriaText reads binding.dbz, which FindApplicableBindings assigns before
                // calling this method.
                criteria = BuildCriteriaText(statement.GetCriteria(), binding.G, binding.GetAliasMap(), binding.dbz);
                if (!Helpers.vH(criteria))
                {
                    // Example: for criteria "region = 'EU'", a w for which Helpers.vH holds
                    // becomes "WHERE region = 'EU'". A w of "WHERE a = '1'" becomes "WHERE a = '1'
                    // AND (region = 'EU')".
                    if (Helpers.vH(binding.w))
                        binding.w = "WHERE " + criteria;
                    else
                        binding.w += " AND (" + criteria + ")";
                }
			} 
		}

        /// <summary>
        /// Each selected binding gets its own ConditionInjector, applied in list order. Every
        /// injector adds one condition to the criteria of the statement that mentions the target
        /// table.
        /// </summary>
        public virtual void ApplyRowFilters(SqlQueryStatement statement, string catalog, string schema, string table, string alias) {
            // The bindings returned here have already had ApplyCriteriaFilter applied and have dbz
            // set; the injector's BuildParser branches on dbz.
            ItemEnumerator<TableBinding> bindings = FindApplicableBindings(statement, catalog, schema, table, alias).e();
            try {
                while (bindings.MoveNext()) {
                    TableBinding binding = bindings.Current;
                    (new ConditionInjector(K, catalog, schema, table, alias, binding)).ModifyStatement(statement);
                }
            }finally {
                if(bindings != null) ((IDisposable)bindings).Dispose();
            }
        }

        /// <summary>
        /// Returns the bindings whose conditions still need injecting for one table. KeyColumns
        /// bindings may instead be applied here directly by SecurityFilterModifier.
        /// </summary>
        private ElementList2<TableBinding> FindApplicableBindings(SqlQueryStatement statement, string catalog, string schema, string table, string alias) {
            if (statement.GetCriteria() != null)
            {
                // This must come before SelectBindings and the KeyColumns loop, because both read
                // the predicates that VisitCriteria records in dby.
                VisitCriteria(statement.GetCriteria(), alias); 
            }

            // As the lookup chain stands, it ends in FindBindingsByKey. A null or empty answer
            // gives back the empty result list.
            ElementList2<TableBinding> found = this.LookupTableBindings(catalog, schema, table, alias);
			
			ElementList2<TableBinding> result = new ElementList2<TableBinding>();
            if (found != null && found.Wd() > 0) {
                // SelectBindings trims the list against the per-table limit and drops bindings
                // whose column the WHERE clause already constrains.
                found = SelectBindings(table, alias, found);	
                int i = 0;
            	ItemEnumerator<TableBinding> E = found.e();
                try {
                    while (E.MoveNext()) {
                        TableBinding binding = E.Current;
                        AccessKind kind = GetAccessKind(binding, K);
                        // The kind is stored on the binding because ConditionInjector.BuildParser
                        // and BuildCriteriaText later branch on dbz.
                        binding.dbz = kind;
                        // Among ValueList and SubQuery bindings, only the first one counted by i
                        // is filtered and added. Example: the kinds ValueList, SubQuery, ValueList
                        // give i values 0, 1 and 2, so only the first binding is used.
                        if (kind == AccessKind.ValueList || kind == AccessKind.SubQuery) {
                            if (i == 0) {
                                ApplyCriteriaFilter(statement, binding);
                                result.Add(binding);
							}
                            i++;
                        }
                        else if (kind == AccessKind.KeyColumns) {
                            // n counts the binding's H columns that already have a recorded
                            // predicate. Each column is looked up lowercased and bare first, then
                            // qualified with the alias.
                            int n = 0;
                            foreach (string column in binding.H) {
                                if (dby.ContainsKey(column.ToLower())) {
                                    n++;
                                    continue;
                                }
                                if (dby.ContainsKey(QualifyColumnName(alias, column)))
                                    n++;
                                
                            }
                            // When every H column is already constrained, the binding is dropped.
                            // Example: H = {a, b} with only "a = 1" in the WHERE clause gives n =
                            // 1, which is less than 2, so the binding proceeds.
                            if (n < binding.H.Length) {
                                ApplyCriteriaFilter(statement, binding);
                                SecurityFilterModifier modifier = new SecurityFilterModifier(K, binding, binding.G, catalog, schema, table, alias);
                                // A true result means the statement was left for
                                // ConditionInjector, so the binding is returned. A false result
                                // means the modifier already wrapped the table in a nested IN
                                // select, so the binding is not returned again.
                                if (modifier.ProcessSelectStatement(statement))
                                    result.Add(binding);

                            }
						}
                        else if (kind != AccessKind.None)
                        {
                            // This branch handles Criteria and ConnectionProperty bindings. It has
                            // no first-only limit, so each of them is filtered and added.
                            ApplyCriteriaFilter(statement, binding);
                            result.Add(binding);
                        }
					}
                }finally {
                    if(E != null) ((IDisposable)E).Dispose();
                }
			}

            return result;
        }

        /// <summary>
        /// Collects the applicable bindings of the main table and of each join table, keyed by
        /// table alias, then lets JoinTableResolver replace every bound table with a filtered
        /// nested select.
        /// </summary>
        public virtual void ApplyJoinFilters(SqlQueryStatement statement) {
            LookupTable<string, ElementList2<TableBinding>> tableBindings = new LookupTable<string, ElementList2<TableBinding>>();	// Table aliases and Table infos mapping
			
			// Each call runs FindApplicableBindings, and through it VisitCriteria, against the
			// same WHERE clause. Predicates from every table land in the same dby.
			CollectTableBindings(statement, statement.GetTable(), tableBindings);
            SqlCollectionEnum<SqlJoin> E1 = statement.GetJoins().GetEnumerator();
            try {
                while (E1.MoveNext()) {
                    SqlJoin sj = E1.Current;
                    CollectTableBindings(statement, sj.GetTable(), tableBindings);
                }
            }finally {
                if(E1 != null) ((IDisposable)E1).Dispose();
            }

            (new JoinTableResolver(K, tableBindings)).ModifyStatement(statement);	
        }
		
        /// <summary>
        /// Tables that are nested queries, and tables left with no applicable bindings, get no
        /// entry. JoinTableResolver leaves such tables as they are.
        /// </summary>
        private void CollectTableBindings(SqlQueryStatement statement, SqlTable table, LookupTable<string, ElementList2<TableBinding>> tableBindings) {
            ElementList2<TableBinding> bindings;
            if (table.IsNestedQueryTable()) return;
            string alias = table.GetAlias();
            bindings = FindApplicableBindings(statement, table.GetCatalog(), table.GetSchema(), table.GetName(), alias);
            if (table != null)
                if (bindings.Wd() > 0)
                    tableBindings.g(alias, bindings);

        }

        /// <summary>
        /// Recursively renders, as SQL text, the parts of a WHERE expression that refer to one of
        /// the given columns. Other parts give empty text.
        /// </summary>
        private string BuildCriteriaText(SqlExpression expression, string[] columns, LookupTable<string, string> aliasMap, AccessKind kind) {
            TextBuilder bg = new TextBuilder();

            // An AND node renders both sides. When Helpers.vH holds for neither side, the output
            // is "(left AND right)". Otherwise only the left text is kept, or the right text when
            // Helpers.vH holds for the left.
            if (expression is SqlCondition && ((SqlCondition)expression).GetLogicOp() == SqlLogicalOperator.And) {
                SqlCondition sc = (SqlCondition)expression;
                string left = BuildCriteriaText(sc.GetLeft(), columns, aliasMap, kind);

                string right = BuildCriteriaText(sc.GetRight(), columns, aliasMap, kind);
                if (!Helpers.vH(left) && !Helpers.vH(right))
                    bg.RB("(").RB(left).RB(" ").RB(sc.GetLogicOp()).RB(" ").RB(right).RB(")");
                else
                    if (!Helpers.vH(left))
                        bg.RB(left);
                    else
                        bg.RB(right);

            }
            else if (kind == AccessKind.KeyColumns && expression is SqlConditionInSelect)
                bg.RB(BuildInSelectSql(expression, aliasMap, columns));

            else if (expression is SqlCriteria) {
                // A comparison is kept only when its column side matches a binding column through
                // Helpers.Ch. The column name is replaced through the alias map. Example: "region
                // = 'EU'" with columns {"region"} and no alias map renders "region = 'EU'".
                SqlCriteria sc = (SqlCriteria)expression;
                foreach (string column in columns) {
                    if (sc.GetLeft() is SqlGeneralColumn && Helpers.Ch(((SqlGeneralColumn)sc.GetLeft()).GetColumnName(), column)) {
                        // A literal on the other side is rendered directly. A list on the other
                        // side is wrapped in parentheses, as in "region IN ('EU','US')".
                        if (sc.GetRight() is SqlValueExpression)
                            bg.RB(ResolveColumnAlias(((SqlGeneralColumn)sc.GetLeft()).GetColumnName(), aliasMap)).RB(" ").RB(sc.GetOperatorAsString()).RB(" ").RB(FormatCriteriaValue(sc));
                        else if (sc.GetRight() is SqlExpressionList)
                            bg.RB(ResolveColumnAlias(((SqlGeneralColumn)sc.GetLeft()).GetColumnName(), aliasMap)).RB(" ").RB(sc.GetOperatorAsString()).RB(" (").RB(FormatCriteriaValue(sc)).RB(")");
                    }
                    else if (sc.GetRight() is SqlGeneralColumn && Helpers.Ch(((SqlGeneralColumn)sc.GetRight()).GetColumnName(), column)) {
                        // This is the mirror case where the column is on the right. Its text is
                        // produced in the same order as written: value, operator, column.
                        if (sc.GetLeft() is SqlValueExpression)
                            bg.RB(FormatCriteriaValue(sc)).RB(" ").RB(sc.GetOperatorAsString()).RB(" ").RB(ResolveColumnAlias(((SqlGeneralColumn)sc.GetRight()).GetColumnName(), aliasMap));
                        else if (sc.GetLeft() is SqlExpressionList)
                            bg.RB("(").RB(FormatCriteriaValue(sc)).RB(") ").RB(sc.GetOperatorAsString()).RB(" ").RB(ResolveColumnAlias(((SqlGeneralColumn)sc.GetRight()).GetColumnName(), aliasMap));
                    }
                }
			}

            // The builder holds the text appended in the branches above; an expression matching
            // none of them gives an empty builder.
            return bg.ToString();
        }

        // Handling of IN() conditions only
        public virtual string BuildInSelectSql(SqlExpression expression, LookupTable<string, string> aliasMap, string[] columns) {
            SqlConditionInSelect sc = (SqlConditionInSelect)expression;
            if (sc.GetLeft() is SqlGeneralColumn && sc.GetRight() is SqlSubQueryExpression) {
                foreach (string column in columns)
                    if (Helpers.Ch(column, sc.GetResolvedLeftName())) {
                        TextBuilder bg = new TextBuilder();
                        bg.RB(ResolveColumnAlias(((SqlGeneralColumn)sc.GetLeft()).GetColumnName(), aliasMap));
                        bg.RB(" ").RB(sc.GetOperatorAsString()).RB(" (").RB(sc.GetRightQuery().ToString()).RB(")");
                        return bg.ToString();
                    }
            }

            return "";
        }
        
        /// <summary>
        /// Renders the literal side of a comparison as quoted SQL text, with embedded single quotes
        /// doubled. Example: O'Brien becomes 'O''Brien', and a null value becomes the bare word
        /// NULL.
        /// </summary>
        private string FormatCriteriaValue(SqlCriteria criteria) {
            TextBuilder bg = new TextBuilder();
            // The right side is tested before the left. So when both sides are literals, only the
            // right value is rendered.
            if (criteria.GetRight() is SqlValueExpression) {
                object value = ((SqlValueExpression)criteria.GetRight()).GetParameterValue();
                if (value == null)
                    return "NULL";
                bg.RB("'").RB(value.ToString().Replace("'", "''")).RB("'");
			}
            else if (criteria.GetLeft() is SqlValueExpression) {
                object value = ((SqlValueExpression)criteria.GetLeft()).GetParameterValue();
                if (value == null)
                    return "NULL";
                bg.RB("'").RB(value.ToString().Replace("'", "''")).RB("'");
			}
            else if (criteria.GetRight() is SqlExpressionList) {
                // Each list item is evaluated and quoted on its own, then joined with commas, so
                // (1, 2) becomes '1','2'. Numbers are also emitted as quoted strings.
                SqlExpression[] next = ((SqlExpressionList)criteria.GetRight()).GetExprList();
                foreach (SqlExpression ve in next)
                {
                    if (bg.w() > 0)
                        bg.RB(",");
                    bg.RB("'").RB(ve.Evaluate().GetValueAsString("").Replace("'", "''")).RB("'");
                }
			}

            return bg.ToString();
        }
        
        // The static methods that creates SQL statements from parameters. 
        public static string BuildQualifiedTableSql(string catalog, string schema, string table, string alias) {
            // The table, with its alias set, is rendered by SqlBuilder through BuildTableText. A
            // render failure surfaces as LoggingException.
            string sql = BuildTableText(SqlTable.CreateBuilder(catalog, schema, table).SetAlias(alias).Build());
            return sql;
        }
        
        public static string BuildSingleColumnSql(SqlTable table, string column) {
            return BuildColumnsSql(table, new string[] { column });
        }

        /// <summary>
        /// Any failure while building or rendering the columns is rethrown as LoggingException,
        /// with the original exception kept as the inner one.
        /// </summary>
        public static string BuildColumnsSql(SqlTable table, string[] columns) {
            try {
                SqlCollection<SqlColumn> Cl = CreateColumns(table, columns);
                return SqlBuilder.CreateBuilder().BuildColumns(Cl);
            }
            catch (Exception r) {
                throw new LoggingException("", Helpers.Uw(r), r);
            }
        }
        
        public static SqlExpressionList BuildColumnExpressions(SqlTable table, string[] columns) {
            // A null or empty column array gives null rather than an empty list.
            if (columns == null || columns.Length == 0) return null;
            SqlGeneralColumn[] BC = new SqlGeneralColumn[columns.Length];
            for (int i = 0; i < columns.Length; i++) {
                // Every column object is bound to the same table, so it renders qualified by that
                // table.
                BC[i] = new SqlGeneralColumn(table, columns[i]);
			}
			
            return new SqlExpressionList(BC);			
		}

        public static SqlCollection<SqlColumn> CreateColumnCollection(SqlTable table, string column) {
            return CreateColumns(table, new string[] { column });
		}
        
        public static SqlCollection<SqlColumn> CreateColumns(SqlTable table, string[] columns) {
            SqlCollection<SqlColumn> Cl = new SqlCollection<SqlColumn>();

            foreach (string column in columns)
                Cl.Add(new SqlGeneralColumn(table, column));

            return Cl;
		}
        
        /// <summary>
        /// Renders the table reference through SqlBuilder; errors are wrapped like those in
        /// BuildColumnsSql.
        /// </summary>
        public static string BuildTableText(SqlTable table) {
            try {
                return SqlBuilder.CreateBuilder().BuildTable(table);
			}catch (Exception re) {
                throw new LoggingException("", Helpers.Uw(re), re);
            }
		}
		
        private static SqlSelectStatement CreateSelect(SqlTable table, SqlCollection<SqlColumn> Cl) {
            SqlSelectStatement ss = new SqlSelectStatement(null);
			
            // A null column collection becomes a single wildcard column of the table, which yields
            // a SELECT * style statement.
            if (Cl == null) {
                Cl = new SqlCollection<SqlColumn>();
                Cl.Add(new SqlWildcardColumn(table));
			}
			
            ss.SetColumns(Cl);
            ss.SetTable(table);
			
            return ss;
		}
        
        /// <summary>
        /// Builds a SELECT on the table whose criteria is "(H columns) IN (SELECT f columns FROM J
        /// table ...)". The subquery table uses the outer table's catalog and schema.
        /// </summary>
        private static SqlSelectStatement BuildInSelectStatement(TableBinding binding, SqlTable table, string catalog, string schema) {
            SqlExpressionList er = BuildColumnExpressions(table, binding.H);

            SqlQueryStatement sq; 			
            SqlTable subTable = SqlTable.CreateBuilder(catalog, schema, binding.J).Build();
            // A parsed criteria object in binding.g takes precedence. Without one, the subquery is
            // parsed from text with binding.w appended after the table, where Helpers.Cv is given
            // "" as fallback.
            if (binding.g != null) {
                sq = CreateSelect(subTable, CreateColumns(subTable, binding.f));
                sq.SetCriteria(binding.g);
            }else {
                sq = SqlParser.Parse("SELECT " + BuildColumnsSql(subTable, binding.f) + " FROM " + BuildTableText(subTable) + " " + Helpers.Cv(binding.w, "")).GetSelect();
            }
            
            SqlConditionInSelect sc = new SqlConditionInSelect(er, sq, false, ComparisonType.IN);
            var SS = CreateSelect(table, null);
            SS.SetCriteria(sc);
            return SS;
		}

        /// <summary>
        /// Looks the lowercased column up in the alias map. A column with no entry, a null map, or
        /// a map for which Q() returns 0 leaves the column text unchanged.
        /// </summary>
        private string ResolveColumnAlias(string column, LookupTable<string, string> aliasMap) {
            if (aliasMap != null && aliasMap.Q() != 0)
                return (aliasMap.ContainsKey(column.ToLower()) ? aliasMap.k(column.ToLower()) : column);

            return column;
        }
        
        /// <summary>
        /// Walks a WHERE expression and records in dby each column compared with EQUAL or IN, along
        /// with the compared value or values. HasColumnOperator and SelectBindings read these
        /// records later.
        /// </summary>
        public virtual bool VisitCriteria(SqlExpression expression, string alias) {
            if (expression is SqlCondition) {
                SqlCondition cc = (SqlCondition)expression;
                // When the field d is set, only AND nodes are descended into. When it is not set,
                // both sides of every SqlCondition are visited.
                if (d) {
                    if (cc.GetLogicOp() == SqlLogicalOperator.And) {
                        VisitCriteria(cc.GetLeft(), alias);
                        VisitCriteria(cc.GetRight(), alias);
                    }
                }
                else {
                    VisitCriteria(cc.GetLeft(), alias);
                    VisitCriteria(cc.GetRight(), alias);
                }
			}else if (expression is SqlConditionNot)
                return false;
            else if (expression is SqlConditionInSelect) {
                SqlConditionInSelect sc = (SqlConditionInSelect)expression;
                ComparisonType op = sc.GetOperator();
                // For a subquery IN, either one column is recorded, or each column of a column
                // list such as "(a, b) IN (SELECT ...)" is recorded against the same subquery.
                if (IsEqualityComparison(op)) {
                    if (sc.GetLeft() is SqlGeneralColumn) {
                        SqlGeneralColumn gc = (SqlGeneralColumn)sc.GetLeft();
                        SqlExpression vem = sc.GetRight();
                        RegisterColumnBinding((SqlCriteria)expression, op, gc, vem, alias);
                    }else if (sc.GetLeft() is SqlExpressionList) {
                        SqlExpressionList el = (SqlExpressionList)sc.GetLeft();
                        foreach (SqlExpression vem in el.GetExprList()) {
                            if (vem is SqlGeneralColumn)
                                RegisterColumnBinding((SqlCriteria)expression, op, (SqlGeneralColumn)vem, sc.GetRight(), alias);
                        }
                    }
                }
            }else if (expression is SqlCriteria) {
                SqlCriteria cr = (SqlCriteria)expression;
                // MatchesCriteria decides whether the comparison is recorded. The column may stand
                // on either side; when neither side is a column, gc stays null and
                // RegisterColumnBinding ignores it.
                if (MatchesCriteria(alias, cr)) {
                    SqlGeneralColumn gc = null;
                    SqlExpression value = null;
                    if (cr.GetLeft() is SqlGeneralColumn) {
                        gc = (SqlGeneralColumn)cr.GetLeft();
                        value = cr.GetRight();
                    } else if (cr.GetRight() is SqlGeneralColumn) {
                        gc = (SqlGeneralColumn)cr.GetRight();
                        value = cr.GetLeft();
                    }
                    ComparisonType op = cr.GetOperator();
                    RegisterColumnBinding(cr, op, gc, value, alias);
                }
            }
            return false;
        }
		
        /// <summary>
        /// Stores one ColumnBinding in dby for a column-versus-value comparison. Nothing is stored
        /// when the column, the value, or the value's evaluation is null.
        /// </summary>
        private void RegisterColumnBinding(SqlCriteria criteria, ComparisonType op, SqlGeneralColumn column, SqlExpression value, string alias) {
            if (column != null && value != null && value.Evaluate() != null)
            {
                SqlTable table = column.GetTable();
                ColumnBinding binding = new ColumnBinding();
                binding.g(column.GetColumnName());

                // IN over a literal list keeps the distinct string forms of the SqlValueExpression
                // items and skips any other items. IN against a subquery records no values.
                if (op == ComparisonType.IN)
                {
                    if (criteria.GetRight() is SqlExpressionList)
                    {
                        SqlExpression[] next = ((SqlExpressionList)criteria.GetRight()).GetExprList();
                        ElementList2<string> values = new ElementList2<string>();
                        foreach (SqlExpression ve in next)
                        {
                            if (ve is SqlValueExpression)
                            {
                                string text = ((SqlValueExpression)ve).Evaluate().GetValueAsString((string)null);
                                if (!values.Contains(text))
                                    values.Add(text);
                            }
                        }
                        binding.D(values);
                    }
                }
                else
                    binding.v(value.Evaluate().GetValueAsString((string)null));
                binding.i(table);
                binding.k(op);


                if (table != null)
                {
                    // The key prefix is chosen through Helpers.Cv from the column table's alias,
                    // its name, and the alias argument. The key is then built by
                    // QualifyColumnName, for example "o.status".
                    alias = Helpers.Cv(Helpers.Cv(table.GetAlias(), table.GetName()), alias);
                    dby.g(QualifyColumnName(alias, binding.II()), binding);
                }
                else
                    dby.g(binding.II().ToLower(), binding);
            }
		}
        
        /// <summary>
        /// This is an overridable hook. Here it ignores the alias and accepts only EQUAL and IN
        /// comparisons.
        /// </summary>
        protected internal virtual bool MatchesCriteria(string alias, SqlCriteria criteria) {
            return IsEqualityComparison(criteria.GetOperator());
        }

        public virtual bool IsEqualityComparison(ComparisonType op) {
            return op == ComparisonType.EQUAL || op == ComparisonType.IN;
        }
        
        /// <summary>
        /// Produces "alias.column", or just the column when Helpers.vH holds for the alias. The
        /// result then passes through Helpers.ke, and dby keys are built with this method.
        /// </summary>
        protected internal virtual string QualifyColumnName(string alias, string column) {
            column = Helpers.Cv(column, "");
            return Helpers.ke(Helpers.vH(alias) ? column : alias + "." + column);
        }
        
        /// <summary>
        /// Reports whether dby holds a predicate for the column on this alias. The qualified key is
        /// tried first, then the bare lowercased key.
        /// </summary>
        protected internal bool HasColumnOperator(string alias, string column, params ComparisonType[] op) {
            column = Helpers.Cv(column, "").ToLower();
            ColumnBinding binding = dby.k(QualifyColumnName(alias, column));
            if (binding == null)
                binding = dby.k(column);
            if (binding == null)
                return false;
            // A record whose table alias differs from the requested alias does not count. This
            // keeps a filter on "a.id" from matching table alias "b".
            if (binding.IE() != null && !Helpers.Ch(binding.IE().GetAlias(), alias))
				return false;
			
            // With no operators given, as in SelectBindings, the existence of a record is enough.
            if (op == null || op.Length == 0)
                return true;

            // Otherwise the recorded operator must be one of those passed in.
            ComparisonType current = binding.IT();

            foreach (ComparisonType comparisonType in op)
                if (comparisonType == current)
                    return true;

            return false;
        }
        
		/// <summary>
		/// This method and the two below form an overridable lookup chain. As written here, it ends
		/// in FindBindingsByKey returning null, which FindApplicableBindings treats as no bindings.
		/// </summary>
		public virtual ElementList2<TableBinding> LookupTableBindings(string catalog, string schema, string table, string alias) {
			ElementList2<TableBinding> bindings = FindTableBindings(table, alias);
			return bindings;
		}
		
		public virtual ElementList2<TableBinding> FindTableBindings(string table, string alias) {
			ElementList2<TableBinding> bindings = FindBindingsByKey(table);
			return bindings;
        }
        
		public virtual ElementList2<TableBinding> FindBindingsByKey(string key) {
            ElementList2<TableBinding> bindings = null;
			return bindings;
		}
		
        private static AccessKind GetAccessKind(TableBinding binding, IConnection connection) {
            if (binding.H != null && binding.H.Length > 0)
                return AccessKind.KeyColumns;

            // Criteria applies when w fails Helpers.vH or g is set, and Helpers.vH holds for J.
            if (!(Helpers.vH(binding.w) && binding.g == null) && Helpers.vH(binding.J))
                return AccessKind.Criteria;

            // ConnectionProperty requires K to be set, and the connection's value for that
            // property must fail Helpers.vH.
            if (binding.K != null && !Helpers.vH(connection.GetConnectionProperty(binding.K)))
                return AccessKind.ConnectionProperty;

            if (binding.I != null && binding.I.Length > 0)
                return AccessKind.ValueList;

            if (!Helpers.vH(binding.l))
                return AccessKind.SubQuery;

            return AccessKind.None;
        }
        
        /// <summary>
        /// Keeps at most a per-table number of bindings. The limit is V's entry for the lowercased
        /// table name, or 1 when V has none.
        /// </summary>
        private ElementList2<TableBinding> SelectBindings(string table, string alias, ElementList2<TableBinding> bindings) {
            ElementList2<TableBinding> selected = new ElementList2<TableBinding>();

            int i = 0;
            int limit = V.ContainsKey(table.ToLower()) ? V.k(table.ToLower()) : 1;
            ItemEnumerator<TableBinding> E = bindings.e();
            try {
                while (E.MoveNext()) {
                    // The first pass counts bindings whose column o already has a predicate in the
                    // query. Those count against the limit.
                    if (HasColumnOperator(alias, E.Current.o))
                        i++;
                }
            }finally {
                if(E != null) ((IDisposable)E).Dispose();
            }
            E = bindings.e();
            try {
                while (E.MoveNext()) {
                    TableBinding binding = E.Current;
                    ColumnState state = binding.dcb.s(K);
                    // The second pass adds bindings whose column is unconstrained and whose
                    // dcb.s(K) state is Default, while the count stays below the limit. Example:
                    // with limit 1 and one binding's column already filtered, i starts at 1, so
                    // nothing is added.
                    if (!HasColumnOperator(alias, binding.o) && i < limit && state == ColumnState.Default) {
                        selected.Add(binding);
					    i++;
				    }
			    }
            }finally {
                if(E != null) ((IDisposable)E).Dispose();
            }

            return selected;
        }
        
        /// <summary>
        /// Finds the first MetadataReader in the chain that starts at connection.GK() and loads
        /// column info for every source table of the parsed statement, keyed by table name.
        /// ColumnMetadataApplier then applies that info to the parser.
        /// </summary>
        public static void ApplyColumnMetadata(IConnection connection, SqlParser parser) {
            IDataAccess access = connection.GK();
            LookupTable<string, TableSchema> schemas = new LookupTable<string, TableSchema>();
            while (access != null) {
                if (access is MetadataReader) {
                    try {
                        // A new reader is built on the connection; the chain entry is only tested
                        // for its type.
                        MetadataReader reader = new MetadataReader(connection, null);
                        SqlCollection<SqlTable> tables = SqlUtilities.GetSourceTables(parser.GetStatement());
                        foreach (SqlTable table in tables)
                        {
                            ColumnInfo[] columns = reader.GetColumns(table.GetCatalog(), table.GetSchema(), table.GetName(), null);
                            if (columns != null)
                                schemas.g(table.GetName(), new TableSchema(columns));
                        }
                    }
                    catch (Exception) { }
                    break;
                }
                access = access.GetNext();
            }
            new ColumnMetadataApplier(connection, schemas).Modify(parser);
        }
        
        /// <summary>
        /// The table's catalog, schema and alias each pass when Helpers.vH holds for them or when
        /// Helpers.Ch matches the given value; the name must match. So an unqualified "orders"
        /// matches "sales.dbo.orders".
        /// </summary>
        private static bool MatchesTable(SqlTable table, string catalog, string schema, string name, string alias) {
            if (table == null)
                return false;
            if (!(Helpers.vH(table.GetCatalog()) || Helpers.Ch(table.GetCatalog(), catalog)))
                return false;
            if (!(Helpers.vH(table.GetSchema()) || Helpers.Ch(table.GetSchema(), schema)))
                return false;
            if (!(Helpers.vH(table.GetAlias()) || Helpers.Ch(table.GetAlias(), alias)))
                return false;

            return Helpers.Ch(table.GetName(), name);
        }
		
		public sealed partial class TableBinding {
            /// <summary>
            /// Supplies the map that ResolveColumnAlias uses when criteria text is built for this
            /// binding.
            /// </summary>
            public LookupTable<string, string> GetAliasMap() {
                return dca;
            }
        }

        private sealed partial class JoinTableResolver : SqlModifier {
            /// <summary>
            /// The bindings are keyed by table alias, as filled by CollectTableBindings.
            /// </summary>
            public JoinTableResolver(IConnection connection, LookupTable<string, ElementList2<TableBinding>> bindings) {
                V = connection;
                H = bindings;
            }

            public void ModifyStatement(SqlStatement statement) {
                try {
                    // Failures are rethrown as LoggingException built from Helpers.Uw of the
                    // exception.
                    base.Modify(statement);
                }
                catch (Exception ex) {
                    throw new LoggingException("", Helpers.Uw(ex));
                }
            }

            /// <summary>
            /// Tables with nested parts are visited first, so inner tables are rewritten before the
            /// outer table is checked.
            /// </summary>
            protected override SqlTable Visit(SqlTable table) {
                if (table == null)
                    return table;

                if (table.IsNestedQueryTable() || table.IsNestedJoinTable() || table.HasJoin() || table.GetTableValueFunction() != null)
                    table = base.Visit(table);

                // A table whose alias has no bindings is returned as it is.
                if (!H.ContainsKey(table.GetAlias()))
                    return table;

                ElementList2<TableBinding> bindings = H.k(table.GetAlias());
                // A fresh "SELECT * FROM table alias" is built and receives every binding's
                // condition. The asterisk is expanded only when the connection option
                // ExpandAsteriskColumn is on.
                SqlParser parser = SqlParser.Parse("SELECT * FROM " + CachingDataAccess.BuildQualifiedTableSql(table.GetCatalog(), table.GetSchema(), table.GetName(), table.GetAlias()));
                if (V.AH(DbOptions.ExpandAsteriskColumn, false))
                    parser = SelectRewriter.Y(parser, new ExpansionContext().GA(V, parser));
                CachingDataAccess.ApplyColumnMetadata(V, parser);
                SqlQueryStatement select = parser.GetSelect();
                ItemEnumerator<TableBinding> E = bindings.e();
                try {
                    while (E.MoveNext()) {
                        TableBinding binding = E.Current;
                        new ConditionInjector(V, table.GetCatalog(), table.GetSchema(), table.GetName(), table.GetAlias(), binding).ModifyStatement(select);
                    }
                }finally {
                    if(E != null) ((IDisposable)E).Dispose();
                }

                // Example: "orders o JOIN c ..." becomes "(SELECT * FROM orders o WHERE ...) o
                // JOIN c ...". The alias, the join, the nested join, the table-valued function,
                // cross apply and pivot all carry over, so the rest of the statement still
                // resolves against the alias.
                return SqlTable.CreateBuilder(table.GetCatalog(), table.GetSchema(), "NESTED_QUERY")
                    .SetAlias(table.GetAlias())
                    .SetJoin(table.GetJoin())
                    .SetNestedJoin(table.GetNestedJoin())
                    .SetQuery(select)
                    .SetTableValueFunction(table.GetTableValueFunction())
                    .SetCrossApply(table.GetCrossApply())
                    .SetPivot(table.GetPivot())
                    .Build();
            }
        }

        private sealed partial class ConditionInjector : SqlModifier {
			/// <summary>
			/// Holds one target table (K, with alias X) and one binding F, and adds the binding's
			/// condition to each statement that reads the target table.
			/// </summary>
			public ConditionInjector(IConnection connection, string catalog, string schema, string table, string alias, TableBinding binding) {
				k = false;
				C = new ElementList2<SqlTable>();
				dcc = new ElementList2<SqlStatement>();
				P = connection;
				K = table;
				w = schema;
				J = catalog;
				X = alias;
				F = binding;
			}

            public void ModifyStatement(SqlStatement statement) {
                try {
                    Modify(statement);
                }
                catch (Exception ex) {
                    throw new LoggingException("", Helpers.Uw(ex));
                }
            }

            /// <summary>
            /// When the last visited table was a nested query, the statement after it is skipped
            /// once and k is cleared. g and C are reset so each statement gets at most one
            /// condition from its own tables.
            /// </summary>
            protected override bool Modify(SqlStatement stmt) {
				if (k) {
					k = false;
					return false;
				}

				g = false;
				C = new ElementList2<SqlTable>();
                // Subqueries that this injector added itself are in dcc. They are not entered, so
                // their tables do not receive the condition again.
                if (dcc.Contains(stmt))
                    return false;
                return base.Modify(stmt);
            }

            protected override SqlTable Visit(SqlTable table) {
                // Nested-query tables are left out of C, so MatchesTargetTable only sees real
                // tables of the current statement.
                k = table.IsNestedQueryTable();
                if (!k)
                    C.Add(table);

                return base.Visit(table);
            }

            protected override SqlConditionNode Visit(SqlConditionNode node) {
                // Injects only into the criteria clause, only once per statement, and only when
                // the target table was seen.
                if (_clause == CLAUSE_TYPE.CRITERIA && !g && MatchesTargetTable()) {
                    g = true;
                    SqlConditionNode condition = BuildCondition();
                    if (condition is SqlConditionInSelect)
                        dcc.Add(((SqlConditionInSelect)condition).GetRightQuery());

                    // A missing WHERE clause becomes the new condition alone. An existing one
                    // becomes "existing AND condition".
                    node = node == null ? condition : new SqlCondition(node, SqlLogicalOperator.And, condition);
                }
                return base.Visit(node);
            }

            /// <summary>
            /// Returns true when any collected table matches both the target name and the target
            /// alias through Helpers.Ch.
            /// </summary>
            private bool MatchesTargetTable() {
                bool matches = false;
                ItemEnumerator<SqlTable> E = C.e();
                try {
                    while (E.MoveNext()) {
                        SqlTable table = E.Current;
                        matches |= (Helpers.Ch(table.GetName(), K) && Helpers.Ch(table.GetAlias(), X));
                    }
                }finally {
                    if(E != null) ((IDisposable)E).Dispose();
                }
				return matches;
			}
			
            /// <summary>
            /// Normalizes the synthetic select with ResolveTableAlias, resolves aliases, and
            /// applies column metadata before taking its criteria, so the injected condition uses
            /// the same column forms as the query.
            /// </summary>
            private SqlConditionNode BuildCondition() {
                SqlParser parser = BuildParser();
                if (parser == null)
                    return null;

                parser.Normalize(NormalizationOption.BuildNormalizationOption(new string[] { "ResolveTableAlias" }), P);
                new AliasResolver(P).Modify(parser);
                CachingDataAccess.ApplyColumnMetadata(P, parser);
                return parser.GetSelect().GetCriteria();
            }

            /// <summary>
            /// Builds a one-table select whose criteria is the condition for the binding's access
            /// kind. Kinds without a branch give null.
            /// </summary>
            private SqlParser BuildParser() {
                SqlTable table = SqlTable.CreateBuilder(J, w, K).SetAlias(X).Build();
                if (F.dbz == AccessKind.Criteria) {
                    if (F.g != null) {
                        SqlSelectStatement ss = CachingDataAccess.CreateSelect(table, null);
                        ss.SetCriteria(F.g);
                        return new SqlParser(ss);
                    }else {
                        string tableText = CachingDataAccess.BuildTableText(table);
                        // For Criteria kind without a parsed g, the raw w text is appended after
                        // "SELECT * FROM table", so w supplies its own WHERE keyword, as
                        // ApplyCriteriaFilter writes it.
                        return SqlParser.Parse("SELECT * FROM " + tableText + " " + Helpers.Cv(F.w, ""));
                    }
                }else if (F.dbz == AccessKind.ConnectionProperty) {
                    SqlGeneralColumn gb = new SqlGeneralColumn(table, F.o);
                    // The connection property named by F.K becomes a string literal compared for
                    // equality with column F.o.
                    SqlValueExpression xx = new SqlValueExpression(new SqlValue(SqlValueType.STRING, P.GetConnectionProperty(F.K)));
                    SqlSelectStatement ss = CachingDataAccess.CreateSelect(table, null);
                    ss.AddCondition(new SqlCriteria(gb, ComparisonType.EQUAL, xx));
                    return new SqlParser(ss);
                }else if (F.dbz == AccessKind.ValueList) {
                    SqlExpression[] er = new SqlExpression[F.I.Length];
                    for (int i = 0; i < F.I.Length; i++)
                        er[i] = new SqlValueExpression(SqlValueType.STRING, F.I[i]);

                    SqlGeneralColumn gb = new SqlGeneralColumn(table, F.o);
                    SqlExpressionList ek = new SqlExpressionList(er);
                    SqlSelectStatement ss = CachingDataAccess.CreateSelect(table, null);
                    ss.AddCondition(new SqlCriteria(gb, ComparisonType.IN, ek));
                    return new SqlParser(ss);
                }else if (F.dbz == AccessKind.SubQuery) {
                    SqlGeneralColumn gb = new SqlGeneralColumn(table, F.o);
                    SqlTable subTable = SqlTable.CreateBuilder(J, w, F.J).Build();
                    SqlQueryStatement sq;
					
                    if (F.g != null) {
                        sq = CachingDataAccess.CreateSelect(subTable, CachingDataAccess.CreateColumnCollection(subTable, F.l));
                        sq.SetCriteria(F.g);
                    } else {
                        string _s= CachingDataAccess.BuildTableText(subTable);
                        // The subquery selects the single column l from table J, in the target's
                        // catalog and schema, followed by the w text.
                        sq = SqlParser.Parse("SELECT " + CachingDataAccess.BuildSingleColumnSql(subTable, F.l) + " FROM " + _s + " " + Helpers.Cv(F.w, "")).GetSelect();
                    }

                    SqlConditionInSelect sc = new SqlConditionInSelect(gb, sq, false, ComparisonType.IN);
                    SqlSelectStatement ss = CachingDataAccess.CreateSelect(table, null);
                    ss.SetCriteria(sc);
                    return new SqlParser(ss);
                }else if (F.dbz == AccessKind.KeyColumns)
                    return new SqlParser(CachingDataAccess.BuildInSelectStatement(F, table, J, w));
                else
                    return null;
            }
        }
        
		private sealed partial class QueryStatementCollector : SqlModifier	
		{
			/// <summary>
			/// The list s is created once here and appended to on each GetQueryStatements call.
			/// </summary>
			public QueryStatementCollector(SqlParser ps) {
				s = new ElementList2<SqlQueryStatement>();
				h = ps;
			}

            /// <summary>
            /// Every SqlQueryStatement reached is recorded before base.Modify continues the
            /// traversal.
            /// </summary>
            protected override bool Modify(SqlStatement stmt) {
                if (stmt is SqlQueryStatement)
                    s.Add((SqlQueryStatement)stmt);

                return base.Modify(stmt);
            }
			
			/// <summary>
			/// Errors during the walk are rethrown as LoggingException.
			/// </summary>
			public ElementList2<SqlQueryStatement> GetQueryStatements() {
				try {
                    Modify(h);
                }
				catch (Exception ex) {
                    throw new LoggingException("", Helpers.Uw(ex));
                }

                return s;
            }
        }
        
		public sealed partial class SecurityFilterModifier : SqlModifier
	    {
		    /// <summary>
		    /// v starts true and is cleared by Visit when the WHERE clause contains an OR-style
		    /// condition, a NOT, or an IN whose left side is a column list.
		    /// </summary>
		    public SecurityFilterModifier(IConnection connection, TableBinding binding, string[] columns, string catalog, string schema, string table, string alias) {
				v = true;
				g = columns;
				T = binding;
				F = catalog;
				G = schema;
				x = table;
				i = alias;
				dcd = connection;
			}

            /// <summary>
            /// Walks the statement first. While v is true, comparisons on any g column of this
            /// table are replaced by null, and true tells FindApplicableBindings to keep the
            /// binding for injection. When v is false, the matching table is replaced by a nested
            /// IN select built from the binding, and false is returned.
            /// </summary>
            public bool ProcessSelectStatement(SqlQueryStatement qs) {
                try
                {
                    Modify(qs);

                    if (!v)
                    {
                        SqlTable table = SqlTable.CreateBuilder(F, G, x).SetAlias(i).Build();
                        SqlSelectStatement ss = CachingDataAccess.BuildInSelectStatement(T, table, F, G);
                        if (dcd.AH(DbOptions.ExpandAsteriskColumn, false))
                        {
                            SqlParser pq = new SqlParser(ss);
                            ss = (SqlSelectStatement)SelectRewriter.Y(pq, new ExpansionContext().GA(dcd, pq)).GetStatement();
                        }

                        // Every occurrence of the table in qs becomes the filtered select, which
                        // keeps its alias, so the rest of the statement is unchanged.
                        new NestedQueryReplacer(ss, F, G, x, i).ReplaceTables(qs);
                        SqlParser pk = new SqlParser(qs);
                        string []z7 = new string[] { "ResolveTableAlias" };
                        // The edited statement is re-normalized and given column metadata again,
                        // because the inserted nested select has not been through these steps.
                        pk.Normalize(NormalizationOption.BuildNormalizationOption(z7), dcd);
                        CachingDataAccess.ApplyColumnMetadata(dcd, pk);
                        return false;
                    }
                }
                catch (Exception ex)
                {
                    throw new LoggingException("", Helpers.Uw(ex));
                }
                return true;
            }

            protected override SqlConditionNode Visit(SqlConditionNode node)
            {
                if (_clause == CLAUSE_TYPE.CRITERIA)
                {
                    if (node is SqlCondition)
                    {
                        SqlCondition sc = (SqlCondition)node;
						// Any logical operator other than AND disables predicate removal for the
						// rest of the walk.
						if(sc.GetLogicOp() != SqlLogicalOperator.And) 
							v = false;
                    }else if(node is SqlConditionNot || (node is SqlConditionInSelect && ((SqlConditionInSelect)node).GetLeft() is SqlExpressionList))
                    {
						v = false;
                    }else if(v && node is SqlCriteria)
                    {
                        SqlGeneralColumn gc = null;
                        SqlCriteria cr = (SqlCriteria)node;
                        if(cr.GetLeft() is SqlGeneralColumn)
                            gc = (SqlGeneralColumn)cr.GetLeft();
                        else if(cr.GetRight() is SqlGeneralColumn)
                            gc = (SqlGeneralColumn)cr.GetRight();

                        if(gc != null)
                        {
                            foreach(string column in g)
                            {
                                // Once a comparison names one of the binding's columns on this
                                // table, the node is passed to base.Visit as null instead.
                                if(MatchesColumn(gc, F, G, x, i, column))
                                {
                                    node = null;
                                    break;
                                }
                            }
                        }
					}
				}
                return base.Visit(node);
            }

            /// <summary>
            /// A column with a table must belong to the target table according to MatchesTable. A
            /// column without a table is matched by name alone through Helpers.Ch.
            /// </summary>
            private bool MatchesColumn(SqlColumn kt, string catalog, string schema, string table, string alias, string column) {
                if (kt == null)
                    return false;
                if (kt.GetTable() != null && !CachingDataAccess.MatchesTable(kt.GetTable(), catalog, schema, table, alias))
                    return false;

                return Helpers.Ch(kt.GetColumnName(), column);
            }
        }
        
        public sealed partial class NestedQueryReplacer : SqlModifier
	    {
		    /// <summary>
		    /// Holds the replacement select h and the table identity used by MatchesTable.
		    /// </summary>
		    public NestedQueryReplacer(SqlSelectStatement ss, string catalog, string schema, string table, string alias) {
				V = catalog;
				S = schema;
				A = table;
				G = alias;
				h = ss;
			}

            public void ReplaceTables(SqlStatement stmt) {
                Modify(stmt);
            }

            /// <summary>
            /// A matching table becomes a copy of itself that carries h as its query. Other tables
            /// are traversed further.
            /// </summary>
            protected override SqlTable Visit(SqlTable table) {
                if (CachingDataAccess.MatchesTable(table, V, S, A, G))
                    return SqlTable.CreateBuilder(table).SetQuery(h).Build();

                return base.Visit(table);
            }
        }
    }
}
