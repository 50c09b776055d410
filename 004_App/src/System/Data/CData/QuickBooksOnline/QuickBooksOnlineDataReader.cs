using System;
using System.Collections;
using System.Data;
using System.Data.Common;

namespace System.Data.CData.QuickBooksOnline {
	/// <summary>Reads the rows of a statement's result forward only.</summary>
	public class QuickBooksOnlineDataReader : DbDataReader {
		private readonly DataTableReader _inner;
		private readonly QuickBooksOnlineConnection _closeWith;

		internal QuickBooksOnlineDataReader(DataTable table, QuickBooksOnlineConnection closeWith) {
			_inner = table.CreateDataReader();
			_closeWith = closeWith;
		}

		public override object this[int ordinal] { get { return _inner[ordinal]; } }
		public override object this[string name] { get { return _inner[name]; } }
		public override int Depth { get { return 0; } }
		public override int FieldCount { get { return _inner.FieldCount; } }
		public override bool HasRows { get { return _inner.HasRows; } }
		public override bool IsClosed { get { return _inner.IsClosed; } }
		public override int RecordsAffected { get { return -1; } }

		public override void Close() {
			_inner.Close();
			if (_closeWith != null) _closeWith.Close();
		}

		public override bool GetBoolean(int ordinal) { return _inner.GetBoolean(ordinal); }
		public override byte GetByte(int ordinal) { return _inner.GetByte(ordinal); }
		public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length) { return _inner.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length); }
		public override char GetChar(int ordinal) { return _inner.GetChar(ordinal); }
		public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length) { return _inner.GetChars(ordinal, dataOffset, buffer, bufferOffset, length); }
		public override string GetDataTypeName(int ordinal) { return _inner.GetDataTypeName(ordinal); }
		public override DateTime GetDateTime(int ordinal) { return _inner.GetDateTime(ordinal); }
		public override decimal GetDecimal(int ordinal) { return _inner.GetDecimal(ordinal); }
		public override double GetDouble(int ordinal) { return _inner.GetDouble(ordinal); }
		public override IEnumerator GetEnumerator() { return new DbEnumerator(this); }
		public override Type GetFieldType(int ordinal) { return _inner.GetFieldType(ordinal); }
		public override float GetFloat(int ordinal) { return _inner.GetFloat(ordinal); }
		public override Guid GetGuid(int ordinal) { return _inner.GetGuid(ordinal); }
		public override short GetInt16(int ordinal) { return _inner.GetInt16(ordinal); }
		public override int GetInt32(int ordinal) { return _inner.GetInt32(ordinal); }
		public override long GetInt64(int ordinal) { return _inner.GetInt64(ordinal); }
		public override string GetName(int ordinal) { return _inner.GetName(ordinal); }
		public override int GetOrdinal(string name) { return _inner.GetOrdinal(name); }
		public override DataTable GetSchemaTable() { return _inner.GetSchemaTable(); }
		public override string GetString(int ordinal) { return _inner.GetString(ordinal); }
		public override object GetValue(int ordinal) { return _inner.GetValue(ordinal); }
		public override int GetValues(object[] values) { return _inner.GetValues(values); }
		public override bool IsDBNull(int ordinal) { return _inner.IsDBNull(ordinal); }
		public override bool NextResult() { return false; }
		public override bool Read() { return _inner.Read(); }
	}
}
