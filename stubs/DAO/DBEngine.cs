// Stand-in for DAO's DBEngine and Workspace (the Jet engine): a .mdb path names a SQLite file that
// Mono.Data.Sqlite opens; a workspace transaction is a SQLite savepoint on each of its databases.
// Jet's user-level security has no SQLite counterpart: the workspace knows the default account
// (admin, in the Admins and Users groups); a document grants an account full access until its
// permissions are set (Document), and nothing checks them.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using Mono.Data.Sqlite;

namespace DAO
{
    /// <summary>A DAO collection: items by 0-based position or by name (any case), For Each.</summary>
    public class DaoCollection<T> : IEnumerable where T : class
    {
        internal readonly List<T> List = new List<T>();
        readonly Func<T, string> _name;
        internal DaoCollection(Func<T, string> name) { _name = name; }

        public int Count { get { return List.Count; } }

        public T this[object Item]
        {
            get
            {
                if (Item is string)
                {
                    foreach (var x in List)
                        if (string.Equals(_name(x), (string)Item, StringComparison.OrdinalIgnoreCase)) return x;
                    throw DaoException.Raise(3265, "Item not found in this collection.");
                }
                int i = Convert.ToInt32(Item);
                if (i < 0 || i >= List.Count) throw DaoException.Raise(3265, "Item not found in this collection.");
                return List[i];
            }
        }

        public IEnumerator GetEnumerator() { return new List<T>(List).GetEnumerator(); }
        /// <summary>
        /// This Refresh has an empty body. In DAO, Refresh re-reads the collection from the
        /// database engine.
        /// </summary>
        public virtual void Refresh() { }
    }

    public class DBEngine
    {
        readonly DaoCollection<Workspace> _workspaces = new DaoCollection<Workspace>(w => w.Name);

        public DBEngine() { _workspaces.List.Add(new Workspace(this, "#Default Workspace#", "admin")); }

        public DaoCollection<Workspace> Workspaces { get { return _workspaces; } }
        public string Version { get { return "3.6"; } }
        public string SystemDB { get; set; }
        public string DefaultUser { get; set; }
        public string DefaultPassword { get; set; }
        public int LoginTimeout { get; set; }

        /// <summary>
        /// Password and UseType are ignored here. DAO checks the account against the system
        /// database and can open an ODBCDirect workspace through UseType.
        /// </summary>
        public Workspace CreateWorkspace(string Name, string UserName, string Password, object UseType = null)
        {
            var w = new Workspace(this, Name, UserName);
            _workspaces.List.Add(w);
            return w;
        }

        public Database OpenDatabase(string Name, object Options = null, object ReadOnly = null, object Connect = null)
        {
            return _workspaces.List[0].OpenDatabase(Name, Options, ReadOnly, Connect);
        }

        public Database CreateDatabase(string Name, string Locale, object Option = null)
        {
            return _workspaces.List[0].CreateDatabase(Name, Locale, Option);
        }

        /// <summary>Writes a compacted copy of SrcName to DstName, which must not exist yet.</summary>
        public void CompactDatabase(string SrcName, string DstName, object DstLocale = null, object Options = null, object SrcLocale = null)
        {
            string dst = JetTypes.ResolvePath(DstName);
            if (File.Exists(dst)) throw DaoException.Raise(3204, "Database already exists.");
            var db = OpenDatabase(SrcName);
            try { db.Run("VACUUM INTO " + JetSql.Quote(Path.GetFullPath(dst))); }
            finally { db.Close(); }
            // dbVersion30/dbVersion40 set the copy's Jet format (see Database.Version); dbEncrypt
            // has no SQLite counterpart here: the copy stays plain.
            int o = Options == null || Options is System.Reflection.Missing ? 0 : Convert.ToInt32(Options);
            int version = (o & (int)DatabaseTypeEnum.dbVersion40) != 0 ? 40 : (o & (int)DatabaseTypeEnum.dbVersion30) != 0 ? 30 : 0;
            if (version == 0) return;
            db = OpenDatabase(DstName);
            try { db.Run("PRAGMA user_version = " + version); }
            finally { db.Close(); }
        }

        public void BeginTrans() { _workspaces.List[0].BeginTrans(); }
        public void CommitTrans(object Option = null) { _workspaces.List[0].CommitTrans(Option); }
        public void Rollback() { _workspaces.List[0].Rollback(); }
        /// <summary>
        /// Idle has an empty body here. In DAO it lets the engine finish pending background work
        /// and release read locks.
        /// </summary>
        public void Idle(object Action = null) { }
    }

    /// <summary>The class COM interop paired with DBEngine; callers create either.</summary>
    public class DBEngineClass : DBEngine { }

    public class Workspace
    {
        readonly DBEngine _engine;
        internal int Depth;
        readonly DaoCollection<Database> _databases = new DaoCollection<Database>(d => d.Name);
        readonly DaoCollection<Group> _groups = new DaoCollection<Group>(g => g.Name);
        readonly DaoCollection<User> _users = new DaoCollection<User>(u => u.Name);

        internal Workspace(DBEngine engine, string name, string user)
        {
            _engine = engine;
            Name = name;
            UserName = string.IsNullOrEmpty(user) ? "admin" : user;
            _groups.List.Add(new Group("Admins"));
            _groups.List.Add(new Group("Users"));
            _users.List.Add(new User("admin"));
        }

        public string Name { get; set; }
        public string UserName { get; private set; }
        public DaoCollection<Database> Databases { get { return _databases; } }
        public DaoCollection<Group> Groups { get { return _groups; } }
        public DaoCollection<User> Users { get { return _users; } }
        public bool IsolateODBCTrans { get; set; }

        /// <summary>
        /// Options is ignored here, so no database opens in exclusive mode as DAO's True would ask.
        /// Connect is only passed along to the Database.
        /// </summary>
        public Database OpenDatabase(string Name, object Options = null, object ReadOnly = null, object Connect = null)
        {
            string file = JetTypes.ResolvePath(Name);
            if (!File.Exists(file)) throw DaoException.Raise(3024, "Could not find file '" + Name + "'.");
            bool ro = ReadOnly != null && !(ReadOnly is System.Reflection.Missing) && Convert.ToBoolean(ReadOnly);
            return Open(Name, file, ro, Connect as string);
        }

        /// <summary>
        /// Locale and Option are ignored here. DAO takes the collating order from Locale and the
        /// file format or encryption from Option.
        /// </summary>
        public Database CreateDatabase(string Name, string Locale, object Option = null)
        {
            string file = JetTypes.ResolvePath(Name);
            if (File.Exists(file)) throw DaoException.Raise(3204, "Database already exists.");
            File.WriteAllBytes(file, new byte[0]);
            return Open(Name, file, false, "");
        }

        Database Open(string name, string file, bool ro, string connect)
        {
            var cn = new SqliteConnection("Data Source=" + file + ";Version=3;Pooling=False;FailIfMissing=True" + (ro ? ";Read Only=True" : ""));
            try { cn.Open(); }
            catch (Exception e) { throw DaoException.Raise(3049, "Cannot open database '" + name + "'. " + e.Message, e); }
            var db = new Database(this, name, cn, ro, connect ?? "");
            _databases.List.Add(db);
            for (int i = 1; i <= Depth; i++) db.Run("SAVEPOINT dao" + i);
            return db;
        }

        internal void Closed(Database db) { _databases.List.Remove(db); }

        public void BeginTrans()
        {
            Depth++;
            foreach (var db in _databases.List) db.Run("SAVEPOINT dao" + Depth);
        }

        public void CommitTrans(object Option = null)
        {
            if (Depth == 0) throw DaoException.Raise(3034, "You tried to commit or roll back a transaction without first beginning a transaction.");
            foreach (var db in _databases.List) db.Run("RELEASE dao" + Depth);
            Depth--;
        }

        public void Rollback()
        {
            if (Depth == 0) throw DaoException.Raise(3034, "You tried to commit or roll back a transaction without first beginning a transaction.");
            foreach (var db in _databases.List) { db.Run("ROLLBACK TO dao" + Depth); db.Run("RELEASE dao" + Depth); }
            Depth--;
        }

        public void Close()
        {
            foreach (var db in new List<Database>(_databases.List)) db.Close();
            Depth = 0;
        }
    }

    public class Group
    {
        internal Group(string name) { Name = name; }
        public string Name { get; set; }
    }

    public class User
    {
        internal User(string name) { Name = name; }
        public string Name { get; set; }
    }
}
