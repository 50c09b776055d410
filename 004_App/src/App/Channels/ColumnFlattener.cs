/*
 * Turns a stream of nested path entries and field values into flat rows. Callers enter paths with
 * PushPath, add fields with the AddField methods, and leave with ExitPath or its wrappers. Each
 * field name gets a column index in a shared name-to-index table, and its value is written into
 * the row of the current PathNode. Leaving the outermost path walks the node tree, merges child
 * rows with parent columns, stages the results in rowSet for DequeueRow, and discards the tree.
 * Repeated values in one cell become a list or a separator-joined string. Per-path column ranges
 * decide which columns each node contributes during the merge.
 */
namespace App.Channels
{
	using System;

    internal class ColumnFlattener
	{
		/// <summary>
		/// Column-name-to-index table. Reset replaces it unless UseColumnIndex has set
		/// preserveSchema, and GetColumnIndex hands out this same object.
		/// </summary>
		private AttributeTable schemaMap;
		/// <summary>
		/// Node that values are currently written to. The root is the only node without a parent,
		/// which is how IsNested tells top level from nested.
		/// </summary>
		private PathNode currentSchema;

		/// <summary>
		/// Rows produced by ClearRows when the outermost path is left. DequeueRow reads and removes
		/// position 0, so rows come out in the order they were staged.
		/// </summary>
		private ColumnList<IRowValues> rowSet;
		/// <summary>
		/// Maps the raw field name given to AddFieldValue to its resolved column index, so a
		/// repeated field name skips name resolution.
		/// </summary>
		private SafeDictionary<string, int> namedColumnMap;

		/// <summary>
		/// For each path name, the column indices added while that path was current.
		/// ClearListedColumnList and ClearListedColumnListIntoParent read it to know which columns
		/// a node owns.
		/// </summary>
		private SafeDictionary<string, ColumnList<int>> flattenPathMap;
		/// <summary>
		/// Range for the current path. It is the same object stored in flattenPathMap, so adding to
		/// it also updates the map entry.
		/// </summary>
		private ColumnList<int> flattenColumnRange;

		/// <summary>
		/// Columns whose first value in the current node's row was null. A later value for such a
		/// column is stored as a pair with null first.
		/// </summary>
		internal ColumnList<int> FreeIndices = new ColumnList<int>();
		internal bool HasFreeIndices = false;

		private SafeDictionary<string, string> columnNames;

		/// <summary>
		/// Compared with PathModeHierarchical in ResolveRelativePath and ClearRows.
		/// </summary>
		private int pathStyle = PathModeDefault;
		/// <summary>
		/// With JoinModeString, repeated values are concatenated with listSeparator. With any other
		/// value, they are collected into a two-item row list.
		/// </summary>
		private int duplicateStyle = JoinModeList;

		/// <summary>
		/// Used by NormalizePath in place of separators and '[' and as the joint between path
		/// segments and column names.
		/// </summary>
		private char spacesReplacement = '.';
		private string listSeparator = ",";

		private bool parquetCase = true;
		private bool generateNames = false;

		private bool schemaProcessed = false;
		private bool preserveSchema = false;

		private int flattenStyle = ArrayModeNone;
		private int flattenLevel = 0;
		private AttributeTable previousSchemaMap;

		/// <summary>
		/// Serves as both the cap on the number of columns and the cap on the rows staged from one
		/// element.
		/// </summary>
		private int flattenRowLimit = 250000;

		public ColumnFlattener()
		{
			schemaMap = new AttributeTable();
			currentSchema = new PathNode();

			rowSet = new ColumnList<IRowValues>();

			namedColumnMap = new SafeDictionary<string, int>();

			flattenPathMap = new SafeDictionary<string, ColumnList<int>>();

			columnNames = new SafeDictionary<string, string>();

			previousSchemaMap = new AttributeTable();
		}

		/// <summary>
		/// Set the mode used when resolving column names from paths.
		/// </summary>
		public void SetPathMode(int val)
		{
			pathStyle = val;
		}

		/// <summary>
		/// Set the separator used when repeated values are joined into one string.  The default is a comma.
		/// </summary>
		public void SetJoinSeparator(string val)
		{
			listSeparator = val;
		}

		/// <summary>
		/// Enable or disable tracking of the original names of generated columns. The default is off.
		/// </summary>
		public void SetTrackOriginalNames(bool val)
		{
			generateNames = val;
		}

        /// <summary>
        /// Use an existing column index and keep it for this instance.
        /// </summary>
        public void UseColumnIndex(AttributeTable val)
        {
            schemaMap = val;
            // Besides keeping the table across Reset, this makes AddColumn and SetColumnName lock
            // before writing.
            preserveSchema = true;
        }

        /// <summary>
        /// Retrieve the path of the current node.
        /// </summary>
        /// <returns></returns>
        public string GetCurrentPath()
		{
			string schemaMap = currentSchema.GetName();
			return schemaMap;
		}

		/// <summary>
		/// Retrieve the actual column mappings.
		/// </summary>
		/// <returns></returns>
		public AttributeTable GetColumnIndex()
		{
			AttributeTable mapReturn = schemaMap;
			return mapReturn;
		}

		/// <summary>
		/// Retrieve the mapping of generated column names to their original names.
		/// </summary>
		/// <returns></returns>
		public SafeDictionary<string, string> GetOriginalNames()
		{
			SafeDictionary<string, string> mapReturn = columnNames;
			return mapReturn;
		}

		/// <summary>
		/// Whether this service has any rows staged and ready to be consumed.
		/// </summary>
		/// <returns></returns>
		public bool HasPendingRows()
		{
			bool returnVal = (rowSet.Q() > 0);
			return returnVal;
		}

		/// <summary>
		/// Retrieve a staged row, and clear it from our list of rows.
		/// </summary>
		/// <returns></returns>
		public IRowValues DequeueRow()
		{
			// Call only after HasPendingRows returns true.
			IRowValues returnVal = rowSet.M(0);
			rowSet.F(0);
			return returnVal;
		}

		public bool IsNested()
		{
			// PushPath always sets a parent on new nodes, so only the root returns false here.
			bool returnVal = currentSchema.GetParent() != null;
			return returnVal;
		}

		public void PushPath(string name)
		{
			// A path name seen before reuses its recorded range. Pushing the name of the current
			// node again adds no new node.
			if (flattenPathMap.ContainsKey(name))
			{
				flattenColumnRange = flattenPathMap.k(name);

				if (currentSchema.GetName()
				 .Equals(name))
				{
					return;
				}
			}
			else
			{
				// At top level, a leftover non-empty range is kept in flattenPathMap before a
				// fresh range replaces it for the new name.
				if (!(IsNested() || flattenColumnRange == null || flattenColumnRange.Q() <= 0))
				{
					flattenPathMap.g("", flattenColumnRange);
				}

				flattenColumnRange = new ColumnList<int>();
				flattenPathMap.g(name, flattenColumnRange);
			}

			PathNode s = new PathNode();
			s.SetName(name);
			s.SetParent(currentSchema);
			// AddChild marks currentSchema as an array when this child has the same name as the
			// previous child, and currentSchema has a parent.
			currentSchema.AddChild(s);
			currentSchema = s;
		}

		public void ExitCurrentPath()
		{
			ExitPath(currentSchema.GetName(), false);
		}

		public void ExitAndFinishPath()
		{
			ExitPath(currentSchema.GetName(), true);
		}

		public void ExitPath(string name, bool select)
		{
			// Steps up one level. At the root, only a finishing call (select true) goes on; a
			// plain exit there does nothing.
			if (IsNested())
			{
				currentSchema = currentSchema.GetParent();
			}
			else if (!select)
			{
				return;
			}

			// Each column of the range being left is passed to FreeIndices.h, and the flag is
			// cleared once FreeIndices.Q() reports zero.
			if (HasFreeIndices)
			{
				foreach(int i in flattenColumnRange)
				{
					FreeIndices.h(i);
				}

				if (FreeIndices.Q() == 0)
				{
					HasFreeIndices = false;
				}
			}

			// Once back at the root, the whole tree is flattened into rowSet and the range is
			// dropped. Otherwise the parent's recorded range becomes current again.
			if (!IsNested())
			{
				ClearRows(currentSchema);
				flattenColumnRange = null;
			}
			else
			{
				flattenColumnRange = flattenPathMap.k(
					currentSchema.GetName());
			}
		}

		public void AddField(string name, string data)
		{
			AddFieldWithPrefix(name, null, data);
		}

		public void AddFieldWithPrefix(string name, string column, string data)
		{
			// The second argument travels as the explicit column, with no prefix.
			AddFieldValue(name, null, column, data);
		}

		/// <summary>
		/// Add a column value to the current node.  The column name is derived from the
		/// path when none is given, and made unique within the column index.
		/// </summary>
		/// <param name="name"></param>
		/// <param name="prefix"></param>
		/// <param name="column"></param>
		/// <param name="endOfRow"></param>
		public void AddFieldValue(string name, string prefix, string column, string endOfRow)
		{
			int columnIndex = -1;
			bool forceFlatten = false;
			int tempFlattenLevel = 0;

			// Only the first sighting of a field name resolves a column. Later sightings reuse
			// namedColumnMap and go straight to writing the value.
			if (!namedColumnMap.ContainsKey(name))
			{
				// When vH holds for the given column, the name is derived from the path. The array
				// mode then either forces prefixing (Multi) or allows one extra prefix level
				// (Single).
				if (ValueHelper.vH(column))
				{
					forceFlatten = flattenStyle == ArrayModeMulti;
					tempFlattenLevel = flattenStyle == ArrayModeSingle ? 1 : 0;

					column = ValueHelper.vA(ResolveRelativePath(name));
				}

				if (!ValueHelper.vH(prefix))
				{
					column = prefix + column;
				}

				if (parquetCase)
				{
					column = column.ToLower();
				}

				// When a preserved table already has this column, its index is reused and no new
				// column is created.
				if ((schemaProcessed || preserveSchema) && schemaMap.ContainsKey(column))
				{
					columnIndex = (int)schemaMap.c(column);
					SetColumnName(name, columnIndex);
				}
				else
				{
					string colMap = GetCurrentPath();

					// Forced flattening with flattenLevel > 0 skips the first flattenLevel
					// segments of the current path. For "/a/b/c" and level 1, levelStart becomes
					// 2, the second separator. If separators run out before level reaches zero,
					// colMap stays unchanged.
					if (forceFlatten &&
						flattenLevel > 0)
					{
						int level = flattenLevel;
						int levelStart = 0;

						if (colMap.StartsWith("/"))
						{
							levelStart = 1;
						}

						while (level > 0)
						{
							int newSep = colMap.IndexOf('/', levelStart + 1);

							if (newSep == -1)
							{
								levelStart = colMap.Length;
								level--;
								break;
							}
							else
							{
								levelStart = newSep;
								level--;
							}
						}

						if (level == 0)
						{
							colMap = StringUtil.h(colMap, levelStart);
						}
					}

					string path = colMap;
					string str = column;

					// Keeps prefixing while path still has a separator and an extra level remains,
					// prefixing is forced, or the candidate name is taken. Each pass builds the
					// candidate from the part of colMap after pathStart, normalized. For example,
					// tail "a/b" and column "x" give "a.b.x".
					while (path.IndexOf('/') > -1
						&& (tempFlattenLevel > 0 || forceFlatten || schemaMap.ContainsKey(str)))
					{
						tempFlattenLevel--;
						int pathStart = path.LastIndexOf('/');
						path = StringUtil.v(path, 0, pathStart);
						str = NormalizePath(StringUtil.h(colMap, pathStart + 1), spacesReplacement)
							+ spacesReplacement
							+ column;

						if (parquetCase)
						{
							column = column.ToLower();
						}
					}

					// Only a literal leading '.' is stripped, whatever spacesReplacement is.
					if (forceFlatten && str.StartsWith("."))
					{
						str = StringUtil.h(str, 1);
					}

					column = str;
					columnIndex = schemaMap.s();

					// When the new index is past namedColumnMap's size and the final name already
					// exists, the existing index is taken instead.
					if (columnIndex > namedColumnMap.Q()
						&& schemaMap.ContainsKey(str))
					{
						columnIndex = (int)schemaMap.c(str);
					}

					bool added = AddColumn(column, columnIndex);

					// AddColumn returns false for a name already present. Suffixes 2, 3 and so on
					// are then tried until one is free: if "x" and "x2" are taken, the column
					// becomes "x3".
					if (!added)
					{
						int z = 2;

						while (!AddColumn(column + z, columnIndex))
						{
							z++;
						}

						column = column + z;
					}

					SetColumnName(name, columnIndex);
				}

				// The check runs after the column is registered, so the column that crosses the
				// limit is already in the table when the exception is thrown.
				if (schemaMap.s() > flattenRowLimit)
				{
					throw new LoggingException("OutputNode", "Too many columns have been identified."
												+ "  Please ensure your path is set correctly based on the file structure.");
				}

				if (flattenColumnRange == null)
				{
					flattenColumnRange = new ColumnList<int>();
				}

				// Recording the index under the current path lets the merge in ClearRows copy this
				// column from this node's row.
				flattenColumnRange.Add(columnIndex);

				if (generateNames)
				{
					// Maps the final column name back to the raw field name.
					columnNames.g(parquetCase ? column.ToLower() : column, name);
				}
			}
			else
			{
				columnIndex = namedColumnMap.k(name);

				// Under a preserved schema, a name listed in previousSchemaMap enters the range
				// once. It is then removed from previousSchemaMap, so later sightings skip this
				// step.
				if (preserveSchema
					&& previousSchemaMap.ContainsKey(name))
				{
					if (flattenColumnRange == null)
					{
						flattenColumnRange = new ColumnList<int>();
					}

					if (flattenColumnRange.Q() > 0
						&& flattenColumnRange.M(flattenColumnRange.Q() - 1) > columnIndex)
					{
						flattenColumnRange.c(flattenColumnRange.Q() - 1, columnIndex);
					}
					else
					{
						flattenColumnRange.Add(columnIndex);
					}

					previousSchemaMap.Remove(name);
				}
			}

			// Every call writes a value, whether the column is new or known, using the table's
			// current width as the row size.
			AddValueToCurrentRow(currentSchema, columnIndex, schemaMap.s(), endOfRow);
		}

		/// <summary>
		/// Adds a column to the column index if it isn't there yet.  Returns true
		/// when the column was added, otherwise false.
		/// </summary>
		private bool AddColumn(string name, int index)
		{
			string odMap = parquetCase ? name.ToLower() : name;
			bool returnVal;

			// Locks on the table object itself because a table passed to UseColumnIndex can be
			// shared.
			if (preserveSchema)
			{
				lock (schemaMap)
				{
					returnVal = schemaMap.ContainsKey(odMap);

					if (!returnVal)
					{
						schemaMap.M(odMap, index);
					}
				}
			}
			else
			{
				returnVal = schemaMap.ContainsKey(odMap);

				if (!returnVal)
				{
					schemaMap.M(odMap, index);
				}
			}

			// Inverted so that true means the column was added.
			returnVal = !returnVal;
			return returnVal;
		}

		private void SetColumnName(string name, int index)
		{
			if (preserveSchema)
			{
				lock (namedColumnMap)
				{
					namedColumnMap.g(name, index);
				}
			}
			else
			{
				namedColumnMap.g(name, index);
			}
		}

		public void PadColumn(string name)
		{
			// Unknown names are ignored. At top level, every staged row is padded too.
			if (namedColumnMap.ContainsKey(name))
			{
				int columnIndex = namedColumnMap.k(name);

				if (currentSchema.GetValues().J() > columnIndex)
				{
					currentSchema.GetValues().J(null, columnIndex);
				}

				if (!IsNested())
				{
					for (int i = 0; i < rowSet.Q(); i++)
					{
						rowSet.M(i)
							 .J(null, columnIndex);
					}
				}
			}
		}

		/// <summary>
		/// Set a value in the row of the given node and, when not nested,
		/// in every staged row as well.
		/// </summary>
		/// <param name="schema"></param>
		/// <param name="columnIndex"></param>
		/// <param name="totalColumns"></param>
		private void AddValueToCurrentRow(
			PathNode schema,
			int columnIndex,
			int totalColumns,
			string endOfRow)
		{
			AddValueToRow(
				schema.GetValues(),
				columnIndex,
				totalColumns,
				endOfRow,
				true);

			if (!IsNested())
			{
				for (int i = 0; i < rowSet.Q(); i++)
				{
					AddValueToRow(
						rowSet.M(i),
						columnIndex,
						totalColumns,
						endOfRow,
						false);
				}
			}
		}

		private void AddValueToRow(
			IRowValues elem,
			int columnIndex,
			int totalColumns,
			string endOfRow,
			bool current)
		{
			// The row is sized to totalColumns before writing so that columnIndex fits.
			if (totalColumns >= elem.J())
			{
				elem.Capacity = totalColumns;
				elem.v(totalColumns);
			}

			object curValue = elem.b(columnIndex);

			if (curValue == null)
			{
				int index = -1;

				// Only the current node's row consults FreeIndices. Staged rows never do.
				if (current)
				{
					index = this.HasFreeIndices ? FreeIndices.IndexOf(columnIndex) : -1;
				}

				// A column that first got null now becomes a pair. With "," as separator and value
				// "v", string mode stores "[null],v"; list mode stores [null, v]. The column then
				// leaves FreeIndices.
				if (index >= 0)
				{
					if (duplicateStyle == JoinModeString)
					{
						if (endOfRow == null)
						{
							endOfRow = "[null]";
						}

						elem.J(
							"[null]"
							+ listSeparator
							+ endOfRow,
							columnIndex);
					}
					else
					{
						IRowValues list = new IRowValues(2);
						list.Add(null);
						list.Add(endOfRow);
						elem.J(list, columnIndex);
					}

					if (current)
					{
						FreeIndices.X(index);

						if (FreeIndices.Q() == 0)
						{
							this.HasFreeIndices = false;
						}
					}
				}
				else
				{
					elem.J(endOfRow, columnIndex);

					// A null first value in the current row is remembered, so the next value for
					// that column keeps the null as its first item.
					if (current && endOfRow == null)
					{
						FreeIndices.Add(columnIndex);
						HasFreeIndices = true;
					}
				}
			}
			else
			{
				// A cell that already holds a list just gains the new value. A string cell becomes
				// a two-item list or, in string mode, for example "a" plus "b" gives "a,b". A null
				// value in string mode becomes "[null]".
				if (curValue is IRowValues)
				{
					((IRowValues)curValue).Add(endOfRow);
				}
				else
				{
					if (duplicateStyle == JoinModeString)
					{
						if (endOfRow == null)
						{
							endOfRow = "[null]";
						}

						elem.J(
							((string)curValue)
							+ listSeparator
							+ endOfRow,
							columnIndex);
					}
					else
					{
						IRowValues list = new IRowValues(2);
						list.Add((string)curValue);
						list.Add(endOfRow);
						elem.J(list, columnIndex);
					}
				}
			}
		}

		private void ClearRows(PathNode schema)
		{
			ClearRows(
				schema,
				rowSet,
				null);
		}

		/// <summary>
		/// Recursive method that moves all rows collected below the given node
		/// into the rows collection.  Children of an array node with differing
		/// names are combined with the rows produced by the previous group.
		/// </summary>
		/// <param name="schema"></param>
		/// <param name="rows"></param>
		/// <param name="parRows"></param>
		private void ClearRows(
			PathNode schema,
			ColumnList<IRowValues> rows,
			ColumnList<IRowValues> parRows)
		{
			// Works bottom-up and detaches every visited node, so the tree is discarded once its
			// rows are produced.
			int childCount = schema.GetChildren().Q();

			if (childCount > 0)
			{
				// Children of an array node are grouped in runs of equal names. When the name
				// changes, the rows built so far become parRows for the next run, so each leaf of
				// that run yields one row per earlier row. For children b, b, c, the two b rows
				// both combine with c, giving two rows. Only the last run's rows are passed up.
				if (schema.IsArray())
				{
					ColumnList<IRowValues> newRows = new ColumnList<IRowValues>();

					string iterator = schema.GetChildren().M(0).GetName();

					for (int i = 0; i < childCount; i++)
					{
						PathNode obj = schema.GetChildren().M(i);

						if (!iterator.Equals(obj.GetName()))
						{
							parRows = newRows;
							newRows = new ColumnList<IRowValues>();
							iterator = obj.GetName();
						}

						int rowsLength = newRows.Q();

						ClearRows(
							obj,
							newRows,
							parRows);

						for (
							int j = rowsLength;
							j < newRows.Q();
							j++)
						{
							// The array node's own columns are overlaid onto each new row its
							// child produced.
							ClearListedColumnListIntoParent(
								newRows.M(j),
								schema.GetValues(),
								schema.GetName());
						}
					}

					int columnsNeeded = newRows.Q();
					// IncrementRowSet only checks the limit; the rows are added afterwards.
					IncrementRowSet(rows, columnsNeeded);

					for (int i = 0; i < columnsNeeded; i++)
					{
						rows.Add(newRows.M(i));
					}

					newRows.Clear();
				}
				else
				{
					for (int i = 0; i < childCount; i++)
					{
						int parRowsLength = rows.Q();

						ClearRows(
							schema.GetChildren()
							 .M(i),
							rows,
							parRows);

						for (
							int j = parRowsLength;
							j < rows.Q();
							j++)
						{
							ClearListedColumnListIntoParent(
								rows.M(j),
								schema.GetValues(),
								schema.GetName());
						}
					}
				}
			}
			else
			{
				// A leaf under an earlier run yields one combined row per parent row.
				if (parRows != null)
				{
					int columnsNeeded = parRows.Q();
					IncrementRowSet(rows, columnsNeeded);

					for (int i = 0; i < columnsNeeded; i++)
					{
						rows.Add(
							ClearListedColumnList(
								parRows.M(i),
								schema.GetValues(),
								schema.GetName()));
					}
				}
				else
				{
					// In hierarchical mode, a leaf whose row has zero length (by J) produces no
					// row.
					if (pathStyle == PathModeHierarchical)
					{
						if (schema.GetValues().J() > 0)
						{
							IncrementRowSet(rows, 1);
							rows.Add(schema.GetValues());
						}
					}
					else
					{
						IncrementRowSet(rows, 1);
						rows.Add(schema.GetValues());
					}
				}
			}
			schema.Detach();
		}

		private IRowValues ClearListedColumnList(
			IRowValues parRow,
			IRowValues curRow,
			string path)
		{
			IRowValues tempRow = new IRowValues();
			// The result starts from the parent row, and then the columns recorded for path are
			// taken from curRow. Columns at or past curRow's length become null.
			tempRow.o(parRow);

			int rowLen = curRow.J();

			if (rowLen > tempRow.J())
			{
				tempRow.v(rowLen);
			}

			ColumnList<int> pathRange = flattenPathMap.k(path);

			if (pathRange != null)
			{
				int pathLength = pathRange.Q();

				if (pathLength > 0
					&& pathRange.M(pathLength - 1) >= tempRow.J())
				{
					tempRow.v(
						pathRange.M(pathLength - 1)
						+ 1);
				}

				foreach(int i in pathRange)
				{
					if (i >= rowLen)
					{
						tempRow.J(null, i);
					}
					else
					{
						tempRow.J(curRow.b(i), i);
					}
				}
			}

			return tempRow;
		}

		/// <summary>
		/// Copy the values of the columns flattened under the given path from
		/// curRow into prevRow.  Columns beyond the length of curRow are cleared.
		/// </summary>
		/// <param name="prevRow"></param>
		/// <param name="curRow"></param>
		/// <param name="path"></param>
		private void ClearListedColumnListIntoParent(
			IRowValues prevRow,
			IRowValues curRow,
			string path)
		{
			// Unlike ClearListedColumnList, this writes into prevRow in place. The callers pass
			// the parent's name as path, so the parent's columns land in each child row.
			int rowLen = curRow.J();

			if (rowLen > prevRow.J())
			{
				prevRow.v(rowLen);
			}

			ColumnList<int> pathRange = flattenPathMap.k(path);

			if (pathRange != null)
			{
				int pathLength = pathRange.Q();

				if (pathLength > 0
					&& pathRange.M(pathLength - 1) >= prevRow.J())
				{
					prevRow.v(
						pathRange.M(pathLength - 1)
						+ 1);
				}

				foreach(int i in pathRange)
				{
					if (i >= rowLen)
					{
						prevRow.J(null, i);
					}
					else
					{
						prevRow.J(curRow.b(i), i);
					}
				}
			}
		}

		private void IncrementRowSet(ColumnList<IRowValues> rows, int inc)
		{
			int incAmount = rows.Q() + inc;

			// With limit 250000, 249999 existing rows plus 2 more gives 250001 and throws.
			if (incAmount > flattenRowLimit)
			{
				throw new LoggingException("OutputNode", "Over " + flattenRowLimit
							 + " flattened rows would be generated from a single element. "
							 + "Please choose a different DataModel or increase the FlattenRowLimit");
			}
		}

		/// <summary>
		/// Clear the all staged rows, internal maps, and recursion schema.
		/// </summary>
		public void Reset()
		{
			// A preserved schema keeps both the column table and the name map. The tree, ranges
			// and staged rows are always dropped.
			bool tempPreserveSchema = preserveSchema;

			if (!tempPreserveSchema)
			{
				schemaMap = new AttributeTable();
				namedColumnMap.Clear();
			}

			rowSet.Clear();
			FreeIndices.Clear();
			HasFreeIndices = false;

			flattenPathMap.Clear();
			// The range object is emptied in place, because the field still refers to it after
			// flattenPathMap is cleared.
			if (flattenColumnRange != null)
			{
				flattenColumnRange.Clear();
			}

			currentSchema.Detach();
			currentSchema = new PathNode();
		}

		/// <summary>
		/// Retrieve the column name for a path relative to the current node,
		/// replace any characters we want replaced, and return it.
		/// </summary>
		/// <returns></returns>
		public string ResolveRelativePath(string name)
		{
			// At top level the whole name is normalized. If no branch below applies, the result is
			// "/" normalized to the replacement character.
			string schemaMap = "/";
			int ind;

			if (IsNested())
			{
				int curSchemaMapLastSep = currentSchema.GetName().LastIndexOf('/');
				ind = name.LastIndexOf('/');

				// Equal last-separator positions mean the field sits at the current node's depth;
				// for example, current "/a/b" and name "/a/c" both have it at 2.
				if (curSchemaMapLastSep == ind)
				{
					if (pathStyle == PathModeHierarchical)
					{
						if (ind == 0)
						{
							schemaMap = StringUtil.h(name, 1);
						}
						else
						{
							// In hierarchical mode, an '@' after the last separator returns early.
							// For "/a/@id", ind is 2 and lastIndex is 4.
							int lastIndex = name.LastIndexOf('@') + 1;

							if (lastIndex > ind)
							{
								schemaMap = StringUtil.h(name, lastIndex);

								schemaMap = NormalizePath(
									schemaMap,
									spacesReplacement);
								return schemaMap;
							}
						}
					}
					else
					{
						if (name.EndsWith("/*"))
						{
							schemaMap = StringUtil.v(name, 0, ind);
							ind = schemaMap.LastIndexOf('/');
							schemaMap = StringUtil.h(schemaMap, ind + 1);
						}
						else
						{
							schemaMap = StringUtil.h(name, ind + 1);
						}
					}
				}
				else
				{
					// A deeper field such as "/a/b/c" under "/a/b" (ind 4 > 2) is named from the
					// part after position 3. A name ending in '/' falls through to "/".
					if (ind > curSchemaMapLastSep && ind != name.Length - 1)
					{
						schemaMap = StringUtil.h(name, curSchemaMapLastSep + 1);

						if (pathStyle != PathModeHierarchical
							|| currentSchema.GetName().Length > 1)
						{
							schemaMap = StringUtil.h(schemaMap, schemaMap.IndexOf('/') + 1);
						}
					}
				}
			}
			else
			{
				schemaMap = name;
			}

			if (pathStyle == PathModeHierarchical && schemaMap.IndexOf('@') > 0)
			{
				schemaMap = ValueHelper.ke(schemaMap, "@", Convert.ToString(spacesReplacement));
			}

			schemaMap = NormalizePath(
				schemaMap,
				spacesReplacement);

			return schemaMap;
		}

		/// <summary>
		/// Replace path separators and opening brackets with the given character,
		/// drop closing brackets, and keep separators escaped with a backslash.
		/// </summary>
		public static string NormalizePath(string path, char replacement)
		{
			// The output is never longer than the input, so an array of the input's length is
			// enough.
			char[] chars = new char[path.Length];
			int length = 0;
			bool escaped = false;

			for (int i = 0; i < path.Length; i++)
			{
				char c = path[i];

				// A backslash before a separator is overwritten by that separator, keeping it
				// literal. The escaped flag stops the kept character from escaping the next one.
				// For example, "a\/b" gives "a/b" and "a[0]/b" gives "a.0.b".
				if (c == '/' || c == '\\')
				{
					if (length != 0 && chars[length - 1] == '\\' && !escaped)
					{
						length--;
						chars[length] = c;
						length++;
						escaped = true;
						continue;
					}

					chars[length] = c == '\\' ? '\\' : replacement;
					length++;
				}
				else if (c == '[')
				{
					chars[length] = replacement;
					length++;
				}
				else if (c != ']')
				{
					chars[length] = c;
					length++;
				}

				escaped = false;
			}

			return new string(chars, 0, length);
		}

		/// <summary>
		/// Values for flattenStyle: Single allows one extra path prefix on a derived name, and
		/// Multi forces prefixes and applies flattenLevel.
		/// </summary>
		protected internal static int ArrayModeNone = 0;
		protected internal static int ArrayModeSingle = ArrayModeNone + 1;
		protected internal static int ArrayModeMulti = ArrayModeSingle + 1;

		/// <summary>
		/// Values for duplicateStyle.
		/// </summary>
		protected internal static int JoinModeList = 0;
		protected internal static int JoinModeString = JoinModeList + 1;

		/// <summary>
		/// Values for pathStyle.
		/// </summary>
		protected internal static int PathModeDefault = 0;
		protected internal static int PathModeHierarchical = PathModeDefault + 1;
	}
}
