// Stands in for SQL Server's storage and T-SQL engine for the instance (local)\Pap05: one SQLite file per
// database, a small token-based T-SQL -> SQLite rewriter, sys.sysfiles, BACKUP / RESTORE as file copies.
//
// Files in the data folder: <db>.mdf is the SQLite file of database <db>; <db>.files (optional) holds the four
// lines logical data name, data path, logical log name, log path that sysfiles shows (written by RESTORE ... MOVE;
// the default is <data folder>/<db>.mdf and <data folder>/<db>_log.ldf). The data always stays in <db>.mdf: MOVE
// paths are only recorded.
// Backup files (BACKUP ... TO DISK): a sequence of sets, each "PAP05BAK", database name, the four file lines,
// the SQLite bytes (BinaryWriter strings / int32 length). DISK and path mapping: backslashes become '/', a
// drive letter is dropped; a path that is then not absolute lies under the data folder.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.Data.Sqlite;

namespace SqlServerStub;

/// <summary>
/// Turns T-SQL into SQLite text and SQLite rows back into typed result sets. Split cuts a batch
/// into statements and Rewrite rewrites each one, asking an ICtx for the current database, for how
/// another database is qualified and for what stands in for sysfiles. Result.From types the columns
/// that a query gives back. Dbs holds one lock around schema setup, BACKUP and RESTORE, and SqlErr
/// carries SQL Server error numbers to the caller.
/// </summary>
class SqlErr : Exception { public int Number; public SqlErr(int n, string m) : base(m) { Number = n; } }

interface ICtx { string Db { get; } string Qualify(string db); string Sysfiles(string db); }

static class Dbs
{
    public static string Dir, SchemaDir;
    static readonly object Lock = new();
    const StringComparison OIC = StringComparison.OrdinalIgnoreCase;

    public static void Init(string dir, string schema)
    {
        Dir = dir; Directory.CreateDirectory(dir);
        SchemaDir = schema;
        foreach (var start in new[] { AppContext.BaseDirectory, Directory.GetCurrentDirectory() })
            for (var d = new DirectoryInfo(start); SchemaDir == null && d != null; d = d.Parent)
                if (Directory.Exists(Path.Combine(d.FullName, "Framework", "Schema"))) SchemaDir = Path.Combine(d.FullName, "Framework", "Schema");
    }
    public static string Mdf(string db) => Path.Combine(Dir, db + ".mdf");
    static string Find(string dir, string file) => dir == null || !Directory.Exists(dir) ? null
        : Directory.GetFiles(dir).FirstOrDefault(f => Path.GetFileName(f).Equals(file, OIC));
    public static string Canon(string db)
    {
        var f = Find(Dir, db + ".mdf") ?? Find(SchemaDir, db + ".sql");
        return f != null ? Path.GetFileNameWithoutExtension(f) : db.Equals("master", OIC) ? "master" : db;
    }
    public static bool Exists(string db) => File.Exists(Mdf(db));
    public static IEnumerable<string> All() => Directory.GetFiles(Dir, "*.mdf").Select(Path.GetFileNameWithoutExtension);

    public static string Cs(string file) => new SqliteConnectionStringBuilder { DataSource = file, Pooling = false }.ToString();
    public static SqliteConnection Open(string db)
    {
        var c = new SqliteConnection(Cs(Mdf(db))); c.Open();
        using var cmd = c.CreateCommand(); cmd.CommandText = "PRAGMA journal_mode=WAL; PRAGMA synchronous=NORMAL"; cmd.ExecuteNonQuery();
        return c;
    }

    // A database that does not exist yet: master is empty, others come from Framework/Schema/<db>.sql.
    // When that file changes later, the tables it adds (and their rows) are added to the existing database.
    public static bool Ensure(string db)
    {
        lock (Lock)
        {
            var script = Find(SchemaDir, db + ".sql");
            if (script == null) return Exists(db) || db.Equals("master", OIC) && Open(db) is { } m && Close(m);
            var stamp = Path.Combine(Dir, db + ".schema"); var when = File.GetLastWriteTimeUtc(script).Ticks.ToString();
            if (Exists(db) && File.Exists(stamp) && File.ReadAllText(stamp) == when) return true;
            using var c = Open(db);
            Console.WriteLine($"applying {script} to {db}");
            var ctx = new ScriptCtx { Db = db };
            var have = new HashSet<string>(StringComparer.OrdinalIgnoreCase); var made = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            using (var q = c.CreateCommand()) { q.CommandText = "SELECT name FROM sqlite_master WHERE type='table'"; using var r = q.ExecuteReader(); while (r.Read()) have.Add(r.GetString(0)); }
            using (var b = c.CreateCommand()) { b.CommandText = "BEGIN"; b.ExecuteNonQuery(); }
            foreach (var st in Rewriter.Split(File.ReadAllText(script)))
            {
                var w0 = st[0].S.ToUpperInvariant();
                if (w0 == "USE" || w0 == "SET" || w0 == "PRINT") continue;
                var table = TableOf(st);
                if (w0 == "CREATE" && table != null && !have.Add(table)) continue;
                if (w0 == "CREATE" && table != null) made.Add(table);
                if (w0 == "INSERT" && table != null && !made.Contains(table)) continue;
                var sql = Rewriter.Rewrite(st, ctx, null);
                try { using var cmd = c.CreateCommand(); cmd.CommandText = sql; cmd.ExecuteNonQuery(); }
                catch (Exception e) { Console.WriteLine($"schema {db}: {e.Message}\n  {sql}"); }
            }
            using (var e = c.CreateCommand()) { e.CommandText = "COMMIT"; e.ExecuteNonQuery(); }
            File.WriteAllText(stamp, when);
            return true;
        }
    }
    static bool Close(SqliteConnection c) { c.Dispose(); return true; }
    // The table a CREATE TABLE or INSERT INTO statement names: the last name before '(' or VALUES/SELECT.
    static string TableOf(List<T> st)
    {
        int i = st.FindIndex(t => t.U == "TABLE" || t.U == "INTO");
        if (i < 0) return null;
        string name = null;
        for (i++; i < st.Count && st[i].S != "(" && st[i].U != "VALUES" && st[i].U != "SELECT"; i++)
            if (st[i].S != ".") name = st[i].S.Trim('[', ']');
        return name;
    }
    class ScriptCtx : ICtx { public string Db { get; set; } public string Qualify(string db) => null; public string Sysfiles(string db) => "sysfiles"; }

    public static string[] Files(string db)
    {
        var p = Path.Combine(Dir, db + ".files");
        return File.Exists(p) ? File.ReadAllLines(p) : new[] { db, Mdf(db), db + "_log", Path.Combine(Dir, db + "_log.ldf") };
    }

    public static string MapPath(string p)
    {
        p = p.Replace('\\', '/');
        if (Regex.IsMatch(p, "^[A-Za-z]:")) p = p.Substring(2);
        else if (p.StartsWith("/") && !p.StartsWith("//")) return p;
        return Path.Combine(Dir, p.TrimStart('/'));
    }

    record Set(string Db, string[] Files, byte[] Data);
    static List<Set> ReadSets(string disk)
    {
        var l = new List<Set>(); var path = MapPath(disk);
        if (!File.Exists(path)) throw new SqlErr(3201, $"Cannot open backup device '{disk}'. Operating system error 2(The system cannot find the file specified.).");
        using var r = new BinaryReader(File.OpenRead(path));
        while (r.BaseStream.Position < r.BaseStream.Length)
        {
            if (r.ReadString() != "PAP05BAK") throw new SqlErr(3241, $"The media family on device '{disk}' is incorrectly formed.");
            var db = r.ReadString(); var f = new string[4];
            for (int i = 0; i < 4; i++) f[i] = r.ReadString();
            l.Add(new Set(db, f, r.ReadBytes(r.ReadInt32())));
        }
        return l;
    }
    static Set GetSet(string disk, int n)
    {
        var sets = ReadSets(disk);
        if (n < 1 || n > sets.Count) throw new SqlErr(4038, $"Cannot find file ID {n} on device '{disk}'.");
        return sets[n - 1];
    }

    public static void Backup(string db, string disk, bool init)
    {
        lock (Lock)
        {
            if (!Ensure(db)) throw new SqlErr(911, $"Database '{db}' does not exist. Make sure that the name is entered correctly.");
            var tmp = Path.GetTempFileName();
            using (var src = Open(db)) using (var dst = new SqliteConnection(Cs(tmp))) { dst.Open(); src.BackupDatabase(dst); }
            var bytes = File.ReadAllBytes(tmp); File.Delete(tmp);
            var path = MapPath(disk); Directory.CreateDirectory(Path.GetDirectoryName(path));
            using var w = new BinaryWriter(new FileStream(path, init ? FileMode.Create : FileMode.Append));
            w.Write("PAP05BAK"); w.Write(db);
            foreach (var s in Files(db)) w.Write(s);
            w.Write(bytes.Length); w.Write(bytes);
        }
    }

    public static Result FileList(string disk, int n)
    {
        var set = GetSet(disk, n); var r = new Result();
        r.Add("LogicalName", CT.NVarChar); r.Add("PhysicalName", CT.NVarChar); r.Add("Type", CT.NVarChar);
        r.Add("FileGroupName", CT.NVarChar); r.Add("FileId", CT.BigInt);
        // Real RESTORE FILELISTONLY returns many more columns, for example Size and MaxSize
        // between FileGroupName and FileId. This produces only these five columns and exactly two
        // rows, one data file and one log file.
        r.Rows.Add(new object[] { set.Files[0], set.Files[1], "D", "PRIMARY", 1L });
        r.Rows.Add(new object[] { set.Files[2], set.Files[3], "L", null, 2L });
        return r;
    }

    public static void Restore(string db, string disk, int n, bool replace, List<(string Logical, string Path)> moves)
    {
        lock (Lock)
        {
            var set = GetSet(disk, n);
            if (Exists(db) && !replace && !db.Equals(set.Db, OIC))
                throw new SqlErr(3154, $"The backup set holds a backup of a database other than the existing '{db}' database.");
            var f = (string[])set.Files.Clone();
            foreach (var m in moves)
            {
                if (m.Logical.Equals(f[0], OIC)) f[1] = m.Path;
                else if (m.Logical.Equals(f[2], OIC)) f[3] = m.Path;
                else throw new SqlErr(3234, $"Logical file '{m.Logical}' is not part of database '{db}'. Use RESTORE FILELISTONLY to list the logical file names.");
            }
            var tmp = Path.GetTempFileName(); File.WriteAllBytes(tmp, set.Data);
            using (var src = new SqliteConnection(Cs(tmp))) using (var dst = Open(db)) { src.Open(); src.BackupDatabase(dst); }
            File.Delete(tmp);
            File.WriteAllLines(Path.Combine(Dir, db + ".files"), f);
        }
    }
}

// T-SQL tokens: i identifier/keyword (Q: was [quoted] or "quoted"), s string literal (S unescaped), n number,
// v @variable, p punctuation, r raw SQLite text.
record T(char K, string S, bool Q = false)
{
    public string U => K == 'i' && !Q ? S.ToUpperInvariant() : null;
    public string Out => K switch { 's' => "'" + S.Replace("'", "''") + "'", 'i' => Q ? "\"" + S.Replace("\"", "\"\"") + "\"" : S, _ => S };
}

static class Rewriter
{
    public static List<T> Tokenize(string s)
    {
        var r = new List<T>(); int i = 0, n = s.Length;
        while (i < n)
        {
            char c = s[i];
            if (char.IsWhiteSpace(c)) { i++; continue; }
            if (c == '-' && i + 1 < n && s[i + 1] == '-') { while (i < n && s[i] != '\n') i++; continue; }
            if (c == '/' && i + 1 < n && s[i + 1] == '*') { int e = s.IndexOf("*/", i + 2); i = e < 0 ? n : e + 2; continue; }
            if ((c == 'N' || c == 'n') && i + 1 < n && s[i + 1] == '\'') { i++; c = '\''; }
            if (c == '\'' || c == '[' || c == '"')
            {
                char end = c == '[' ? ']' : c; var sb = new StringBuilder(); i++;
                while (i < n)
                {
                    if (s[i] == end) { if (i + 1 < n && s[i + 1] == end) { sb.Append(end); i += 2; continue; } i++; break; }
                    sb.Append(s[i++]);
                }
                r.Add(c == '\'' ? new T('s', sb.ToString()) : new T('i', sb.ToString(), true)); continue;
            }
            if (c == '@' || c == '#' || c == '_' || char.IsLetter(c))
            {
                int e = i + 1;
                while (e < n && (char.IsLetterOrDigit(s[e]) || "_@$#".IndexOf(s[e]) >= 0)) e++;
                r.Add(new T(c == '@' ? 'v' : 'i', s[i..e])); i = e; continue;
            }
            if (char.IsDigit(c) || (c == '.' && i + 1 < n && char.IsDigit(s[i + 1])))
            {
                int e = i;
                while (e < n && (char.IsLetterOrDigit(s[e]) || s[e] == '.')) e++;
                r.Add(new T('n', s[i..e])); i = e; continue;
            }
            var two = i + 1 < n ? s.Substring(i, 2) : "";
            if (two is "<>" or "<=" or ">=" or "!=" or "||") { r.Add(new T('p', two)); i += 2; continue; }
            r.Add(new T('p', c.ToString())); i++;
        }
        return r;
    }

    static readonly HashSet<string> Starts = new() { "INSERT", "UPDATE", "DELETE", "CREATE", "DROP", "ALTER", "USE", "BACKUP",
        "RESTORE", "TRUNCATE", "DECLARE", "EXEC", "EXECUTE", "PRINT", "COMMIT", "ROLLBACK", "BEGIN", "SELECT", "SET", "GO" };

    // Statements of a batch: split at ';', GO and at top-level words that start a statement.
    public static List<List<T>> Split(string sql)
    {
        var all = new List<List<T>>(); var cur = new List<T>(); int depth = 0;
        void Flush() { if (cur.Count > 0) all.Add(cur); cur = new List<T>(); }
        foreach (var t in Tokenize(sql))
        {
            if (t.S == "(" && t.K == 'p') depth++;
            if (t.S == ")" && t.K == 'p') depth--;
            if (t.K == 'p' && t.S == ";" && depth <= 0) { Flush(); continue; }
            var u = t.U;
            // GO is split off here as part of the batch. In SQL Server, GO is only a batch
            // separator of client tools, and the server does not accept it as T-SQL.
            if (u == "GO") { Flush(); continue; }
            if (u != null && depth <= 0 && cur.Count > 0 && Starts.Contains(u) && NewStatement(cur, u)) Flush();
            cur.Add(t);
        }
        Flush();
        return all;
    }
    static bool NewStatement(List<T> cur, string u)
    {
        string first = cur[0].U, prev = cur[^1].U ?? cur[^1].S;
        if (prev is "ON" or "WITH" or "UNION" or "ALL" or "EXCEPT" or "INTERSECT" or "(" or "AS" or "FOR") return false;
        if (u == "SELECT" && first == "INSERT") return cur.Any(t => t.U is "VALUES" or "SELECT");
        if (u == "SELECT") return first is not ("WITH" or "CREATE" or "DECLARE");
        if (u == "SET") return first is not ("UPDATE" or "ALTER");
        return true;
    }

    const string Now = "(strftime('%Y-%m-%d %H:%M:%f','now','localtime'))";

    public static string Rewrite(List<T> src, ICtx ctx, Dictionary<string, string> pnames)
    {
        var t = new List<T>(src);
        // Multi-part names: db.dbo.table, db..table, dbo.table, [x].[sys].[sysfiles].
        for (int i = 0; i < t.Count; i++)
        {
            bool prevDot = i > 0 && t[i - 1].S == "." && t[i - 1].K == 'p';
            if (t[i].K != 'i' || prevDot) continue;
            var parts = new List<T> { t[i] }; int j = i;
            while (j + 2 < t.Count && t[j + 1].K == 'p' && t[j + 1].S == ".")
            {
                if (t[j + 2].K == 'i') { parts.Add(t[j + 2]); j += 2; }
                else if (t[j + 2].K == 'p' && t[j + 2].S == "." && j + 3 < t.Count && t[j + 3].K == 'i') { parts.Add(new T('i', "", true)); j += 1; }
                else break;
            }
            string P(int k) => parts[k].S.ToUpperInvariant();
            List<T> head; int used;
            if (parts.Count >= 3 && P(1) is "DBO" or "SYS" or "")
            {
                used = 3;
                if (P(2) == "SYSFILES") head = new() { new T('r', ctx.Sysfiles(parts[0].S)) };
                else { var q = ctx.Qualify(parts[0].S); head = q == null ? new() { parts[2] } : new() { new T('r', q), new T('p', "."), parts[2] }; }
            }
            else if (parts.Count >= 2 && P(0) is "DBO" or "SYS")
            {
                used = 2;
                head = new() { P(1) == "SYSFILES" ? new T('r', ctx.Sysfiles(ctx.Db)) : parts[1] };
            }
            else if (parts.Count == 1 && P(0) == "SYSFILES" && i > 0 && t[i - 1].U is "FROM" or "JOIN") { used = 1; head = new() { new T('r', ctx.Sysfiles(ctx.Db)) }; }
            else { i = j; continue; }
            foreach (var p in parts.Skip(used)) { head.Add(new T('p', ".")); head.Add(p); }
            t.RemoveRange(i, j - i + 1); t.InsertRange(i, head); i += head.Count - 1;
        }

        // CONVERT(type, date, 112) gives the date as yyyyMMdd.
        for (int i = t.Count - 1; i >= 0; i--)
        {
            if (t[i].U != "CONVERT" || !Is(i + 1, "(")) continue;
            int d = 0, c1 = -1, c2 = -1, e = i + 1;
            for (; e < t.Count; e++)
            {
                if (Is(e, "(")) d++;
                else if (Is(e, ")") && --d == 0) break;
                else if (d == 1 && Is(e, ",")) { if (c1 < 0) c1 = e; else c2 = e; }
            }
            // Only style 112 is rewritten, and only when it is the last argument. Any other
            // CONVERT that SQL Server accepts is passed through to SQLite unchanged.
            if (c2 < 0 || e != c2 + 2 || t[c2 + 1].S != "112") continue;
            t.RemoveRange(c2, 2);
            t.RemoveRange(i, c1 - i + 1);
            t.InsertRange(i, new[] { new T('r', "strftime"), new T('p', "("), new T('s', "%Y%m%d"), new T('p', ",") });
        }

        bool create = t.Count > 1 && t[0].U == "CREATE" && t[1].U == "TABLE";
        int pkCount = t.Count(x => x.U == "PRIMARY");
        var o = new List<string>(); var limits = new Dictionary<int, string>();
        bool Is(int k, string s) => k < t.Count && (t[k].U == s || (t[k].K == 'p' && t[k].S == s));
        for (int i = 0; i < t.Count; i++)
        {
            if (limits.TryGetValue(i, out var lim)) o.Add(lim);
            var x = t[i]; var u = x.U;
            if (u == "TOP" && i > 0 && t[i - 1].U is "SELECT" or "DISTINCT" or "ALL")
            {
                string n; if (Is(i + 1, "(")) { n = t[i + 2].Out; i += 3; } else { n = t[i + 1].Out; i += 1; }
                int d = 0, k = i + 1;
                for (; k < t.Count; k++)
                {
                    if (Is(k, "(")) d++;
                    else if (Is(k, ")") && --d < 0) break;
                    else if (d == 0 && (t[k].U is "UNION" or "EXCEPT" or "INTERSECT" || Is(k, ";"))) break;
                }
                limits[k] = (limits.TryGetValue(k, out var l0) ? l0 + " " : "") + "LIMIT " + n;
                continue;
            }
            if (u is "GETDATE" or "SYSDATETIME" or "GETUTCDATE" && Is(i + 1, "(") && Is(i + 2, ")"))
            { o.Add(u == "GETUTCDATE" ? Now.Replace(",'localtime'", "") : Now); i += 2; continue; }
            if (u == "DB_NAME" && Is(i + 1, "(") && Is(i + 2, ")")) { o.Add(new T('s', ctx.Db).Out); i += 2; continue; }
            if (u == "ISNULL") { o.Add("IFNULL"); continue; }
            if (x.K == 'n' && x.S.StartsWith("0x", StringComparison.OrdinalIgnoreCase)) { o.Add("X'" + x.S[2..] + "'"); continue; }
            if (u == "AS" && t.Count > i + 2 && t[i + 1].U is "DATETIME" or "DATE" or "SMALLDATETIME" or "DATETIME2" && Is(i + 2, ")")) { o.Add("AS TEXT"); i++; continue; }
            // Unlike SQL Server's LEN, which ignores trailing spaces, SQLite's LENGTH counts them.
            // So 'ab  ' gives 4 here, where SQL Server gives 2.
            if (u == "LEN") { o.Add("LENGTH"); continue; }
            if (u == "SCOPE_IDENTITY") { o.Add("last_insert_rowid"); continue; }
            if (x.K == 'v')
            {
                var v = x.S.ToUpperInvariant();
                // SQL Server's @@ROWCOUNT also counts the rows a SELECT returns. SQLite's
                // changes() counts only the rows changed by the last INSERT, UPDATE or DELETE.
                o.Add(v == "@@IDENTITY" ? "last_insert_rowid()" : v == "@@ROWCOUNT" ? "changes()"
                    : pnames != null && pnames.TryGetValue(x.S, out var pn) ? pn : x.S);
                continue;
            }
            if (u is "CLUSTERED" or "NONCLUSTERED") continue;
            if (u == "COLLATE" || u == "TEXTIMAGE_ON") { i++; continue; }
            if (u == "ON" && i + 1 < t.Count && t[i + 1].S.Equals("PRIMARY", StringComparison.OrdinalIgnoreCase) && (t[i + 1].Q || i + 2 == t.Count)) { i++; continue; }
            if (Is(i, "(") && Is(i + 1, "MAX") && Is(i + 2, ")")) { i += 2; continue; }
            if (u == "WITH" && Is(i + 1, "(") && Is(i + 2, "NOLOCK") && Is(i + 3, ")")) { i += 3; continue; }
            if (Is(i, "(") && Is(i + 1, "NOLOCK") && Is(i + 2, ")")) { i += 2; continue; }
            // A plus sign becomes concatenation only next to a string literal. Between two
            // character columns it stays numeric addition in SQLite, whereas SQL Server would
            // concatenate them.
            if (x.K == 'p' && x.S == "+" && ((i > 0 && t[i - 1].K == 's') || (i + 1 < t.Count && t[i + 1].K == 's'))) { o.Add("||"); continue; }
            if (create && u == "IDENTITY")
            {
                // The seed and increment of IDENTITY(seed, increment) are dropped, unlike in SQL
                // Server, which honours them. If the table already declares another PRIMARY KEY,
                // the column becomes a plain INTEGER and is not numbered automatically.
                if (Is(i + 1, "(")) while (!Is(i, ")")) i++;
                if (o[^1] == ")") { while (o[^1] != "(") o.RemoveAt(o.Count - 1); o.RemoveAt(o.Count - 1); }
                o[^1] = "INTEGER";
                int k = i + 1, d = 0; bool colPk = false;
                for (; k < t.Count && !(d == 0 && (Is(k, ",") || Is(k, ")"))); k++) { if (Is(k, "(")) d++; if (Is(k, ")")) d--; if (t[k].U == "PRIMARY") colPk = true; }
                if (!colPk && pkCount == 0) o.Add("PRIMARY KEY AUTOINCREMENT");
                continue;
            }
            if (create && u is "CHAR" or "VARCHAR" or "NCHAR" or "NVARCHAR" or "TEXT" or "NTEXT" && i > 0 && t[i - 1].K == 'i')
            {
                o.Add(x.Out);
                if (Is(i + 1, "(") && Is(i + 2, "MAX")) i += 3;
                else if (Is(i + 1, "(")) { while (!Is(i, ")")) o.Add(t[++i].Out); }
                o.Add("COLLATE NOCASE"); continue;
            }
            o.Add(x.Out);
        }
        if (limits.TryGetValue(t.Count, out var last)) o.Add(last);
        return string.Join(" ", o);
    }
}

enum CT { TinyInt, SmallInt, Int, BigInt, Bit, Float, Decimal, DateTime, Guid, NVarChar, VarBinary }
class Col { public string Name; public CT T; public byte Scale; public bool Max; }

// A result set as TDS sends it: columns typed from the SQLite declared types, else from the values.
class Result
{
    public List<Col> Cols = new(); public List<object[]> Rows = new();
    public void Add(string name, CT t, byte scale = 0) => Cols.Add(new Col { Name = name, T = t, Scale = scale });

    public static Result From(SqliteDataReader r)
    {
        var res = new Result(); int n = r.FieldCount; var decl = new string[n];
        void Decl() { for (int i = 0; i < n; i++) try { decl[i] = r.GetDataTypeName(i).ToUpperInvariant(); } catch { decl[i] = ""; } }
        while (r.Read())
        {
            if (res.Rows.Count == 0) Decl();
            var v = new object[n]; r.GetValues(v); res.Rows.Add(v);
        }
        if (res.Rows.Count == 0) Decl();
        for (int i = 0; i < n; i++)
        {
            var vals = res.Rows.Select(row => row[i]).Where(v => v != null && v is not DBNull).ToList();
            var (ct, scale) = FromDecl(decl[i], vals);
            object[] conv = null;
            foreach (var cand in new[] { ct, FromValues(vals), CT.NVarChar })
            {
                try { conv = res.Rows.Select(row => Conv(row[i], cand, scale)).ToArray(); ct = cand; break; } catch { }
            }
            for (int k = 0; k < res.Rows.Count; k++) res.Rows[k][i] = conv[k];
            var name = r.GetName(i); // an expression without alias has no name, as in SQL Server
            var col = new Col { Name = Regex.IsMatch(name, @"^[\w$#@]+$") ? name : "", T = ct, Scale = scale };
            col.Max = conv.Any(v => v is string s && s.Length > 4000 || v is byte[] b && b.Length > 8000);
            res.Cols.Add(col);
        }
        return res;
    }

    static (CT, byte) FromDecl(string d, List<object> vals)
    {
        bool big = vals.Any(v => v is long l && (l > int.MaxValue || l < int.MinValue));
        if (d.Contains("BIGINT")) return (CT.BigInt, 0);
        if (d.Contains("SMALLINT")) return (CT.SmallInt, 0);
        if (d.Contains("TINYINT")) return (CT.TinyInt, 0);
        if (d.Contains("INT")) return (big ? CT.BigInt : CT.Int, 0);
        if (d.Contains("BIT")) return (CT.Bit, 0);
        if (d.Contains("DATE") || d.Contains("TIME")) return (CT.DateTime, 0);
        if (d.Contains("MONEY")) return (CT.Decimal, 4);
        if (d.Contains("DEC") || d.Contains("NUMERIC")) // the declared scale is not at hand: the values' own
            return (CT.Decimal, (byte)vals.Select(v => { try { return (int)(decimal.GetBits(Convert.ToDecimal(v, Inv) / 1.000000000000000000000000000000000m)[3] >> 16 & 0xFF); } catch { return 0; } }).DefaultIfEmpty(0).Max());
        if (d.Contains("FLOAT") || d.Contains("REAL") || d.Contains("DOUBLE")) return (CT.Float, 0);
        if (d.Contains("UNIQUEIDENTIFIER")) return (CT.Guid, 0);
        if (d == "BLOB" && vals.Count == 0) return (CT.NVarChar, 0);
        if (d.Contains("BINARY") || d.Contains("BLOB") || d.Contains("IMAGE")) return (CT.VarBinary, 0);
        if (d.Contains("CHAR") || d.Contains("TEXT")) return (CT.NVarChar, 0);
        return (FromValues(vals), 0);
    }
    static CT FromValues(List<object> vals) =>
        vals.Count == 0 ? CT.NVarChar
        : vals.All(v => v is long) ? (vals.Any(v => (long)v > int.MaxValue || (long)v < int.MinValue) ? CT.BigInt : CT.Int)
        : vals.All(v => v is long or double) ? CT.Float
        : vals.All(v => v is byte[]) ? CT.VarBinary : CT.NVarChar;

    static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
    static object Conv(object v, CT t, byte scale)
    {
        if (v == null || v is DBNull) return null;
        switch (t)
        {
            case CT.TinyInt: return checked((byte)Convert.ToInt64(v, Inv));
            case CT.SmallInt: return checked((short)Convert.ToInt64(v, Inv));
            case CT.Int: return checked((int)Convert.ToInt64(v, Inv));
            case CT.BigInt: return Convert.ToInt64(v, Inv);
            case CT.Bit: return v is string s ? (s == "1" || s.Equals("true", StringComparison.OrdinalIgnoreCase)) : Convert.ToInt64(v, Inv) != 0;
            case CT.Float: return Convert.ToDouble(v, Inv);
            case CT.Decimal: return Math.Round(Convert.ToDecimal(v, Inv), scale);
            case CT.DateTime: return v is string ds ? DateTime.Parse(ds, Inv) : throw new FormatException();
            case CT.Guid: return v is byte[] g ? new Guid(g) : Guid.Parse((string)v);
            case CT.VarBinary: return (byte[])v;
            default: return v is byte[] b ? Convert.ToHexString(b) : Convert.ToString(v, Inv);
        }
    }
}
