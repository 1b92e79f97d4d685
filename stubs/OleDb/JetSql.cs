// Part of the OleDb stand-in: turns the Jet SQL forms the callers use into SQLite's, registers the
// Jet functions SQLite lacks, reads [text;HDR=YES;DATABASE=folder].file.csv tables (Jet's text
// driver) into temporary tables, and maps values between .NET and SQLite as Jet stores them
// (dates as text 'yyyy-MM-dd HH:mm:ss', Yes/No as -1/0).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.Data.Sqlite;

namespace OleDbStandIn
{
    /// <summary>
    /// Supplies the helpers that the command and connection classes call. Translate rewrites a Jet
    /// statement for SQLite and numbers its placeholders. Along the way it hands any text-driver
    /// source to LoadText, which copies the file into a new temp table on the connection.
    /// RegisterFunctions puts Jet's built-in functions onto a SQLite connection. ToSqlite and
    /// Convert move values between .NET and SQLite in the forms Jet stores.
    /// </summary>
    internal static class JetSql
    {
        internal const string DateFormat = "yyyy-MM-dd HH:mm:ss";
        private static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        /// <summary>A path as the code writes it (backslashes) on this machine.</summary>
        internal static string LocalPath(string path)
        {
            if (Path.DirectorySeparatorChar == '/' && path.IndexOf('\\') >= 0) path = path.Replace('\\', '/');
            return path;
        }

        #region Values

        internal static object ToSqlite(object v)
        {
            if (v == null || v is DBNull) return DBNull.Value;
            if (v is DateTime) return ((DateTime)v).ToString(DateFormat, Inv);
            if (v is bool) return (bool)v ? -1 : 0;
            if (v is Enum) return System.Convert.ToInt64(v);
            if (v is decimal) return (double)(decimal)v;
            if (v is char) return v.ToString();
            return v;
        }

        internal static Type TypeOfDeclared(string decl)
        {
            if (string.IsNullOrEmpty(decl)) return null;
            string d = decl.ToUpperInvariant();
            if (d.Contains("CHAR") || d.Contains("TEXT") || d.Contains("MEMO") || d.Contains("CLOB")) return typeof(string);
            if (d.Contains("DATE") || d.Contains("TIME")) return typeof(DateTime);
            if (d.Contains("BIT") || d.Contains("BOOL") || d.Contains("YESNO")) return typeof(bool);
            if (d.Contains("CURRENCY") || d.Contains("DECIMAL") || d.Contains("NUMERIC")) return typeof(decimal);
            if (d.Contains("DOUBLE") || d.Contains("REAL") || d.Contains("FLOAT") || d.Contains("SINGLE")) return typeof(double);
            if (d.Contains("INT") || d.Contains("LONG") || d.Contains("COUNTER") || d.Contains("BYTE")) return typeof(int);
            return null;
        }

        internal static object Convert(object v, Type t)
        {
            if (v == null || v is DBNull) return DBNull.Value;
            if (t == null || t.IsInstanceOfType(v)) return v;
            try
            {
                if (t == typeof(string))
                    return v is double ? ((double)v).ToString("R", Inv) : System.Convert.ToString(v, Inv);
                if (t == typeof(DateTime))
                    return v is string ? DateTime.Parse((string)v, Inv) : DateTime.FromOADate(System.Convert.ToDouble(v, Inv));
                if (t == typeof(bool))
                    return v is string ? ((string)v).Trim() != "" && ((string)v).Trim() != "0" && !((string)v).Trim().Equals("false", StringComparison.OrdinalIgnoreCase) : System.Convert.ToDouble(v, Inv) != 0;
                if (t == typeof(int))
                {
                    double d = System.Convert.ToDouble(v, Inv);
                    if (d > int.MaxValue || d < int.MinValue) return (long)d;
                    return (int)Math.Round(d);
                }
                return System.Convert.ChangeType(v, t, Inv);
            }
            catch (Exception)
            {
                return v; // a value Jet would hold in another form; hand it on as SQLite has it
            }
        }

        private static double? Number(object v)
        {
            if (v == null || v is DBNull) return null;
            if (v is string)
            {
                double d;
                if (double.TryParse(((string)v).Trim(), NumberStyles.Float, Inv, out d)) return d;
                throw new FormatException("Data type mismatch in criteria expression.");
            }
            return System.Convert.ToDouble(v, Inv);
        }

        private static DateTime? Date(object v)
        {
            if (v == null || v is DBNull) return null;
            if (v is string) return DateTime.Parse((string)v, Inv);
            return DateTime.FromOADate(System.Convert.ToDouble(v, Inv));
        }

        #endregion

        #region Functions

        internal static void RegisterFunctions(SqliteConnection c)
        {
            c.CreateFunction("CDBL", (object v) => (object)Number(v) ?? DBNull.Value);
            c.CreateFunction("CLNG", (object v) => { double? d = Number(v); return d.HasValue ? (object)(long)Math.Round(d.Value) : DBNull.Value; });
            // Any value that fits a long comes back here, while Jet's CInt raises an overflow
            // outside -32768 to 32767.
            c.CreateFunction("CINT", (object v) => { double? d = Number(v); return d.HasValue ? (object)(long)Math.Round(d.Value) : DBNull.Value; });
            c.CreateFunction("CSTR", (object v) => v == null || v is DBNull ? (object)DBNull.Value : Convert(v, typeof(string)));
            // Reading stops at the first character that cannot continue a number, spaces included,
            // so "1 2" gives 1 here; Jet's Val skips spaces between digits (giving 12) and also
            // reads &H and &O prefixes.
            c.CreateFunction("VAL", (object v) =>
            {
                Match m = Regex.Match(v == null || v is DBNull ? "" : v.ToString().TrimStart(), @"^[-+]?\d*\.?\d+([eE][-+]?\d+)?");
                return m.Success ? double.Parse(m.Value, Inv) : 0d;
            });
            c.CreateFunction("NOW", () => DateTime.Now.ToString(DateFormat, Inv));
            c.CreateFunction("DATE", () => DateTime.Today.ToString(DateFormat, Inv));
            c.CreateFunction("DATEADD", (string interval, double n, object d) =>
            {
                DateTime? dt = Date(d);
                if (!dt.HasValue) return (object)DBNull.Value;
                DateTime r;
                switch ((interval ?? "").ToLowerInvariant())
                {
                    case "yyyy": r = dt.Value.AddYears((int)n); break;
                    case "m": r = dt.Value.AddMonths((int)n); break;
                    case "ww": r = dt.Value.AddDays(7 * n); break;
                    case "h": r = dt.Value.AddHours(n); break;
                    case "n": r = dt.Value.AddMinutes(n); break;
                    case "s": r = dt.Value.AddSeconds(n); break;
                    // Intervals not listed above, "q" among them, add days here, whereas Jet's "q"
                    // adds quarters.
                    default: r = dt.Value.AddDays(n); break;
                }
                return r.ToString(DateFormat, Inv);
            });
            c.CreateFunction("FORMAT", (object v, string fmt) =>
            {
                if (v == null || v is DBNull) return (object)DBNull.Value;
                DateTime d;
                // Jet's "n" is minutes; .NET's "mm" next to hours is minutes too.
                string f = (fmt ?? "").Replace("n", "m");
                if (v is string && DateTime.TryParse((string)v, Inv, DateTimeStyles.None, out d)) return d.ToString(f, Inv);
                double? x = Number(v);
                return x.Value.ToString(fmt, Inv);
            });
            c.CreateFunction("LEFT", (string s, int n) => s == null ? null : s.Substring(0, Math.Min(n, s.Length)));
            c.CreateFunction("RIGHT", (string s, int n) => s == null ? null : s.Substring(Math.Max(0, s.Length - n)));
            c.CreateFunction("MID", (string s, int start, int n) => s == null ? null : (start - 1 >= s.Length ? "" : s.Substring(start - 1, Math.Min(n, s.Length - start + 1))));
            c.CreateFunction("LEN", (string s) => s == null ? (object)DBNull.Value : s.Length);
            c.CreateFunction("UCASE", (string s) => s == null ? null : s.ToUpperInvariant());
            c.CreateFunction("LCASE", (string s) => s == null ? null : s.ToLowerInvariant());
            c.CreateFunction("NZ", (object v, object d) => v == null || v is DBNull ? d : v);
        }

        #endregion

        #region Translation

        private enum K { Space, Word, Str, Bracket, Date, Param, Num, Sym }

        private struct Tok
        {
            public K Kind; public string Text;
            public Tok(K k, string t) { Kind = k; Text = t; }
            public bool Is(string w) { return Kind == K.Word && Text.Equals(w, StringComparison.OrdinalIgnoreCase); }
            public override string ToString() { return Text; }
        }

        private static List<Tok> Tokenize(string sql)
        {
            List<Tok> t = new List<Tok>();
            int i = 0, n = sql.Length;
            while (i < n)
            {
                char c = sql[i];
                int s = i;
                if (char.IsWhiteSpace(c)) { while (i < n && char.IsWhiteSpace(sql[i])) i++; t.Add(new Tok(K.Space, " ")); continue; }
                if (c == '\'' || c == '"')
                {
                    StringBuilder b = new StringBuilder();
                    i++;
                    while (i < n)
                    {
                        if (sql[i] == c) { if (i + 1 < n && sql[i + 1] == c) { b.Append(c); i += 2; continue; } i++; break; }
                        b.Append(sql[i++]);
                    }
                    t.Add(new Tok(K.Str, "'" + b.ToString().Replace("'", "''") + "'"));
                    continue;
                }
                if (c == '[') { while (i < n && sql[i] != ']') i++; i++; t.Add(new Tok(K.Bracket, sql.Substring(s, Math.Min(i, n) - s))); continue; }
                if (c == '#')
                {
                    int e = sql.IndexOf('#', i + 1);
                    DateTime d;
                    if (e > i && DateTime.TryParse(sql.Substring(i + 1, e - i - 1), CultureInfo.GetCultureInfo("en-US"), DateTimeStyles.None, out d))
                    { t.Add(new Tok(K.Date, "'" + d.ToString(DateFormat, Inv) + "'")); i = e + 1; continue; }
                }
                if (c == '@' || c == '?') { i++; while (i < n && (char.IsLetterOrDigit(sql[i]) || sql[i] == '_')) i++; t.Add(new Tok(K.Param, sql.Substring(s, i - s))); continue; }
                if (char.IsDigit(c) || (c == '.' && i + 1 < n && char.IsDigit(sql[i + 1])))
                { while (i < n && (char.IsLetterOrDigit(sql[i]) || sql[i] == '.')) i++; t.Add(new Tok(K.Num, sql.Substring(s, i - s))); continue; }
                if (char.IsLetter(c) || c == '_') { while (i < n && (char.IsLetterOrDigit(sql[i]) || sql[i] == '_' || sql[i] == '$')) i++; t.Add(new Tok(K.Word, sql.Substring(s, i - s))); continue; }
                if ((c == '<' || c == '>' || c == '!') && i + 1 < n && (sql[i + 1] == '=' || sql[i + 1] == '>')) { t.Add(new Tok(K.Sym, sql.Substring(i, 2))); i += 2; continue; }
                t.Add(new Tok(K.Sym, c.ToString()));
                i++;
            }
            return t;
        }

        private static readonly Regex TextSource = new Regex(@"\[text;(?<opts>[^\]]*)\]\s*\.\s*(?<file>\[[^\]]+\]|[^\s,;()]+)", RegexOptions.IgnoreCase);

        /// <summary>Jet SQL to SQLite SQL; placeholders become ?1..?n in order of first appearance.</summary>
        internal static string Translate(OleDbConnection conn, string sql, ICollection<string> unknownNames, out int placeholders)
        {
            // Jet's text driver: the CSV file becomes a temporary table of this connection.
            sql = TextSource.Replace(sql, m => LoadText(conn, m.Groups["opts"].Value, m.Groups["file"].Value));

            List<Tok> t = Tokenize(sql);
            placeholders = 0;
            // Jet numbers its parameters by name, in order of first appearance: a name used twice
            // is one parameter.
            Dictionary<string, int> named = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
            bool inValues = false;
            int valuesDepth = 0, depth = 0;
            for (int i = 0; i < t.Count; i++)
            {
                Tok k = t[i];
                if (k.Kind == K.Sym && k.Text == "(") depth++;
                if (k.Kind == K.Sym && k.Text == ")") { depth--; if (inValues && depth < valuesDepth) inValues = false; }
                if (k.Is("VALUES")) { inValues = true; valuesDepth = depth + 1; continue; }
                if (k.Kind == K.Param)
                {
                    int n;
                    if (k.Text.Length > 1 && named.TryGetValue(k.Text, out n)) { t[i] = new Tok(K.Param, "?" + n); continue; }
                    t[i] = new Tok(K.Param, "?" + (++placeholders));
                    if (k.Text.Length > 1) named[k.Text] = placeholders;
                    continue;
                }
                // Jet takes a name it does not know as a parameter: in a VALUES list at once,
                // elsewhere once SQLite has said it knows no such column.
                if (k.Kind == K.Word && i + 2 < t.Count && t[i + 1].Text == "." && unknownNames.Contains(k.Text + "." + t[i + 2].Text))
                {
                    // a qualified name of no table in scope ("ORD.LOTSIZE" outside ORD) is one parameter
                    k = new Tok(K.Word, k.Text + "." + t[i + 2].Text);
                    t[i + 1] = new Tok(K.Space, "");
                    t[i + 2] = new Tok(K.Space, "");
                }
                bool unknown = k.Kind == K.Word && unknownNames.Contains(k.Text) && !(i > 0 && t[i - 1].Text == ".");
                if ((unknown || inValues) && k.Kind == K.Word && !k.Is("NULL") && !k.Is("TRUE") && !k.Is("FALSE") && !NextIs(t, i, "("))
                {
                    int n;
                    if (named.TryGetValue(k.Text, out n)) { t[i] = new Tok(K.Param, "?" + n); continue; }
                    t[i] = new Tok(K.Param, "?" + (++placeholders));
                    named[k.Text] = placeholders;
                    continue;
                }
                // SQLite's || gives NULL when either side is NULL, but Jet's & treats a Null
                // operand as an empty string, so "a" & Null is "a" in Jet and NULL here.
                if (k.Kind == K.Sym && k.Text == "&") { t[i] = new Tok(K.Sym, "||"); continue; }
                if (k.Is("TRUE")) { t[i] = new Tok(K.Num, "-1"); continue; }
                if (k.Is("FALSE")) { t[i] = new Tok(K.Num, "0"); continue; }
                if (k.Is("DISTINCTROW")) { t[i] = new Tok(K.Word, "DISTINCT"); continue; }
                if (k.Is("COUNTER")) { t[i] = new Tok(K.Word, "INTEGER PRIMARY KEY AUTOINCREMENT"); continue; }
            }
            return Top(t);
        }

        private static bool NextIs(List<Tok> t, int i, string sym)
        {
            for (int j = i + 1; j < t.Count; j++)
            {
                if (t[j].Kind == K.Space) continue;
                return t[j].Kind == K.Sym && t[j].Text == sym;
            }
            return false;
        }

        /// <summary>SELECT TOP n ...: LIMIT n at the end of that select (in a subquery when it is one half of a UNION).</summary>
        private static string Top(List<Tok> t)
        {
            for (int i = 0; i < t.Count; i++)
            {
                if (!t[i].Is("SELECT")) continue;
                int j = i + 1;
                while (j < t.Count && t[j].Kind == K.Space) j++;
                if (j >= t.Count || !t[j].Is("TOP")) continue;
                int k = j + 1;
                while (k < t.Count && t[k].Kind == K.Space) k++;
                if (k >= t.Count || t[k].Kind != K.Num) continue;
                string n = t[k].Text;
                // the end of this select: a ')' closing its level, a UNION at its level, or the end
                int depth = 0, end = t.Count;
                bool union = false;
                for (int m = k + 1; m < t.Count; m++)
                {
                    if (t[m].Kind == K.Sym && t[m].Text == "(") depth++;
                    else if (t[m].Kind == K.Sym && t[m].Text == ")") { if (depth == 0) { end = m; break; } depth--; }
                    else if (depth == 0 && t[m].Is("UNION")) { end = m; union = true; break; }
                }
                // a select after a UNION at the same level is one half too
                if (!union)
                {
                    int d2 = 0;
                    for (int m = i - 1; m >= 0; m--)
                    {
                        if (t[m].Kind == K.Sym && t[m].Text == ")") d2++;
                        else if (t[m].Kind == K.Sym && t[m].Text == "(") { if (d2 == 0) break; d2--; }
                        else if (d2 == 0 && t[m].Is("ALL")) continue;
                        else if (d2 == 0 && t[m].Is("UNION")) { union = true; break; }
                    }
                }
                t.RemoveRange(j, k - j + 1);
                end -= k - j + 1;
                // LIMIT n returns exactly n rows, while Jet's TOP n also keeps rows tied with the
                // last one under the ORDER BY, so Jet can return more.
                t.Insert(end, new Tok(K.Word, " LIMIT " + n + (union ? ") " : " ")));
                if (union) t.Insert(i, new Tok(K.Word, "SELECT * FROM ("));
            }
            StringBuilder b = new StringBuilder();
            foreach (Tok k in t) b.Append(k.Text);
            return b.ToString();
        }

        #endregion

        #region Text driver

        /// <summary>
        /// Reads a delimited file as Jet's text driver does: HDR=YES takes the column names from the
        /// first line; fields are comma separated, "quoted" where they hold commas.
        /// </summary>
        private static string LoadText(OleDbConnection conn, string opts, string file)
        {
            string folder = "";
            bool hdr = true;
            foreach (string o in opts.Split(';'))
            {
                int eq = o.IndexOf('=');
                if (eq < 0) continue;
                string key = o.Substring(0, eq).Trim(), val = o.Substring(eq + 1).Trim();
                if (key.Equals("DATABASE", StringComparison.OrdinalIgnoreCase)) folder = val;
                else if (key.Equals("HDR", StringComparison.OrdinalIgnoreCase)) hdr = val.Equals("YES", StringComparison.OrdinalIgnoreCase);
            }
            if (file.StartsWith("[")) file = file.Substring(1, file.Length - 2).Replace('#', '.');
            string path = LocalPath(Path.Combine(folder, file));
            if (!File.Exists(path)) throw new OleDbException("The Microsoft Jet database engine could not find the object '" + file + "'.");

            string[] lines = File.ReadAllLines(path);
            List<string> names = new List<string>();
            int first = 0;
            if (lines.Length > 0)
            {
                List<string> head = SplitCsv(lines[0]);
                for (int c = 0; c < head.Count; c++)
                {
                    string name = hdr ? head[c].Trim() : "F" + (c + 1);
                    if (name == "" || names.Exists(x => x.Equals(name, StringComparison.OrdinalIgnoreCase))) name = "F" + (c + 1);
                    names.Add(name);
                }
                if (hdr) first = 1;
            }
            string table = "temp.jettext" + (++conn.TempTables);
            using (SqliteCommand cmd = conn.Inner.CreateCommand())
            {
                if (conn.CurrentTransaction != null) cmd.Transaction = conn.CurrentTransaction.Inner;
                StringBuilder create = new StringBuilder("CREATE TABLE " + table + "(");
                for (int c = 0; c < names.Count; c++) create.Append(c > 0 ? "," : "").Append('"').Append(names[c].Replace("\"", "\"\"")).Append('"');
                cmd.CommandText = create.Append(")").ToString();
                cmd.ExecuteNonQuery();
                StringBuilder ins = new StringBuilder("INSERT INTO " + table + " VALUES(");
                for (int c = 0; c < names.Count; c++) ins.Append(c > 0 ? "," : "").Append("?" + (c + 1));
                cmd.CommandText = ins.Append(")").ToString();
                for (int l = first; l < lines.Length; l++)
                {
                    if (lines[l].Trim() == "") continue;
                    List<string> f = SplitCsv(lines[l]);
                    cmd.Parameters.Clear();
                    for (int c = 0; c < names.Count; c++)
                        cmd.Parameters.AddWithValue("?" + (c + 1), c < f.Count && f[c] != "" ? (object)f[c] : DBNull.Value);
                    cmd.ExecuteNonQuery();
                }
            }
            return table;
        }

        private static List<string> SplitCsv(string line)
        {
            List<string> f = new List<string>();
            StringBuilder b = new StringBuilder();
            bool q = false;
            for (int i = 0; i < line.Length; i++)
            {
                char c = line[i];
                if (q)
                {
                    if (c == '"') { if (i + 1 < line.Length && line[i + 1] == '"') { b.Append('"'); i++; } else q = false; }
                    else b.Append(c);
                }
                else if (c == '"') q = true;
                else if (c == ',') { f.Add(b.ToString()); b.Length = 0; }
                else b.Append(c);
            }
            f.Add(b.ToString());
            return f;
        }

        #endregion
    }
}
