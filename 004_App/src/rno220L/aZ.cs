/*
 * Builds the LogMiner change query for the capture base class, returning the latest mined change
 * for each primary key. Each returned row carries an active flag, which is 0 for deletes, and a
 * UTC commit timestamp. When includeOperation or includeHistory is set, each row also carries a
 * D/I/U operation code. Column values come from the undo image for deletes and from the redo image
 * otherwise. lT passes the base result and both flags to qY. Schema, table and column names are
 * upper-cased for the MINE_VALUE column paths, but the SEG_OWNER and SEG_NAME filters keep the
 * names as given.
 */
using System;
using System.Text;

using CData.Sql;

namespace rno220L {
    sealed class aZ : aX {
        /// <summary>
        /// Passed to qY. Either this flag or includeHistory adds the _cdatasync_operation column to
        /// the query.
        /// </summary>
        bool includeOperation;

        bool includeHistory;

        public aZ(aT connection, bool includeOperation, bool includeHistory)
            : base(connection)
        {
            this.includeOperation = includeOperation;
            this.includeHistory = includeHistory;
        }

        public override IResultSet lT(IDataStatement statement, QueryParameterCollection parameters)
        {
            // The cast holds because the base lT always returns a qF.
            qF changes = (qF)base.lT(statement, parameters);

            IResultSet result = new qY(changes, includeOperation, includeHistory);
            return result;
        }

        public override string g(string schemaName, string tableName, SqlCollection<SqlColumn> columns, PrimaryKeyInfo[] primaryKeys, ColumnInfo[] columnInfoRS)
        {
            // The upper-cased, quote-doubled names are used only inside the MINE_VALUE column
            // paths. For example, o'brien becomes O''BRIEN.
            string upperSchemaName = schemaName.ToUpper().Replace("'", "''");
            string upperTableName = tableName.ToUpper().Replace("'", "''");
            // The names keep their original case for the SEG_OWNER and SEG_NAME literals in the
            // filter.
            string literalSchemaName = schemaName.Replace("'", "''");
            string literalTableName = tableName.Replace("'", "''");

            // The filter is used twice, once in each subquery, and each use carries its own SCN >
            // ? placeholder.
            string formatedQuery = " FROM V$LOGMNR_CONTENTS WHERE SEG_OWNER = '{0}' AND SEG_NAME = '{1}' AND OPERATION IN ('DELETE','INSERT','UPDATE') AND " + arb + " > ?";
            // Only return changed data, including considering the deleted data
            StringBuilder sbQueryString = new StringBuilder();
            sbQueryString.Append("SELECT ").Append(arb).Append(", ");

            // Get all columns to update
            for (int i = 0; i < columns.Size(); i++)
            {
                sbQueryString.Append(columns.Get(i).GetColumnName());

                if (i != columns.Size() - 1)
                {
                    sbQueryString.Append(", ");
                }
            }

            // The outer projection lists SCN, the chosen columns and the _cdatasync_active and
            // _cdatasync_start columns, all read from subQuery1.
            sbQueryString.Append(" ,")
                .Append("_cdatasync_active").Append(", ")
                .Append("_cdatasync_start");

            if (this.includeOperation || this.includeHistory)
            {
                sbQueryString.Append(" ,").Append("_cdatasync_operation");
            }

            sbQueryString.Append(" FROM (");
            sbQueryString.Append("SELECT ").Append(arb);
            // Deletes get 0 and inserts and updates get 1, so a deleted row arrives with active
            // set to 0.
            sbQueryString.Append(", CASE WHEN OPERATION = 'DELETE' THEN 0 ELSE 1 END AS ");
            sbQueryString.Append("_cdatasync_active").Append(", ");

            if (this.includeOperation || this.includeHistory)
            {
                sbQueryString.Append("CASE OPERATION WHEN 'DELETE' THEN 'D' WHEN 'INSERT' THEN 'I' WHEN 'UPDATE' THEN 'U' END AS ");
                sbQueryString.Append("_cdatasync_operation").Append(", ");
            }

            sbQueryString.Append("SEQUENCE#, ");
            // COMMIT_TIMESTAMP is formatted to text and converted with TO_UTC_TIMESTAMP_TZ.
            sbQueryString.Append("TO_UTC_TIMESTAMP_TZ(TO_CHAR(COMMIT_TIMESTAMP,'yyyy-mm-dd\"T\"HH24:MI:SS')) AS _cdatasync_start").Append(", ");

            for (int i = 0; i < columns.Size(); i++)
            {
                // The upper-cased name is used for the G lookup and the mining path, while the
                // alias below keeps the caller's spelling.
                string columnName = columns.Get(i).GetColumnName().ToUpper();
                ColumnInfo info = G(columnInfoRS, columnName);
                string literalColumnName = columnName.Replace("'", "''");

                // Date and DateTime columns are mined as text and parsed with TO_TIMESTAMP using
                // the given format. A delete reads UNDO_VALUE, the image before the change;
                // inserts and updates read REDO_VALUE.
                if (info != null && (info.GetDataType() == SqlDbType.DateTime || info.GetDataType() == SqlDbType.Date))
                {
                    sbQueryString.Append("CASE WHEN OPERATION = 'DELETE' THEN TO_TIMESTAMP(DBMS_LOGMNR.MINE_VALUE(UNDO_VALUE, ");
                    sbQueryString.Append("'").Append(upperSchemaName).Append(".").Append(upperTableName).Append(".").Append(literalColumnName).Append("') ").Append(", 'DD-MON-RR HH.MI.SS.FF6 AM')");
                    sbQueryString.Append("ELSE TO_TIMESTAMP(DBMS_LOGMNR.MINE_VALUE(REDO_VALUE, ");
                    sbQueryString.Append("'").Append(upperSchemaName).Append(".").Append(upperTableName).Append(".").Append(literalColumnName).Append("') ").Append(", 'DD-MON-RR HH.MI.SS.FF6 AM')");
                    sbQueryString.Append("END AS ").Append(columns.Get(i).GetColumnName());
                }
                else
                {
                    sbQueryString.Append("CASE WHEN OPERATION = 'DELETE' THEN DBMS_LOGMNR.MINE_VALUE(UNDO_VALUE, ");
                    sbQueryString.Append("'").Append(upperSchemaName).Append(".").Append(upperTableName).Append(".").Append(literalColumnName).Append("') ");
                    sbQueryString.Append("ELSE DBMS_LOGMNR.MINE_VALUE(REDO_VALUE, ");
                    sbQueryString.Append("'").Append(upperSchemaName).Append(".").Append(upperTableName).Append(".").Append(literalColumnName).Append("') ");
                    sbQueryString.Append("END AS ").Append(columns.Get(i).GetColumnName());
                }

                if (i != columns.Size() - 1)
                {
                    sbQueryString.Append(", ");
                }
            }

            sbQueryString.AppendFormat(formatedQuery, literalSchemaName, literalTableName);
            // The right join keeps every latest-change row from subQuery2 and attaches the
            // matching change details from subQuery1.
            sbQueryString.Append(") subQuery1 RIGHT JOIN (");
            sbQueryString.Append("SELECT ").Append(arb).Append(" AS LAST_SCN, SEQUENCE# AS LAST_SEQUENCE FROM (");
            sbQueryString.Append("SELECT ").Append(arb).Append(", SEQUENCE#, ");
            // Rows are numbered within each primary key value, newest SCN first and then newest
            // SEQUENCE#, so _INDEX 1 marks the latest change. For example, if key 7 changed at SCN
            // 100 and SCN 120, the change at 120 gets 1.
            sbQueryString.Append("ROW_NUMBER() OVER(PARTITION BY ");

            for (int i = 0; i < primaryKeys.Length; i++)
            {
                sbQueryString.Append(primaryKeys[i].GetColumnName());

                if (i != primaryKeys.Length - 1)
                {
                    sbQueryString.Append(",");
                }
            }

            sbQueryString.Append(" ORDER BY ").Append(arb).Append(" desc, SEQUENCE# desc) AS _INDEX FROM (");
            sbQueryString.Append("SELECT ").Append(arb).Append(", SEQUENCE#, ");

            for (int i = 0; i < primaryKeys.Length; i++)
            {
                // Key values are mined the same way as the data columns, so a deleted row's key
                // comes from its undo image and falls into the same partition as its earlier
                // changes.
                string columnName = primaryKeys[i].GetColumnName().ToUpper();
                ColumnInfo info = G(columnInfoRS, columnName);
                string literalColumnName = columnName.Replace("'", "''");

                if (info != null && (info.GetDataType() == SqlDbType.DateTime || info.GetDataType() == SqlDbType.Date))
                {
                    sbQueryString.Append("CASE WHEN OPERATION = 'DELETE' THEN TO_TIMESTAMP(DBMS_LOGMNR.MINE_VALUE(UNDO_VALUE, ");
                    sbQueryString.Append("'").Append(upperSchemaName).Append(".").Append(upperTableName).Append(".").Append(literalColumnName).Append("') ").Append(", 'DD-MON-RR HH.MI.SS.FF6 AM')");
                    sbQueryString.Append("ELSE TO_TIMESTAMP(DBMS_LOGMNR.MINE_VALUE(REDO_VALUE, ");
                    sbQueryString.Append("'").Append(upperSchemaName).Append(".").Append(upperTableName).Append(".").Append(literalColumnName).Append("') ").Append(", 'DD-MON-RR HH.MI.SS.FF6 AM')");
                    sbQueryString.Append("END AS ").Append(primaryKeys[i].GetColumnName());
                }
                else
                {
                    sbQueryString.Append("CASE WHEN OPERATION = 'DELETE' THEN DBMS_LOGMNR.MINE_VALUE(UNDO_VALUE, ");
                    sbQueryString.Append("'").Append(upperSchemaName).Append(".").Append(upperTableName).Append(".").Append(literalColumnName).Append("') ");
                    sbQueryString.Append("ELSE DBMS_LOGMNR.MINE_VALUE(REDO_VALUE, ");
                    sbQueryString.Append("'").Append(upperSchemaName).Append(".").Append(upperTableName).Append(".").Append(literalColumnName).Append("') ");
                    sbQueryString.Append("END AS ").Append(primaryKeys[i].GetColumnName());
                }

                if (i != primaryKeys.Length - 1)
                {
                    sbQueryString.Append(", ");
                }
            }

            sbQueryString.AppendFormat(formatedQuery, literalSchemaName, literalTableName);
            sbQueryString.Append(")) WHERE _INDEX = 1");
            // Matching on both SCN and SEQUENCE# picks out exactly the latest change found for
            // each key.
            sbQueryString.Append(") subQuery2 ON subQuery1.").Append(arb).Append("  = subQuery2.LAST_SCN");
            sbQueryString.Append(" AND subQuery1.SEQUENCE# = subQuery2.LAST_SEQUENCE");

            string result = sbQueryString.ToString();
            return result;
        }
    }
}
