/*
 * Parameter and collection types for QuickBooksOnlineCommand. A parameter is a plain property bag
 * that defaults to a nullable String input. The collection keeps parameters in a list in the order
 * they were added. It matches names ignoring case and any leading '@' or ':', the same trimming
 * the command applies when it passes values to the query and builds EXECUTE text.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;

namespace System.Data.CData.QuickBooksOnline {
	/// <summary>A named value for a statement's @name or a stored procedure's input.</summary>
	public class QuickBooksOnlineParameter : DbParameter {
		public QuickBooksOnlineParameter() { }

		public QuickBooksOnlineParameter(string parameterName, object value) {
			ParameterName = parameterName;
			Value = value;
		}

		/// <summary>
		/// The type is never inferred from Value; it stays String unless it is set, and ResetDbType
		/// puts String back.
		/// </summary>
		public override DbType DbType { get; set; } = DbType.String;
		public override ParameterDirection Direction { get; set; } = ParameterDirection.Input;
		public override bool IsNullable { get; set; } = true;
		public override string ParameterName { get; set; } = "";
		public override int Size { get; set; }
		public override string SourceColumn { get; set; } = "";
		public override bool SourceColumnNullMapping { get; set; }
		public override object Value { get; set; }
		public override void ResetDbType() { DbType = DbType.String; }
	}

	public class QuickBooksOnlineParameterCollection : DbParameterCollection {
		private readonly List<QuickBooksOnlineParameter> _items = new List<QuickBooksOnlineParameter>();
		/// <summary>
		/// It is handed out only as SyncRoot, and the collection's own methods do not lock on it,
		/// so code that shares a collection across threads has to lock on SyncRoot itself.
		/// </summary>
		private readonly object _sync = new object();

		static string Bare(string name) {
			return (name ?? "").TrimStart('@', ':');
		}

		/// <summary>
		/// Duplicate names are accepted; lookups by name then find the first one added.
		/// </summary>
		public QuickBooksOnlineParameter Add(QuickBooksOnlineParameter parameter) {
			_items.Add(parameter);
			return parameter;
		}

		public QuickBooksOnlineParameter AddWithValue(string parameterName, object value) {
			return Add(new QuickBooksOnlineParameter(parameterName, value));
		}

		public new QuickBooksOnlineParameter this[int index] { get { return _items[index]; } set { _items[index] = value; } }
		public new QuickBooksOnlineParameter this[string name] { get { return (QuickBooksOnlineParameter)GetParameter(name); } set { SetParameter(name, value); } }

		public override int Count { get { return _items.Count; } }
		public override object SyncRoot { get { return _sync; } }
		/// <summary>
		/// The cast throws InvalidCastException for anything but a QuickBooksOnlineParameter; the
		/// return value is the new item's index.
		/// </summary>
		public override int Add(object value) { _items.Add((QuickBooksOnlineParameter)value); return _items.Count - 1; }
		public override void AddRange(Array values) { foreach (object v in values) Add(v); }
		public override void Clear() { _items.Clear(); }
		public override bool Contains(object value) { return _items.Contains(value as QuickBooksOnlineParameter); }
		public override bool Contains(string value) { return IndexOf(value) >= 0; }
		public override void CopyTo(Array array, int index) { ((ICollection)_items).CopyTo(array, index); }
		public override IEnumerator GetEnumerator() { return _items.GetEnumerator(); }
		public override int IndexOf(object value) { return _items.IndexOf(value as QuickBooksOnlineParameter); }
		public override int IndexOf(string parameterName) {
			return _items.FindIndex(p => string.Equals(Bare(p.ParameterName), Bare(parameterName), StringComparison.OrdinalIgnoreCase));
		}
		public override void Insert(int index, object value) { _items.Insert(index, (QuickBooksOnlineParameter)value); }
		public override void Remove(object value) { _items.Remove(value as QuickBooksOnlineParameter); }
		public override void RemoveAt(int index) { _items.RemoveAt(index); }
		/// <summary>
		/// A name that is not present is ignored here, while GetParameter throws
		/// IndexOutOfRangeException for the same name.
		/// </summary>
		public override void RemoveAt(string parameterName) { int i = IndexOf(parameterName); if (i >= 0) _items.RemoveAt(i); }
		protected override DbParameter GetParameter(int index) { return _items[index]; }
		protected override DbParameter GetParameter(string parameterName) {
			int i = IndexOf(parameterName);
			if (i < 0) throw new IndexOutOfRangeException("No parameter named " + parameterName + ".");
			return _items[i];
		}
		protected override void SetParameter(int index, DbParameter value) { _items[index] = (QuickBooksOnlineParameter)value; }
		protected override void SetParameter(string parameterName, DbParameter value) {
			int i = IndexOf(parameterName);
			// Setting by a name that is not present appends the parameter; otherwise it replaces
			// the first match in place.
			if (i < 0) _items.Add((QuickBooksOnlineParameter)value); else _items[i] = (QuickBooksOnlineParameter)value;
		}
	}
}
