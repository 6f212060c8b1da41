// Stand-in for DAO's Recordset and Field (the Jet engine's cursors): the rows are read from SQLite
// when the recordset opens; moves, EOF/BOF and RecordCount behave as Jet's (a dynaset counts the rows
// reached so far, a table-type recordset all of them); AddNew/Edit/Update/Delete write to the one
// table a recordset reads, found by its rowid.
using System;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace DAO
{
    public class Field
    {
        internal Recordset Owner;
        internal int Ordinal;
        internal bool Auto;

        internal Field(string name, DataTypeEnum type, int size, bool required, string table)
        {
            Name = name; Type = (short)type; Size = size; Required = required; SourceTable = table; SourceField = name;
        }

        public string Name { get; set; }
        public short Type { get; set; }
        public int Size { get; set; }
        public bool Required { get; set; }
        public bool AllowZeroLength { get { return Type == (short)DataTypeEnum.dbText || Type == (short)DataTypeEnum.dbMemo; } }
        public string SourceTable { get; internal set; }
        public string SourceField { get; internal set; }
        public string DefaultValue { get; set; }
        public int OrdinalPosition { get; set; }

        public int Attributes
        {
            get
            {
                int a = Owner != null && Owner.Updatable ? (int)FieldAttributeEnum.dbUpdatableField : 0;
                bool variable = Type == (short)DataTypeEnum.dbText || Type == (short)DataTypeEnum.dbMemo || Type == (short)DataTypeEnum.dbLongBinary;
                a |= variable ? (int)FieldAttributeEnum.dbVariableField : (int)FieldAttributeEnum.dbFixedField;
                if (Auto) a |= (int)FieldAttributeEnum.dbAutoIncrField;
                return a;
            }
        }

        /// <summary>The value in the current record (or in the record being added or edited).</summary>
        public object Value
        {
            get
            {
                if (Owner == null) throw DaoException.Raise(3219, "Invalid operation.");
                return Owner.Get(Ordinal);
            }
            set
            {
                if (Owner == null) throw DaoException.Raise(3219, "Invalid operation.");
                Owner.Set(Ordinal, value);
            }
        }

        public override string ToString() { return Owner == null ? Name : Convert.ToString(Value); }
    }

    public class Recordset
    {
        readonly Database _db;
        readonly List<Field> _fields = new List<Field>();
        readonly List<object[]> _rows = new List<object[]>();
        readonly List<long> _rowids = new List<long>();
        readonly bool _table;
        string _base;
        int _pos = -1, _reached = -1;
        bool _deleted, _closed;
        object[] _buffer;
        bool[] _changed;

        internal Recordset(Database db, string source, int type, object options)
        {
            _db = db;
            Name = source;
            string sql;
            var found = db.Find(source);
            if (found != null)
            {
                _table = found[0] == "table" && type != (int)RecordsetTypeEnum.dbOpenDynaset && type != (int)RecordsetTypeEnum.dbOpenSnapshot && type != (int)RecordsetTypeEnum.dbOpenForwardOnly;
                if (found[0] == "table") _base = found[1];
                sql = "SELECT * FROM " + Database.Bracket(found[1]);
            }
            else
            {
                sql = JetSql.Translate(source).TrimEnd(';', ' ');
                _base = BaseTable(sql);
                // A saved query (a view) read this way has no rowids to update through.
                if (_base != null && (db.Find(_base) ?? new[] { "" })[0] == "view") _base = null;
            }
            if (type == (int)RecordsetTypeEnum.dbOpenSnapshot || type == (int)RecordsetTypeEnum.dbOpenForwardOnly || (options != null && !(options is System.Reflection.Missing) && (Convert.ToInt32(options) & (int)RecordsetOptionEnum.dbReadOnly) != 0)) _base = null;
            Load(sql);
            Type = _table ? 1 : type == 0 ? (int)RecordsetTypeEnum.dbOpenDynaset : type;
            if (_rows.Count > 0) { _pos = 0; _reached = 0; }
        }

        // The one table a plain SELECT (no join, grouping or union) reads, else null.
        static string BaseTable(string sql)
        {
            var m = Regex.Match(sql, @"^\s*SELECT\s+(?!DISTINCT\b)(.+?)\s+FROM\s+(\[[^\]]+\]|[\w$]+)(\s+(AS\s+)?(?!WHERE\b|ORDER\b)\w+)?\s*(WHERE\b.*|ORDER\s+BY\b.*)?$", RegexOptions.IgnoreCase | RegexOptions.Singleline);
            if (!m.Success) return null;
            if (Regex.IsMatch(sql, @"\b(JOIN|GROUP\s+BY|UNION|HAVING)\b", RegexOptions.IgnoreCase)) return null;
            foreach (var c in Database.SplitTop(m.Groups[1].Value))
                if (!Regex.IsMatch(c.Trim(), @"^((\[[^\]]+\]|[\w$]+)\.)?(\*|\[[^\]]+\]|[\w$]+)(\s+AS\s+(\[[^\]]+\]|\w+))?$", RegexOptions.IgnoreCase)) return null;
            return Database.Unbracket(m.Groups[2].Value);
        }

        void Load(string sql)
        {
            bool withRowid = _base != null;
            string run = withRowid ? Regex.Replace(sql, @"^\s*SELECT\s", "SELECT _rowid_ AS __dao_rowid__, ", RegexOptions.IgnoreCase) : sql;
            SqliteDataReader r;
            SqliteCommand cmd;
            try
            {
                cmd = _db.Command(run);
                try { r = cmd.ExecuteReader(); }
                catch (SqliteException) when (withRowid)
                {
                    cmd.Dispose();
                    _base = null; withRowid = false;
                    cmd = _db.Command(sql);
                    r = cmd.ExecuteReader();
                }
            }
            catch (SqliteException e) { throw DaoException.Raise(3000 + Math.Min((int)e.ErrorCode, 999), e.Message + " (" + Name + ")", e); }
            using (cmd)
            using (r)
            {
                int skip = withRowid ? 1 : 0;
                var declared = new bool[r.FieldCount];
                for (int i = skip; i < r.FieldCount; i++)
                {
                    string decl = "";
                    try { decl = r.GetDataTypeName(i); } catch { }
                    int size;
                    var t = JetTypes.FromDeclared(decl, out size);
                    declared[i] = !string.IsNullOrEmpty(decl) && Regex.IsMatch(decl, "[A-Za-z]");
                    // Each field's Required is always false in this stub, whereas DAO reports the
                    // Required setting of the underlying table field.
                    _fields.Add(new Field(r.GetName(i), t, size, false, _base ?? "") { Owner = this, Ordinal = i - skip, OrdinalPosition = i - skip });
                }
                bool first = true;
                while (r.Read())
                {
                    var row = new object[_fields.Count];
                    for (int i = 0; i < row.Length; i++)
                    {
                        object v = Raw(r, i + skip);
                        if (first && !declared[i + skip] && v != null && !(v is DBNull)) { _fields[i].Type = (short)JetTypes.FromValue(v); }
                        row[i] = JetTypes.ToJet((DataTypeEnum)_fields[i].Type, v);
                    }
                    first = false;
                    _rows.Add(row);
                    if (withRowid) _rowids.Add(Convert.ToInt64(r.GetValue(0)));
                }
            }
        }

        static object Raw(SqliteDataReader r, int i)
        {
            if (r.IsDBNull(i)) return DBNull.Value;
            try { return r.GetValue(i); }
            catch (FormatException) { return r.GetString(i); }
            catch (InvalidCastException) { return r.GetString(i); }
        }

        public string Name { get; private set; }
        public int Type { get; private set; }
        public bool Updatable { get { return _base != null; } }
        public bool EOF { get { return _rows.Count == 0 || _pos >= _rows.Count; } }
        public bool BOF { get { return _rows.Count == 0 || _pos < 0; } }
        public EditModeEnum EditMode { get; private set; }
        public bool NoMatch { get; private set; }

        /// <summary>Jet's count: every row for a table-type recordset, else the rows reached so far.</summary>
        public int RecordCount { get { return _table ? _rows.Count : Math.Min(_reached + 1, _rows.Count); } }

        public int AbsolutePosition
        {
            get { return EOF || BOF ? -1 : _pos; }
            set { if (value < 0 || value >= _rows.Count) throw DaoException.Raise(3001, "Invalid argument."); Go(value); }
        }

        public DaoCollection<Field> Fields
        {
            get
            {
                var c = new DaoCollection<Field>(f => f.Name);
                c.List.AddRange(_fields);
                return c;
            }
        }

        public Field this[object Item] { get { return Fields[Item]; } }

        void Live()
        {
            if (_closed) throw DaoException.Raise(3420, "Object invalid or no longer set.");
        }

        void Go(int pos)
        {
            _pos = pos;
            _deleted = false;
            if (pos >= 0 && pos < _rows.Count && pos > _reached) _reached = pos;
            EditMode = EditModeEnum.dbEditNone;
        }

        void NoRecord() { throw DaoException.Raise(3021, "No current record."); }

        public void MoveFirst() { Live(); if (_rows.Count == 0) NoRecord(); Go(0); }
        public void MoveLast() { Live(); if (_rows.Count == 0) NoRecord(); Go(_rows.Count - 1); }

        public void MoveNext()
        {
            Live();
            if (EOF) NoRecord();
            Go(_deleted ? _pos : _pos + 1);
        }

        public void MovePrevious()
        {
            Live();
            if (BOF) NoRecord();
            Go(_pos - 1);
        }

        /// <summary>
        /// StartBookmark is ignored in this stub, so the move always counts from the current
        /// record, while DAO counts from the bookmarked record when one is given.
        /// </summary>
        public void Move(int Rows, object StartBookmark = null)
        {
            Live();
            if (_rows.Count == 0) NoRecord();
            int p = (_deleted && Rows > 0 ? _pos - 1 : _pos) + Rows;
            Go(Math.Max(-1, Math.Min(_rows.Count, p)));
        }

        internal object Get(int i)
        {
            Live();
            if (EditMode != EditModeEnum.dbEditNone) return _buffer[i];
            if (_deleted) throw DaoException.Raise(3167, "Record is deleted.");
            if (EOF || BOF) NoRecord();
            return _rows[_pos][i];
        }

        internal void Set(int i, object v)
        {
            Live();
            if (EditMode == EditModeEnum.dbEditNone) throw DaoException.Raise(3020, "Update or CancelUpdate without AddNew or Edit.");
            _buffer[i] = JetTypes.ToJet((DataTypeEnum)_fields[i].Type, v);
            _changed[i] = true;
        }

        void Writable()
        {
            Live();
            if (_base == null) throw DaoException.Raise(3027, "Cannot update. Database or object is read-only.");
        }

        public void AddNew()
        {
            Writable();
            _buffer = new object[_fields.Count];
            for (int i = 0; i < _buffer.Length; i++) _buffer[i] = DBNull.Value;
            _changed = new bool[_fields.Count];
            EditMode = EditModeEnum.dbEditAdd;
        }

        public void Edit()
        {
            Writable();
            if (_deleted || EOF || BOF) NoRecord();
            _buffer = (object[])_rows[_pos].Clone();
            _changed = new bool[_fields.Count];
            EditMode = EditModeEnum.dbEditInProgress;
        }

        /// <summary>
        /// This stub only clears the edit mode, even when no AddNew or Edit is pending; DAO raises
        /// error 3020 in that case.
        /// </summary>
        public void CancelUpdate() { EditMode = EditModeEnum.dbEditNone; }

        /// <summary>
        /// UpdateType and Force are ignored in this stub, so every call is a regular single-record
        /// update; DAO uses them for batch updates.
        /// </summary>
        public void Update(object UpdateType = null, object Force = null)
        {
            Live();
            if (EditMode == EditModeEnum.dbEditNone) throw DaoException.Raise(3020, "Update or CancelUpdate without AddNew or Edit.");
            var cols = new List<string>();
            var vals = new List<object>();
            for (int i = 0; i < _fields.Count; i++)
                if (_changed[i]) { cols.Add(Database.Bracket(_fields[i].SourceField)); vals.Add(_buffer[i]); }
            try
            {
                if (EditMode == EditModeEnum.dbEditAdd)
                {
                    string sql = cols.Count == 0 ? "INSERT INTO " + Database.Bracket(_base) + " DEFAULT VALUES"
                        : "INSERT INTO " + Database.Bracket(_base) + " (" + string.Join(",", cols) + ") VALUES (" + string.Join(",", cols.ConvertAll(c => "?")) + ")";
                    _db.Run(sql, vals.ToArray());
                    long id = Convert.ToInt64(_db.Scalar("SELECT last_insert_rowid()"));
                    int before = _rows.Count;
                    _rows.Add(Reread(id) ?? _buffer);
                    _rowids.Add(id);
                    // The record current before AddNew stays current; at EOF the recordset stays at EOF.
                    if (_pos >= before || before == 0) _pos = _rows.Count;
                    _reached++;
                }
                else if (cols.Count > 0)
                {
                    vals.Add(_rowids[_pos]);
                    _db.Run("UPDATE " + Database.Bracket(_base) + " SET " + string.Join(",", cols.ConvertAll(c => c + "=?")) + " WHERE _rowid_=?", vals.ToArray());
                    _rows[_pos] = Reread(_rowids[_pos]) ?? _buffer;
                }
            }
            catch (SqliteException e) { throw DaoException.Raise(3000 + Math.Min((int)e.ErrorCode, 999), e.Message, e); }
            EditMode = EditModeEnum.dbEditNone;
        }

        // The row as the table now holds it (defaults and autonumbers filled in).
        object[] Reread(long id)
        {
            var names = _fields.ConvertAll(f => Database.Bracket(f.SourceField));
            List<object[]> l;
            try { l = _db.Rows("SELECT " + string.Join(",", names) + " FROM " + Database.Bracket(_base) + " WHERE _rowid_=?", id); }
            catch (SqliteException) { return null; }
            if (l.Count == 0) return null;
            var row = l[0];
            for (int i = 0; i < row.Length; i++) row[i] = JetTypes.ToJet((DataTypeEnum)_fields[i].Type, row[i]);
            return row;
        }

        public void Delete()
        {
            Writable();
            if (_deleted || EOF || BOF) NoRecord();
            _db.Run("DELETE FROM " + Database.Bracket(_base) + " WHERE _rowid_=?", _rowids[_pos]);
            _rows.RemoveAt(_pos);
            _rowids.RemoveAt(_pos);
            if (_reached >= _pos) _reached--;
            _deleted = true;
        }

        /// <summary>
        /// NewQueryDef is ignored in this stub, so the recordset always reruns its original source;
        /// DAO reruns the given QueryDef instead.
        /// </summary>
        public void Requery(object NewQueryDef = null)
        {
            Live();
            var fresh = new Recordset(_db, Name, Type, _base == null ? (object)(int)RecordsetOptionEnum.dbReadOnly : null);
            _rows.Clear(); _rows.AddRange(fresh._rows);
            _rowids.Clear(); _rowids.AddRange(fresh._rowids);
            _pos = _rows.Count > 0 ? 0 : -1;
            _reached = _pos;
            _deleted = false;
            EditMode = EditModeEnum.dbEditNone;
        }

        public void Close()
        {
            Live();
            _closed = true;
            _rows.Clear();
        }
    }
}
