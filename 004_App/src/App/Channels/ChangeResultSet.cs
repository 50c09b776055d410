/*
 * Wraps a SourceResultSet so that each row read is one change record stamped with a commit time,
 * and exposes the source columns plus a few added bookkeeping columns. Next walks the source
 * cursor and returns BeginMarker records at once. TransactionMarker records with p of 0, 1 or 2
 * are queued until one with p of 4 supplies a commit time through GetTransactionId; the queue then
 * drains one record per call. GetMetadata builds the output column list once and fixes the
 * ordinals of the added columns, and GetValue compares against those ordinals to decide whether to
 * compute a value or read it from the current record through sourceOrdinals. Other cursor moves,
 * closing and paging pass straight to the source, and a plain ConnectionOptions holder of server,
 * database, user name and password strings sits alongside.
 */
using CData.Sql;
using System;
using System.Collections.Generic;

namespace App.Channels {

    internal sealed class ChangeResultSet : IResultSet {

        /// <summary>
        /// Output column list built lazily by GetMetadata; it stays null until the first call, and
        /// GetColumnCount reports 0 while it is null.
        /// </summary>
        private CData.Sql.MetaInfo[] columns;
        private SourceResultSet source;
        private bool includeUpdateProps;
        private bool pkOnly;
        /// <summary>
        /// Record the cursor is on. GetValue returns null for every column while it is null, which
        /// is the case before the first successful Next.
        /// </summary>
        private ChangeRecord current;
        /// <summary>
        /// Maps each output column index to the index in current.R that GetValue reads. GetMetadata
        /// fills it.
        /// </summary>
        private int[] sourceOrdinals;
        /// <summary>
        /// Commit time last set by Next and stamped into current.l of each record it returns.
        /// Records queued together all get the value found at the record with p of 4 that released
        /// them.
        /// </summary>
        private string commitTime;
        /// <summary>
        /// Ordinals of the added columns. GetValue tests i against these first, and one left at -1
        /// for the current layout never matches a real index.
        /// </summary>
        internal int ActiveOrdinal = -1;
        internal int StartOrdinal = -1;
        internal int EndOrdinal = -1;
        internal int OperationOrdinal = -1;
        internal int VersionOrdinal = -1;
        /// <summary>
        /// Holds records with p of 0, 1 or 2 until a commit time is known. Next drains it before
        /// reading the source again.
        /// </summary>
        private Queue<ChangeRecord> pendingChanges = new Queue<ChangeRecord>();

        public ChangeResultSet(SourceResultSet pgconn, bool includeUpdateProps, bool pkOnly) {
            source = pgconn;
            ActiveOrdinal = -1;
            StartOrdinal = -1;
            EndOrdinal = -1;
            OperationOrdinal = -1;
            VersionOrdinal = -1;
            commitTime = null;
            this.includeUpdateProps = includeUpdateProps;
            this.pkOnly = pkOnly;
        }

        /// <summary>
        /// Moves only the source cursor. current, commitTime and the queue stay as they were, so
        /// GetValue keeps returning the last record Next produced.
        /// </summary>
        public bool Previous() {
            return source.Previous();
        }

        public bool Next() {
            // Queued records are served first, one per call, so the source is not advanced while
            // any remain.
            if (pendingChanges != null && pendingChanges.Count > 0) {
                current = pendingChanges.Dequeue();
                current.l = commitTime;
                return true;
            }
            while (source.Next()) {
                // A BeginMarker record is returned immediately with the marker's Y as its time.
                // That value also becomes commitTime for records queued later.
                if (source.K is BeginMarker) {
                    current = source.j;
                    commitTime = ((BeginMarker)(object)source.K).Y;
                    current.l = commitTime;
                    return true;
                }
                else if (source.K is TransactionMarker) {
                    // A p of 4 computes the commit time and returns the first queued record. If
                    // the queue is empty the loop keeps reading, and commitTime stays set.
                    if (source.j.p == 4) {
                        commitTime = GetTransactionId();
                        if (pendingChanges != null && pendingChanges.Count > 0) {
                            current = pendingChanges.Dequeue();
                            current.l = commitTime;
                            return true;
                        }
                    } else if (source.j.p == 0 || source.j.p == 1 || source.j.p == 2) {
                        pendingChanges.Enqueue(source.j);
                    }
                }
            }
            // Returns false when the source is exhausted even if records are still queued. A
            // further call would hand those out with the current commitTime.
            return false;
        }

        /// <summary>
        /// Returns null unless the source is on a TransactionMarker and ValueHelper.Ch accepts the
        /// value read at source.d together with the record's entry at source.bbt. Next stores that
        /// null as commitTime.
        /// </summary>
        public string GetTransactionId() {
            if (source.K is TransactionMarker) {
                // Side effect: source.H keeps the value read here after the call returns.
                source.H = (string)source.k.GetValue(source.d);
                if (ValueHelper.Ch(source.H, (string)source.j.R[source.bbt])) {
                    string lsn = (string)source.k.GetValue(source.u);
                    return ParseCommitTime(lsn);
                }
            }
            return null;
        }

        /// <summary>
        /// Skips the length of "COMMIT " without checking that those characters are present, then
        /// collects text inside the first parenthesized group, starting after its first space. For
        /// "COMMIT 7 (at X Y)": '7' is ignored, '(' opens the group, 'a' and 't' are skipped, and
        /// the space turns capturing on. X, the space and Y then go to builder.RB, ')' turns
        /// capturing off and sets closed, and the final space sets result from builder.ToString().
        /// Without a ')' result stays null.
        /// </summary>
        private string ParseCommitTime(string p4) {
            string prefix = "COMMIT ";
            string result = null;
            bool inParens = false;
            bool capturing = false;
            bool closed = false;
            RequestBuilder builder = new RequestBuilder();
            try {
                // One position past the end is read as a virtual space, so result is still taken
                // when ')' is the last character. Input no longer than the prefix skips the loop
                // and returns null.
                for (int pos = prefix.Length; pos < p4.Length + 1; pos++) {
                    char ch = ((pos < p4.Length) ? p4[pos] : ' ');
                    if (ch == '(') {
                        // A '(' seen inside the group or while capturing leaves the flags
                        // unchanged.
                        if (!(inParens || capturing)) {
                            inParens = !inParens;
                        }
                    }
                    else if (ch == ')') {
                        // Each ')' flips all three flags, so a second ')' turns capturing back on
                        // and clears closed.
                        capturing = !capturing;
                        inParens = !inParens;
                        closed = !closed;
                    }
                    else if (ch == ' ' && closed) {
                        // Every space after the group reassigns result, so the builder's text at
                        // the last such space wins.
                        result = builder.ToString();
                    }
                    else if (inParens) {
                        if (capturing) {
                            builder.RB(ch);
                        }
                        // This check runs after the capture step, so the space that starts
                        // capturing is not itself passed to builder.RB.
                        if (ch == ' ' && !capturing) {
                            capturing = !capturing;
                        }
                    }
                }
                return result;
            }
            catch (Exception ex) {
                // Any failure, including a null input reaching p4.Length, is rethrown wrapped with
                // the raw value.
                throw new LoggingException("[TestDecoding]", "Failed to parse change time, raw value: " + p4, ex);
            }
        }

        /// <summary>
        /// Repositions the source only; current is left unchanged.
        /// </summary>
        public bool Absolute(int a) {
            return source.Absolute(a);
        }

        public void Close() {
            source.Close();
        }

        /// <summary>
        /// pkOnly adds start, operation and version columns; includeUpdateProps adds active, start,
        /// end, operation and version; otherwise active, start and end are added. pkOnly wins when
        /// both flags are set, and the array is cached, so later calls return the same one.
        /// </summary>
        public ColumnInfo[] GetMetadata() {
            if (columns == null) {
                ColumnInfo[] metadata = source.GetMetadata();
                // Catalog, schema and table of the first source column are reused for every added
                // column.
                string cat = metadata[0].GetCatalogName();
                string sch = metadata[0].GetSchemaName();
                string tbl = metadata[0].GetTableName();
                int columnCount;
                int ordinalCount;
                // The array holds metadata.Length + 2 or + 4 entries. The loops copy every source
                // column except the last, which leaves room for 3 or 5 added columns.
                if (pkOnly) {
                    columnCount = metadata.Length + 2;
                    ordinalCount = metadata.Length + 2;
                }
                else if (includeUpdateProps) {
                    columnCount = metadata.Length + 4;
                    ordinalCount = metadata.Length + 4;
                }
                else {
                    columnCount = metadata.Length + 2;
                    ordinalCount = metadata.Length + 2;
                }
                MetaInfo[] array = new MetaInfo[columnCount];
                sourceOrdinals = new int[ordinalCount];
                int maxOrdinal = metadata[0].GetOrdinal();
                if (pkOnly) {
                    // Source ordinals 0, 1, 2 give: the loop copies 0 and 1, maxOrdinal becomes 1,
                    // so start is 2, operation 3 and version 4 in an array of 5.
                    VersionOrdinal = columnCount - 1;
                    for (int i = 0; i < metadata.Length - 1; i++) {
                        // Copied columns keep their ordinal, type and description but are marked
                        // read-only and not key, searchable or auto-increment.
                        array[i] = new MetaInfo(metadata[i].GetOrdinal(), metadata[i].GetCatalogName(), metadata[i].GetSchemaName(), metadata[i].GetTableName(), metadata[i].GetTableName(), metadata[i].GetColumnName(), metadata[i].GetColumnName(), metadata[i].GetDataType(), metadata[i].GetBinaryDataType(), metadata[i].GetColumnSize(), metadata[i].GetPrecision(), metadata[i].GetScale(), isKeyColumn: false, isCaseSensitive: false, isAutoIncrement: false, isReadOnly: true, isHidden: false, isRevisionColumn: false, isSearchable: false, metadata[i].GetDescription(), metadata[i].GetReference(), InfoUtilities.GetExtraInfo(metadata[i]));
                        maxOrdinal = ((metadata[i].GetOrdinal() > maxOrdinal) ? metadata[i].GetOrdinal() : maxOrdinal);
                        // Stores the largest ordinal seen so far, which need not be this column's
                        // own; GetValue reads current.R at that index.
                        sourceOrdinals[i] = maxOrdinal;
                        if (ValueHelper.Ch(array[i].GetColumnName(), "xid")) {
                            // The version column's metadata ordinal becomes the position of a
                            // column ValueHelper.Ch matches with "xid". With no match it keeps the
                            // int array default of 0. GetValue reads the version from source.bbt,
                            // not from this entry.
                            sourceOrdinals[VersionOrdinal] = i;
                        }
                    }
                    StartOrdinal = maxOrdinal + 1;
                    // Added ordinals double as array indexes, so they fit the array when source
                    // ordinals run 0 to n-1.
                    sourceOrdinals[StartOrdinal] = maxOrdinal + 1;
                    OperationOrdinal = maxOrdinal + 2;
                    sourceOrdinals[OperationOrdinal] = maxOrdinal + 2;
                    array[StartOrdinal] = new MetaInfo(sourceOrdinals[StartOrdinal], cat, sch, tbl, tbl, "_cdatasync_start", "_cdatasync_start", 6, 0, 2, 0, 0, isKeyColumn: false, isCaseSensitive: false, isAutoIncrement: false, isReadOnly: true, isHidden: false, isRevisionColumn: false, isSearchable: false, null, null, null);
                    array[OperationOrdinal] = new MetaInfo(sourceOrdinals[OperationOrdinal], cat, sch, tbl, tbl, "_cdatasync_operation", "_cdatasync_operation", 16, 0, 100, 0, 0, isKeyColumn: false, isCaseSensitive: false, isAutoIncrement: false, isReadOnly: true, isHidden: false, isRevisionColumn: false, isSearchable: false, null, null, null);
                    array[VersionOrdinal] = new MetaInfo(sourceOrdinals[VersionOrdinal], cat, sch, tbl, tbl, "_cdatasync_version", "_cdatasync_version", 16, 0, 100, 0, 0, isKeyColumn: false, isCaseSensitive: false, isAutoIncrement: false, isReadOnly: true, isHidden: false, isRevisionColumn: false, isSearchable: false, null, null, null);
                    columns = array;
                }
                else if (includeUpdateProps) {
                    // Source ordinals 0, 1, 2 give an array of 7: active 2, start 3, end 4,
                    // operation 5, version 6.
                    VersionOrdinal = columnCount - 1;
                    for (int i = 0; i < metadata.Length - 1; i++) {
                        array[i] = new MetaInfo(metadata[i].GetOrdinal(), metadata[i].GetCatalogName(), metadata[i].GetSchemaName(), metadata[i].GetTableName(), metadata[i].GetTableName(), metadata[i].GetColumnName(), metadata[i].GetColumnName(), metadata[i].GetDataType(), metadata[i].GetBinaryDataType(), metadata[i].GetColumnSize(), metadata[i].GetPrecision(), metadata[i].GetScale(), isKeyColumn: false, isCaseSensitive: false, isAutoIncrement: false, isReadOnly: true, isHidden: false, isRevisionColumn: false, isSearchable: false, metadata[i].GetDescription(), metadata[i].GetReference(), InfoUtilities.GetExtraInfo(metadata[i]));
                        maxOrdinal = ((metadata[i].GetOrdinal() > maxOrdinal) ? metadata[i].GetOrdinal() : maxOrdinal);
                        sourceOrdinals[i] = maxOrdinal;
                        if (ValueHelper.Ch(array[i].GetColumnName(), "xid")) {
                            sourceOrdinals[VersionOrdinal] = i;
                        }
                    }
                    ActiveOrdinal = maxOrdinal + 1;
                    sourceOrdinals[ActiveOrdinal] = maxOrdinal + 1;
                    StartOrdinal = maxOrdinal + 2;
                    sourceOrdinals[StartOrdinal] = maxOrdinal + 2;
                    EndOrdinal = maxOrdinal + 3;
                    sourceOrdinals[EndOrdinal] = maxOrdinal + 3;
                    OperationOrdinal = maxOrdinal + 4;
                    sourceOrdinals[OperationOrdinal] = maxOrdinal + 4;
                    array[ActiveOrdinal] = new MetaInfo(sourceOrdinals[ActiveOrdinal], cat, sch, tbl, tbl, "_cdatasync_active", "_cdatasync_active", 3, 0, 5, 0, 0, isKeyColumn: false, isCaseSensitive: false, isAutoIncrement: false, isReadOnly: true, isHidden: false, isRevisionColumn: false, isSearchable: false, "", null, null);
                    array[StartOrdinal] = new MetaInfo(sourceOrdinals[StartOrdinal], cat, sch, tbl, tbl, "_cdatasync_start", "_cdatasync_start", 6, 0, 2, 0, 0, isKeyColumn: false, isCaseSensitive: false, isAutoIncrement: false, isReadOnly: true, isHidden: false, isRevisionColumn: false, isSearchable: false, null, null, null);
                    array[EndOrdinal] = new MetaInfo(sourceOrdinals[EndOrdinal], cat, sch, tbl, tbl, "_cdatasync_end", "_cdatasync_end", 6, 0, 2, 0, 0, isKeyColumn: false, isCaseSensitive: false, isAutoIncrement: false, isReadOnly: true, isHidden: false, isRevisionColumn: false, isSearchable: false, null, null, null);
                    array[OperationOrdinal] = new MetaInfo(sourceOrdinals[OperationOrdinal], cat, sch, tbl, tbl, "_cdatasync_operation", "_cdatasync_operation", 16, 0, 100, 0, 0, isKeyColumn: false, isCaseSensitive: false, isAutoIncrement: false, isReadOnly: true, isHidden: false, isRevisionColumn: false, isSearchable: false, null, null, null);
                    array[VersionOrdinal] = new MetaInfo(sourceOrdinals[VersionOrdinal], cat, sch, tbl, tbl, "_cdatasync_version", "_cdatasync_version", 16, 0, 100, 0, 0, isKeyColumn: false, isCaseSensitive: false, isAutoIncrement: false, isReadOnly: true, isHidden: false, isRevisionColumn: false, isSearchable: false, null, null, null);
                    columns = array;
                }
                else {
                    // This layout has no version or operation column, so those ordinals stay -1.
                    // Ordinals 0, 1, 2 give active 2, start 3 and end 4 in an array of 5.
                    for (int i = 0; i < metadata.Length - 1; i++) {
                        array[i] = new MetaInfo(metadata[i].GetOrdinal(), metadata[i].GetCatalogName(), metadata[i].GetSchemaName(), metadata[i].GetTableName(), metadata[i].GetTableName(), metadata[i].GetColumnName(), metadata[i].GetColumnName(), metadata[i].GetDataType(), metadata[i].GetBinaryDataType(), metadata[i].GetColumnSize(), metadata[i].GetPrecision(), metadata[i].GetScale(), isKeyColumn: false, isCaseSensitive: false, isAutoIncrement: false, isReadOnly: true, isHidden: false, isRevisionColumn: false, isSearchable: false, metadata[i].GetDescription(), metadata[i].GetReference(), InfoUtilities.GetExtraInfo(metadata[i]));
                        maxOrdinal = ((metadata[i].GetOrdinal() > maxOrdinal) ? metadata[i].GetOrdinal() : maxOrdinal);
                        sourceOrdinals[i] = maxOrdinal;
                    }
                    ActiveOrdinal = maxOrdinal + 1;
                    sourceOrdinals[ActiveOrdinal] = maxOrdinal + 1;
                    StartOrdinal = maxOrdinal + 2;
                    sourceOrdinals[StartOrdinal] = maxOrdinal + 2;
                    EndOrdinal = maxOrdinal + 3;
                    sourceOrdinals[EndOrdinal] = maxOrdinal + 3;
                    array[ActiveOrdinal] = new MetaInfo(sourceOrdinals[ActiveOrdinal], cat, sch, tbl, tbl, "_cdatasync_active", "_cdatasync_active", 3, 0, 5, 0, 0, isKeyColumn: false, isCaseSensitive: false, isAutoIncrement: false, isReadOnly: true, isHidden: false, isRevisionColumn: false, isSearchable: false, "", null, null);
                    array[StartOrdinal] = new MetaInfo(sourceOrdinals[StartOrdinal], cat, sch, tbl, tbl, "_cdatasync_start", "_cdatasync_start", 6, 0, 2, 0, 0, isKeyColumn: false, isCaseSensitive: false, isAutoIncrement: false, isReadOnly: true, isHidden: false, isRevisionColumn: false, isSearchable: false, null, null, null);
                    array[EndOrdinal] = new MetaInfo(sourceOrdinals[EndOrdinal], cat, sch, tbl, tbl, "_cdatasync_end", "_cdatasync_end", 6, 0, 2, 0, 0, isKeyColumn: false, isCaseSensitive: false, isAutoIncrement: false, isReadOnly: true, isHidden: false, isRevisionColumn: false, isSearchable: false, null, null, null);
                    columns = array;
                }
            }
            return columns;
        }

        /// <summary>
        /// GetMetadata must have run first, because the data type is looked up in columns.
        /// </summary>
        public object GetValue(int i) {
            return GetValue(i, columns[i].GetDataType());
        }

        /// <summary>
        /// Added columns are recognised by ordinal, in this order, before any lookup in the record.
        /// </summary>
        public object GetValue(int i, int type) {
            if (current == null) {
                return null;
            }
            if (i == ActiveOrdinal) {
                // The active value is the negation of the boolean at source.f in the record.
                return !(bool)current.R[source.f];
            }
            if (i == StartOrdinal) {
                // Converts the time Next stamped into current.l through source.bbu; when no commit
                // time was found, null is what gets converted.
                return source.bbu.GetValueAsRSBDateTime(current.l, null);
            }
            if (i == EndOrdinal) {
                return null;
            }
            // Any index equal to source.bbt returns the raw value there and bypasses the
            // conversions below.
            if (i == VersionOrdinal || i == source.bbt) {
                return current.R[source.bbt];
            }
            if (i == OperationOrdinal) {
                // Codes 0, 1 and 2 become "I", "U" and "D"; any other code yields null.
                int p = current.p;
                if (p == 0) {
                    return "I";
                }
                if (p == 2) {
                    return "D";
                }
                if (p == 1) {
                    return "U";
                }
                return null;
            }
            // Other columns are read through sourceOrdinals, and a null value is returned before
            // any conversion.
            object value = current.R[sourceOrdinals[i]];
            if (value == null) {
                return null;
            }
            // The type code picks a source.bbu conversion with a default of 0, 0.0, false or null;
            // for example, 10 goes through GetValueAsInt and is narrowed to short. Unlisted codes
            // return the raw value.
            switch (type) {
                case 10:
                    return (short)source.bbu.GetValueAsInt(value, 0);
                case 11:
                    return source.bbu.GetValueAsInt(value, 0);
                case 12:
                    return source.bbu.GetValueAsLong(value, 0L);
                case 7:
                case 21:
                    if (value is string) {
                        // For codes 7 and 21, string values pass through SourceResultSet.J before
                        // the decimal conversion.
                        value = SourceResultSet.J((string)value);
                    }
                    return source.bbu.GetValueAsDecimal(value, 0m);
                case 15:
                    return source.bbu.GetValueAsFloat(value, 0f);
                case 8:
                    return source.bbu.GetValueAsDouble(value, 0.0);
                case 16:
                    return source.bbu.GetValueAsString(value, null);
                case 17:
                    return source.bbu.nU(value, null);
                case 5:
                case 6:
                    return source.bbu.GetValueAsRSBDateTime(value, null);
                case 3:
                    return source.bbu.GetValueAsBoolean(value, false);
            }
            return value;
        }

        /// <summary>
        /// Stays 0 until GetMetadata has built columns.
        /// </summary>
        public int GetColumnCount() {
            if (columns != null) {
                return columns.Length;
            }
            return 0;
        }

        public int GetRowsAffected() {
            return source.GetRowsAffected();
        }

        /// <summary>
        /// Watchers are registered on the source, not on this wrapper.
        /// </summary>
        public void AddNextPageWatcher(INextPageWatcher pagingResultHandler) {
            source.AddNextPageWatcher(pagingResultHandler);
        }
    }
    /// <summary>
    /// Plain holder of connection settings; nothing in this file reads it.
    /// </summary>
    internal class ConnectionOptions {
        public string Server;

        public string Database;

        public string UserName;

        public string Password;
    }
}
