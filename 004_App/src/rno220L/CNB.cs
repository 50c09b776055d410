/*
 * Combines two query parts into one forward stream of rows that keeps the top part's column
 * layout, and rejects EXCEPT and INTERSECT. D runs the top part and either runs the bottom part at
 * once or defers it. Oj merges both metadata sets, pA rewinds the bottom part, and Og returns the
 * top rows before the bottom rows, whose values are converted to the top column types. For UNION,
 * Og drops repeated rows through seenRows, while a recursive statement defers the bottom part and
 * runs it against RecursionResults, which pV fills with the rows produced so far.
 */
using System;
using System.Collections;
using System.Collections.Generic;

using EvdeFen.Sql;

namespace rno220L {
	internal class CNB : CCd, CEK, CCw, CCj {

		private IResultSet			topResults;
		private IResultSet			bottomResults;
		private SqlQueryStatement	topQuery;
		private SqlQueryStatement	bottomQuery;
		/// <summary>
		/// Rows already emitted for UNION, keyed by hash, with a colliding row moved to the next
		/// free key; it stays null for other union types, so Og does not filter them.
		/// </summary>
		private Dictionary<int, CFj>	seenRows;
		private ColumnInfo[]		topMetadata;
		private ColumnInfo[]		bottomMetadata;
		/// <summary>
		/// True while the bottom results are rewound and not yet exhausted; NextRow reads bottom
		/// rows only in this state.
		/// </summary>
		private bool				bottomPositioned = false;
		private Tu			converter;
		/// <summary>
		/// When true, NextRow runs the bottom part the first time the top part runs out, then
		/// clears the flag so the bottom part runs once.
		/// </summary>
		private bool				bottomDeferred;
		/// <summary>
		/// The row given to D, reused as the input row when the deferred bottom part runs.
		/// </summary>
		private CFj			rowBuffer;
		private CYY				queryContext;
		private String				cteName;
		private bool				recursiveQuery;
		/// <summary>
		/// Set only with recursion, so the top part is not read again once it has run out, and Bs
		/// is called once.
		/// </summary>
		private bool				topDone;
		private CER			recursion = null;

		/// <summary>
		/// Maps each lower-cased alias, and each bare name that no alias uses, to the merged
		/// columns; MergeMetadata fills it and qz hands it to the context.
		/// </summary>
		private CYK<string, YaZ<ColumnInfo>> columnsByName = new CYK<string, YaZ<ColumnInfo>>();

		internal CNB(IDataAccess access, Cuw context, SqlSelectUnionStatement statement,
				JoinType joinType, CFB options) :
				base(access, context, statement.GetLeft().GetTable(), joinType, options) {
			UnionType unionType = statement.GetUnionType();
			if (unionType == UnionType.EXCEPT ||
					unionType == UnionType.INTERSECT) {
				throw new Exception(unionType + " is not supported.");
			}

			if (unionType == UnionType.UNION) {
				seenRows = new Dictionary<int, CFj>();
			}

			if (statement is CNC) {
				this.cteName = ((CNC)statement).M();
				recursiveQuery = ((CNC)statement).d();
			}

			topQuery = statement.GetLeft();
			bottomQuery = statement.GetRight();
			converter = context.EK().WO();
		}

		protected override void pB(IResultSet results) {
			base.pB(results);
			if (bottomResults != null) {
				bottomResults.Close();
			}
		}

		private bool HasRecursion() {
			return recursion != null;
		}

		/// <summary>
		/// Runs one part through U and reports to CuK.N in the finally block with either the error,
		/// which is rethrown, or the results. With a recursion source and a CTE name, the source is
		/// first registered under that name through Op when the data statement is a CuP.
		/// </summary>
		private IResultSet ExecutePart(CER recursionSource, SqlQueryStatement query, CYY context, CFj row,
				int mode, String part) {
			if (recursionSource != null && this.cteName != null) {
				IDataStatement statement = context.pR().VX();
				if (statement is CuP) {
					((CuP)statement).Op(this.cteName, recursionSource);
				}
			}

			Exception error = null;
			IResultSet results = null;
			try {
				if (CuK.brx) {
					CuK.r("*** Executing " + part + " union query " +
						(mode == 2 ? "(Schema only) " : "") +
						"*** ");
				}

				results = U(query, row, mode, context);
			}
			catch (Exception e) {
				error = e;
				throw;
			}
			finally {
				CuK.N(error, results);
			}

			return results;
		}

		protected override IResultSet D(CYY context, SqlTable table, ColumnInfo[] columns,
				CFj row, int mode) {
			rowBuffer = row;
			this.queryContext = context;

			topResults = ExecutePart(null, topQuery, context, row, mode, "top");

			// Mode 2 is logged as schema only. When mm.v(mode) holds and both parts read tables
			// whose names match with case ignored, the bottom part runs in mode 2. Otherwise,
			// unless mm.C(mode), an active L() setting makes it run in mode 2 now and again later
			// in NextRow.
			if (mm.v(mode)) {
				SqlTable topTable = topQuery.GetTable();
				SqlTable bottomTable = this.bottomQuery.GetTable();
				if (CNT.v(topTable.GetName(), bottomTable.GetName())) {
					mode = 2;
				}
			}
			else if (!mm.C(mode) && context.pR().Vu().L()) {
				bottomDeferred = true;
				mode = 2;
			}

			// A recursive query does not run the bottom part here; the recursion source takes
			// MaximumRecursion from the settings, or 100 when absent, and EA makes HasRecursion
			// true.
			if (recursiveQuery) {
				bottomDeferred = true;
				int maxRecursion = this.queryContext.pR().VD().qW("MaximumRecursion", 100);
				EA(new RecursionResults(maxRecursion));
			} else {
				bottomResults = ExecutePart(null, this.bottomQuery, context, row, mode, "bottom");
			}

			return topResults;
		}

		protected override ColumnInfo[] Oj(IResultSet results, CYY context) {
			topMetadata = topResults.GetMetadata();
			// The recursive bottom part has not run yet, so it takes the top metadata.
			bottomMetadata = HasRecursion() ? topMetadata : bottomResults.GetMetadata();
			MergeMetadata();

			if (HasRecursion()) {
				// RecursionResults needs these columns for GetColumnCount before NextRow reads
				// from it.
				recursion.Eh(topMetadata);
			}

			return topMetadata;
		}

		/// <summary>
		/// Pairs the columns of both parts by position and keeps the top column, copying it only
		/// when its size must grow, then builds the name lookup.
		/// </summary>
		private void MergeMetadata() {

			if (topMetadata.Length != bottomMetadata.Length) {
				String message = "Queries combined using a UNION must have an equal number of items in their target lists. Top query items: {0}. Bottom query items: {1}";
				throw new Exception(String.Format(message, topMetadata.Length, bottomMetadata.Length));
			}

			CYK<String, YaZ<ColumnInfo>> namesOnly = new CYK<String, YaZ<ColumnInfo>>();

			for (int i = 0; i < topMetadata.Length; i++) {
				ColumnInfo topColumn = topMetadata[i];
				ColumnInfo bottomColumn = bottomMetadata[i];
				ColumnInfo column = topColumn;

				int topSize = topColumn.GetColumnSize();
				int bottomSize = bottomColumn.GetColumnSize();
				// A negative size stays as it is on the top side but is taken over from the bottom
				// side. Example: top 10 with bottom 20 gives 20, top 10 with bottom -1 gives -1,
				// and top -1 with bottom 20 stays -1.
				if (topSize >= 0 && (topSize < bottomSize || bottomSize < 0)) {
					topSize = bottomSize;
					column = new MetaInfo(column.GetOrdinal(), column.GetCatalogName(),
						column.GetSchemaName(), column.GetTableName(),
						column.GetTableAlias(), column.GetColumnName(),
						column.GetColumnAlias(), column.GetDataType(),
						0, // We are not storing binary data type.
						topSize, // Use the bottom query's size
						column.GetPrecision(), column.GetScale(),
						column.GetIsDbGenerated(), column.GetIsOwnedByDB(),
						column.GetIsHidden(), column.GetIsNullable(),
						column.GetIsReadonly(), column.GetIsKey(),
						column.GetIsAutoIncrement(), column.GetDescription(),
						column.GetReference(), InfoUtilities.CloneExtraInfo(column));
				}

				String columnName = column.GetColumnName();
				String columnAlias = column.GetColumnAlias();

				// An empty column alias falls back to the column name.
				if (CNT.C(columnAlias)) {
					columnAlias = columnName;
				}

				columnAlias = columnAlias.ToLower();
				columnName = columnName.ToLower();

				AddColumn(columnsByName, columnAlias, column, true);
				if (!CNT.v(columnName, columnAlias)) {
					AddColumn(namesOnly, columnName, column, false);
				}
			}

			// Bare names are added last and only where no alias already uses the key, so aliases
			// win. Example: column A named and aliased id, and column B named id but aliased x,
			// leave id mapped to A alone.
			foreach (String name in namesOnly.P()) {
				if (!columnsByName.ContainsKey(name)) {
					columnsByName.y(name, namesOnly.w(name));
				}
			}
		}

		/// <summary>
		/// With allowMultiple false, an existing key keeps its first column. Otherwise a column is
		/// skipped when a column already under the key has the same name and alias, case ignored.
		/// </summary>
		private void AddColumn(CYK<String, YaZ<ColumnInfo>> map, String key,
				ColumnInfo column, bool allowMultiple) {
			YaZ<ColumnInfo> columns;
			if (map.ContainsKey(key)) {
				if (!allowMultiple) {
					return;
				}

				columns = map.w(key);
				foreach (ColumnInfo existing in columns) {
					if (CNT.v(existing.GetColumnName(), column.GetColumnName()) &&
							CNT.v(existing.GetColumnAlias(), column.GetColumnAlias())) {
						return;
					}
				}
			}
			else {
				columns = new YaZ<ColumnInfo>();
				map.y(key, columns);
			}

			columns.Add(column);
		}

		protected override void qz(SqlTable table, CYY context, ColumnInfo[] columns) {
			YaZ<SqlTable> tables = new YaZ<SqlTable>();
			tables.Add(table);
			context.g(false, false, tables, columnsByName, columns, 0);
		}

		private void RewindBottom() {
			bottomResults.Absolute(Chd.btl);
			bottomPositioned = true;
		}

		protected override void pA(IResultSet results) {
			base.pA(results);

			// A deferred bottom part has no results yet; NextRow runs and rewinds it later.
			if (!bottomDeferred) {
				RewindBottom();
			}

			// Clearing restarts duplicate filtering for the new pass.
			if (seenRows != null) {
				seenRows.Clear();
			}
		}

		private CFj NextRow(IResultSet results, CFj row) {
			CFj topRow;
			if (!topDone) {
				topRow = base.Og(results, row);
				if (topRow != null) {
					return topRow;
				}

				if (HasRecursion()) {
					topDone = true;
					recursion.Bs();
				}
			}

			// Without positioned bottom results and without a pending deferred run, the union has
			// no more rows.
			if (!this.bottomPositioned) {
				if (!bottomDeferred) {
					return null;
				}

				// The deferred or recursive bottom part runs here with the mode from Vn() and with
				// the recursion source, if there is one.
				int mode = this.queryContext.pR().Vn();
				bottomResults = ExecutePart(recursion, bottomQuery, this.queryContext, rowBuffer, mode, HasRecursion() ? "recursive" : "bottom");
				RewindBottom();
				bottomDeferred = false;
			}

			// At the end of the bottom results the flag is reset, so later calls return null until
			// pA rewinds.
			if (!bottomResults.Next()) {
				bottomPositioned = false;
				return null;
			}

			int count = bottomResults.GetColumnCount();
			// Each bottom value is converted to the top column's type and tagged with that type,
			// so rows from both parts share one layout.
			for (int i = 0; i < count; i++) {
				row.Iq(new CFC(ConvertValue(i, bottomResults.GetValue(i)), topMetadata[i].GetDataType(), Q()));
			}

			return row;
		}

		protected override CFj Og(IResultSet results, CFj row) {
			CFj found;
			int hash;
			do {
				row.Clear();
				found = NextRow(results, row);
				if (found == null || seenRows == null) {
					return found;
				}

				hash = HashRow(found);
				// A hash already taken by a row with other values moves on to the next one, so two
				// distinct rows with equal hashes are both kept.
				while (seenRows.ContainsKey(hash) && !SameValues(seenRows[hash], found)) {
					hash++;
				}
			}
			while (seenRows.ContainsKey(hash));

			// Stores found.pE() rather than found, since found can be the shared row that
			// row.Clear() empties on the next call.
			seenRows.Add(hash, found.pE());
			return found;
		}

		/// <summary>
		/// Whether two rows hold the same values, compared value by value.
		/// </summary>
		private bool SameValues(CFj row, CFj other) {
			for (int i = 0; i < topMetadata.Length; i++) {
				if (row.jh(i).sV(other.jh(i), queryContext.pR()) != 0) {
					return false;
				}
			}

			return true;
		}

		private object ConvertValue(int index, object value) {
			if (topMetadata[index].GetDataType() == bottomMetadata[index].GetDataType()) {
				return value;
			}

			return converter.w(converter.Ns(value), topMetadata[index].GetDataType(),
				topMetadata[index].GetScale());
		}

		/// <summary>
		/// Probing in Og starts at this value, so a row is caught as a repeat only when its
		/// GetHashCode matches that of the equal row.
		/// </summary>
		private int HashRow(CFj row) {
			int rHashCode = row.GetHashCode();
			return rHashCode;
		}

		public void EA(CER source) {
			recursion = source;
		}

		protected override void OI(IResultSet results, INextPageWatcher watcher) {
			results.AddNextPageWatcher(watcher);
			if (bottomResults != null) {
				bottomResults.AddNextPageWatcher(watcher);
			}
		}

		/// <summary>
		/// With recursion, the rows just produced are queued in RecursionResults, and reading goes
		/// on while rows came back, f() holds or the queue is empty. Without recursion, or with
		/// null rows, it returns true.
		/// </summary>
		protected override bool pV(YaZ<CFj> rows) {
			if (!HasRecursion() || rows == null) {
				return true;
			}

			recursion.EX(rows);

			bool more = rows.gm() > 0 || f() || recursion.BW();
			return more;

		}

		protected override bool ET() {
			return !HasRecursion();
		}

		/// <summary>
		/// Queue-backed results for the recursive part. EX queues rows and counts them as pending,
		/// Next takes them in order, and Advance counts the rows of each level so the level can be
		/// checked against the limit.
		/// </summary>
		private sealed class RecursionResults : CER, IResultSet {
			private CFj current = null;
			private ColumnInfo[] metadata;
			private int pendingCount = 0;
			private int remaining;
			private bool anchorDone = false;
			private int maxRecursion;
			private RowQueue queue = new RowQueue();
			private int level = 0;

			public RecursionResults(int maxRecursion) {
				this.maxRecursion = maxRecursion;
			}

			/// <summary>
			/// After Bs the next take loads the pending count as the level size; later takes count
			/// it down, and the take that reaches zero raises the level and loads the count queued
			/// since then. Example: with 3 rows pending at Bs, the first take sets 3, the next two
			/// leave 2 and 1, and the fourth reaches 0 and moves to level 1.
			/// </summary>
			private void Advance() {
				if (anchorDone) {
					remaining = pendingCount;
					pendingCount = 0;
					anchorDone = false;
				} else {
					remaining--;
					if (remaining > 0) {
						return;
					}

					level++;
					if (level >= maxRecursion) {
						throw new Exception("The maximum recursion " + maxRecursion +
							" has been exhausted before statement completion.");
					}

					remaining = pendingCount;
					pendingCount = 0;
				}
			}

			public void Eh(ColumnInfo[] columns) {
				metadata = columns;
			}

			public void EX(YaZ<CFj> rows) {
				foreach (CFj row in rows) {
					queue.Add(row);
				}

				pendingCount += rows.gm();
			}

			public void Bs() {
				anchorDone = true;
			}

			public bool BW() {
				bool empty = queue.Count() == 0;
				return empty;
			}

			public bool Previous() {
				bool r = false;
				return r;
			}

			public bool Next() {
				current = null;
				if (queue.Count() > 0) {
					current = queue.Take();
					Advance();
				}

				bool r = current != null;
				return r;
			}

			/// <summary>
			/// Ignores the position: it clears the current row and only reports whether rows are
			/// still queued.
			/// </summary>
			public bool Absolute(int position) {
				current = null;
				bool r = queue.Count() > 0;
				return r;
			}

			public void Close() {

			}

			public ColumnInfo[] GetMetadata() {
				ColumnInfo[] r = metadata;
				return r;
			}

			public object GetValue(int index) {
				// Null until Next has taken a row, and null again after Next finds the queue
				// empty.
				object r = current == null ? null : current.jh(index).Ij();
				return r;
			}

			public object GetValue(int index, int option) {
				object r = GetValue(index);
				return r;
			}

			public int GetColumnCount() {
				int r = metadata.Length;
				return r;
			}

			public int GetRowsAffected() {
				int r = queue.Count();
				return r;
			}

			public void AddNextPageWatcher(INextPageWatcher watcher) {

			}

			private sealed class RowQueue {
				public int Count() {
					int rCount = rows.Count;
					return rCount;
				}

				public void Add(CFj row) {
					rows.Enqueue(row);
				}

				public CFj Take() {
					CFj r = rows.Dequeue();
					return r;
				}

				private Queue<CFj> rows = new Queue<CFj>();
			}
		}
	}
}
