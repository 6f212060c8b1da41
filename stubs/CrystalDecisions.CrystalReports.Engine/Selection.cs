// Stand-in for Crystal Reports' record selection (CrystalDecisions.CrystalReports.Engine): the
// report's RecordSelectionFormula applied to the rows a table writes out (ReportDocument.cs). It
// reads the formulas the suite's code builds: comparisons of a field {Table.Field} with a value
// ('text' or "text", a number, #MM/dd/yyyy HH:mm:ss#) by = <> < > <= >=, "like" (wildcards * and ?
// of Crystal, % and _ of the SQL it is passed to), IN (list) or [list], IS [NOT] NULL, joined by
// AND / OR / NOT and parentheses. A text compared with a date field is read as a date (the
// suite writes 'yyyy-MM-ddTHH:mm:ss'); texts compare without case and trailing blanks; a NULL
// field passes no comparison. A formula on the fields of one table filters that table's rows; a
// formula naming another table's field, a column the data lack, or anything else (a function,
// ORDER BY) keeps every row.
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;

namespace CrystalDecisions.CrystalReports.Engine {

    internal sealed class Selection {
        private readonly List<string> _tokens = new List<string>();
        private readonly string _table;
        private readonly DataTable _data;
        private int _next;
        private DataRow _row;

        private Selection(string table, DataTable data) {
            _table = table;
            _data = data;
        }

        /// <summary>Whether a row of the table is selected; null when the formula does not select on this table's rows.</summary>
        internal static Predicate<DataRow> For(string formula, string table, DataTable data) {
            if (string.IsNullOrEmpty(formula) || formula.Trim().Length == 0 || data == null) {
                return null;
            }
            Selection selection = new Selection(table, data);
            try {
                selection.Tokenize(formula);
                // A first pass on no row checks that the formula is read whole and names only this table's columns.
                selection.Evaluate(null);
            }
            catch (FormatException) {
                return null;
            }
            return row => {
                try {
                    return selection.Evaluate(row);
                }
                catch (FormatException) {
                    // A row whose values fail to compare is kept rather than dropped. An example
                    // is a text field read as a date that matches none of the formats in DateOf.
                    // Crystal would stop with a formula error instead.
                    return true;
                }
            };
        }

        private bool Evaluate(DataRow row) {
            _row = row;
            _next = 0;
            bool result = Or();
            if (_next < _tokens.Count) {
                throw new FormatException("Unread: " + _tokens[_next]);
            }
            return result;
        }

        private void Tokenize(string formula) {
            int i = 0;
            while (i < formula.Length) {
                char c = formula[i];
                int start = i;
                if (char.IsWhiteSpace(c)) {
                    i++;
                    continue;
                }
                if (c == '{' || c == '#') {
                    i = formula.IndexOf(c == '{' ? '}' : '#', i + 1);
                    if (i < 0) {
                        throw new FormatException("Unclosed " + c);
                    }
                    i++;
                }
                else if (c == '\'' || c == '"') {
                    i++;
                    while (true) {
                        if (i >= formula.Length) {
                            throw new FormatException("Unclosed text");
                        }
                        if (formula[i] == c && (i + 1 >= formula.Length || formula[i + 1] != c)) {
                            break;
                        }
                        i += formula[i] == c ? 2 : 1;
                    }
                    i++;
                }
                else if (char.IsLetterOrDigit(c) || c == '.' || c == '-' || c == '_') {
                    while (i < formula.Length && (char.IsLetterOrDigit(formula[i]) || formula[i] == '.' || formula[i] == '_' || (i == start && formula[i] == '-'))) {
                        i++;
                    }
                }
                else if ((c == '<' || c == '>') && i + 1 < formula.Length && (formula[i + 1] == '=' || (c == '<' && formula[i + 1] == '>'))) {
                    i += 2;
                }
                else {
                    i++;
                }
                _tokens.Add(formula.Substring(start, i - start));
            }
        }

        private string Peek() {
            return _next < _tokens.Count ? _tokens[_next] : string.Empty;
        }

        private bool Take(string token) {
            if (string.Equals(Peek(), token, StringComparison.OrdinalIgnoreCase)) {
                _next++;
                return true;
            }
            return false;
        }

        private void Expect(string token) {
            if (!Take(token)) {
                throw new FormatException("Expected " + token + " at " + Peek());
            }
        }

        private bool Or() {
            bool result = And();
            while (Take("or")) {
                result = And() | result;
            }
            return result;
        }

        private bool And() {
            bool result = Not();
            while (Take("and")) {
                result = Not() & result;
            }
            return result;
        }

        private bool Not() {
            if (Take("not")) {
                return !Not();
            }
            if (Take("(")) {
                bool result = Or();
                Expect(")");
                return result;
            }
            return Comparison();
        }

        private bool Comparison() {
            object left = Operand();
            string op = Peek().ToLowerInvariant();
            _next++;
            switch (op) {
                case "is":
                    bool negated = Take("not");
                    Expect("null");
                    return (left == null) != negated;
                case "like":
                    string pattern = Convert.ToString(Operand(), CultureInfo.InvariantCulture) ?? string.Empty;
                    return left != null && Like(Text(left), pattern);
                case "not":
                    Expect("in");
                    bool listed = InList(left);
                    return left != null && !listed;
                case "in":
                    return InList(left) && left != null;
                case "=": case "<>": case "<": case ">": case "<=": case ">=":
                    object right = Operand();
                    if (left == null || right == null) {
                        return false;
                    }
                    int order = Compare(left, right);
                    return op == "=" ? order == 0 : op == "<>" ? order != 0 : op == "<" ? order < 0 : op == ">" ? order > 0 : op == "<=" ? order <= 0 : order >= 0;
                default:
                    throw new FormatException("Not a comparison: " + op);
            }
        }

        private bool InList(object value) {
            string close = Take("(") ? ")" : Take("[") ? "]" : null;
            if (close == null) {
                throw new FormatException("Expected a list");
            }
            bool found = false;
            do {
                object item = Operand();
                found |= value != null && item != null && Compare(value, item) == 0;
            } while (Take(","));
            Expect(close);
            return found;
        }

        /// <summary>A field's value in the row (null for NULL), or a literal's.</summary>
        private object Operand() {
            string token = Peek();
            _next++;
            if (token.Length == 0) {
                throw new FormatException("Missing value");
            }
            if (token[0] == '{') {
                string name = token.Substring(1, token.Length - 2);
                int dot = name.IndexOf('.');
                if (dot <= 0 || !string.Equals(name.Substring(0, dot), _table, StringComparison.OrdinalIgnoreCase) || !_data.Columns.Contains(name.Substring(dot + 1))) {
                    throw new FormatException("Not a field of " + _table + ": " + token);
                }
                object value = _row == null ? null : _row[name.Substring(dot + 1)];
                return value is DBNull ? null : value;
            }
            if (token[0] == '\'' || token[0] == '"') {
                return token.Substring(1, token.Length - 2).Replace(new string(token[0], 2), token.Substring(0, 1));
            }
            if (token[0] == '#') {
                return DateTime.Parse(token.Substring(1, token.Length - 2), CultureInfo.InvariantCulture);
            }
            if (string.Equals(token, "null", StringComparison.OrdinalIgnoreCase)) {
                return null;
            }
            decimal number;
            if (decimal.TryParse(token, NumberStyles.Number, CultureInfo.InvariantCulture, out number)) {
                return number;
            }
            throw new FormatException("Not a value: " + token);
        }

        private static string Text(object value) {
            return ReportDocument.Format(value).TrimEnd();
        }

        /// <summary>
        /// Crystal refuses to compare a date field with a text; here the text is parsed as a date.
        /// A number field compared with a text whose digits parse is compared numerically. Crystal
        /// would reject that mixed pair as well.
        /// </summary>
        private static int Compare(object left, object right) {
            if (left is DateTime || right is DateTime) {
                return DateOf(left).CompareTo(DateOf(right));
            }
            decimal a, b;
            if ((IsNumber(left) || IsNumber(right)) && decimal.TryParse(Text(left), NumberStyles.Float, CultureInfo.InvariantCulture, out a)
                && decimal.TryParse(Text(right), NumberStyles.Float, CultureInfo.InvariantCulture, out b)) {
                return a.CompareTo(b);
            }
            return string.Compare(Text(left), Text(right), StringComparison.OrdinalIgnoreCase);
        }

        private static bool IsNumber(object value) {
            return value is decimal || value is double || value is float || value is int || value is long || value is short || value is byte;
        }

        private static DateTime DateOf(object value) {
            if (value is DateTime) {
                return (DateTime)value;
            }
            DateTime date;
            if (DateTime.TryParseExact(Text(value), new[] { "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd", "yyyyMMdd" }, CultureInfo.InvariantCulture, DateTimeStyles.None, out date)) {
                return date;
            }
            throw new FormatException("Not a date: " + value);
        }

        private static bool Like(string text, string pattern) {
            StringBuilder regex = new StringBuilder("^");
            foreach (char c in pattern.TrimEnd()) {
                regex.Append(c == '*' || c == '%' ? ".*" : c == '?' || c == '_' ? "." : Regex.Escape(c.ToString()));
            }
            return Regex.IsMatch(text, regex.Append('$').ToString(), RegexOptions.IgnoreCase | RegexOptions.Singleline);
        }
    }
}
