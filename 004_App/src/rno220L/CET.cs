/*
 * Looks up database column metadata for a column reference and caches it under a lowercased key
 * built from table, column, schema and catalog. On a cache miss, L asks metadataSource for every
 * column of the referenced table. It stores each returned column under a key built the same way
 * and returns the one column whose key matches. Both key builders must keep the same shape, or
 * cached entries stop matching references.
 */
namespace rno220L {
    using EvdeFen.Sql;
    using System;

    internal class CET {
        private wO metadataSource;
        /// <summary>
        /// The cache is filled in bulk: one metadata query caches every column of a table, so later
        /// references to other columns of that table need no query.
        /// </summary>
        private CYK<string, EvdeFen.Sql.ColumnInfo> columnCache = new CYK<string, EvdeFen.Sql.ColumnInfo>();
        public CET(wO metadataSource) {
            this.metadataSource = metadataSource;
        }
        private string BuildReferenceKey(CYa column) {
            EvdeFen.Sql.SqlTable table = column.El();
            CBB key = new CBB(table.GetName()).AR(".").AR(column.Eq());
            string schema = table.GetSchema();
            string catalog;
            string result;
            if (CNT.C(schema)) {
                result = key.ToString().ToLower();
                return result;
            }
            key.AR("@").AR(schema);
            catalog = table.GetCatalog();
            if (CNT.C(catalog)) {
                result = key.ToString().ToLower();
                return result;
            }
            key.AR("@").AR(catalog);
            result = key.ToString().ToLower();
            return result;
        }
        /// <summary>
        /// The referencing table's schema and catalog decide which parts are appended, not the
        /// metadata row's, so this key stops at the same point as BuildReferenceKey and the two can
        /// be compared.
        /// </summary>
        private string BuildColumnKey(EvdeFen.Sql.ColumnInfo info, string catalog, string schema) {
            CBB key = new CBB(info.GetTableName()).AR(".").AR(info.GetColumnName());
            string result;
            if (CNT.C(schema)) {
                result = key.ToString().ToLower();
                return result;
            }
            key.AR("@").AR(info.GetSchemaName());
            if (CNT.C(catalog)) {
                result = key.ToString().ToLower();
                return result;
            }
            key.AR("@").AR(info.GetCatalogName());
            result = key.ToString().ToLower();
            return result;
        }
        public EvdeFen.Sql.ColumnInfo L(CYa column) {
            EvdeFen.Sql.SqlTable table = column.El();
            // A reference with no table cannot be resolved and yields null without any query.
            if (table == null)
            {
                EvdeFen.Sql.ColumnInfo none = null;
                return none;
            }
            string key = BuildReferenceKey(column);
            EvdeFen.Sql.ColumnInfo match = null;
            if (columnCache.ContainsKey(key))
            {
                match = columnCache.w(key);
            }
            else
            {
                if (CuK.brx)
                {
                    CuK.M("[*] Querying meta-data of table '" + table.GetName() + "'");
                }
                EvdeFen.Sql.ColumnInfo[] columns = metadataSource.GetColumns(table.GetCatalog(), table.GetSchema(), table.GetName());
                bool found = false;
                EvdeFen.Sql.ColumnInfo[] candidates = columns;
                for (int index = 0; index < candidates.Length; ++index)
                {
                    EvdeFen.Sql.ColumnInfo candidate = candidates[index];
                    string candidateKey = BuildColumnKey(candidate, table.GetCatalog(), table.GetSchema());
                    columnCache.y(candidateKey, candidate);
                    if (CNT.v(candidateKey, key))
                    {
                        // Two columns that produce the same key make the lookup ambiguous, so null
                        // is returned rather than either one.
                        if (found)
                        {
                            EvdeFen.Sql.ColumnInfo ambiguous = null;
                            return ambiguous;
                        }
                        match = candidate;
                        found = true;
                    }
                }
            }
            EvdeFen.Sql.ColumnInfo result = match;
            return result;
        }
    }
}
