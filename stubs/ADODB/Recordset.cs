// Stand-in for ADODB.Recordset, Fields and Field (ActiveX Data Objects) as PRINEREX uses them:
// Open(sql, connection, cursor, lock[, options]) or a recordset built with Fields.Append and opened with no
// source; Fields(name or index).Value get/set; AddNew, Update, CancelUpdate, UpdateBatch, EditMode;
// EOF, BOF, MoveFirst/Next/Previous/Last; Find("column=value"); State and Close.
// The rows are read into a DataTable. AddNew/Update are written back to the first table after FROM with
// INSERT/UPDATE statements that take their values as parameters; a row is found again by the table's
// primary key, else by all its original values. With adLockBatchOptimistic the writes wait for UpdateBatch.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;

namespace ADODB
{
    public class Recordset
    {
        private DataTable _table;
        private int _pos;
        private bool _open;
        private Connection _cn;
        private string _baseTable;
        private List<string> _keys = new List<string>();
        private string _identity;
        private LockTypeEnum _lock;
        private object[] _editSnapshot;
        private bool _editFromUnchanged;
        private int _posBeforeAdd;
        private readonly Dictionary<DataRow, HashSet<string>> _assigned = new Dictionary<DataRow, HashSet<string>>();

        public Recordset() { Fields = new Fields(this); }

        public Fields Fields { get; }

        /// <summary>rs("name") is rs.Fields("name").</summary>
        public Field this[object Index] => Fields[Index];

        public int State => _open ? (int)ObjectStateEnum.adStateOpen : (int)ObjectStateEnum.adStateClosed;

        public EditModeEnum EditMode { get; private set; } = EditModeEnum.adEditNone;

        public bool EOF { get { CheckOpen(); return _table.Rows.Count == 0 || _pos >= _table.Rows.Count; } }

        public bool BOF { get { CheckOpen(); return _table.Rows.Count == 0 || _pos < 0; } }

        internal DataTable Table => _table ?? (_table = new DataTable());

        /// <summary>
        /// CursorType and Options are ignored: the rows are always read at once into memory and can
        /// be moved over both ways, whatever cursor or command type ADO would have used.
        /// </summary>
        public void Open(object Source = null, object ActiveConnection = null, CursorTypeEnum CursorType = CursorTypeEnum.adOpenUnspecified, LockTypeEnum LockType = LockTypeEnum.adLockUnspecified, int Options = -1)
        {
            if (_open)
                throw new InvalidOperationException("Operation is not allowed when the object is open.");
            _lock = LockType;
            _cn = ActiveConnection as Connection;
            // Only a string counts as a source here; a Command object, which ADO also accepts,
            // gives null and opens a recordset of its own with no database behind it.
            string sql = Source as string;
            if (string.IsNullOrEmpty(sql))
            {
                // A recordset of its own: the fields appended before Open, no database behind it.
                Table.AcceptChanges();
                _cn = null;
            }
            else
            {
                if (_cn == null || _cn.State == 0)
                    throw new InvalidOperationException("The connection cannot be used to perform this operation. It is either closed or invalid in this context.");
                if (sql.Trim().IndexOf(' ') < 0)
                    sql = "SELECT * FROM " + sql.Trim();
                Load(sql);
            }
            _pos = 0;
            EditMode = EditModeEnum.adEditNone;
            _open = true;
        }

        public void Close()
        {
            // An edit in progress is dropped without a word here, unlike ADO, which raises an
            // error when Close is called during an edit in immediate update mode and wants Update
            // or CancelUpdate first.
            CheckOpen();
            _open = false;
            _table = null;
            _assigned.Clear();
            EditMode = EditModeEnum.adEditNone;
        }

        public void MoveFirst() { SavePending(); _pos = 0; }

        public void MoveLast() { SavePending(); _pos = Math.Max(Table.Rows.Count - 1, 0); }

        public void MoveNext()
        {
            SavePending();
            if (EOF) throw new InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.");
            _pos++;
        }

        public void MovePrevious()
        {
            SavePending();
            if (BOF) throw new InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.");
            _pos--;
        }

        public void AddNew()
        {
            CheckOpen();
            SavePending();
            var row = _table.NewRow();
            _table.Rows.Add(row);
            _assigned[row] = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            _posBeforeAdd = _pos;
            _pos = _table.Rows.Count - 1;
            EditMode = EditModeEnum.adEditAdd;
        }

        public void Update()
        {
            CheckOpen();
            if (EditMode == EditModeEnum.adEditNone) return;
            var row = _table.Rows[_pos];
            EditMode = EditModeEnum.adEditNone;
            _editSnapshot = null;
            // The lock type is checked only for batch mode here: a recordset opened with
            // adLockReadOnly is still written back, unlike ADO, which refuses changes to a
            // read-only recordset.
            if (_lock != LockTypeEnum.adLockBatchOptimistic)
                Write(row);
        }

        public void CancelUpdate()
        {
            CheckOpen();
            if (EditMode == EditModeEnum.adEditAdd)
            {
                var row = _table.Rows[_pos];
                _assigned.Remove(row);
                _table.Rows.Remove(row);
                _pos = Math.Min(_posBeforeAdd, _table.Rows.Count);
            }
            else if (EditMode == EditModeEnum.adEditInProgress)
            {
                var row = _table.Rows[_pos];
                if (_editFromUnchanged) row.RejectChanges();
                else row.ItemArray = _editSnapshot;
            }
            EditMode = EditModeEnum.adEditNone;
            _editSnapshot = null;
        }

        public void UpdateBatch(AffectEnum AffectRecords = AffectEnum.adAffectAll)
        {
            CheckOpen();
            if (EditMode != EditModeEnum.adEditNone)
            {
                EditMode = EditModeEnum.adEditNone;
                _editSnapshot = null;
            }
            // AffectRecords is ignored: every added or changed row is written, whether
            // adAffectCurrent, adAffectGroup or adAffectAll was given.
            foreach (DataRow row in _table.Rows)
                if (row.RowState == DataRowState.Added || row.RowState == DataRowState.Modified)
                    Write(row);
        }

        /// <summary>Moves to the first row from the current one (or back from it) that meets
        /// "column op value"; op is =, &lt;&gt;, &lt;, &gt;, &lt;=, &gt;= or LIKE. None: EOF (BOF backwards).</summary>
        public void Find(string Criteria, int SkipRecords = 0, SearchDirectionEnum SearchDirection = SearchDirectionEnum.adSearchForward, object Start = null)
        {
            // Start is ignored: the search always begins at the current row, unlike ADO, which can
            // begin at a given bookmark.
            CheckOpen();
            SavePending();
            var m = Regex.Match(Criteria ?? "", @"^\s*\[?([^\]=<>\s]+)\]?\s*(<=|>=|<>|=|<|>|\bLIKE\b)\s*(.*?)\s*$", RegexOptions.IgnoreCase);
            if (!m.Success)
                throw new ArgumentException("Arguments are of the wrong type, are out of acceptable range, or are in conflict with one another.");
            var col = _table.Columns[m.Groups[1].Value];
            if (col == null)
                throw new ArgumentException("Item cannot be found in the collection corresponding to the requested name or ordinal.");
            string op = m.Groups[2].Value.ToUpperInvariant();
            object value = ParseLiteral(m.Groups[3].Value);
            int step = SearchDirection == SearchDirectionEnum.adSearchBackward ? -1 : 1;
            int i = _pos < 0 ? 0 : _pos;
            if (i >= _table.Rows.Count && step < 0) i = _table.Rows.Count - 1;
            i += SkipRecords * step;
            for (; i >= 0 && i < _table.Rows.Count; i += step)
                if (Matches(_table.Rows[i][col], op, value))
                {
                    _pos = i;
                    return;
                }
            _pos = step > 0 ? _table.Rows.Count : -1;
        }

        // ---- fields ----

        internal object GetValue(DataColumn col)
        {
            return CurrentRow()[col];
        }

        internal void SetValue(DataColumn col, object value)
        {
            var row = CurrentRow();
            if (EditMode == EditModeEnum.adEditNone)
            {
                _editSnapshot = row.ItemArray;
                _editFromUnchanged = row.RowState == DataRowState.Unchanged;
                EditMode = EditModeEnum.adEditInProgress;
            }
            if (_assigned.TryGetValue(row, out var set)) set.Add(col.ColumnName);
            row[col] = value ?? DBNull.Value;
        }

        private DataRow CurrentRow()
        {
            CheckOpen();
            if (EOF || BOF)
                throw new InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.");
            return _table.Rows[_pos];
        }

        private void CheckOpen()
        {
            if (!_open)
                throw new InvalidOperationException("Operation is not allowed when the object is closed.");
        }

        /// <summary>As in ADO, moving away from a record that is being edited saves it first.</summary>
        private void SavePending()
        {
            if (_open && EditMode != EditModeEnum.adEditNone) Update();
        }

        // ---- reading ----

        private void Load(string sql)
        {
            var table = new DataTable();
            var rows = new List<object[]>();
            using (var cmd = Sql.Create(_cn, sql, null))
            using (var rd = cmd.ExecuteReader())
            {
                int n = rd.FieldCount;
                var types = new Type[n];
                for (int c = 0; c < n; c++) types[c] = rd.GetFieldType(c) ?? typeof(object);
                try
                {
                    var schema = rd.GetSchemaTable();
                    if (schema != null && schema.Columns.Contains("IsAutoIncrement"))
                        foreach (DataRow s in schema.Rows)
                            if (s["IsAutoIncrement"] is bool b && b) _identity = Convert.ToString(s["ColumnName"]);
                }
                catch (Exception) { _identity = null; }
                while (rd.Read())
                {
                    var values = new object[n];
                    for (int c = 0; c < n; c++)
                    {
                        try { values[c] = rd.GetValue(c); }
                        catch (Exception)
                        {
                            // A value stored in a form its declared type cannot read (SQLite keeps any
                            // value in any column): keep the stored text, the column then holds any type.
                            values[c] = rd.IsDBNull(c) ? (object)DBNull.Value : rd.GetString(c);
                            types[c] = typeof(object);
                        }
                    }
                    rows.Add(values);
                }
                var names = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
                for (int c = 0; c < n; c++)
                {
                    string name = rd.GetName(c);
                    string unique = name;
                    for (int k = 1; !names.Add(unique); k++) unique = name + k;
                    table.Columns.Add(unique, types[c]);
                }
            }
            table.BeginLoadData();
            foreach (var r in rows) table.Rows.Add(r);
            table.EndLoadData();
            table.AcceptChanges();
            _table = table;
            _assigned.Clear();

            var from = Regex.Match(sql, @"\bFROM\s+((?:\[[^\]]+\]|[\w#$@]+)(?:\.(?:\[[^\]]+\]|[\w#$@]+))*)", RegexOptions.IgnoreCase);
            _baseTable = from.Success ? from.Groups[1].Value : null;
            _keys = _baseTable == null ? new List<string>() : PrimaryKey(_baseTable);
            _keys.RemoveAll(k => !_table.Columns.Contains(k));
            if (_keys.Count == 0 && _identity != null && _table.Columns.Contains(_identity))
                _keys.Add(_identity);
        }

        private List<string> PrimaryKey(string table)
        {
            var keys = new List<string>();
            var parts = Regex.Matches(table, @"\[[^\]]+\]|[^.]+");
            string bare = Unquote(parts[parts.Count - 1].Value);
            try
            {
                using (var cmd = _cn.Db.CreateCommand())
                {
                    if (_cn.IsSqlite)
                    {
                        cmd.CommandText = "SELECT name, pk FROM pragma_table_info(@t) WHERE pk > 0 ORDER BY pk";
                        Sql.AddParameter(cmd, "@t", bare);
                    }
                    else
                    {
                        cmd.CommandText = "SELECT k.COLUMN_NAME FROM INFORMATION_SCHEMA.TABLE_CONSTRAINTS c " +
                            "JOIN INFORMATION_SCHEMA.KEY_COLUMN_USAGE k ON k.CONSTRAINT_NAME = c.CONSTRAINT_NAME AND k.TABLE_NAME = c.TABLE_NAME " +
                            "WHERE c.CONSTRAINT_TYPE = 'PRIMARY KEY' AND c.TABLE_NAME = @t ORDER BY k.ORDINAL_POSITION";
                        Sql.AddParameter(cmd, "@t", bare);
                    }
                    using (var rd = cmd.ExecuteReader())
                        while (rd.Read()) keys.Add(Convert.ToString(rd.GetValue(0)));
                }
            }
            catch (DbException) { keys.Clear(); }
            return keys;
        }

        // ---- writing ----

        private void Write(DataRow row)
        {
            if (_cn == null || _baseTable == null)
            {
                row.AcceptChanges();
                _assigned.Remove(row);
                return;
            }
            if (row.RowState == DataRowState.Added) Insert(row);
            else if (row.RowState == DataRowState.Modified) UpdateRow(row);
            row.AcceptChanges();
        }

        private void Insert(DataRow row)
        {
            _assigned.TryGetValue(row, out var set);
            var cols = new List<DataColumn>();
            foreach (DataColumn c in _table.Columns)
                if (set != null && set.Contains(c.ColumnName)) cols.Add(c);
            using (var cmd = _cn.Db.CreateCommand())
            {
                var sb = new StringBuilder("INSERT INTO " + Quote(_baseTable));
                if (cols.Count == 0) sb.Append(" DEFAULT VALUES");
                else
                {
                    sb.Append(" (");
                    for (int i = 0; i < cols.Count; i++) sb.Append(i > 0 ? ", " : "").Append(Quote(cols[i].ColumnName));
                    sb.Append(") VALUES (");
                    for (int i = 0; i < cols.Count; i++)
                    {
                        sb.Append(i > 0 ? ", " : "").Append("@v").Append(i);
                        Sql.AddParameter(cmd, "@v" + i, row[cols[i]]);
                    }
                    sb.Append(")");
                }
                cmd.CommandText = sb.ToString();
                cmd.ExecuteNonQuery();
            }
            _assigned.Remove(row);

            // The new row's generated key, as ADO shows it after Update.
            string generated = _identity ?? (_cn.IsSqlite && _keys.Count == 1 && _table.Columns[_keys[0]].DataType == typeof(long) ? _keys[0] : null);
            if (generated != null && (set == null || !set.Contains(generated)) && _table.Columns.Contains(generated))
            {
                try
                {
                    using (var cmd = _cn.Db.CreateCommand())
                    {
                        cmd.CommandText = _cn.IsSqlite ? "SELECT last_insert_rowid()" : "SELECT @@IDENTITY";
                        object id = cmd.ExecuteScalar();
                        if (id != null && id != DBNull.Value)
                        {
                            var col = _table.Columns[generated];
                            row[col] = col.DataType == typeof(object) ? id : Convert.ChangeType(id, col.DataType, CultureInfo.InvariantCulture);
                        }
                    }
                }
                catch (DbException) { }
            }
        }

        private void UpdateRow(DataRow row)
        {
            var changed = new List<DataColumn>();
            foreach (DataColumn c in _table.Columns)
                if (!Equals(row[c, DataRowVersion.Original], row[c, DataRowVersion.Current])) changed.Add(c);
            if (changed.Count == 0) return;
            using (var cmd = _cn.Db.CreateCommand())
            {
                var sb = new StringBuilder("UPDATE " + Quote(_baseTable) + " SET ");
                for (int i = 0; i < changed.Count; i++)
                {
                    sb.Append(i > 0 ? ", " : "").Append(Quote(changed[i].ColumnName)).Append(" = @s").Append(i);
                    Sql.AddParameter(cmd, "@s" + i, row[changed[i]]);
                }
                var where = new List<DataColumn>();
                if (_keys.Count > 0) foreach (var k in _keys) where.Add(_table.Columns[k]);
                else foreach (DataColumn c in _table.Columns) where.Add(c);
                sb.Append(" WHERE ");
                for (int i = 0; i < where.Count; i++)
                {
                    object orig = row[where[i], DataRowVersion.Original];
                    sb.Append(i > 0 ? " AND " : "").Append(Quote(where[i].ColumnName));
                    if (orig == DBNull.Value) sb.Append(" IS NULL");
                    else
                    {
                        sb.Append(" = @w").Append(i);
                        Sql.AddParameter(cmd, "@w" + i, orig);
                    }
                }
                cmd.CommandText = sb.ToString();
                cmd.ExecuteNonQuery();
            }
        }

        private static string Quote(string name)
        {
            var parts = Regex.Matches(name, @"\[[^\]]+\]|[^.]+");
            var sb = new StringBuilder();
            foreach (Match p in parts)
                sb.Append(sb.Length > 0 ? "." : "").Append("[").Append(Unquote(p.Value)).Append("]");
            return sb.ToString();
        }

        private static string Unquote(string name) => name.Trim().TrimStart('[').TrimEnd(']');

        // ---- Find ----

        private static object ParseLiteral(string text)
        {
            if (text.Length >= 2 && text[0] == '\'' && text[text.Length - 1] == '\'')
                return text.Substring(1, text.Length - 2).Replace("''", "'");
            if (text.Length >= 2 && text[0] == '#' && text[text.Length - 1] == '#')
                return DateTime.Parse(text.Substring(1, text.Length - 2), CultureInfo.InvariantCulture);
            if (decimal.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, out decimal d))
                return d;
            return text;
        }

        private static bool Matches(object cell, string op, object value)
        {
            if (cell == null || cell == DBNull.Value) return false;
            if (op == "LIKE")
            {
                string pattern = "^" + Regex.Escape(Convert.ToString(value)).Replace(@"\*", ".*").Replace("%", ".*").Replace("_", ".").Replace(@"\?", ".") + "$";
                return Regex.IsMatch(Convert.ToString(cell, CultureInfo.InvariantCulture), pattern, RegexOptions.IgnoreCase | RegexOptions.Singleline);
            }
            int cmp;
            if (value is decimal dv && IsNumeric(cell))
                cmp = Convert.ToDecimal(cell, CultureInfo.InvariantCulture).CompareTo(dv);
            else if (cell is DateTime dt && (value is DateTime || DateTime.TryParse(Convert.ToString(value), out _)))
                cmp = dt.CompareTo(value is DateTime v ? v : DateTime.Parse(Convert.ToString(value)));
            else
                cmp = string.Compare(Convert.ToString(cell, CultureInfo.InvariantCulture), Convert.ToString(value, CultureInfo.InvariantCulture), StringComparison.OrdinalIgnoreCase);
            switch (op)
            {
                case "=": return cmp == 0;
                case "<>": return cmp != 0;
                case "<": return cmp < 0;
                case ">": return cmp > 0;
                case "<=": return cmp <= 0;
                default: return cmp >= 0;
            }
        }

        private static bool IsNumeric(object o) =>
            o is byte || o is short || o is int || o is long || o is decimal || o is double || o is float || o is bool ||
            (o is string s && decimal.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, out _));
    }

    public class Fields
    {
        private readonly Recordset _rs;

        internal Fields(Recordset rs) { _rs = rs; }

        public Field this[object Index]
        {
            get
            {
                var t = _rs.Table;
                DataColumn col = Index is string name ? t.Columns[name] : t.Columns.Count > Convert.ToInt32(Index) && Convert.ToInt32(Index) >= 0 ? t.Columns[Convert.ToInt32(Index)] : null;
                if (col == null)
                    throw new IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name or ordinal.");
                return new Field(_rs, col);
            }
        }

        /// <summary>Adds a field to a recordset that is not open yet (a recordset of its own).</summary>
        public void Append(string Name, DataTypeEnum Type, int DefinedSize = 0)
        {
            // Type is ignored: every appended field holds strings here, unlike ADO, which gives
            // the field the data type that was asked for.
            var col = _rs.Table.Columns.Add(Name, typeof(string));
            if (DefinedSize > 0) col.MaxLength = DefinedSize;
        }
    }

    public class Field
    {
        private readonly Recordset _rs;
        private readonly DataColumn _col;

        internal Field(Recordset rs, DataColumn col) { _rs = rs; _col = col; }

        public object Value
        {
            get => _rs.GetValue(_col);
            set => _rs.SetValue(_col, value);
        }
    }
}
