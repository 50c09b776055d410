/*
 * Runs a cross-apply table-valued function by building a SELECT over #DUMMY from the call's column
 * names and clause, putting the evaluated arguments into the function call as constants, and
 * reading its metadata and rows. It also rewrites queries that carry a WITH clause. Each common
 * table expression is first checked for aggregates in its recursive part, and its references are
 * then inlined as subqueries. In CCY, pl must run before EV or pq, because it sets the query text,
 * counts and parameters they read. In CCS, the check must run before inlining, because inlining
 * removes the WITH clause.
 */
using System;
using EvdeFen.Sql;
namespace rno220L
{
  internal class CCY : CCF
  {
    public static String P = "CA_TABLEVALUE";
    /// <summary>
    /// Message used for both failures in GetArgument: an index that is not below gm(), or an
    /// expression whose IA() is false.
    /// </summary>
    public static String bqd = "Cross apply function error";
    /// <summary>
    /// queryText, parameters, columnCount and argumentCount are set only by pl; CreateStatement, EV
    /// and pq read them, so pl must run first on the same instance.
    /// </summary>
    private String queryText;
    private IDataAccess dataAccess;
    private QueryParameterCollection parameters;

    private int argumentCount;
    private int columnCount;
    private wO connection;
    private CEw owner;

    /// <summary>
    /// The connection from context.VD() is shared by the Tj data access and by normalization in
    /// CreateStatement; owner is kept for building fields in OO.
    /// </summary>
    public CCY(String name, CFE definition, CEw context) : base(name, definition)
    {
      connection = context.VD();
      owner = context;
      dataAccess = new Tj(connection, new CCC());
    }

    /// <summary>
    /// Throws rather than returning null, so a call with too few arguments, or one whose IA() is
    /// false, fails here instead of at a later cast.
    /// </summary>
    private CFF GetArgument(int index)
    {
      if (this.gm() <= index)
        throw new Exception(bqd);
      CFE expression = (CFE) this.jh(index);
      if (!expression.IA())
        throw new Exception(bqd);
      CFF argument = (CFF) expression;
      return argument;
    }

    private IDataStatement CreateStatement()
    {
      // Values come from v(null), not from jh, so they are the ones v gives at each call;
      // positions follow the layout read in pl.
      CFO arguments = v(null);
      CFF[] values = new CFF[argumentCount];
      int i = 0;
      while (i < argumentCount)
      {
        // Values sit after the column count, the column names and the argument count: with
        // columnCount 2, argument i = 0 is at 0 + 2 + 2 = 4.
        int position = i + columnCount + 2;
        values[i] = arguments.jh(position);
        i++;
      }
      SqlParser parser = SqlParser.Parse(queryText);
      if (values != null)
      {
        // The SELECT built in pl is reparsed, and the function's parameter list is replaced by one
        // constant per argument, in argument order, each built from the argument's Ij() value and
        // Ip() type.
        SqlCrossApply crossApply = parser.GetStatement().GetTable().GetCrossApply();
        SqlCollection<SqlExpression> functionParameters = crossApply.GetTableValuedFunction()
                                                                    .GetParameters();
        functionParameters.Clear();
        i = 0;
        while (i < ((int) values.Length))
        {
          CFF value = values[i];
          object data = value.Ij();
          SqlConstantColumn constant = new SqlConstantColumn(
            new SqlValueExpression(
              new SqlValue(
                value.Ip(),
                data,
                null
              )
            )
          );
          functionParameters.Add(constant);
          i++;
        }
      }
      // Normalization runs against the live connection after the constants are in place, so it
      // sees the final function call.
      String[] normalizations = NormalizationOption.DEFAULT_NORMALIZATIONS;
      NormalizationOption option = NormalizationOption.BuildNormalizationOption(
        normalizations);
      SqlParser.Normalize(
        parser,
        connection,
        new VS(connection.Wh()),
        option
      );
      // The statement comes from the Tj built in the constructor, fed the normalized parser.
      IDataStatement statement = dataAccess.CreateStatement(
        new SQLQuery(
          parser,
          1
        )
      );
      return statement;
    }

    protected override void pl(CYY call)
    {
      // Arguments are laid out as: column count N at 0, N column names at 1..N, argument count M
      // at N+1, M values at N+2..N+M+1, then the cross apply clause at N+M+2.
      parameters = call.pR().VF();
      int offset = 0;
      CFF columnCountArgument = GetArgument(offset);
      columnCount = (int) columnCountArgument.Ij();
      // Example: with 2 columns the argument count is read at 0 + 2 + 1 = 3; with 1 argument the
      // clause is at 3 + 1 + 1 = 5.
      offset += columnCount + 1;
      CFF argumentCountArgument = GetArgument(offset);
      argumentCount = (int) argumentCountArgument.Ij();
      offset += argumentCount + 1;
      CFF clauseArgument = GetArgument(offset);
      String crossApplyClause = (String) clauseArgument.Ij();
      // With columns a and b the text becomes SELECT a,b FROM #DUMMY followed directly by the
      // clause; nothing is inserted between #DUMMY and the clause text.
      CBB builder = new CBB("SELECT ");
      int i = 0;
      while (i < columnCount)
      {
        if (0 < i)
          builder.AR(",");
        // Column names are read from positions 1 to columnCount, right after the count at 0.
        CFF columnArgument = GetArgument(i + 1);
        String column = (String) columnArgument.Ij();
        builder.AR(column);
        i++;
      }
      builder.AR(" FROM ").AR("#DUMMY");
      builder.AR(crossApplyClause);
      queryText = builder.ToString();
    }

    protected override ColumnInfo[] EV()
    {
      // A fresh statement is built here, so argument values are fetched through v(null) again,
      // separately from pq.
      IDataStatement statement = CreateStatement();
      SqlCrossApply crossApply = statement.GetQuery()
                                          .GetQuery()
                                          .GetStatement()
                                          .GetTable()
                                          .GetCrossApply();
      // The cross apply alias becomes both table-level names of each returned column, so callers
      // see the columns under the alias rather than under #DUMMY.
      String alias = crossApply.GetAlias();
      IResultSet results = dataAccess.ExecuteQuery(
        statement,
        parameters,
        2
      );
      ColumnInfo[] metadata;
      if (!(results == null))
      {
        // The finally block closes the result set on every path, including when reading metadata
        // or building a column throws.
        try
        {
          metadata = results.GetMetadata();
          if (!(metadata == null))
          {
            ColumnInfo[] columns = new ColumnInfo[((int) metadata.Length)];
            int i = 0;
            while (i < metadata.Length)
            {
              ColumnInfo column = metadata[i];
              ColumnInfo info = MetaInfo.CreateFrom(
                column.GetOrdinal(),
                alias,
                alias,
                column.GetColumnName(),
                column.GetColumnAlias(),
                column
              );
              columns[i] = info;
              i++;
            }
            
            return columns;
          }
          // Null metadata here, or a null result set below, both give an empty column array rather
          // than null.
          return new ColumnInfo[0];
        }
        finally
        {
          results.Close();
        }
      }
      return new ColumnInfo[0];
    }

    protected override IResultSet pq(CFj scope)
    {
      // Unlike EV, the result set is returned open; closing it is left to the caller.
      IDataStatement statement = CreateStatement();
      IResultSet results = dataAccess.ExecuteQuery(
        statement,
        parameters,
        0
      );
      return results;
    }

    protected override CFF OO(IResultSet results, int index)
    {
      // The same metadata entry supplies the type used to read the value and the type stored with
      // the field, so the two always agree.
      int dataType = results.GetMetadata()[index].GetDataType();
      object value = results.GetValue(index, dataType);
      CFF field = new CFC(value, dataType, owner.Vz());
      return field;
    }
  }

  /// <summary>
  /// An IDataAccess whose methods all do nothing: queries and statements return null, metadata
  /// lookups return empty arrays, GetIsolationLevel gives 0 and GetAutoCommit false; CCY hands one
  /// to the Tj it builds.
  /// </summary>
  internal sealed class CCC : IDataAccess
  {
    public IDataAccess GetNext()
    {
      return null;
    }
    public int GetIsolationLevel()
    {
      return 0;
    }
    public bool GetAutoCommit()
    {
      return false;
    }
    public CatalogInfo[] GetCatalogs()
    {
      return new CatalogInfo[0];
    }
    public SchemaInfo[] GetSchemas(String catalog)
    {
      return new SchemaInfo[0];
    }
    public TableInfo[] GetTables(String catalog, String schema, String table, String[] tableTypes)
    {
      return new TableInfo[0];
    }
    public ColumnInfo[] GetColumns(String catalog, String schema, String table, String column)
    {
      return new ColumnInfo[0];
    }
    public PrimaryKeyInfo[] GetPrimaryKeys(String catalog, String schema, String table)
    {
      return new PrimaryKeyInfo[0];
    }
    public ForeignKeyInfo[] GetForeignKeys(String catalog, String schema, String table, int mode)
    {
      return new ForeignKeyInfo[0];
    }
    public IndexInfo[] GetIndexes(String catalog, String schema, String table)
    {
      return new IndexInfo[0];
    }
    public SpInfo[] GetProcedures(String catalog, String schema, String procedure)
    {
      return new SpInfo[0];
    }
    public SpParameterInfo[] GetProcedureParameters(String catalog, String schema, String procedure)
    {
      return new SpParameterInfo[0];
    }

    public IDataStatement CreateStatement(SQLQuery query)
    {
      return null;
    }

    public PreparedResult PrepareQuery(IDataStatement statement)
    {
      return null;
    }

    public IResultSet ExecuteQuery(IDataStatement statement, QueryParameterCollection parameters, int mode)
    {
      return null;
    }

    public void TestConnection()
    {
      return;
    }

    public void Connect()
    {
      return;
    }

    public void Disconnect()
    {
      return;
    }

    public void Reset()
    {
      return;
    }

    public void SetAutoCommit(bool autoCommit)
    {
      return;
    }

    public void BeginTransaction()
    {
      return;
    }

    public void CommitTransaction()
    {
      return;
    }

    public void RollbackTransaction()
    {
      return;
    }

    public void SetIsolationLevel(int level)
    {
      return;
    }

    public void CancelQuery(IDataStatement statement)
    {
      return;
    }
  }

  /// <summary>
  /// Base for query rewrites. S asks pW for a rewritten statement and returns null when pW
  /// declines. Otherwise it has the context build a new query from that statement and passes the
  /// query to qu with handled true.
  /// </summary>
  internal abstract class CCu
  {
    protected abstract SqlQueryStatement pW(CuP source);
    protected abstract CEL qu(Cuw context, CuP rewritten, bool handled);
    private IFunctionResolver functionResolver;
    private CuP source;

    protected CCu(CuP query, IFunctionResolver resolver)
    {
      functionResolver = resolver;
      source = query;
    }

    /// <summary>
    /// Returns the resolved function only for a formula column that resolves to an aggregate; any
    /// other expression, an unresolved formula or a non-aggregate function gives null.
    /// </summary>
    protected IFunction Q(SqlExpression expression)
    {
      if (expression is SqlFormulaColumn)
      {
        IFunction function = functionResolver.ResolveFunction((SqlFormulaColumn) expression);
        if (function != null && function.IsAggregateFunction())
          return function;
      }
      return null;
    }

    /// <summary>
    /// True for a non-null server-side function unless it is a CCV.
    /// </summary>
    protected bool t(IFunction function)
    {
      return function != null && function.IsServerSideFunction() && !(function is CCV);
    }

    public CEL S(Cuw context)
    {
      SqlQueryStatement statement = pW(source);
      // A null statement means pW found nothing to rewrite; no new query is built.
      if (statement == null) return null;
      CuP rewritten = context.lY(
        source,
        new SqlParser(statement),
        null,
        null);

      return this.qu(context, rewritten, true);
    }
  }

  /// <summary>
  /// Passes the table last given to J to Eq on the rewritten query before wrapping it; if J was
  /// never called, null is passed.
  /// </summary>
  internal abstract class CCE : CCu
  {
    private SqlTable table = null;

    protected CCE(CuP query, IFunctionResolver resolver) : base(query, resolver)
    {
    }

    protected void J(SqlTable value)
    {
      table = value;
    }

    protected override CEL qu(Cuw context, CuP rewritten, bool handled)
    {
      rewritten.Eq(table);
      CEL result = new CEL(context, rewritten, handled);
      return result;
    }
  }

  /// <summary>
  /// Rewrites SELECT and UNION queries carrying a WITH clause, and always reports handled false
  /// regardless of the true passed by S.
  /// </summary>
  internal sealed class CCS : CCE
  {
    public CCS(CuP query, IFunctionResolver resolver) : base(query, resolver)
    {
    }
    protected override CEL qu(Cuw context, CuP rewritten, bool handled)
    {
      CEL result = base.qu(
        context,
        rewritten,
        false);
      return result;
    }

    protected override SqlQueryStatement pW(CuP source)
    {
      SqlQueryStatement statement = source.GetQuery()
                                          .GetQuery()
                                          .GetSelect();
      SqlCollection<SqlCommonTableExpression> withClause = statement.GetWithClause();
      // Queries with no common table expressions, or whose statement is neither a SELECT nor a
      // UNION, are left alone by returning null.
      if (withClause == null || withClause.Size() == 0) return null;
      if (!(statement is SqlSelectStatement) && !(statement is SqlSelectUnionStatement)) return null;
      // The check must come first, since the inliner removes the WITH clause; the inliner changes
      // statement in place, which is why that same object is returned.
      CCh checker = new CCh();
      checker.y(statement.GetWithClause());
      CCN inliner = new CCN();
      inliner.Modify(new SqlParser(statement));
      return statement;
    }
  }

  /// <summary>
  /// Checks each common table expression on its own and throws when a statement that refers to that
  /// expression's name also uses aggregates, GROUP BY or HAVING.
  /// </summary>
  internal sealed class CCh
  {
    private sealed class RecursionChecker : SqlModifier
    {
      private readonly String cteName;
      /// <summary>
      /// Holds one State per SELECT or UNION being walked, so flags from a nested statement do not
      /// mix with those of the statement around it.
      /// </summary>
      private readonly CBa<State> states = new CBa<State>();

      public RecursionChecker(String name)
      {
        this.cteName = name;
      }

      protected override bool Modify(SqlStatement statement)
      {
        if (!(statement is SqlSelectStatement) && !(statement is SqlSelectUnionStatement)) return false;
        State state = new State();
        // Only a plain SELECT is checked for clauses: a HAVING clause, or a GROUP BY with at least
        // one item, marks it as aggregating.
        if ((statement is SqlSelectStatement))
        {
          SqlSelectStatement select = (SqlSelectStatement) statement;
          if (!(select.GetHavingClause() == null && (select.GetGroupBy() == null || !(select.GetGroupBy()
                                                                                       .Size()
                                                                                       > 0))))
          {
            state.hasAggregate = true;
          }
        }
        // The State is handed to states before the base walk, so the table and column visitors,
        // which use states.e(), can update it; the State from states.N() afterwards is the one
        // checked.
        states.r(state);
        bool modified = base.Modify(statement);
        state = states.N();
        if (state.isRecursive && state.hasAggregate)
        {
          throw new Exception("Aggregate functions, GROUP BY or HAVING are not allowed "
                              + "in the recursive part of a recursive CTE '"
                              + this.cteName + "'.");
        }
        return modified;
      }

      protected override SqlTable Visit(SqlTable table)
      {
        State state = states.e();
        // The flag is OR-ed, so one matching table among several keeps it set; a match is whatever
        // CNT.v reports for the table name and this expression's name.
        state.isRecursive |= CNT.v(table.GetName(), this.cteName);
        SqlTable result = base.Visit(table);
        return result;
      }

      protected override SqlColumn Visit(SqlColumn column)
      {
        if ((column is SqlFormulaColumn))
        {
          SqlFormulaColumn formula = (SqlFormulaColumn) column;
          State state = states.e();
          // Formula columns mark aggregation by the result of Chi.x on the column name.
          state.hasAggregate |= Chi.x(formula.GetColumnName());
        }
        SqlColumn result = base.Visit(column);
        return result;
      }

      private sealed class State
      {
        public bool hasAggregate = false;
        public bool isRecursive = false;
      }
    }

    /// <summary>
    /// Each expression gets its own checker carrying its name, so a table counts as recursive only
    /// when it matches the expression being checked.
    /// </summary>
    public void y(SqlCollection<SqlCommonTableExpression> expressions)
    {
      int i = 0;
      while (i < expressions.Size())
      {
        SqlCommonTableExpression expression = expressions.Get(i);
        RecursionChecker checker = new RecursionChecker(expression.GetName());
        checker.Modify(new SqlParser((SqlStatement) expression.GetQuery()));
        i++;
      }
    }
  }

  /// <summary>
  /// Inlines common table expressions. The outer statement's WITH clause is indexed by lowercase
  /// name and removed. Each table named like an expression is then replaced by a table carrying
  /// that expression's query.
  /// </summary>
  internal sealed class CCN : SqlModifier
  {
    private SqlCollection<SqlCommonTableExpression> withClause;

    protected override bool Modify(SqlStatement statement)
    {
      if (!(statement is SqlSelectStatement) && !(statement is SqlSelectUnionStatement)) return false;
      if ((statement is SqlSelectStatement) || (statement is SqlSelectUnionStatement))
      {
        // The WITH clause is captured from the first SELECT or UNION statement visited. It is indexed and removed
        // only once, so nested statements do not re-index their own.
        if (withClause == null)
          withClause = statement.GetWithClause();
        if (expressions == null)
        {
          IndexExpressions(withClause);
          statement.SetWithClause(null);
        }
      }
      return base.Modify(statement);
    }

    protected override SqlTable Visit(SqlTable table)
    {
      table = base.Visit(table);
      // Lookups lowercase the name, so table references match expression names regardless of case.
      SqlCommonTableExpression expression = FindExpression(table.GetName());
      if (expression != null)
      {
        String key = table.GetName()
                          .ToLower();
        // A key already in visiting means this expression is being resolved further up the walk,
        // so this table is a reference to itself.
        if (!visiting.ContainsKey(key))
        {
          // Each expression's body is resolved once per inliner and cached under its lowercase
          // name, so later references reuse the same statement object.
          SqlQueryStatement query = this.resolvedQueries.w(key);
          if (query == null)
          {
            // The key enters visiting with 0 while the body is resolved; a self reference met
            // inside takes the else branch, which writes 1, and that makes recursive true below.
            visiting.y(key, 0);
            query = this.ResolveQuery(expression.GetQuery());
            bool recursive = visiting.w(key) > 0;
            visiting.y(key);
            // Only a UNION result is wrapped in CNC with the name and the recursive flag; a plain
            // SELECT body is stored as is.
            if ((query is SqlSelectUnionStatement))
            {
              query = new CNC((SqlSelectUnionStatement) query, expression.GetName(), recursive);
            }
            this.resolvedQueries.y(key, query);
          }
          table = CreateTable(
            table,
            expression.GetName(),
            query);
        }
        else
        {
          // A self reference keeps its table apart from the base visit, so the recursive reference
          // stays by name inside the resolved body.
          visiting.y(key, 1);
        }
      }
      SqlTable result = table;
      return result;
    }

    protected override SqlColumn Visit(SqlColumn column)
    {
      // Columns are rewritten only when their table alias names an expression; a column with no
      // table, or with an alias for which CNT.C is true, is returned unchanged.
      if (column.GetTable() == null) return column;
      String alias = column.GetTable()
                           .GetAlias();
      if (CNT.C(alias)) return column;
      SqlCommonTableExpression expression = FindExpression(alias);
      if (expression == null) return column;
      // Wildcard and general columns get a copy whose table carries the expression's own query
      // from the WITH clause, not the resolved one from resolvedQueries; other column kinds go
      // through the base visitor.
      if ((column is SqlWildcardColumn))
      {
        SqlTable table = Visit(column.GetTable());
        column = new SqlWildcardColumn(
          ReplaceTable(
            table,
            expression)
        );
      }
      else if ((column is SqlGeneralColumn))
      {
        SqlTable table = Visit(column.GetTable());
        column = new SqlGeneralColumn(
          ReplaceTable(
            table,
            expression),
          column.GetColumnName(),
          column.GetAlias(),
          column.GetValueExpr(),
          column.HasAlias()
        );
      }
      else
      {
        column = base.Visit(column);
      }
      return column;
    }

    private SqlQueryStatement ResolveQuery(SqlQueryStatement query)
    {
      // The query is cloned, so the indexed WITH entry is not altered, and the walk reuses this
      // inliner's index and caches, so references inside the body are inlined too.
      SqlParser parser = new SqlParser((SqlStatement)query.Clone());
      Modify(parser);
      SqlQueryStatement result = parser.GetSelect();
      return result;
    }

    private void IndexExpressions(SqlCollection<SqlCommonTableExpression> clause)
    {
      // Keys are lowercase names, matching the lowercase lookups in FindExpression.
      expressions = new CYK<String, SqlCommonTableExpression>();
      SqlCommonTableExpression expression;
      String key;
      SqlCollectionEnum<SqlCommonTableExpression> enumerator = clause.GetEnumerator();
      try
      {
        while (enumerator.MoveNext())
        {
          expression = enumerator.Current;
          key = expression.GetName()
                          .ToLower();
          expressions.y(key, expression);
        }
      }
      finally
      {
        if (!(enumerator == null))
        {
          ((IDisposable) enumerator).Dispose();
        }
      }
    }

    private SqlCommonTableExpression FindExpression(String name)
    {
      SqlCommonTableExpression expression = expressions.w(name.ToLower());
      return expression;
    }

    private SqlTable ReplaceTable(SqlTable table, SqlCommonTableExpression expression)
    {
      SqlTable result = CreateTable(
        table,
        expression.GetName(),
        expression.GetQuery());
      return result;
    }

    /// <summary>
    /// Copies every part of the table except the name and the query, which come from the arguments;
    /// the alias is kept, so columns that qualify by it still match.
    /// </summary>
    private SqlTable CreateTable(SqlTable table, String name, SqlQueryStatement query)
    {
      SqlTable result = new SqlTable(
        table.GetCatalog(),
        table.GetSchema(),
        name,
        table.GetAlias(),
        table.GetJoin(),
        table.GetNestedJoin(),
        query,
        table.GetTableValueFunction(),
        table.GetCrossApply(),
        table.GetPivot()
      );
      return result;
    }

    /// <summary>
    /// Null until Modify handles the first SELECT or UNION; FindExpression reads it, so lookups
    /// depend on that having happened.
    /// </summary>
    private CYK<String, SqlCommonTableExpression> expressions = null;
    private CYK<String, SqlQueryStatement> resolvedQueries = new CYK<String, SqlQueryStatement>();
    private CYK<String, int> visiting = new CYK<String, int>();
  }

  internal class CCa
  {
      public static void k(bool condition)
      {
          b(condition, "Assertion");
      }

      public static void b(bool condition, String message)
      {
      }
  }
}
