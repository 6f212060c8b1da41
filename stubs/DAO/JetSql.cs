// Stand-in for the Jet engine's SQL dialect: turns the Jet SQL the suite sends (#dates#, DELETE *,
// TOP n, Now(), CDate/CDbl of literals, UCase/Mid/Nz..., True/False, & and LIKE '*') into SQLite SQL
// that uses SQLite's own functions only, so the same text also runs through the SQLite ODBC driver.
// Dates are kept as text 'yyyy-MM-dd HH:mm:ss' and True as 1 (any non-zero value reads as True), the
// forms SQLite's ODBC driver reads back too.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;

namespace DAO
{
    public static class JetSql
    {
        internal const string DateFormat = "yyyy-MM-dd HH:mm:ss";

        internal enum K { Space, Word, Bracket, Str, Date, Num, Op }

        internal struct Tok
        {
            public K Kind; public string Text;
            public Tok(K k, string t) { Kind = k; Text = t; }
            public override string ToString() { return Text; }
        }

        /// <summary>Jet SQL in, SQLite SQL out.</summary>
        public static string Translate(string sql)
        {
            if (string.IsNullOrEmpty(sql)) return sql;
            var t = Tokenize(sql);
            string limit = TakeTop(t);
            DropDeleteStar(t);
            string r = Emit(t, 0, t.Count).Trim();
            if (limit != null)
            {
                bool semi = r.EndsWith(";");
                r = r.TrimEnd(';', ' ') + " LIMIT " + limit + (semi ? ";" : "");
            }
            r = FixAddNotNull(r);
            r = FixIndexWith(r);
            return r;
        }

        internal static List<Tok> Tokenize(string s)
        {
            var l = new List<Tok>();
            int i = 0, n = s.Length;
            while (i < n)
            {
                char c = s[i];
                int j = i + 1;
                if (char.IsWhiteSpace(c))
                {
                    while (j < n && char.IsWhiteSpace(s[j])) j++;
                    l.Add(new Tok(K.Space, s.Substring(i, j - i)));
                }
                else if (c == '\'' || c == '"')
                {
                    var sb = new StringBuilder();
                    while (j < n)
                    {
                        if (s[j] == c) { if (j + 1 < n && s[j + 1] == c) { sb.Append(c); j += 2; continue; } j++; break; }
                        sb.Append(s[j++]);
                    }
                    l.Add(new Tok(K.Str, sb.ToString()));
                }
                else if (c == '[')
                {
                    while (j < n && s[j] != ']') j++;
                    l.Add(new Tok(K.Bracket, s.Substring(i, Math.Min(j + 1, n) - i)));
                    j = Math.Min(j + 1, n);
                }
                else if (c == '#' && s.IndexOf('#', j) > j)
                {
                    int e = s.IndexOf('#', j);
                    l.Add(new Tok(K.Date, s.Substring(j, e - j)));
                    j = e + 1;
                }
                else if (char.IsLetter(c) || c == '_')
                {
                    while (j < n && (char.IsLetterOrDigit(s[j]) || s[j] == '_' || s[j] == '$')) j++;
                    l.Add(new Tok(K.Word, s.Substring(i, j - i)));
                }
                else if (char.IsDigit(c) || (c == '.' && j < n && char.IsDigit(s[j])))
                {
                    while (j < n && (char.IsDigit(s[j]) || s[j] == '.')) j++;
                    if (j < n && (s[j] == 'e' || s[j] == 'E') && j + 1 < n && (char.IsDigit(s[j + 1]) || s[j + 1] == '-' || s[j + 1] == '+'))
                    {
                        j += 2;
                        while (j < n && char.IsDigit(s[j])) j++;
                    }
                    l.Add(new Tok(K.Num, s.Substring(i, j - i)));
                }
                else
                {
                    if (j < n && ((c == '<' && (s[j] == '>' || s[j] == '=')) || (c == '>' && s[j] == '=') || (c == '|' && s[j] == '|') || (c == '!' && s[j] == '='))) j++;
                    l.Add(new Tok(K.Op, s.Substring(i, j - i)));
                }
                i = j;
            }
            return l;
        }

        static int Next(List<Tok> t, int i, int to)
        {
            while (i < to && t[i].Kind == K.Space) i++;
            return i;
        }

        static bool IsWord(List<Tok> t, int i, string w)
        {
            return i < t.Count && t[i].Kind == K.Word && string.Equals(t[i].Text, w, StringComparison.OrdinalIgnoreCase);
        }

        // SELECT [DISTINCT] TOP n ... becomes ... LIMIT n.
        static string TakeTop(List<Tok> t)
        {
            int i = Next(t, 0, t.Count);
            if (!IsWord(t, i, "SELECT")) return null;
            i = Next(t, i + 1, t.Count);
            if (IsWord(t, i, "DISTINCT") || IsWord(t, i, "DISTINCTROW") || IsWord(t, i, "ALL")) i = Next(t, i + 1, t.Count);
            if (!IsWord(t, i, "TOP")) return null;
            int n = Next(t, i + 1, t.Count);
            if (n >= t.Count || t[n].Kind != K.Num) return null;
            string limit = t[n].Text;
            // LIMIT stops at exactly n rows, while Jet's TOP n also returns rows tied with the
            // last one on the ORDER BY. A PERCENT after n stays in the text.
            t.RemoveRange(i, n + 1 - i);
            return limit;
        }

        // DELETE * FROM t and DELETE t.* FROM t become DELETE FROM t.
        static void DropDeleteStar(List<Tok> t)
        {
            int i = Next(t, 0, t.Count);
            if (!IsWord(t, i, "DELETE")) return;
            int from = i + 1;
            while (from < t.Count && !IsWord(t, from, "FROM")) from++;
            if (from >= t.Count) return;
            for (int k = i + 1; k < from; k++)
                if (t[k].Kind != K.Space) t[k] = new Tok(K.Space, "");
        }

        // Jet adds a NOT NULL column to a filled table; SQLite wants a default for it.
        static string FixAddNotNull(string r)
        {
            var m = Regex.Match(r, @"^ALTER\s+TABLE\s+\S+\s+ADD\s+(COLUMN\s+)?\S+\s+(\w+)", RegexOptions.IgnoreCase);
            if (!m.Success || !Regex.IsMatch(r, @"\bNOT\s+NULL\b", RegexOptions.IgnoreCase) || Regex.IsMatch(r, @"\bDEFAULT\b", RegexOptions.IgnoreCase)) return r;
            bool text = Regex.IsMatch(m.Groups[2].Value, "CHAR|TEXT|MEMO|STRING", RegexOptions.IgnoreCase);
            return r.TrimEnd(';', ' ') + (text ? " DEFAULT ''" : " DEFAULT 0");
        }

        // CREATE INDEX ... WITH PRIMARY / DISALLOW NULL / IGNORE NULL.
        static string FixIndexWith(string r)
        {
            var m = Regex.Match(r, @"\s+WITH\s+(PRIMARY|DISALLOW\s+NULL|IGNORE\s+NULL)\s*;?\s*$", RegexOptions.IgnoreCase);
            if (!m.Success || !Regex.IsMatch(r, @"^CREATE\s+(UNIQUE\s+)?INDEX\b", RegexOptions.IgnoreCase)) return r;
            // The WITH clause is cut off. DISALLOW NULL and IGNORE NULL are not kept, and PRIMARY
            // only makes the index unique, not the table's primary key as in Jet.
            r = r.Substring(0, m.Index);
            if (m.Groups[1].Value.ToUpperInvariant() == "PRIMARY" && !Regex.IsMatch(r, @"^CREATE\s+UNIQUE", RegexOptions.IgnoreCase))
                r = Regex.Replace(r, @"^CREATE\s+INDEX", "CREATE UNIQUE INDEX", RegexOptions.IgnoreCase);
            return r;
        }

        internal static string Quote(string s) { return "'" + s.Replace("'", "''") + "'"; }

        static string Emit(List<Tok> t, int from, int to)
        {
            var sb = new StringBuilder();
            bool like = false;
            for (int i = from; i < to; i++)
            {
                var k = t[i];
                switch (k.Kind)
                {
                    case K.Word:
                        int p = Next(t, i + 1, to);
                        if (p < to && t[p].Kind == K.Op && t[p].Text == "(")
                        {
                            int close = Close(t, p, to);
                            string f = Function(k.Text.ToUpperInvariant(), t, p + 1, close);
                            if (f != null) { sb.Append(f); i = close; like = false; continue; }
                        }
                        string u = k.Text.ToUpperInvariant();
                        // Jet's True is -1, but here it becomes 1. DISTINCTROW becomes DISTINCT,
                        // which compares only the selected columns, not whole source rows as Jet
                        // does.
                        if (u == "TRUE") sb.Append("1");
                        else if (u == "FALSE") sb.Append("0");
                        else if (u == "DISTINCTROW") sb.Append("DISTINCT");
                        else sb.Append(k.Text);
                        like = u == "LIKE";
                        continue;
                    case K.Str:
                        // Only * and ? become SQLite wildcards. Jet's # (any digit) and [charlist]
                        // patterns pass through unchanged.
                        sb.Append(Quote(like ? k.Text.Replace('*', '%').Replace('?', '_') : k.Text));
                        break;
                    case K.Date:
                        DateTime d;
                        sb.Append(ParseDate(k.Text, true, out d) ? Quote(d.ToString(DateFormat, CultureInfo.InvariantCulture)) : Quote(k.Text));
                        break;
                    case K.Op:
                        // Jet's & treats Null as an empty string ("a" & Null gives "a"), but
                        // SQLite's || gives NULL when either side is NULL.
                        sb.Append(k.Text == "&" ? "||" : k.Text);
                        break;
                    case K.Space:
                        sb.Append(k.Text);
                        continue;
                    default:
                        sb.Append(k.Text);
                        break;
                }
                like = false;
            }
            return sb.ToString();
        }

        static int Close(List<Tok> t, int open, int to)
        {
            int depth = 0;
            for (int i = open; i < to; i++)
            {
                if (t[i].Kind != K.Op) continue;
                if (t[i].Text == "(") depth++;
                else if (t[i].Text == ")" && --depth == 0) return i;
            }
            return to;
        }

        static List<int[]> Args(List<Tok> t, int from, int to)
        {
            var l = new List<int[]>();
            int depth = 0, start = from;
            for (int i = from; i < to; i++)
            {
                if (t[i].Kind != K.Op) continue;
                if (t[i].Text == "(") depth++;
                else if (t[i].Text == ")") depth--;
                else if (t[i].Text == "," && depth == 0) { l.Add(new[] { start, i }); start = i + 1; }
            }
            if (Next(t, from, to) < to || l.Count > 0) l.Add(new[] { start, to });
            return l;
        }

        // The text of an argument made of one string literal, else null.
        static string Literal(List<Tok> t, int[] a)
        {
            int i = Next(t, a[0], a[1]);
            if (i >= a[1] || t[i].Kind != K.Str || Next(t, i + 1, a[1]) < a[1]) return null;
            return t[i].Text;
        }

        static string Function(string name, List<Tok> t, int from, int to)
        {
            var a = Args(t, from, to);
            Func<int, string> arg = x => Emit(t, a[x][0], a[x][1]).Trim();
            string lit = a.Count == 1 ? Literal(t, a[0]) : null;
            DateTime d;
            double v;
            switch (name + "/" + a.Count)
            {
                case "NOW/0": return "datetime('now','localtime')";
                case "DATE/0": return "strftime('%Y-%m-%d 00:00:00','now','localtime')";
                case "TIME/0": return "strftime('1899-12-30 %H:%M:%S','now','localtime')";
                case "CDATE/1":
                    if (lit != null && ParseDate(lit, false, out d)) return Quote(d.ToString(DateFormat, CultureInfo.InvariantCulture));
                    // A non-literal argument passes through unconverted, so CDate of a column
                    // yields its stored value as is.
                    return arg(0);
                case "DATEVALUE/1":
                    if (lit != null && ParseDate(lit, false, out d)) return Quote(d.Date.ToString(DateFormat, CultureInfo.InvariantCulture));
                    return "strftime('%Y-%m-%d 00:00:00'," + arg(0) + ")";
                case "CDBL/1": case "CSNG/1": case "CCUR/1": case "CDEC/1": case "VAL/1":
                    if (lit != null && ParseNumber(lit, out v)) return v.ToString("R", CultureInfo.InvariantCulture);
                    return "CAST(" + arg(0) + " AS REAL)";
                case "CLNG/1": case "CINT/1": case "CBYTE/1":
                    if (lit != null && ParseNumber(lit, out v)) return Math.Round(v).ToString(CultureInfo.InvariantCulture);
                    // Jet's CLng and CInt round, but SQLite's CAST truncates toward zero: a column
                    // holding 2.7 gives 2 here, where Jet gives 3.
                    return "CAST(" + arg(0) + " AS INTEGER)";
                case "CSTR/1": return "CAST(" + arg(0) + " AS TEXT)";
                case "UCASE/1": return "upper(" + arg(0) + ")";
                case "LCASE/1": return "lower(" + arg(0) + ")";
                case "LEN/1": return "length(" + arg(0) + ")";
                case "MID/2": return "substr(" + arg(0) + "," + arg(1) + ")";
                case "MID/3": return "substr(" + arg(0) + "," + arg(1) + "," + arg(2) + ")";
                case "LEFT/2": return "substr(" + arg(0) + ",1," + arg(1) + ")";
                case "RIGHT/2": return "substr(" + arg(0) + ",-(" + arg(1) + "))";
                case "NZ/1": return "ifnull(" + arg(0) + ",'')";
                case "NZ/2": return "ifnull(" + arg(0) + "," + arg(1) + ")";
                case "YEAR/1": return "CAST(strftime('%Y'," + arg(0) + ") AS INTEGER)";
                case "MONTH/1": return "CAST(strftime('%m'," + arg(0) + ") AS INTEGER)";
                case "DAY/1": return "CAST(strftime('%d'," + arg(0) + ") AS INTEGER)";
                case "HOUR/1": return "CAST(strftime('%H'," + arg(0) + ") AS INTEGER)";
                case "MINUTE/1": return "CAST(strftime('%M'," + arg(0) + ") AS INTEGER)";
                case "SECOND/1": return "CAST(strftime('%S'," + arg(0) + ") AS INTEGER)";
            }
            return null;
        }

        static readonly string[] UsFormats = {
            "M/d/yyyy", "M/d/yyyy H:mm:ss", "M/d/yyyy H:mm", "M/d/yyyy h:mm:ss tt", "M/d/yy", "M/d/yy H:mm:ss",
            "yyyy-M-d", "yyyy-M-d H:mm:ss", "yyyy/M/d", "yyyy/M/d H:mm:ss", "H:mm:ss", "H:mm", "yyyy-MM-dd HH:mm:ss.FFFFFFF" };

        /// <summary>A Jet #literal# (month first) or a CDate text (the current culture first).</summary>
        internal static bool ParseDate(string s, bool hash, out DateTime d)
        {
            s = s.Trim();
            var inv = CultureInfo.InvariantCulture;
            // A time-only literal such as #10:30# gets today's date from .NET, whereas Jet gives
            // it the date 1899-12-30.
            if (hash && DateTime.TryParseExact(s, UsFormats, inv, DateTimeStyles.AllowWhiteSpaces, out d)) return true;
            if (DateTime.TryParseExact(s, new[] { DateFormat, "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss.FFFFFFF" }, inv, DateTimeStyles.None, out d)) return true;
            if (DateTime.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, out d)) return true;
            if (DateTime.TryParse(s, inv, DateTimeStyles.AllowWhiteSpaces, out d)) return true;
            return DateTime.TryParseExact(s, new[] { "d/M/yyyy", "d/M/yy", "d/M/yyyy H:mm:ss" }, inv, DateTimeStyles.AllowWhiteSpaces, out d);
        }

        internal static bool ParseNumber(string s, out double v)
        {
            s = s.Trim();
            return double.TryParse(s, NumberStyles.Float, CultureInfo.CurrentCulture, out v)
                || double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, out v);
        }
    }
}
