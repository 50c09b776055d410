/*
 * Forward-only result set built in memory from a VALUES derived table, which v recognizes by the
 * function-table flag and the table name. H passes the table's columns and values to Load, which
 * evaluates each value into a row: an expression list gives one cell per item, and any other
 * expression gives a single cell. The first row fixes the metadata, and every value, including
 * those of the first row, is converted to that row's type and scale.
 */
using EvdeFen.Sql;
using System;

namespace rno220L {
	internal class CaF : IResultSet {
		private YaZ<object[]> rows;
		private readonly SqlCollection<SqlExpression> columns;
		private ColumnInfo[] metadata;
		private readonly Ygd converter;
		private int position = -1;

		private CaF(SqlCollection<SqlExpression> columns,
				SqlCollection<SqlExpression> values) {
			converter = new Ygd();
			// A missing column list becomes empty, so every column then gets a generated name.
			this.columns = columns != null ? columns : new SqlCollection<SqlExpression>();
			Load(values);
		}

		private void Load(SqlCollection<SqlExpression> values) {
			int count = values.Size();
			this.rows = new YaZ<object[]>(count);
			for (int rowIndex = 0; rowIndex < count; rowIndex++) {
				SqlExpression value = values.Get(rowIndex);
				object[] row = null;
				if (value is SqlExpressionList) {
					SqlExpressionList list = (SqlExpressionList)value;
					SqlExpression[] items = list.GetExprList();
					row = new object[items.Length];
					if (rowIndex == 0) {
						metadata = new ColumnInfo[items.Length];
					}

					for (int i = 0; i < items.Length; i++) {
						// Names come from the given columns by position, or else from Column
						// followed by the index. Example: three items with one named column c give
						// c, Column1 and Column2.
						if (rowIndex == 0) {
							int dataType = items[i].Evaluate().GetDataType();
							String name = "Column" + i;
							if (i < this.columns.Size()) {
								name = ((SqlGeneralColumn)(this.columns.Get(i))).GetColumnName();
							}

							metadata[i] = MetaInfo.CreateFrom(i, (String)null, (String)null, name, name,
								new ColumnInfo(name, dataType, i));
						}

						object original = items[i].Evaluate().GetOriginalValue();
						// A value that fails to convert leaves its cell null.
						try {
							row[i] = converter.GetValueAsObject(original, metadata[i].GetDataType(), metadata[i].GetScale(), "");
						}
						catch (Exception) {
						}
					}
				}
				else if (value != null) {
					if (rowIndex == 0) {
						String name = "Column0";
						if (this.columns.Size() > 0) {
							name = ((SqlGeneralColumn)(this.columns.Get(0))).GetColumnName();
						}

						metadata = new ColumnInfo[] {
								MetaInfo.CreateFrom(0, (String)null, (String)null, name, name,
									new ColumnInfo(name, value.Evaluate().GetDataType(), 0))
							};
					}

					row = new object[1];
					object original = value.Evaluate().GetOriginalValue();
					try {
						row[0] = this.converter.GetValueAsObject(original, metadata[0].GetDataType(),
							metadata[0].GetScale(), "");
					}
					catch (Exception) {
					}
				}

				this.rows.Add(row);
			}
		}

		public static bool v(SqlTable table) {
			bool isValues = table.IsFunctionValueTable() && CNT.v(table.GetName(), "VALUES_DERIVED_TABLE");
			return isValues;
		}

		public static IResultSet H(SqlTableValues table) {
			IResultSet results = new CaF(table.GetColumns(), table.GetValues());
			return results;
		}

		public bool Previous() {
			bool r = false;
			return r;
		}

		/// <summary>
		/// The position starts at -1, so the first call moves to row 0; it keeps rising past the
		/// end.
		/// </summary>
		public bool Next() {
			position++;
			bool r = position < this.rows.gm();
			return r;
		}

		/// <summary>
		/// Only -1 is supported, which rewinds to before the first row; any other position returns
		/// false without moving.
		/// </summary>
		public bool Absolute(int row) {
			bool r;
			if (row == -1) {
				position = -1;
				r = true;
			}
			else {
				r = false;
			}
			return r;
		}

		public void Close() {

		}

		public ColumnInfo[] GetMetadata() {
			ColumnInfo[] r = metadata;
			return r;
		}

		public object GetValue(int index) {
			object r = index < 0 || index >= GetColumnCount() ? null : rows.jh(position)[index];
			return r;
		}

		public object GetValue(int index, int option) {
			object r = index < 0 || index >= GetColumnCount() ? null : rows.jh(position)[index];
			return r;
		}

		public int GetColumnCount() {
			int r = metadata.Length;
			return r;
		}

		public int GetRowsAffected() {
			int r = -1;
			return r;
		}

		public void AddNextPageWatcher(INextPageWatcher watcher) {

		}
	}
}
