/*
 * Unpivot column whose parameters name two output columns and then the source columns to turn into
 * rows. EV builds the two-column metadata from the first source column: a value column that keeps
 * that column's type, and a name column of type code 16 sized to the longest source name. Sources
 * of mixed types are rejected. For each input row, pq returns a CNV that yields one row per value
 * from v(row), paired with the source name at the same position.
 */
using EvdeFen.Sql;
using System;

namespace rno220L {
	internal sealed class CNg : CCF {
		private YaZ<string> unpivotNames;
		private YaZ<string> outputNames;
		private int maxNameLength = 0;

		public CNg(SqlFormulaColumn column,
				CFE source, YaZ<SqlTable> tables) :
				base(column.GetAlias(), source) {
			Initialize(column);
		}

		/// <summary>
		/// The first two parameters fill outputNames, every later one is a source name, and the
		/// longest source name sets maxNameLength. Example: (val, col, a, bcd) gives outputs val
		/// and col, sources a and bcd, and length 3.
		/// </summary>
		private void Initialize(SqlFormulaColumn column) {
			unpivotNames = new YaZ<string>();
			this.outputNames = new YaZ<string>();

			foreach (SqlExpression parameter in column.GetParameters()) {
				if (this.outputNames.gm() < 2) {
					this.outputNames.Add(((SqlColumn)parameter).GetColumnName());
				}
				else {
					string name = ((SqlColumn)parameter).GetColumnName();
					if (name.Length > this.maxNameLength) {
						this.maxNameLength = name.Length;
					}

					unpivotNames.Add(name);
				}
			}
		}

		/// <summary>
		/// A column named like either output column is skipped here and not passed to the base.
		/// </summary>
		public override void sB(CFh column, CFh other) {
			if (other != null && (CNT.v(other.IE(), this.outputNames.jh(0)) || CNT.v(other.IE(), this.outputNames.jh(1)))) {
				return;
			}

			base.sB(column, other);
		}

		protected override void pl(CYY context) {
		}

		protected override ColumnInfo[] EV() {
			CFE[] sources = this.N();
			if (sources == null || sources.Length == 0) {
				throw new Exception("Unpivot columns should be specified.");
			}

			ColumnInfo[] metadata = null;
			// Only the first column's info builds the metadata; each later column must have the
			// same data type.
			int dataType = int.MaxValue;
			foreach (CFE source in sources) {
				int index = 0;
				CFE[] columns = source.Iz();
				foreach (CFE column in columns) {
					ColumnInfo info = column.sA(column.IK(), index);
					if (metadata == null) {
						dataType = info.GetDataType();
						metadata = new ColumnInfo[2];
						metadata[0] = new MetaInfo(Iu(), info.GetCatalogName(),
							info.GetSchemaName(), IE(), IE(),
							this.outputNames.jh(0), this.outputNames.jh(0), info.GetDataType(),
							info.GetBinaryDataType(), info.GetColumnSize(), info.GetPrecision(),
							info.GetScale(), info.GetIsDbGenerated(), info.GetIsOwnedByDB(),
							info.GetIsHidden(), info.GetIsNullable(), info.GetIsReadonly(),
							info.GetIsKey(), info.GetIsAutoIncrement(), null, null, null);
						metadata[1] = new MetaInfo(Iu(), "", "", IE(), IE(),
							this.outputNames.jh(1), this.outputNames.jh(1), 16, 0, maxNameLength, 0, 0, false,
							false, false, true, true, false, false, null, null, null);
					}
					else if (info.GetDataType() != dataType) {
						throw new Exception("Incomparable type of unpivot columns.");
					}

					index++;
				}
			}

			ColumnInfo[] r = metadata;
			return r;
		}

		protected override IResultSet pq(CFj row) {
			IResultSet r = new CNV(unpivotNames, v(row), P());
			return r;
		}

		protected override CFF OO(IResultSet results, int index) {
			CFF r = (CFF)results.GetValue(index);
			return r;
		}
	}

	/// <summary>
	/// In-memory result set over parallel name and value lists that starts before the first row, at
	/// -1. Next moves forward while a value remains, so three values give three true calls and then
	/// false. Absolute accepts only -1, which rewinds. GetValue returns the value for index 0 and,
	/// for any other index, the name as a CFC of type code 16; outside the rows it returns null.
	/// </summary>
	internal sealed class CNV : IResultSet {
		private YaZ<string> names;
		private YaZ<CFF> values;
		private ColumnInfo[] metadata;
		private int position = -1;

		public CNV(YaZ<string> names,
				YaZ<CFF> values, ColumnInfo[] metadata) {
			this.names = names;
			this.values = values;
			this.metadata = metadata;
		}

		public bool Previous() {
			bool r = false;
			return r;
		}

		public bool Next() {
			bool r;
			if (position + 1 >= values.gm()) {
				r = false;
			}
			else {
				position++;
				r = true;
			}

			return r;
		}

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
			names = null;
			values = null;
		}

		public ColumnInfo[] GetMetadata() {
			ColumnInfo[] r = metadata;
			return r;
		}

		public object GetValue(int index) {
			object r;
			if (position < 0 || position >= values.gm()) {
				r = null;
			}
			else {
				r = index == 0 ? values.jh(position) : new CFC(names.jh(position), 16, false);
			}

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
			int r = 0;
			return r;
		}

		public void AddNextPageWatcher(INextPageWatcher watcher) {
		}
	}
}
