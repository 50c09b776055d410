/*
 * Runs a list of query statements in batches and presents all their rows as one forward-only
 * result set. The constructor groups the statements into a linked chain of ResultSlice objects.
 * When metadata is required, it runs the first query of a slice early to get the column layout.
 * Absolute(-1) fetches the first slice. Next reads that slice's rows and, when they run out,
 * clears it, passes its key mask and metadata on, and fetches the next slice. Every slice adds its
 * rows to one shared DjY row store. When the key mask is set, rows go in through that mask, and a
 * null row from the store is skipped.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using CData.Sql;

namespace App.Channels {
    internal sealed class SlicedResultSet : IResultSet {
        /// <summary>
        /// These static settings are shared by every instance. When directExecution is off,
        /// UseDirectExecution chooses engine.GL instead of pushing the query to dataAccess.
        /// WaitUnitMs is the number of milliseconds in one wait unit used by FetchQueue.
        /// </summary>
        public static bool UseDirectExecution = false;
        public static int WaitUnitMs = 1000;

        private ResultSlice first;
        private ResultSlice current;
        private ColumnInfo[] metadata;
        private DjY rows;

        public SlicedResultSet(ItemList<SqlQueryStatement> statements, IDataAccess dataAccess, Duw engine, int queryOption, Dhq context, bool directExecution, bool requireMetadata) {
            rows = new DjY(context.mE());
            this.first = null;
            var offset = 0;
            // Only this first slice is built with needsKeyMask true. Later slices receive the mask
            // through PropagateToNext.
            var slice = new ResultSlice(dataAccess, engine, queryOption, context, offset, directExecution, true);

            using (var enumerator = statements.e()) {
                while (enumerator.MoveNext()) {
                    SqlQueryStatement statement = enumerator.Current;

                    // Trace for statements A, B, C with the limit at 10, where A gives metadata. A
                    // is added to the first slice, which then becomes first. B meets slice ==
                    // first, so a new linked slice starts with B. C joins that slice. The slice
                    // used for first therefore always holds exactly one query.
                    if (slice == first || !slice.TryAddQuery(statement)) {
                        offset += slice.GetQueryCount();
                        slice = slice.SetNext(new ResultSlice(dataAccess, engine, queryOption, context, offset, directExecution, false));
                        slice.TryAddQuery(statement);
                    } else {
                        if (first != null) {
                            // Once first is fixed, a statement that fits simply stays in the
                            // current slice.
                            continue;
                        }
                        if (requireMetadata) {
                            this.metadata = slice.InitializeMetadata();
                            if (metadata != null) {
                                first = slice;
                            } else {
                                // A slice whose first query gave no metadata is dropped rather
                                // than linked, and the next statement starts a fresh unlinked
                                // slice. The offset still advances so that logged query indexes
                                // keep counting across the whole list. If every attempt fails,
                                // first and metadata stay null.
                                offset += slice.GetQueryCount();
                                slice = new ResultSlice(dataAccess, engine, queryOption, context, offset, directExecution, false);
                            }
                        } else {
                            first = slice;
                        }
                    }
                }
            }
        }

        public bool Previous() {
            bool result;
            result = false;
            return result;
        }

        public bool Next() {
            // AdvanceSlice returns true even when the new slice fetched no rows, so the loop keeps
            // moving through empty slices until a row is found or the chain ends.
            while (current != null) {
                if (current.MoveNextRow()) {
                    return true;
                }
                if (!AdvanceSlice()) {
                    return false;
                }
            }
            return false;
        }

        /// <summary>
        /// Only -1, meaning restart from before the first row, is supported. It refetches the first
        /// slice.
        /// </summary>
        public bool Absolute(int position) {
            bool result;
            if (position == -1) {
                result = StartSlices();
            } else {
                result = false;
            }
            return result;
        }

        /// <summary>
        /// The shared row store is cleared, and every linked slice drops its collected rows. Query
        /// results are already closed when their rows are collected.
        /// </summary>
        public void Close() {
            this.rows.Clear();
            var slice = this.first;
            while (slice != null) {
                slice.ReleaseResults();
                slice = slice.GetNext();
            }
        }

        public ColumnInfo[] GetMetadata() {
            var columns = metadata;
            return columns;
        }

        public object GetValue(int index) {
            var value = current.GetCellValue(index);
            return value;
        }

        /// <summary>
        /// row is an index into the current slice's collected rows, not a position across all
        /// slices.
        /// </summary>
        public object GetValue(int index, int row) {
            var value = current.GetCellValueAt(index, row);
            return value;
        }

        public int GetColumnCount() {
            var count = metadata == null ? 0 : metadata.Length;
            return count;
        }

        public int GetRowsAffected() {
            var affected = 0;
            var slice = this.first;
            while (slice != null) {
                affected = slice.CountResults();
                slice = slice.GetNext();
            }
            var result = affected;
            return result;
        }

		/// <summary>
		/// The watcher is stored on each linked slice. Each slice later attaches it to every query
		/// result it collects from.
		/// </summary>
		public void AddNextPageWatcher(INextPageWatcher watcher) {
			var slice = this.first;
			while (slice != null) {
				slice.SetPageWatcher(watcher);
				slice = slice.GetNext();
			}
		}

        public bool StartSlices() {
            current = this.first;
            // Start always returns true, so this reports only whether a first slice exists.
            bool started = this.first != null && this.first.Start(rows);
            return started;
        }

        public bool AdvanceSlice() {
            // The current slice's rows are freed before moving on. PropagateToNext gives the next
            // slice the same key mask and metadata, so it skips key detection and its log lines.
            current.ClearResults();
            current = current.PropagateToNext();
            bool started = current != null && current.Start(rows);
            return started;
        }

        private sealed class ResultSlice {
            private IResultSet pendingResult;
            private Duw engine;
            private IDataAccess dataAccess;
            private int queryOption;
            private Dhq context;
            private ColumnInfo[] metadata;
            private ResultSlice next;
            private INextPageWatcher pageWatcher;
            private bool directExecution;
            /// <summary>
            /// Read once per slice from the "ThrowsKeyNotFound" catalog property, with false as the
            /// default.
            /// </summary>
            private bool throwsKeyNotFound;
            private bool asynchronous;
            private int sliceOffset;
            private ItemList<SqlQueryStatement> queries = new ItemList<SqlQueryStatement>();
            private ItemList<DsG> results = new ItemList<DsG>();
            /// <summary>
            /// Set when a fetch ran and produced no rows, so FetchAll does not run the same queries
            /// again on a later Start.
            /// </summary>
            private bool emptyFetch = false;
            private int[] keyMask = null;
            private bool needsKeyMask = false;
            private int rowIndex = -1;
            /// <summary>
            /// The settings can replace this limit. A value of zero or less means TryAddQuery never
            /// reports the slice as full.
            /// </summary>
            private int maxQueries = 10;

            public ResultSlice(IDataAccess dataAccess, Duw engine, int queryOption, Dhq context, int sliceOffset, bool directExecution, bool needsKeyMask) {
                this.engine = engine;
                this.dataAccess = dataAccess;
                this.queryOption = queryOption;
                this.context = context;
                this.directExecution = directExecution;
                this.needsKeyMask = needsKeyMask;
                this.sliceOffset = sliceOffset;
                Dun settings = this.engine.dS();
                if (settings != null) {
                    asynchronous = settings.Y();
                    maxQueries = settings.i();
                }
                throwsKeyNotFound = this.engine.Lz().AE("ThrowsKeyNotFound", false);
                next = null;
            }

            /// <summary>
            /// Runs at most once per slice. It marks the key columns in the result, then counts the
            /// key columns the catalog lists for each table in the join chain that has no join of
            /// its own. The mask is kept only if both counts match. For example, a single table
            /// keyed on id, queried with id selected, gives 1 and 1, so the mask is kept. Without
            /// id selected, the result has no key columns and the mask is null.
            /// </summary>
            private void ComputeKeyMask(SqlQueryStatement statement, ColumnInfo[] columns) {
                if (needsKeyMask) {
                    keyMask = new int[columns.Length];
                    int keyCount = 0;
                    for (int i = 0; i < columns.Length; i++) {
                        if (columns[i].GetIsKey()) {
                            keyMask[i] = 1;
                            keyCount++;
                        }
                    }

                    if (keyCount > 0) {
                        int tableKeyCount = 0;
                        var table = statement.GetTable();
                        var catalog = engine.Lz();
                        while (table != null) {
                            if (!table.HasJoin()) {
                                var tableColumns = catalog.GetColumns(table.GetCatalog(), table.GetSchema(), table.GetName());
                                foreach (var column in tableColumns) {
                                    if (column.GetIsKey()) {
                                        ++tableKeyCount;
                                    }
                                }
                            }
                            table = table.HasJoin() ? (table.GetJoin().GetTable()) : null;
                        }

                        if (keyCount != tableKeyCount) {
                            keyMask = null;
                        }
                    } else {
                        this.keyMask = null;
                    }

                    this.needsKeyMask = false;
                }
            }

            /// <summary>
            /// The logged index is offset by sliceOffset, so query 2 of a slice starting at 10 is
            /// logged as 12. There are three execution paths: the engine directly, engine.GL, or
            /// the driver through dataAccess. The finally block logs both the error and the result,
            /// including on the null return.
            /// </summary>
            private IResultSet ExecuteSlice(SqlQueryStatement statement, int index) {
                Dui query = engine.An(context.mE().dT(), new SqlParser(statement), null, context.mE().dH());
                IResultSet result = null;
                Exception error = null;
                DcZ log = ReplicationDataAccess.D(query);
                try {
                    log.GR(query, "Slice execution", index + sliceOffset);
                    if (this.directExecution) {
                        result = engine.ExecuteQuery(query, query.GetQueryParameters(), queryOption);
                    } else {
                        result = SlicedResultSet.UseDirectExecution ? engine.GL(query, queryOption, false) : this.PushToDriver(query);
                    }
                } catch (LoggingException ex) {
                    // A failure that ValueHelper.wQ matches to xAA is swallowed when
                    // ThrowsKeyNotFound is off. The null result then counts as a query with no
                    // rows.
                    if (ValueHelper.wQ(ex, typeof(xAA)) && !this.throwsKeyNotFound) {
                        return null;
                    }
                    error = ex;
                    throw;
                } catch (Exception ex) {
                    error = ex;
                    throw;
                } finally {
                    log.yB(error, result);
                }
                return result;
            }

            /// <summary>
            /// A slice takes its metadata from the first non-null result it sees, unless metadata
            /// was already passed on from the previous slice. The result is closed in every case,
            /// including when reading rows throws.
            /// </summary>
            private void CollectRows(SqlQueryStatement statement, IResultSet result, DjY rows) {
				try {
					if (result == null) {
						return;
					}

					result.AddNextPageWatcher(pageWatcher);
					if (metadata == null) {
						metadata = result.GetMetadata();
						ComputeKeyMask(statement, metadata);
						DcZ log = ReplicationDataAccess.D(context.mE().dT());
						// Key grouping is logged unless the log is a DRx. For key columns id and
						// region, the message lists "id|region".
						if (!(log is DRx)) {
							if (this.keyMask != null) {
								var keys = new RequestBuilder();
								for (int i = 0; i < metadata.Length; i++) {
									if (metadata[i].GetIsKey()) {
										if (keys.w() > 0) {
											keys.RB("|");
										}
										keys.RB(metadata[i].GetColumnName());
									}
								}

								log.yz("Sliced result set will be grouped by key value: " + keys, DRs.V);
							} else {
								log.yz("Sliced result set will be fully united [unknown key value to group by]", DRs.BL);
							}
						}
					}

					while (result.Next()) {
						DsG row;
						if (this.keyMask != null) {
							row = rows.Y(result, keyMask);
							if (row == null) {
								continue;
							}
						} else {
							row = rows.l(result);
						}
						this.results.Add(row);
					}
				} finally {
					if (result != null) {
						result.Close();
					}
				}
            }

			private void FetchSequentially(DjY rows) {
				int index = 0;
				while (index < queries.Wd()) {
					SqlQueryStatement statement = queries.Kn(index);
					IResultSet result = this.ExecuteSlice(statement, index);
					this.CollectRows(statement, result, rows);
					index++;
				}
			}

            /// <summary>
            /// One thread is started per query. Tasks are collected in completion order, so rows
            /// are added in the order the queries finish, not the order of the list. Failed tasks
            /// do not stop the loop. Rows from successful queries are still collected, and then all
            /// error messages are thrown together, one per line.
            /// </summary>
            private void FetchAsynchronously(DjY rows) {
                FetchQueue queue = new FetchQueue();
                for (int index = 0; index < queries.Wd(); index++) {
                    queue.StartTask(new SliceFetchTask(index, queries.Kn(index), this));
                }

                ItemList<Exception> errors = null;
                while (true) {
                    try {
                        SliceFetchTask task = queue.TakeTask();
                        if (task == null) {
                            break;
                        }

                        if (task.GetError() != null) {
                            throw task.GetError();
                        }

                        CollectRows(task.GetQuery(), task.GetResult(), rows);
                    } catch (Exception e) {
                        if (errors == null) {
                            errors = new ItemList<Exception>();
                        }
                        errors.Add(e);
                    }
                }

                if (errors != null) {
                    var message = new RequestBuilder();
                    using (var enumerator = errors.e()) {
                        while (enumerator.MoveNext()) {
                            Exception error = enumerator.Current;
                            String text = error.Message;
                            message.RB(text == null ? error.ToString() : text).RB("\n");
                        }
                    }
                    throw new Exception(message.ToString());
                }
            }

            private void FetchAll(DjY rows) {
                // Read as pendingResult != null || (no collected rows && !emptyFetch). A slice
                // that still holds rows is not fetched again. A slice whose last fetch was empty
                // is fetched again only when a pending result is waiting.
                if (pendingResult != null || results.Wd() <= 0 && !emptyFetch) {
                    DcZ log = ReplicationDataAccess.D(context.mE().dT());
                    log.yz("Slicing a bunch of queries " + (asynchronous ? "asynchronously" : "synchronously"), DRs.V);
                    if (pendingResult != null) {
                        try {
                            // Only query 0 is collected from the early result. This covers the
                            // whole slice because the slice that ran InitializeMetadata holds that
                            // single query.
                            this.CollectRows(queries.Kn(0), pendingResult, rows);
                        } finally {
                            pendingResult.Close();
                            pendingResult = null;
                        }
                    } else if (asynchronous) {
                        this.FetchAsynchronously(rows);
                    } else {
                        FetchSequentially(rows);
                    }
                    emptyFetch = this.results.Wd() == 0;
                }
            }

            private IResultSet PushToDriver(Dui query) {
                DcZ log = ReplicationDataAccess.D(context.mE().dT());
                log.yz("Pushing slice query to the driver", DRs.cbu);
                log.dm(query);
                var result = dataAccess.ExecuteQuery(query, query.GetQueryParameters(), queryOption);
                return result;
            }

            /// <summary>
            /// Runs query 0 and keeps its result open as pendingResult, so FetchAll reads its rows
            /// instead of running the query again. It returns null when the execution was swallowed
            /// and returned null.
            /// </summary>
            public ColumnInfo[] InitializeMetadata() {
                DcZ log = ReplicationDataAccess.D(context.mE().dT());
                log.yz("Initializing metadata for the slices", DRs.cbu);
                this.pendingResult = this.ExecuteSlice(queries.Kn(0), 0);
                var columns = pendingResult == null ? null : pendingResult.GetMetadata();
                return columns;
            }

            public void ClearResults() {
                this.results.Clear();
            }

            public ResultSlice SetNext(ResultSlice slice) {
                next = slice;
                ResultSlice result = next;
                return result;
            }

            public ResultSlice GetNext() {
                var result = next;
                return result;
            }

            public int GetQueryCount() {
                var count = queries.Wd();
                return count;
            }

            public bool TryAddQuery(SqlQueryStatement statement) {
                bool added;
                var full = maxQueries > 0 && queries.Wd() >= maxQueries;
                if (!full) {
                    queries.Add(statement);
                    added = true;
                } else {
                    added = false;
                }
                return added;
            }

            /// <summary>
            /// Any needed fetch runs before rowIndex is reset to -1, so the first MoveNextRow lands
            /// on row 0. This method always returns true.
            /// </summary>
            public bool Start(DjY rows) {
                this.FetchAll(rows);
                rowIndex = -1;
                bool started = true;
                return started;
            }

            public bool MoveNextRow() {
                var nextIndex = rowIndex + 1;
                bool moved;
                var atEnd = nextIndex >= this.results.Wd();
                if (!atEnd) {
                    rowIndex++;
                    moved = true;
                } else {
                    moved = false;
                }
                return moved;
            }

            public void ReleaseResults() {
                ClearResults();
            }

            public void SetPageWatcher(INextPageWatcher watcher) {
                pageWatcher = watcher;
            }

            public object GetCellValue(int index) {
                // rowIndex is -1 before the first MoveNextRow, which GetCellValueAt does not catch.
                return GetCellValueAt(index, rowIndex);
            }

            public object GetCellValueAt(int index, int row) {
                object value;
                // Only the upper bound is checked here. A row at or past the number of collected
                // rows gives null.
                var outOfRange = row >= this.results.Wd();
                if (!outOfRange) {
                    value = this.results.Kn(row).Kn(index).Wp();
                } else {
                    value = null;
                }
                return value;
            }

            public int CountResults() {
                var count = this.results.Wd();
                return count;
            }

            /// <summary>
            /// The next slice inherits this slice's key mask and metadata, so rows from later
            /// slices are keyed and laid out the same way.
            /// </summary>
            public ResultSlice PropagateToNext() {
                if (next != null) {
                    next.keyMask = this.keyMask;
                    next.metadata = metadata;
                }
                var result = next;
                return result;
            }

            private sealed class SliceFetchTask {
                private int index;
                private SqlQueryStatement query;
                private ResultSlice owner;
                private FetchQueue queue;
                private IResultSet result = null;
                private Exception error = null;

                public SliceFetchTask(int index, SqlQueryStatement query, ResultSlice owner) {
                    this.index = index;
                    this.query = query;
                    this.owner = owner;
                }

                /// <summary>
                /// Any exception is stored instead of escaping the thread. CompleteTask runs
                /// whether or not the query failed, so TakeTask always receives every started task.
                /// </summary>
                public void Run() {
                    try {
                        this.result = owner.ExecuteSlice(query, index);
                    } catch (Exception e) {
                        this.error = e;
                    }

                    this.queue.CompleteTask(this);
                }

                public Exception GetError() {
                    var value = error;
                    return value;
                }

                public SqlQueryStatement GetQuery() {
                    var value = query;
                    return value;
                }

                public IResultSet GetResult() {
                    var value = this.result;
                    return value;
                }

                public void SetQueue(FetchQueue queue) {
                    this.queue = queue;
                }
            }

            /// <summary>
            /// pending counts tasks that have started but not yet been taken. TakeTask holds the
            /// lock and waits one WaitUnitMs interval at a time until CompleteTask queues a
            /// finished task. Monitor.Wait releases the lock while it waits. TakeTask returns null
            /// once every started task has been taken.
            /// </summary>
            private sealed class FetchQueue {
                private static void WaitFor(object monitor, int units) {
                    int timeout = units * SlicedResultSet.WaitUnitMs;
                    Monitor.Wait(monitor, timeout);
                }

                private static void Signal(object monitor) {
                    Monitor.Pulse(monitor);
                }

                public void StartTask(SliceFetchTask task) {
                    task.SetQueue(this);
                    var thread = new Thread(new ThreadStart(task.Run));
                    lock (syncRoot) {
                        this.pending++;
                    }
                    thread.Start();
                }

                public SliceFetchTask TakeTask() {
                    lock (syncRoot) {
                        if (this.pending <= 0) {
                            return null;
                        }
                        try {
                            while (this.finished.Count == 0) {
                                WaitFor(syncRoot, 1);
                            }
                            return this.finished.Dequeue();
                        } finally {
                            // The decrement sits in finally, so a task that has been dequeued
                            // always reduces pending, even if an exception is thrown while
                            // waiting.
                            this.pending--;
                        }
                    }
                }

                public void CompleteTask(SliceFetchTask task) {
                    lock (syncRoot) {
                        this.finished.Enqueue(task);
                        Signal(syncRoot);
                    }
                }

                private object syncRoot = new object();
                private int pending = 0;
                private Queue<SliceFetchTask> finished = new Queue<SliceFetchTask>();
            }
        }
    }
}
