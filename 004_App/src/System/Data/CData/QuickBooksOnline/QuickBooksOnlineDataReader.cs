/*
 * Turns an IResultSet into a forward-only DbDataReader. The constructor builds an empty DataTable
 * whose columns mirror the result's metadata, with CLR types from QueryEvaluation.ClrType, and
 * keeps each column's raw type code. Read pulls one row at a time and converts every value with
 * QueryEvaluation.ToTyped into a fresh array, which the getters read through Field. HasRows may
 * move the result onto the first row early, and Read takes that row up through _peeked. Close
 * closes the result, and the connection too when the command asked for
 * CommandBehavior.CloseConnection.
 */
using System;
using System.Collections;
using System.Data;
using System.Data.Common;
using App.Channels;

namespace System.Data.CData.QuickBooksOnline {
	/// <summary>
	/// Reads the rows of a statement's result (the IResultSet the data-access chain returns) forward
	/// only. The field types come from the result's column metadata.
	/// </summary>
	public class QuickBooksOnlineDataReader : DbDataReader {
		private readonly global::CData.Sql.IResultSet _result;
		/// <summary>
		/// Null unless the command was run with CommandBehavior.CloseConnection.
		/// </summary>
		private readonly QuickBooksOnlineConnection _closeWith;
		private readonly DataTable _schema = new DataTable();
		private readonly Collections.Generic.List<int> _types = new Collections.Generic.List<int>();
		private object[] _row;
		private bool _closed;
		private bool? _hasRows;
		/// <summary>
		/// True when HasRows has already moved the result onto a row that Read has not yet copied.
		/// </summary>
		private bool _peeked;

		internal QuickBooksOnlineDataReader(global::CData.Sql.IResultSet result, QuickBooksOnlineConnection closeWith) {
			_result = result;
			_closeWith = closeWith;
			foreach (global::CData.Sql.ColumnInfo c in result.GetMetadata()) {
				string name = c.GetColumnName();
				// A name met twice gets a number after it, as DataTable.Load does.
				for (int n = 1; _schema.Columns.Contains(name); n++) name = c.GetColumnName() + n;
				_schema.Columns.Add(name, QueryEvaluation.ClrType(c.GetDataType()));
				_types.Add(c.GetDataType());
			}
		}

		private object Field(int ordinal) {
			// _row is null before the first Read and after Read returns false, so each getter
			// throws in those states.
			if (_row == null) throw new InvalidOperationException("There is no current row; call Read first.");
			return _row[ordinal];
		}

		public override object this[int ordinal] { get { return GetValue(ordinal); } }
		public override object this[string name] { get { return GetValue(GetOrdinal(name)); } }
		public override int Depth { get { return 0; } }
		public override int FieldCount { get { return _schema.Columns.Count; } }
		public override bool IsClosed { get { return _closed; } }
		public override int RecordsAffected { get { return _result.GetRowsAffected(); } }

		public override bool HasRows {
			get {
				if (_hasRows == null) {
					// A row already read means rows exist, and the result is left where it is.
					if (_row != null) return true;
					// This advances the result; the next Read then uses this row instead of
					// calling Next again.
					_peeked = _result.Next();
					_hasRows = _peeked;
				}
				return _hasRows.Value;
			}
		}

		public override void Close() {
			if (_closed) return;
			_closed = true;
			_result.Close();
			if (_closeWith != null) _closeWith.Close();
		}

		public override bool Read() {
			if (_closed) return false;
			bool more;
			if (_peeked) { _peeked = false; more = true; } else more = _result.Next();
			// Records the first Read's outcome, so a later HasRows call does not move the result.
			if (_hasRows == null) _hasRows = more;
			if (!more) { _row = null; return false; }
			_row = new object[FieldCount];
			for (int i = 0; i < _row.Length; i++) {
				_row[i] = QueryEvaluation.ToTyped(_result.GetValue(i), _types[i]);
			}
			return true;
		}

		public override bool GetBoolean(int ordinal) { return (bool)Field(ordinal); }
		public override byte GetByte(int ordinal) { return Convert.ToByte(Field(ordinal)); }
		public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length) {
			byte[] data = (byte[])Field(ordinal);
			if (buffer == null) return data.Length;
			// With 10 bytes, dataOffset 8 and length 5, the count is min(5, 2) = 2; with
			// dataOffset 12 it is max(0, -2) = 0, and nothing is copied.
			int n = (int)Math.Max(0, Math.Min(length, data.Length - dataOffset));
			Array.Copy(data, dataOffset, buffer, bufferOffset, n);
			return n;
		}
		public override char GetChar(int ordinal) { return Convert.ToChar(Field(ordinal)); }
		public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length) {
			string data = GetString(ordinal);
			// A null buffer asks only for the total length, as ADO.NET callers use it to size
			// their buffer.
			if (buffer == null) return data.Length;
			int n = (int)Math.Max(0, Math.Min(length, data.Length - dataOffset));
			data.CopyTo((int)dataOffset, buffer, bufferOffset, n);
			return n;
		}
		public override string GetDataTypeName(int ordinal) { return GetFieldType(ordinal).Name; }
		public override DateTime GetDateTime(int ordinal) { return (DateTime)Field(ordinal); }
		public override decimal GetDecimal(int ordinal) { return Convert.ToDecimal(Field(ordinal)); }
		public override double GetDouble(int ordinal) { return Convert.ToDouble(Field(ordinal)); }
		public override IEnumerator GetEnumerator() { return new DbEnumerator(this); }
		public override Type GetFieldType(int ordinal) { return _schema.Columns[ordinal].DataType; }
		public override float GetFloat(int ordinal) { return Convert.ToSingle(Field(ordinal)); }
		public override Guid GetGuid(int ordinal) { return (Guid)Field(ordinal); }
		public override short GetInt16(int ordinal) { return Convert.ToInt16(Field(ordinal)); }
		public override int GetInt32(int ordinal) { return Convert.ToInt32(Field(ordinal)); }
		public override long GetInt64(int ordinal) { return Convert.ToInt64(Field(ordinal)); }
		public override string GetName(int ordinal) { return _schema.Columns[ordinal].ColumnName; }
		public override int GetOrdinal(string name) {
			int i = _schema.Columns.IndexOf(name);
			if (i < 0) throw new IndexOutOfRangeException("No column named " + name + ".");
			return i;
		}
		/// <summary>
		/// The schema comes from a reader over the empty DataTable, so it lists the column names
		/// and types and nothing more.
		/// </summary>
		public override DataTable GetSchemaTable() { return _schema.CreateDataReader().GetSchemaTable(); }
		public override string GetString(int ordinal) { return (string)Field(ordinal); }
		/// <summary>
		/// Null fields come back as DBNull.Value, while IsDBNull tests the raw null.
		/// </summary>
		public override object GetValue(int ordinal) { return Field(ordinal) ?? DBNull.Value; }
		public override int GetValues(object[] values) {
			int n = Math.Min(values.Length, FieldCount);
			for (int i = 0; i < n; i++) values[i] = GetValue(i);
			return n;
		}
		public override bool IsDBNull(int ordinal) { return Field(ordinal) == null; }
		/// <summary>
		/// There is only ever one result set.
		/// </summary>
		public override bool NextResult() { return false; }
	}
}
