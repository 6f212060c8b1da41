// Stand-in for DAO's Database and its schema objects (TableDef, Field, Index, QueryDef, Container,
// Document) over one SQLite file: tables and views are read from the file's schema, saved queries
// are SQLite views, and Execute runs Jet SQL through JetSql with the few statements SQLite lacks
// (ALTER COLUMN, ADD/DROP CONSTRAINT) done here.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace DAO
{
    public class Database
    {
        readonly Workspace _ws;
        internal SqliteConnection Cn;
        readonly bool _readOnly;

        internal Database(Workspace ws, string name, SqliteConnection cn, bool readOnly, string connect)
        {
            _ws = ws; Name = name; Cn = cn; _readOnly = readOnly; Connect = connect;
        }

        public string Name { get; private set; }
        public string Connect { get; set; }
        /// <summary>Jet's file format: "3.0" for a file marked so (SQLite's user_version 30), else "4.0".</summary>
        public string Version { get { return Convert.ToInt64(Scalar("PRAGMA user_version")) == 30 ? "3.0" : "4.0"; } }
        public bool Updatable { get { return !_readOnly; } }
        public int RecordsAffected { get; private set; }
        public bool Transactions { get { return true; } }

        internal SqliteConnection Open()
        {
            if (Cn == null) throw DaoException.Raise(3420, "Object invalid or no longer set.");
            return Cn;
        }

        internal int Run(string sql, params object[] values)
        {
            using (var cmd = Command(sql, values)) return cmd.ExecuteNonQuery();
        }

        internal SqliteCommand Command(string sql, params object[] values)
        {
            var cmd = Open().CreateCommand();
            cmd.CommandText = sql;
            foreach (var v in values) cmd.Parameters.Add(new SqliteParameter { Value = JetTypes.ToStore(v) });
            return cmd;
        }

        internal object Scalar(string sql, params object[] values)
        {
            using (var cmd = Command(sql, values)) return cmd.ExecuteScalar();
        }

        internal List<object[]> Rows(string sql, params object[] values)
        {
            var l = new List<object[]>();
            using (var cmd = Command(sql, values))
            using (var r = cmd.ExecuteReader())
                while (r.Read())
                {
                    var row = new object[r.FieldCount];
                    for (int i = 0; i < row.Length; i++) row[i] = r.IsDBNull(i) ? null : r.GetValue(i);
                    l.Add(row);
                }
            return l;
        }

        /// <summary>The kind ('table' or 'view') and exact name of a schema object, or null.</summary>
        internal string[] Find(string name)
        {
            var l = Rows("SELECT type, name FROM sqlite_master WHERE type IN ('table','view') AND name = ? COLLATE NOCASE", Unbracket(name));
            return l.Count == 0 ? null : new[] { (string)l[0][0], (string)l[0][1] };
        }

        internal static string Unbracket(string s)
        {
            s = s.Trim();
            return s.Length > 1 && s[0] == '[' && s[s.Length - 1] == ']' ? s.Substring(1, s.Length - 2) : s;
        }

        internal static string Bracket(string s) { return "[" + s + "]"; }

        /// <summary>
        /// LockEdit is ignored in this stub, unlike DAO, which uses it to choose pessimistic or
        /// optimistic locking for the recordset.
        /// </summary>
        public Recordset OpenRecordset(string Name, object Type = null, object Options = null, object LockEdit = null)
        {
            return new Recordset(this, Name, Type == null || Type is System.Reflection.Missing ? 0 : Convert.ToInt32(Type), Options);
        }

        /// <summary>
        /// Options is ignored here: every SQLite error is raised, whereas DAO raises errors for
        /// failing rows only when dbFailOnError is passed.
        /// </summary>
        public void Execute(string Query, object Options = null)
        {
            if (_readOnly) throw DaoException.Raise(3027, "Cannot update. Database or object is read-only.");
            var q = Find(Query);
            if (q != null && q[0] == "view") Query = QueryDef.Body(this, q[1]);
            // The error number is 3000 plus SQLite's error code, capped at 3999, so it is not the
            // number Jet raises for the same failure (Jet raises 3022 for a duplicate key).
            try { RecordsAffected = Special(Query) ?? Run(Normalize(JetSql.Translate(Query))); }
            catch (SqliteException e) { throw DaoException.Raise(3000 + Math.Min((int)e.ErrorCode, 999), e.Message + " (" + Query + ")", e); }
        }

        // ALTER TABLE forms SQLite lacks; null when Query is none of them.
        int? Special(string q)
        {
            var m = Regex.Match(q.Trim().TrimEnd(';'), @"^ALTER\s+TABLE\s+(\[[^\]]+\]|\S+)\s+(ALTER|DROP|ADD)\s+(COLUMN|CONSTRAINT)\s+(\[[^\]]+\]|\S+)\s*(.*)$", RegexOptions.IgnoreCase | RegexOptions.Singleline);
            if (!m.Success) return null;
            string table = Unbracket(m.Groups[1].Value), verb = m.Groups[2].Value.ToUpperInvariant(), name = Unbracket(m.Groups[4].Value), rest = m.Groups[5].Value.Trim();
            bool column = m.Groups[3].Value.Equals("COLUMN", StringComparison.OrdinalIgnoreCase);
            if (column && verb == "ALTER") { AlterColumn(table, name, rest); return 0; }
            if (column) return null;
            if (verb == "DROP")
            {
                // Dropping a constraint that has no index of that name succeeds silently here,
                // while Jet raises an error for a constraint it cannot find.
                if (Scalar("SELECT count(*) FROM sqlite_master WHERE type='index' AND name = ? COLLATE NOCASE", name).ToString() != "0") Run("DROP INDEX " + Bracket(name));
                return 0;
            }
            if (verb == "ADD")
            {
                var k = Regex.Match(rest, @"^(PRIMARY\s+KEY|UNIQUE)\s*(\(.*\))", RegexOptions.IgnoreCase | RegexOptions.Singleline);
                // ADD PRIMARY KEY only builds a unique index here, unlike Jet. SQLite lets such an
                // index hold several NULLs, and TableDef.Indexes reports it with Primary false,
                // because its origin is not 'pk'.
                if (k.Success) Run("CREATE UNIQUE INDEX " + Bracket(name) + " ON " + Bracket(table) + " " + k.Groups[2].Value);
                // A FOREIGN KEY added afterwards can't be kept by SQLite: it is not enforced here anyway.
                return 0;
            }
            return null;
        }

        // Rebuilds the table with the column's new definition (SQLite can't alter a column).
        void AlterColumn(string table, string column, string def)
        {
            string create = (string)Scalar("SELECT sql FROM sqlite_master WHERE type='table' AND name = ? COLLATE NOCASE", table);
            if (create == null) throw DaoException.Raise(3371, "Cannot find table or constraint.");
            int open = create.IndexOf('('), close = create.LastIndexOf(')');
            var parts = SplitTop(create.Substring(open + 1, close - open - 1));
            bool found = false;
            for (int i = 0; i < parts.Count; i++)
            {
                string p = parts[i].Trim();
                string first = p.StartsWith("[") ? p.Substring(1, p.IndexOf(']') - 1) : p.StartsWith("\"") ? p.Substring(1, p.IndexOf('"', 1) - 1) : Regex.Match(p, @"^\S+").Value;
                if (string.Equals(first, column, StringComparison.OrdinalIgnoreCase)) { parts[i] = " " + Bracket(first) + " " + def; found = true; }
            }
            if (!found) throw DaoException.Raise(3265, "Item not found in this collection.");
            string tmp = table + "_dao_alter";
            var indexes = Rows("SELECT sql FROM sqlite_master WHERE type='index' AND tbl_name = ? COLLATE NOCASE AND sql IS NOT NULL", table);
            Run("SAVEPOINT dao_alter");
            try
            {
                Run("CREATE TABLE " + Bracket(tmp) + " (" + string.Join(",", parts) + ")");
                Run("INSERT INTO " + Bracket(tmp) + " SELECT * FROM " + Bracket(table));
                Run("DROP TABLE " + Bracket(table));
                Run("ALTER TABLE " + Bracket(tmp) + " RENAME TO " + Bracket(table));
                foreach (var ix in indexes) Run((string)ix[0]);
                Run("RELEASE dao_alter");
            }
            catch
            {
                Run("ROLLBACK TO dao_alter"); Run("RELEASE dao_alter");
                throw;
            }
        }

        internal static List<string> SplitTop(string s)
        {
            var l = new List<string>();
            int depth = 0, start = 0;
            char quote = '\0';
            for (int i = 0; i < s.Length; i++)
            {
                char c = s[i];
                if (quote != '\0') { if (c == quote) quote = '\0'; continue; }
                if (c == '\'' || c == '"') quote = c;
                else if (c == '[') quote = ']';
                else if (c == '(') depth++;
                else if (c == ')') depth--;
                else if (c == ',' && depth == 0) { l.Add(s.Substring(start, i - start)); start = i + 1; }
            }
            l.Add(s.Substring(start));
            return l;
        }

        // Jet turns a date written as text into a date when it goes into a date column: the text
        // literals of INSERT ... VALUES and UPDATE ... SET bound for date columns become the stored form.
        string Normalize(string sql)
        {
            var ins = Regex.Match(sql, @"^\s*INSERT\s+INTO\s+(\[[^\]]+\]|\S+)\s*\(([^)]*)\)\s*VALUES\s*\((.*)\)\s*;?\s*$", RegexOptions.IgnoreCase | RegexOptions.Singleline);
            var upd = Regex.Match(sql, @"^\s*UPDATE\s+(\[[^\]]+\]|\S+)\s+SET\s", RegexOptions.IgnoreCase);
            if (!ins.Success && !upd.Success) return sql;
            var dates = DateColumns(Unbracket((ins.Success ? ins : upd).Groups[1].Value));
            if (dates.Count == 0) return sql;
            if (ins.Success)
            {
                var cols = SplitTop(ins.Groups[2].Value);
                var vals = SplitTop(ins.Groups[3].Value);
                if (cols.Count != vals.Count) return sql;
                for (int i = 0; i < cols.Count; i++)
                    if (dates.Contains(Unbracket(cols[i]).ToUpperInvariant())) vals[i] = DateLiteral(vals[i]);
                return sql.Substring(0, ins.Groups[3].Index) + string.Join(",", vals) + sql.Substring(ins.Groups[3].Index + ins.Groups[3].Length);
            }
            return Regex.Replace(sql, @"(\[[^\]]+\]|[\w.]+)(\s*=\s*)('(?:[^']|'')*')", m =>
                dates.Contains(Unbracket(m.Groups[1].Value.Substring(m.Groups[1].Value.LastIndexOf('.') + 1)).ToUpperInvariant())
                    ? m.Groups[1].Value + m.Groups[2].Value + DateLiteral(m.Groups[3].Value) : m.Value);
        }

        static string DateLiteral(string v)
        {
            string t = v.Trim();
            DateTime d;
            if (t.Length < 2 || t[0] != '\'' || t[t.Length - 1] != '\'') return v;
            if (!JetSql.ParseDate(t.Substring(1, t.Length - 2).Replace("''", "'"), false, out d)) return v;
            return JetSql.Quote(d.ToString(JetSql.DateFormat, CultureInfo.InvariantCulture));
        }

        HashSet<string> DateColumns(string table)
        {
            var s = new HashSet<string>();
            foreach (var r in Rows("SELECT name, type FROM pragma_table_info(?)", table))
            {
                int size;
                if (JetTypes.FromDeclared(r[1] as string, out size) == DataTypeEnum.dbDate) s.Add(((string)r[0]).ToUpperInvariant());
            }
            return s;
        }

        public TableDefs TableDefs { get { return new TableDefs(this); } }

        public QueryDefs QueryDefs
        {
            get
            {
                var q = new QueryDefs();
                foreach (var r in Rows("SELECT name FROM sqlite_master WHERE type='view' ORDER BY name")) q.List.Add(new QueryDef(this, (string)r[0], null));
                return q;
            }
        }

        public DaoCollection<Container> Containers
        {
            get
            {
                var c = new DaoCollection<Container>(x => x.Name);
                foreach (var n in new[] { "Databases", "Tables", "Relationships" }) c.List.Add(new Container(this, n));
                return c;
            }
        }

        /// <summary>A saved query when Name is given (a SQLite view), else a temporary one.</summary>
        public QueryDef CreateQueryDef(string Name = "", string SQLText = "")
        {
            if (!string.IsNullOrEmpty(Name) && !string.IsNullOrEmpty(SQLText))
            {
                if (Find(Name) != null) throw DaoException.Raise(3012, "Object '" + Name + "' already exists.");
                Run("CREATE VIEW " + Bracket(Name) + " AS " + JetSql.Translate(SQLText).TrimEnd(';'));
            }
            return new QueryDef(this, Name, SQLText);
        }

        public void BeginTrans() { Run("SAVEPOINT daodb"); }
        /// <summary>
        /// Option is ignored here, unlike DAO, where it takes dbForceOSFlush. Without an open
        /// BeginTrans, RELEASE fails and a SqliteException comes out rather than DAO's error 3034.
        /// </summary>
        public void CommitTrans(object Option = null) { Run("RELEASE daodb"); }
        public void Rollback() { Run("ROLLBACK TO daodb"); Run("RELEASE daodb"); }

        public void Close()
        {
            if (Cn == null) return;
            Cn.Close();
            Cn.Dispose();
            Cn = null;
            _ws.Closed(this);
        }
    }

    public class TableDefs : DaoCollection<TableDef>
    {
        readonly Database _db;

        internal TableDefs(Database db) : base(t => t.Name)
        {
            _db = db;
            Refresh();
        }

        public override void Refresh()
        {
            List.Clear();
            foreach (var r in _db.Rows("SELECT name FROM sqlite_master WHERE type='table' AND name NOT LIKE 'sqlite%' ORDER BY name")) List.Add(new TableDef(_db, (string)r[0]));
        }

        public void Delete(string Name)
        {
            _db.Execute("DROP TABLE " + Database.Bracket(Name));
            Refresh();
        }
    }

    public class TableDef
    {
        readonly Database _db;
        internal TableDef(Database db, string name) { _db = db; Name = name; }

        public string Name { get; set; }
        /// <summary>dbSystemObject for Jet's own tables (MSys...), else 0.</summary>
        public int Attributes { get { return Name.StartsWith("MSys", StringComparison.OrdinalIgnoreCase) ? (int)TableDefAttributeEnum.dbSystemObject : 0; } }
        /// <summary>
        /// Connect and SourceTableName are always empty in this stub, whereas DAO fills both for a
        /// linked table.
        /// </summary>
        public string Connect { get { return ""; } }
        public string SourceTableName { get { return ""; } }
        public int RecordCount { get { return Convert.ToInt32(_db.Scalar("SELECT count(*) FROM " + Database.Bracket(Name))); } }

        public DaoCollection<Field> Fields
        {
            get
            {
                var f = new DaoCollection<Field>(x => x.Name);
                var pk = new List<string>();
                foreach (var r in _db.Rows("SELECT name, type, \"notnull\", dflt_value, pk FROM pragma_table_info(?) ORDER BY cid", Name))
                {
                    int size;
                    string decl = r[1] as string ?? "";
                    var t = JetTypes.FromDeclared(decl, out size);
                    bool auto = Regex.IsMatch(decl, "COUNTER|AUTOINCREMENT|IDENTITY", RegexOptions.IgnoreCase);
                    f.List.Add(new Field((string)r[0], t, size, Convert.ToInt64(r[2]) != 0, Name) { DefaultValue = r[3] as string ?? "", Auto = auto, OrdinalPosition = f.List.Count });
                }
                return f;
            }
        }

        public DaoCollection<Index> Indexes
        {
            get
            {
                var ix = new DaoCollection<Index>(x => x.Name);
                foreach (var r in _db.Rows("SELECT name, \"unique\", origin FROM pragma_index_list(?) ORDER BY seq DESC", Name))
                {
                    string name = (string)r[0];
                    bool primary = (string)r[2] == "pk";
                    var i = new Index(primary && name.StartsWith("sqlite_autoindex") ? "PrimaryKey" : name) { Primary = primary, Unique = Convert.ToInt64(r[1]) != 0 };
                    foreach (var c in _db.Rows("SELECT name FROM pragma_index_info(?) ORDER BY seqno", name)) i.Fields.List.Add(new Field((string)c[0], DataTypeEnum.dbText, 0, false, Name));
                    i.Required = primary;
                    ix.List.Add(i);
                }
                // A primary key on one INTEGER column is the rowid itself and has no index of its own.
                var pk = _db.Rows("SELECT name, type FROM pragma_table_info(?) WHERE pk > 0 ORDER BY pk", Name);
                if (pk.Count == 1 && string.Equals((pk[0][1] as string ?? "").Trim(), "INTEGER", StringComparison.OrdinalIgnoreCase))
                {
                    var i = new Index("PrimaryKey") { Primary = true, Unique = true, Required = true };
                    i.Fields.List.Add(new Field((string)pk[0][0], DataTypeEnum.dbLong, 4, true, Name));
                    ix.List.Add(i);
                }
                // Foreign keys show as indexes, named as in the CREATE TABLE when it names them.
                string create = _db.Scalar("SELECT sql FROM sqlite_master WHERE type='table' AND name = ?", Name) as string ?? "";
                var names = Regex.Matches(create, @"CONSTRAINT\s+(\[[^\]]+\]|""[^""]+""|\w+)\s+FOREIGN\s+KEY", RegexOptions.IgnoreCase);
                var fks = _db.Rows("SELECT id, \"from\", \"table\" FROM pragma_foreign_key_list(?) ORDER BY id DESC, seq", Name);
                var byId = new SortedDictionary<long, Index>();
                foreach (var r in fks)
                {
                    long id = Convert.ToInt64(r[0]);
                    Index i;
                    if (!byId.TryGetValue(id, out i))
                    {
                        int n = byId.Count;
                        string fkName = n < names.Count ? names[n].Groups[1].Value.Trim('[', ']', '"') : (string)r[2] + Name;
                        byId[id] = i = new Index(fkName) { Foreign = true };
                    }
                    i.Fields.List.Add(new Field((string)r[1], DataTypeEnum.dbText, 0, false, Name));
                }
                foreach (var i in byId.Values) ix.List.Add(i);
                return ix;
            }
        }

        public Recordset OpenRecordset(object Type = null, object Options = null)
        {
            return _db.OpenRecordset(Name, Type, Options);
        }
    }

    public class Index
    {
        internal Index(string name) { Name = name; Fields = new DaoCollection<Field>(f => f.Name); }
        public string Name { get; set; }
        public bool Primary { get; set; }
        public bool Unique { get; set; }
        public bool Foreign { get; internal set; }
        public bool Clustered { get; set; }
        public bool Required { get; set; }
        public bool IgnoreNulls { get; set; }
        public DaoCollection<Field> Fields { get; private set; }
    }

    public class QueryDefs : DaoCollection<QueryDef>
    {
        internal QueryDefs() : base(q => q.Name) { }
    }

    public class QueryDef
    {
        readonly Database _db;
        string _sql;

        internal QueryDef(Database db, string name, string sql) { _db = db; Name = name ?? ""; _sql = sql; }

        public string Name { get; set; }

        /// <summary>The query's SQL (a saved one as SQLite keeps it).</summary>
        public string SQL
        {
            get { return _sql ?? Body(_db, Name); }
            set { _sql = value; }
        }

        internal static string Body(Database db, string view)
        {
            string create = db.Scalar("SELECT sql FROM sqlite_master WHERE type='view' AND name = ? COLLATE NOCASE", view) as string ?? "";
            var m = Regex.Match(create, @"^\s*CREATE\s+VIEW\s+(\[[^\]]+\]|""[^""]+""|\S+)\s+AS\s+(.*)$", RegexOptions.IgnoreCase | RegexOptions.Singleline);
            return m.Success ? m.Groups[2].Value : create;
        }

        public Recordset OpenRecordset(object Type = null, object Options = null, object LockEdit = null)
        {
            return _db.OpenRecordset(_sql != null ? _sql : Name, Type, Options);
        }

        public void Execute(object Options = null) { _db.Execute(SQL, Options); }
        public void Close() { }
    }

    public class Container
    {
        readonly Database _db;
        internal Container(Database db, string name) { _db = db; Name = name; }
        public string Name { get; private set; }
        public string Owner { get { return "admin"; } }

        public DaoCollection<Document> Documents
        {
            get
            {
                var d = new DaoCollection<Document>(x => x.Name);
                // The Relationships container gets no documents here, whereas DAO lists one
                // document per relationship.
                if (Name == "Databases") d.List.Add(new Document(_db, Name, "MSysDb"));
                else if (Name == "Tables")
                    foreach (var r in _db.Rows("SELECT name FROM sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite%' ORDER BY name")) d.List.Add(new Document(_db, Name, (string)r[0]));
                return d;
            }
        }
    }

    /// <summary>
    /// A database object as Jet's security sees it: Permissions are those of the account UserName
    /// names. Permissions set are kept in the file (table MSysACEs, where Jet keeps them); an
    /// account given none has full access.
    /// </summary>
    public class Document
    {
        readonly Database _db;
        internal Document(Database db, string container, string name) { _db = db; Container = container; Name = name; UserName = "admin"; }
        public string Name { get; private set; }
        public string Container { get; private set; }
        public string Owner { get { return "admin"; } }
        public string UserName { get; set; }

        public int Permissions
        {
            get
            {
                object p = _db.Find("MSysACEs") == null ? null : _db.Scalar("SELECT Permissions FROM MSysACEs WHERE Container = ? AND Name = ? AND UserName = ?", Container, Name, UserName);
                return p == null ? (int)PermissionEnum.dbSecFullAccess : Convert.ToInt32(p);
            }
            set
            {
                _db.Run("CREATE TABLE IF NOT EXISTS MSysACEs (Container TEXT COLLATE NOCASE, Name TEXT COLLATE NOCASE, UserName TEXT COLLATE NOCASE, Permissions INTEGER, PRIMARY KEY (Container, Name, UserName))");
                _db.Run("INSERT OR REPLACE INTO MSysACEs VALUES (?, ?, ?, ?)", Container, Name, UserName, value);
            }
        }

        /// <summary>
        /// Returns the same as Permissions in this stub. DAO's AllPermissions also adds the
        /// permissions the user gets through its groups.
        /// </summary>
        public int AllPermissions { get { return Permissions; } }
    }
}
