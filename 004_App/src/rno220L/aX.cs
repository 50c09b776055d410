/*
 * Reads row changes for one table from Oracle redo logs through LogMiner, over a window of SCNs.
 * lm settles the window first: it stores fromScn and toScn, and it starts a LogMiner session over
 * the relevant archived and online logs only when a session is needed. lT then turns the caller's
 * SELECT into the change query built by the subclass's g, runs it and wraps the rows. fromScn,
 * toScn and logMinerStopped are shared state: lm sets them, lD, lF and R read them, and qm ends
 * the session and clears them. lm must therefore run before lT and before lD, lF or R, and qm must
 * run afterwards to release the session. When connection.c.O is true, the session is switched to
 * the root container before LogMiner starts and before the change query runs.
 */
using System;
using System.Text;

using CData.Sql;

namespace rno220L {
    abstract class aX : aL {
        /// <summary>
        /// Every metadata lookup and every SQL statement in this class goes through this
        /// connection.
        /// </summary>
        aT connection;

        /// <summary>
        /// Lower SCN bound of the current read. lm sets it, lD returns it, R compares positions
        /// against it, and qm sets it back to null.
        /// </summary>
        string fromScn;

        /// <summary>
        /// Upper SCN bound. lm sets it to the current online log's first change when no mining is
        /// needed, and to null otherwise. lF returns it.
        /// </summary>
        string toScn;

        public aX(aT connection) {
            this.connection = connection;
        }

		/// <summary>
		/// Stays true until StartLogMiner returns without error. It stops lm from starting a second
		/// session and stops qm from ending a session that was never started.
		/// </summary>
		bool logMinerStopped = true;

        /// <summary>
        /// Sets up the SCN window. A null start gives InitialScn; any other start goes through
        /// GetStartScn, which raises it to the oldest SCN that the archived logs still cover. R is
        /// then asked about lastPosition. If R returns NR.aoy, only toScn is fetched and LogMiner
        /// is not started. In every other case toScn becomes null and a session is started once.
        /// </summary>
        public void lm(object startPosition, object lastPosition)
        {
            if (startPosition == null)
            {
                fromScn = InitialScn;
            }
            else
            {
                fromScn = GetStartScn((string)startPosition);
            }

            // The else branch runs only when lastPosition is non-null and CompareScn(fromScn,
            // lastPosition) is zero or less.
            if (R(null, null, null, lastPosition) == NR.aoy)
            {
                toScn = GetEndScn();
            }
            else
            {
                toScn = null;

                // A new session starts only if none is running and hi.MH does not match fromScn to
                // InitialScn.
                if (logMinerStopped && !hi.MH(fromScn, InitialScn))
                {
                    if (connection.c.O)
                    {
                        // The current container name is saved so the session can return to it
                        // after LogMiner starts from the root container.
                        string oldContainer = GetCurrentContainer();
                        SetContainer(RootContainer);
                        string[] fileNames = GetLogFiles(fromScn);
                        // LogMiner starts one past fromScn. For example, if hi.MM gives 1000,
                        // startScn is the string "1001", built by string concatenation.
                        string startScn = "" + (hi.MM(fromScn, 0) + 1);

                        StartLogMiner(fileNames, startScn);
                        // The flag changes only after StartLogMiner has returned. If StartLogMiner
                        // throws, the flag stays true, so qm will not call END_LOGMNR and a later
                        // lm call will try to start again.
                        logMinerStopped = false;
                        SetContainer(oldContainer);
                    }
                    else
                    {
                        // Same steps as the branch above, without switching containers.
                        string[] fileNames = GetLogFiles(fromScn);
                        string startScn = "" + (hi.MM(fromScn, 0) + 1);

                        StartLogMiner(fileNames, startScn);
                        logMinerStopped = false;
                    }
                }
            }
        }

        /// <summary>
        /// Returns fromScn whatever the arguments are. The result is null after qm.
        /// </summary>
        public string lD(string catalog, string schema, string table)
        {
            string result = fromScn;
            return result;
        }

        /// <summary>
        /// Returns toScn. The result is null whenever lm took the LogMiner path.
        /// </summary>
        public string lF(string catalog, string schema, string table)
        {
            string result = toScn;
            return result;
        }

        /// <summary>
        /// Returns the name of the position column, "SCN". The generated queries filter and order
        /// by this column.
        /// </summary>
        public string ln(string catalog, string schema, string table)
        {
            string result = arb;
            return result;
        }

        /// <summary>
        /// The rewrite happens only when the statement carries a SELECT. Otherwise resultSet and
        /// columnInfoRS stay null and qF wraps those nulls. The table must resolve to exactly one
        /// table, every requested column must exist, and the table must have a primary key. The
        /// caller's criteria are turned into a new parameter collection by BP.H and BP.L, using
        /// arb. The statement's query is then replaced by the g output and executed.
        /// </summary>
        public virtual IResultSet lT(IDataStatement statement, QueryParameterCollection parameters)
        {
            IResultSet resultSet = null;
            string schemaName = null;
            string tableName = null;

            ColumnInfo[] columnInfoRS = null;
            if (statement != null && statement.GetQuery() != null && statement.GetQuery().GetQuery() != null && statement.GetQuery().GetQuery().GetSelect() != null)
            {
                SqlQueryStatement selectQuery = statement.GetQuery().GetQuery().GetSelect();
                SqlCollection<SqlColumn> columns = selectQuery.GetColumns();

                SqlTable table = selectQuery.GetTable();
                TableInfo[] tableInfos = connection.GetTables(table.GetCatalog(), table.GetSchema(), table.GetName(), new string[] { "table" });
                // Zero tables and several matching tables are treated the same way: both throw.
                if (tableInfos != null && tableInfos.Length == 1)
                {
                    schemaName = tableInfos[0].GetSchemaName();
                    tableName = tableInfos[0].GetTableName();
                }
                else
                {
                    throw new EL("[Oracle CDC]", hi.PR("The table {0} does not exist.", table.GetName()));
                }

                // Get Columninfo
                columnInfoRS = connection.GetColumns(null, schemaName, tableName, null);

                // Set Columns
                if (columns.Size() == 1 && columns.Get(0) is SqlWildcardColumn)
                {
                    // A lone * is replaced in place, inside the parsed statement's own column
                    // list, by every column from the metadata in metadata order. This gives g
                    // concrete names to mine.
                    columns.Clear();
                    foreach (ColumnInfo info in columnInfoRS)
                    {
                        columns.Add((SqlColumn)new SqlGeneralColumn(info.GetColumnName()));
                    }
                }
                else
                {
                    // Each named column must be found by G in the table metadata; the first one
                    // not found throws.
                    for (int i = 0; i < columns.Size(); i++)
                    {
                        if (G(columnInfoRS, columns.Get(i).GetColumnName()) == null)
                        {
                            throw new EL("[Oracle CDC]", hi.PR("The column {0} does not exist.", columns.Get(i).GetColumnName()));
                        }
                    }
                }

                // Set query parameters
                SqlConditionNode selectCriteria = statement.GetQuery().GetQuery().GetSelect().GetCriteria();
                // With no criteria this collection stays empty and is passed to ExecuteQuery as it
                // is.
                QueryParameterCollection queryParameters = new QueryParameterCollection();
                if (selectCriteria != null)
                {
                    QueryParameter newQueryParameter = BP.L(parameters, (SqlValueExpression)(object)BP.H(selectCriteria, arb, false));

                    queryParameters.Add(newQueryParameter);
                }

                PrimaryKeyInfo[] primaryKeys = connection.GetPrimaryKeys(null, schemaName, tableName);
                // A key is required because g partitions the mined changes by the primary key
                // columns to pick the latest change for each row.
                if (primaryKeys == null || primaryKeys.Length == 0)
                {
                    throw new EL("[Oracle CDC]", hi.PR("The CDC does not support the table {0} without primary keys", tableName));
                }

                // Set query
                string queryString = g(schemaName, tableName, columns, primaryKeys, columnInfoRS);

                // The caller's statement object now holds the LogMiner query, after a round trip
                // through the parser and RebuildQuery.
                statement.SetQuery(new SQLQuery(SqlParser.Parse(RebuildQuery(queryString))));

                // Execute the query
                if (connection.c.O)
                {
                    // The change query runs from the root container. This method does not switch
                    // back.
                    SetContainer(RootContainer);
                }

                resultSet = connection.ExecuteQuery(statement, queryParameters, 0);
            }

            // qF receives the column metadata so it can interpret the returned rows.
            IResultSet result = new qF(resultSet, columnInfoRS);
            return result;
        }

		/// <summary>
		/// The catalog, schema and table arguments are ignored. A null position gives NR.aoy.
		/// Otherwise the position is cast to string, which throws InvalidCastException for any
		/// non-string, and compared with fromScn. For example, with fromScn "500", a position of
		/// "400" gives 100 &gt; 0 and so NR.aoy, while a position of "500" gives 0 and so NR.aox.
		/// </summary>
		public int R(string catalog, string schema, string table, object position)
        {
            int result;

            if (position == null)
            {
                result = NR.aoy;
                return result;
            }

            if (CompareScn(fromScn, (string)position) > 0)
            {
                result = NR.aoy;
                return result;
            }

            result = NR.aox;
            return result;
        }

		public void Y(string catalog, string schema, string table, object position)
        {
        }

		public bool qn()
        {
            bool result = true;
            return result;
        }

		public bool qR()
        {
            bool result = false;
            return result;
        }

		public bool qY()
        {
            bool result = true;
            return result;
        }

		/// <summary>
		/// Any failure from EndLogMiner is passed to connection.v instead of being rethrown, so the
		/// reset below always runs and the next lm call starts from a clean state.
		/// </summary>
		public void qm()
        {
            if (!logMinerStopped)
            {
                try
                {
                    EndLogMiner();
                }
                catch (Exception e)
                {
                    connection.v(hi.bH(e), NR.aoq);
                }
            }

            logMinerStopped = true;
            fromScn = null;
            toScn = null;
        }

		/// <summary>
		/// Linear search that returns the first entry whose name hi.MH matches. It returns null for
		/// a null array or when nothing matches.
		/// </summary>
		protected internal ColumnInfo G(ColumnInfo[] columns, string columnName)
        {
            ColumnInfo result;

            if (columns == null)
            {
                result = null;
                return result;
            }

            foreach (ColumnInfo info in columns)
            {
                if (hi.MH(info.GetColumnName(), columnName))
                {
                    result = info;
                    return result;
                }
            }

            result = null;
            return result;
        }

        /// <summary>
        /// Returns the change query text that lT parses, rebuilds and executes. It receives the
        /// resolved schema, table, column list, primary keys and column metadata.
        /// </summary>
        public abstract string g(string schemaName, string tableName, SqlCollection<SqlColumn> columns, PrimaryKeyInfo[] primaryKeys, ColumnInfo[] columnInfoRS);

        /// <summary>
        /// The start used when lm receives no start position. lm does not start LogMiner when
        /// fromScn matches this value.
        /// </summary>
        static string InitialScn = "0";

        /// <summary>
        /// Name of the V$LOGMNR_CONTENTS column that the generated queries use as the position.
        /// </summary>
        protected internal static string arb = "SCN";

        /// <summary>
        /// Passed as OPTIONS to every ADD_LOGFILE call.
        /// </summary>
        static int AddFileOption = 3;

        /// <summary>
        /// Added to CommittedDataOnlyOption when START_LOGMNR is built, so the value written into
        /// the block is 16 + 2 = 18.
        /// </summary>
        static int DictFromOnlineCatalogOption = 16;

        static int CommittedDataOnlyOption = 2;

        static string RootContainer = "CDB$ROOT";

        /// <summary>
        /// Runs ALTER SESSION SET CONTAINER with the name passed through connection.dt. Any failure
        /// is rethrown as EL carrying the SQL text. It returns false whenever it returns normally.
        /// </summary>
        bool SetContainer(string containerName)
        {
            IDataStatement statement = null;
            IResultSet resultSet = null;

            string sqlQueryString = null;
            try
            {
                sqlQueryString = "alter session set container=" + connection.dt(containerName);

                statement = connection.CreateStatement(new SQLQuery(SqlParser.Parse(sqlQueryString)));
                resultSet = connection.ExecuteQuery(statement, new QueryParameterCollection(), 0);

                return false;
            }
            catch (System.Exception e)
            {
                throw new EL("[Oracle CDC]", hi.PR("Alter session set container failed. {0}", sqlQueryString), e);
            }
            finally
            {
                if (resultSet != null)
                {
                    resultSet.Close();
                }
                if (statement != null)
                {
                    statement.Close();
                }
            }
        }

        /// <summary>
        /// Returns the NAME from the first row of V$PDBS, or null when that view returns no rows.
        /// Errors while closing are swallowed so they cannot replace the result or the original
        /// error.
        /// </summary>
        string GetCurrentContainer()
        {
            IDataStatement statement = null;
            IResultSet resultSet = null;

            try
            {
                string strQuery = "SELECT NAME FROM V$PDBS";
                statement = connection.CreateStatement(new SQLQuery(SqlParser.Parse(strQuery)));
                resultSet = connection.ExecuteQuery(statement, null, 0);

                string ret = null;
                if (resultSet.Next())
                {
                    ret = (string)resultSet.GetValue(0);
                }

                return ret;
            }
            catch (Exception e)
            {
                throw new EL("[Oracle CDC]", "Cannot get pdbName", e);
            }
            finally
            {
                if (resultSet != null)
                {
                    try
                    {
                        resultSet.Close();
                    }
                    catch (Exception) { }
                }

                if (statement != null)
                {
                    try
                    {
                        statement.Close();
                    }
                    catch (Exception) { }
                }
            }
        }

        /// <summary>
        /// Builds one anonymous PL/SQL block: an ADD_LOGFILE call for each file, in array order,
        /// followed by START_LOGMNR. The whole block runs as a single statement. If the array is
        /// empty, the block holds only the START_LOGMNR call.
        /// </summary>
        void StartLogMiner(string[] fileNames, string startScn)
        {
            IDataStatement statement = null;

            StringBuilder sbQuery = new StringBuilder();
            sbQuery.Append("BEGIN ");
            for (int i = 0; i < fileNames.Length; i++)
            {
                sbQuery.Append("DBMS_LOGMNR.ADD_LOGFILE(LOGFILENAME => '").Append(fileNames[i]);
                sbQuery.Append("' , OPTIONS => ").Append(AddFileOption).Append(" );");
            }
            sbQuery.Append("DBMS_LOGMNR.START_LOGMNR(OPTIONS => ");
            sbQuery.Append(DictFromOnlineCatalogOption + CommittedDataOnlyOption);
            sbQuery.Append("").Append(startScn).Append(");");
            sbQuery.Append("END;");

            try
            {
                statement = connection.CreateStatement(new SQLQuery(SqlParser.Parse(sbQuery.ToString())));
                connection.ExecuteQuery(statement, null, 0);
            }
            catch (Exception e)
            {
                throw new EL("[Oracle CDC]", "Failed to start the LogMiner", e);
            }
            finally
            {
                if (statement != null)
                {
                    try
                    {
                        statement.Close();
                    }
                    catch (Exception) { }
                }
            }
        }

        /// <summary>
        /// Ends the LogMiner session. Any failure is rethrown as EL, and qm catches it.
        /// </summary>
        void EndLogMiner()
        {
            string strQuery = "BEGIN DBMS_LOGMNR.END_LOGMNR(); END;";

            IDataStatement statement = null;
            try
            {
                statement = connection.CreateStatement(new SQLQuery(SqlParser.Parse(strQuery)));
                connection.ExecuteQuery(statement, new QueryParameterCollection(), 0);
            }
            catch (Exception e)
            {
                throw new EL("[Oracle CDC]", "Failed to end the LogMiner", e);
            }
            finally
            {
                if (statement != null)
                {
                    try
                    {
                        statement.Close();
                    }
                    catch (Exception) { }
                }
            }
        }

        /// <summary>
        /// Collects the files LogMiner needs. First come the archived logs with STATUS 'A' whose
        /// NEXT_CHANGE# is greater than scn, in SEQUENCE# order. For example, with scn 1000, a log
        /// with NEXT_CHANGE# 900 is left out and one with 1200 is kept. Then a file from the
        /// current unarchived log is appended. hi.bC turns the collected names into the returned
        /// array.
        /// </summary>
        string [] GetLogFiles(string scn)
        {
            YaZ<string> yazDequeString = new YaZ<string>();

            IDataStatement statement = null;
            IResultSet resultSet = null;

            try
            {
                // Get the files that have not been used or are being used
                QueryParameterCollection parms = new QueryParameterCollection();
                parms.Add(new QueryParameter("@1", scn));

                string logFileQuery = "SELECT NAME FROM V$ARCHIVED_LOG WHERE STATUS = 'A' and NEXT_CHANGE# > ? order by SEQUENCE#";
                statement = connection.CreateStatement(new SQLQuery(SqlParser.Parse(logFileQuery)));
                resultSet = connection.ExecuteQuery(statement, parms, 0);
                while (resultSet.Next())
                {
                    yazDequeString.Add((string)resultSet.GetValue(0));
                }

                // Always add online log
                string onlineLogQuery = "SELECT b.MEMBER,a.FIRST_CHANGE# from V$LOG a left join V$LOGFILE b on a.GROUP# = b.GROUP# where a.ARCHIVED = 'NO'";
                statement = connection.CreateStatement(new SQLQuery(SqlParser.Parse(onlineLogQuery)));
                resultSet = connection.ExecuteQuery(statement, null, 0);
                // Only the first row is read, so only one member of the first unarchived group is
                // added.
                if (resultSet.Next())
                {
                    yazDequeString.Add((string)resultSet.GetValue(0));
                }
            }
            catch (Exception e)
            {
                throw new EL("[Oracle CDC]", "Failed to get the redo log files", e);
            }
            finally
            {
                if (resultSet != null)
                {
                    resultSet.Close();
                }
                if (statement != null)
                {
                    statement.Close();
                }
            }

            return hi.bC(yazDequeString);
        }

        /// <summary>
        /// Subtracts the two values that hi.MM yields. A positive result means the first SCN is the
        /// larger one, and zero means they are equal.
        /// </summary>
        long CompareScn(string strFirstScn, string strSecondScn)
        {
            long firstScn = hi.MM(strFirstScn, long.MaxValue);
            long secondScn = hi.MM(strSecondScn, long.MaxValue);

            long result = firstScn - secondScn;

            return result;
        }
        
        /// <summary>
        /// Returns FIRST_CHANGE# of the first unarchived online log, converted by hi.tH. It returns
        /// null when no row comes back.
        /// </summary>
        string GetEndScn()
        {
            IDataStatement statement = null;
            IResultSet resultSet = null;

            try
            {
                string sqlQuery = "SELECT a.FIRST_CHANGE# from V$LOG a left join V$LOGFILE b on a.GROUP# = b.GROUP# where a.ARCHIVED = 'NO'";
                statement = connection.CreateStatement(new SQLQuery(SqlParser.Parse(sqlQuery)));
                resultSet = connection.ExecuteQuery(statement, null, 0);
                if (resultSet.Next())
                {
                    string result = hi.tH(resultSet.GetValue(0));
                    return result;
                }
            }
            catch (Exception e)
            {
                throw new EL("[Oracle CDC]", "Failed to get the end SCN", e);
            }
            finally
            {
                if (resultSet != null)
                {
                    resultSet.Close();
                }
                if (statement != null)
                {
                    statement.Close();
                }
            }

            return null;
        }

        /// <summary>
        /// Returns the larger of the requested SCN and the lowest FIRST_CHANGE# among the archived
        /// logs that still reach past it. For example, a request of "1000" with the oldest such log
        /// starting at 950 keeps 1000, while a request of "800" becomes 950. When hi.tz holds for
        /// the result, the first unarchived online log's FIRST_CHANGE# is compared with the request
        /// in the same way.
        /// </summary>
        string GetStartScn(string scn)
        {
            string result = null;

            IDataStatement statement = null;
            IResultSet resultSet = null;

            try
            {
                QueryParameterCollection parms = new QueryParameterCollection();
                parms.Add(new QueryParameter("@1", scn));

                string sqlQuery = "SELECT MIN(FIRST_CHANGE#) FROM V$ARCHIVED_LOG WHERE STATUS = 'A' and NEXT_CHANGE# > ?";
                statement = connection.CreateStatement(new SQLQuery(SqlParser.Parse(sqlQuery)));
                resultSet = connection.ExecuteQuery(statement, parms, 0);
                if (resultSet.Next())
                {
                    string val = (string)resultSet.GetValue(0, 16);

                    if (CompareScn(scn, val) >= 0)
                    {
                        result = scn;
                    }
                    else
                    {
                        result = val;
                    }
                }

                if (hi.tz(result))
                {
                    string sqlQuery2 = "SELECT a.FIRST_CHANGE# from V$LOG a left join V$LOGFILE b on a.GROUP# = b.GROUP# where a.ARCHIVED = 'NO'";
                    statement = connection.CreateStatement(new SQLQuery(SqlParser.Parse(sqlQuery2)));
                    resultSet = connection.ExecuteQuery(statement, null, 0);
                    if (resultSet.Next())
                    {
                        string val = (string)resultSet.GetValue(0, 16);

                        if (CompareScn(scn, val) >= 0)
                        {
                            result = scn;
                        }
                        else
                        {
                            result = val;
                        }
                    }
                }
            }
            catch (Exception e)
            {
                throw new EL("[Oracle CDC]", "Failed to get the Start Position", e);
            }
            finally
            {
                if (resultSet != null)
                {
                    resultSet.Close();
                }
                if (statement != null)
                {
                    statement.Close();
                }
            }

            return result;
        }

        string RebuildQuery(string query)
        {
            RebuildOptions option = RebuildOptions.Oracle;
            option.SetParaNamePattern("@replparam{0}");

            SqlBuilder sqlBuilder = SqlBuilder.CreateBuilder();
            sqlBuilder.SetBuildOptions(option);

            string result = sqlBuilder.Build(SqlParser.Parse(query).GetStatement());
            return result;
        }
        
    }
}
