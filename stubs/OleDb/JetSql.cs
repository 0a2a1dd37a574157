// Stand-in for the Jet OLE DB provider: turns the Jet SQL that the program sends into SQLite SQL,
// and Jet values into the values stored in the SQLite file.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;

namespace OleDb
{
    /// <summary>One SQLite statement made from a Jet statement.</summary>
    internal sealed class JetStatement
    {
        public string Sql;
        /// <summary>Index of the command parameter bound to @p0, @p1 ... of Sql.</summary>
        public List<int> Slots = new List<int>();
        /// <summary>Set for the ALTER TABLE forms that SQLite lacks: the table whose CREATE text is edited.</summary>
        public string EditTable;
        public Func<string, string> Edit;
    }

    internal static class JetSql
    {
        const char Mark = '\u0001';
        static readonly Regex DateText = new Regex(@"^\d{1,4}[/.-]\d{1,2}[/.-]\d{1,4}( \d{1,2}:\d{2}(:\d{2})?( ?[AaPp]\.? ?[Mm]\.?)?)?$");

        /// <summary>Jet statement -> SQLite statements (several for ADD COLUMN / DROP COLUMN lists).</summary>
        public static List<JetStatement> Translate(string jet)
        {
            var literals = new List<string>();
            string s = MaskLiterals(jet, literals).Trim();
            while (s.EndsWith(";")) s = s.Substring(0, s.Length - 1).TrimEnd();

            s = Regex.Replace(s, @"^DELETE\s+\*\s+FROM\b", "DELETE FROM", RegexOptions.IgnoreCase);
            s = ReplaceIsNull(s);
            s = Unparenthesize(s);

            var list = new List<JetStatement>();
            Match m = Regex.Match(s, @"^ALTER\s+TABLE\s+(\S+)\s+(ADD|DROP)\s+COLUMN\s+(.*)$", RegexOptions.IgnoreCase | RegexOptions.Singleline);
            if (m.Success)
            {
                foreach (string col in SplitTopLevel(m.Groups[3].Value))
                    list.Add(Finish("ALTER TABLE " + m.Groups[1].Value + " " + m.Groups[2].Value + " COLUMN " + col.Trim(), literals));
                return list;
            }
            m = Regex.Match(s, @"^ALTER\s+TABLE\s+(\S+)\s+ADD\s+(CONSTRAINT\s+.*)$", RegexOptions.IgnoreCase | RegexOptions.Singleline);
            if (m.Success)
            {
                // SQLite cannot add a constraint to a table: it goes into the table's CREATE text.
                string constraint = Unmask(m.Groups[2].Value, literals);
                list.Add(new JetStatement { EditTable = Unmask(m.Groups[1].Value, literals), Edit = create =>
                    create.Substring(0, create.LastIndexOf(')')).TrimEnd() + ", " + constraint + ")" });
                return list;
            }
            m = Regex.Match(s, @"^ALTER\s+TABLE\s+(\S+)\s+ALTER\s+COLUMN\s+(\S+)\s+(.*)$", RegexOptions.IgnoreCase | RegexOptions.Singleline);
            if (m.Success)
            {
                // SQLite cannot change a column's type: the declared type in the CREATE text is changed.
                string column = Regex.Escape(Unmask(m.Groups[2].Value, literals).Trim('[', ']'));
                string type = Unmask(m.Groups[3].Value, literals).Trim();
                list.Add(new JetStatement { EditTable = Unmask(m.Groups[1].Value, literals), Edit = create =>
                    Regex.Replace(create, @"([(,]\s*\[?" + column + @"\]?\s+)\w+(\s*\(\s*\d+\s*(,\s*\d+\s*)?\))?",
                        mm => mm.Groups[1].Value + type, RegexOptions.IgnoreCase) });
                return list;
            }
            list.Add(Finish(s, literals));
            return list;
        }

        /// <summary>Numbers the placeholders: each ? is the next parameter; a repeated @name is the same one.</summary>
        static JetStatement Finish(string masked, List<string> literals)
        {
            var st = new JetStatement();
            var named = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
            int next = 0;
            string sql = Regex.Replace(masked, @"\?|@\w+", m =>
            {
                int index;
                if (m.Value == "?") index = next++;
                else if (!named.TryGetValue(m.Value, out index)) { index = next++; named[m.Value] = index; }
                int slot = st.Slots.IndexOf(index);
                if (slot < 0) { slot = st.Slots.Count; st.Slots.Add(index); }
                return "@p" + slot;
            });
            st.Sql = Unmask(sql, literals);
            return st;
        }

        /// <summary>
        /// Replaces 'strings', "strings" (Jet string literals), [names] and #dates# by marks, so the
        /// rewrites see only SQL. Strings come back single-quoted; dates come back as stored text.
        /// </summary>
        static string MaskLiterals(string sql, List<string> literals)
        {
            var sb = new StringBuilder();
            int i = 0;
            while (i < sql.Length)
            {
                char c = sql[i];
                if (c == '\'' || c == '"' || c == '[' || c == '#')
                {
                    char close = c == '[' ? ']' : c;
                    var text = new StringBuilder();
                    int j = i + 1;
                    while (j < sql.Length)
                    {
                        if (sql[j] == close)
                        {
                            if (close != ']' && close != '#' && j + 1 < sql.Length && sql[j + 1] == close) { text.Append(close); j += 2; continue; }
                            break;
                        }
                        text.Append(sql[j]);
                        j++;
                    }
                    string lit;
                    if (c == '[') lit = "[" + text + "]";
                    else if (c == '#') lit = Quote(StoredDate(DateTime.Parse(text.ToString(), CultureInfo.InvariantCulture)));
                    else lit = Quote(StoredText(text.ToString()));
                    sb.Append(Mark).Append(literals.Count).Append(Mark);
                    literals.Add(lit);
                    i = j + 1;
                }
                else
                {
                    sb.Append(c);
                    i++;
                }
            }
            return sb.ToString();
        }

        static string Unmask(string masked, List<string> literals) =>
            Regex.Replace(masked, Mark + @"(\d+)" + Mark, m => literals[int.Parse(m.Groups[1].Value)]);

        static string Quote(string text) => "'" + text.Replace("'", "''") + "'";

        /// <summary>ISNULL(x), a Jet function, is the SQLite operator (x) IS NULL.</summary>
        static string ReplaceIsNull(string s)
        {
            Match m;
            while ((m = Regex.Match(s, @"\bISNULL\s*\(", RegexOptions.IgnoreCase)).Success)
            {
                int open = m.Index + m.Length - 1;
                int close = MatchingParen(s, open);
                if (close < 0) break;
                s = s.Substring(0, m.Index) + "((" + s.Substring(open + 1, close - open - 1) + ") IS NULL)" + s.Substring(close + 1);
            }
            return s;
        }

        /// <summary>(SELECT ..) UNION (SELECT ..): SQLite takes the selects without the parentheses.</summary>
        static string Unparenthesize(string s)
        {
            if (!s.StartsWith("(")) return s;
            var sb = new StringBuilder();
            int i = 0;
            while (i < s.Length)
            {
                int close = MatchingParen(s, i);
                if (close < 0) return s;
                string inner = s.Substring(i + 1, close - i - 1).Trim();
                if (!inner.StartsWith("SELECT", StringComparison.OrdinalIgnoreCase)) return s;
                sb.Append(inner);
                i = close + 1;
                Match m = Regex.Match(s.Substring(i), @"^\s*(UNION(\s+ALL)?)\s*(?=\()|^\s*$", RegexOptions.IgnoreCase);
                if (!m.Success) return s;
                if (m.Groups[1].Success) sb.Append(' ').Append(m.Groups[1].Value).Append(' ');
                i += m.Length;
            }
            return sb.ToString();
        }

        static int MatchingParen(string s, int open)
        {
            int depth = 0;
            for (int i = open; i < s.Length; i++)
            {
                if (s[i] == '(') depth++;
                else if (s[i] == ')' && --depth == 0) return i;
            }
            return -1;
        }

        /// <summary>Splits "a SINGLE, b TEXT(10, 2)" at the commas outside parentheses.</summary>
        static IEnumerable<string> SplitTopLevel(string s)
        {
            int depth = 0, start = 0;
            for (int i = 0; i < s.Length; i++)
            {
                if (s[i] == '(') depth++;
                else if (s[i] == ')') depth--;
                else if (s[i] == ',' && depth == 0) { yield return s.Substring(start, i - start); start = i + 1; }
            }
            yield return s.Substring(start);
        }

        /// <summary>Dates are stored as sortable text, as SQLite's date functions expect.</summary>
        public static string StoredDate(DateTime d) => d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);

        /// <summary>Text that is a date in the current culture (Date.ToString) is stored as a date, as Jet does.</summary>
        static string StoredText(string text)
        {
            DateTime d;
            if (DateText.IsMatch(text) && DateTime.TryParse(text, CultureInfo.CurrentCulture, DateTimeStyles.None, out d))
                return StoredDate(d);
            return text;
        }

        /// <summary>A parameter value as SQLite stores it.</summary>
        public static object StoredValue(object value)
        {
            switch (value)
            {
                case null: return DBNull.Value;
                case DateTime d: return StoredDate(d);
                case bool b: return b ? -1 : 0;
                case decimal m: return (double)m;
                case float f: return (double)f;
                case char ch: return ch.ToString();
                case Enum e: return Convert.ToInt64(e, CultureInfo.InvariantCulture);
                case string t: return StoredText(t);
                default: return value;
            }
        }

        /// <summary>The .NET type that Jet gives a column of the declared type; null for expressions.</summary>
        public static Type ClrType(string declared)
        {
            if (string.IsNullOrEmpty(declared)) return null;
            string t = declared.ToUpperInvariant();
            int p = t.IndexOf('(');
            if (p >= 0) t = t.Substring(0, p);
            switch (t.Trim())
            {
                case "SHORT": case "SMALLINT": case "INTEGER2": return typeof(short);
                case "LONG": case "INT": case "INTEGER": case "INTEGER4": case "COUNTER": case "AUTOINCREMENT": return typeof(int);
                case "BYTE": case "TINYINT": case "INTEGER1": return typeof(byte);
                case "SINGLE": case "REAL": case "FLOAT4": case "IEEESINGLE": return typeof(float);
                case "DOUBLE": case "FLOAT": case "FLOAT8": case "NUMBER": case "IEEEDOUBLE": return typeof(double);
                case "YESNO": case "BIT": case "LOGICAL": case "LOGICAL1": case "BOOLEAN": return typeof(bool);
                case "DATETIME": case "DATE": case "TIME": case "TIMESTAMP": return typeof(DateTime);
                case "CURRENCY": case "MONEY": case "DECIMAL": case "NUMERIC": return typeof(decimal);
                case "BINARY": case "VARBINARY": case "BLOB": case "LONGBINARY": case "IMAGE": case "OLEOBJECT": case "GENERAL": return typeof(byte[]);
                default: return typeof(string);
            }
        }

        /// <summary>A stored value as the .NET type of its column.</summary>
        public static object JetValue(object raw, Type type)
        {
            if (raw == null || raw is DBNull) return DBNull.Value;
            if (type == null) return raw is long l && l >= int.MinValue && l <= int.MaxValue ? (object)(int)l : raw;
            if (type.IsInstanceOfType(raw)) return raw;
            if (type == typeof(byte[])) return raw is string str ? Encoding.UTF8.GetBytes(str) : raw;
            var text = raw as string;
            if (type == typeof(DateTime) && text != null)
            {
                DateTime d;
                if (DateTime.TryParseExact(text, new[] { "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd" }, CultureInfo.InvariantCulture, DateTimeStyles.None, out d)) return d;
                return DateTime.Parse(text, CultureInfo.CurrentCulture);
            }
            if (type == typeof(bool) && text == null) return Convert.ToDouble(raw, CultureInfo.InvariantCulture) != 0;
            return Convert.ChangeType(raw, type, text != null ? CultureInfo.CurrentCulture : CultureInfo.InvariantCulture);
        }
    }
}
