// Stand-in for Microsoft Excel (see Workbook.cs): a worksheet's cells and its ranges.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;

namespace Excel {

    public class Worksheet {
        private readonly Dictionary<long, object> _values = new Dictionary<long, object>();
        private readonly Dictionary<long, int> _colors = new Dictionary<long, int>();
        private readonly Dictionary<string, Range> _names = new Dictionary<string, Range>(StringComparer.OrdinalIgnoreCase);
        private readonly List<WeakReference> _ranges = new List<WeakReference>();
        private List<object[]> _clipboard;

        internal Worksheet(string name) { Name = name; }

        public string Name { get; private set; }

        /// <summary>A named range, or a cell or block given as A1 or A1:L1.</summary>
        public Range Range(object Cell1, object Cell2 = null) {
            // Cell2 is ignored, so only Cell1 picks the cells. When Excel is given Cell2, it takes
            // the block spanning both cells.
            string text = Convert.ToString(Cell1, CultureInfo.InvariantCulture);
            Range named;
            if (_names.TryGetValue(text, out named)) {
                return NewRange(named.Row1, named.Col1, named.Row2, named.Col2);
            }
            string[] corners = text.Split(':');
            int r1, c1, r2, c2;
            ParseA1(corners[0], out r1, out c1);
            if (corners.Length > 1) {
                ParseA1(corners[1], out r2, out c2);
            }
            else {
                r2 = r1;
                c2 = c1;
            }
            return NewRange(r1, c1, r2, c2);
        }

        private static void ParseA1(string cell, out int row, out int col) {
            col = 0;
            int i = 0;
            while (i < cell.Length && char.IsLetter(cell[i])) {
                col = col * 26 + char.ToUpperInvariant(cell[i]) - 'A' + 1;
                i++;
            }
            row = int.Parse(cell.Substring(i), CultureInfo.InvariantCulture);
        }

        internal Range NewRange(int r1, int c1, int r2, int c2) {
            Range range = new Range(this, r1, c1, r2, c2);
            _ranges.Add(new WeakReference(range));
            return range;
        }

        private static long Key(int row, int col) { return ((long)row << 20) | (uint)col; }

        internal object GetValue(int row, int col) {
            object value;
            return _values.TryGetValue(Key(row, col), out value) ? value : null;
        }

        internal void SetValue(int row, int col, object value) {
            if (value == null || value is DBNull || (value is string && ((string)value).Length == 0)) {
                _values.Remove(Key(row, col));
            }
            else {
                _values[Key(row, col)] = value;
            }
        }

        internal void SetColor(int row, int col, int index) { _colors[Key(row, col)] = index; }

        internal int GetColor(int row, int col) {
            int index;
            return _colors.TryGetValue(Key(row, col), out index) ? index : 0;
        }

        internal void Copy(Range range) {
            _clipboard = new List<object[]>();
            for (int r = range.Row1; r <= range.Row2; r++) {
                object[] cells = new object[range.Col2 - range.Col1 + 1];
                for (int c = range.Col1; c <= range.Col2; c++) {
                    cells[c - range.Col1] = GetValue(r, c);
                }
                _clipboard.Add(cells);
            }
        }

        /// <summary>Inserts as many rows as the range has at its top row (the copied cells when there are), pushing the rows below down.</summary>
        internal void InsertRows(Range range) {
            int count = range.Row2 - range.Row1 + 1;
            int at = range.Row1;
            Shift(at, count);
            for (int r = 0; r < count; r++) {
                for (int c = range.Col1; c <= range.Col2; c++) {
                    object value = _clipboard != null && r < _clipboard.Count && c - range.Col1 < _clipboard[r].Length ? _clipboard[r][c - range.Col1] : null;
                    SetValue(at + r, c, value);
                }
            }
        }

        internal void DeleteRows(int row1, int row2) {
            int count = row2 - row1 + 1;
            foreach (long key in new List<long>(_values.Keys)) {
                if ((int)(key >> 20) >= row1 && (int)(key >> 20) <= row2) {
                    _values.Remove(key);
                }
            }
            foreach (long key in new List<long>(_colors.Keys)) {
                if ((int)(key >> 20) >= row1 && (int)(key >> 20) <= row2) {
                    _colors.Remove(key);
                }
            }
            Shift(row2 + 1, -count);
        }

        /// <summary>Moves the cells, the names and the live ranges from row From on by Count rows.</summary>
        private void Shift(int from, int count) {
            Dictionary<long, object> values = new Dictionary<long, object>(_values);
            _values.Clear();
            foreach (KeyValuePair<long, object> cell in values) {
                int row = (int)(cell.Key >> 20);
                _values[Key(row >= from ? row + count : row, (int)(cell.Key & 0xFFFFF))] = cell.Value;
            }
            Dictionary<long, int> colors = new Dictionary<long, int>(_colors);
            _colors.Clear();
            foreach (KeyValuePair<long, int> cell in colors) {
                int row = (int)(cell.Key >> 20);
                _colors[Key(row >= from ? row + count : row, (int)(cell.Key & 0xFFFFF))] = cell.Value;
            }
            foreach (Range named in _names.Values) {
                named.Move(from, count);
            }
            foreach (WeakReference reference in _ranges) {
                Range range = reference.Target as Range;
                if (range != null) {
                    range.Move(from, count);
                }
            }
        }

        internal void ReadLine(string key, string value) {
            if (key.StartsWith("Name.")) {
                int[] n = Array.ConvertAll(value.Split(','), s => int.Parse(s.Trim(), CultureInfo.InvariantCulture));
                _names[key.Substring(5)] = new Range(this, n[0], n[1], n.Length > 2 ? n[2] : n[0], n.Length > 3 ? n[3] : n[1]);
            }
            else if (key.StartsWith("Row.")) {
                int row = int.Parse(key.Substring(4), CultureInfo.InvariantCulture);
                List<string> cells = SplitCells(value);
                for (int c = 0; c < cells.Count; c++) {
                    SetValue(row, c + 1, cells[c]);
                }
            }
            else if (key.StartsWith("Color.")) {
                string[] rc = key.Substring(6).Split(',');
                SetColor(int.Parse(rc[0], CultureInfo.InvariantCulture), int.Parse(rc[1], CultureInfo.InvariantCulture), int.Parse(value, CultureInfo.InvariantCulture));
            }
        }

        private static List<string> SplitCells(string line) {
            List<string> cells = new List<string>();
            StringBuilder cell = new StringBuilder();
            for (int i = 0; i < line.Length; i++) {
                if (line[i] == '\\' && i + 1 < line.Length) {
                    cell.Append(line[++i]);
                }
                else if (line[i] == ';') {
                    cells.Add(cell.ToString());
                    cell.Clear();
                }
                else {
                    cell.Append(line[i]);
                }
            }
            cells.Add(cell.ToString());
            return cells;
        }

        internal void Write(StringBuilder text) {
            text.Append("[Sheet ").Append(Name).Append("]\n");
            foreach (KeyValuePair<string, Range> named in _names) {
                Range r = named.Value;
                text.Append("Name.").Append(named.Key).Append('=').Append(r.Row1).Append(',').Append(r.Col1).Append(',').Append(r.Row2).Append(',').Append(r.Col2).Append('\n');
            }
            int lastRow = 0, lastCol = 0;
            foreach (long key in _values.Keys) {
                lastRow = Math.Max(lastRow, (int)(key >> 20));
                lastCol = Math.Max(lastCol, (int)(key & 0xFFFFF));
            }
            for (int row = 1; row <= lastRow; row++) {
                int last = 0;
                for (int c = 1; c <= lastCol; c++) {
                    if (GetValue(row, c) != null) {
                        last = c;
                    }
                }
                if (last == 0) {
                    continue;
                }
                text.Append("Row.").Append(row).Append('=');
                for (int c = 1; c <= last; c++) {
                    if (c > 1) {
                        text.Append(';');
                    }
                    object value = GetValue(row, c);
                    string cell = value is IFormattable ? ((IFormattable)value).ToString(null, CultureInfo.InvariantCulture) : Convert.ToString(value, CultureInfo.InvariantCulture);
                    text.Append((cell ?? string.Empty).Replace("\\", "\\\\").Replace(";", "\\;"));
                }
                text.Append('\n');
            }
            List<long> colored = new List<long>(_colors.Keys);
            colored.Sort();
            foreach (long key in colored) {
                text.Append("Color.").Append((int)(key >> 20)).Append(',').Append((int)(key & 0xFFFFF)).Append('=').Append(_colors[key]).Append('\n');
            }
        }
    }

    public class Interior {
        private readonly Range _range;

        internal Interior(Range range) { _range = range; }

        public object ColorIndex {
            // A cell with no colour gives 0 here, while Excel gives xlColorIndexNone (-4142). A
            // range of several cells gives its first cell's index here, while Excel gives null
            // when the cells' colours differ.
            get { return _range.Sheet.GetColor(_range.Row1, _range.Col1); }
            set {
                for (int r = _range.Row1; r <= _range.Row2; r++) {
                    for (int c = _range.Col1; c <= _range.Col2; c++) {
                        _range.Sheet.SetColor(r, c, Convert.ToInt32(value, CultureInfo.InvariantCulture));
                    }
                }
            }
        }
    }

    /// <summary>A block of cells (rows Row1 to Row2, columns Col1 to Col2, from 1).</summary>
    public class Range {
        internal Range(Worksheet sheet, int r1, int c1, int r2, int c2) {
            Sheet = sheet;
            Row1 = r1;
            Col1 = c1;
            Row2 = r2;
            Col2 = c2;
        }

        internal Worksheet Sheet { get; private set; }
        internal int Row1 { get; private set; }
        internal int Col1 { get; private set; }
        internal int Row2 { get; private set; }
        internal int Col2 { get; private set; }

        internal void Move(int from, int count) {
            if (Row1 >= from) {
                Row1 += count;
                Row2 += count;
            }
        }

        public int Row { get { return Row1; } }
        public int Column { get { return Col1; } }

        /// <summary>The first cell's value; setting it sets every cell of the range.</summary>
        public object Value {
            // For a range of several cells this returns only the first cell's value. Excel returns
            // a two-dimensional array of all the range's values.
            get { return Sheet.GetValue(Row1, Col1); }
            set {
                for (int r = Row1; r <= Row2; r++) {
                    for (int c = Col1; c <= Col2; c++) {
                        Sheet.SetValue(r, c, value);
                    }
                }
            }
        }

        public Interior Interior { get { return new Interior(this); } }

        /// <summary>The range's cells: Cells(i) is its i-th cell (row by row, from 1), Cells(r, c) the cell at r, c of the range.</summary>
        public Range Cells { get { return this; } }

        public Range this[object RowIndex, object ColumnIndex = null] {
            get {
                int index = Convert.ToInt32(RowIndex, CultureInfo.InvariantCulture);
                if (ColumnIndex == null || ColumnIndex is System.Reflection.Missing) {
                    int width = Col2 - Col1 + 1;
                    return Sheet.NewRange(Row1 + (index - 1) / width, Col1 + (index - 1) % width, Row1 + (index - 1) / width, Col1 + (index - 1) % width);
                }
                int col = Convert.ToInt32(ColumnIndex, CultureInfo.InvariantCulture);
                return Sheet.NewRange(Row1 + index - 1, Col1 + col - 1, Row1 + index - 1, Col1 + col - 1);
            }
        }

        public Range Offset(object RowOffset = null, object ColumnOffset = null) {
            int dr = RowOffset == null ? 0 : Convert.ToInt32(RowOffset, CultureInfo.InvariantCulture);
            int dc = ColumnOffset == null ? 0 : Convert.ToInt32(ColumnOffset, CultureInfo.InvariantCulture);
            return Sheet.NewRange(Row1 + dr, Col1 + dc, Row2 + dr, Col2 + dc);
        }

        public Range EntireRow { get { return Sheet.NewRange(Row1, 1, Row2, 16384); } }

        /// <summary>Copies the range's values for the next Insert.</summary>
        public object Copy(object Destination = null) {
            // Destination is ignored, and nothing is pasted: the values are only kept for the next
            // Insert. Excel, given a Destination, copies straight into it. Only values are kept,
            // not colours.
            Sheet.Copy(this);
            return true;
        }

        /// <summary>Inserts rows at the range (the copied cells when there are); the range moves down with its cells.</summary>
        public object Insert(object Shift = null, object CopyOrigin = null) {
            // Shift and CopyOrigin are ignored. Every cell at or below the top row moves down, in
            // every column, and the copied values fill only the range's columns. Excel, for a
            // range that does not span whole rows, shifts only that range's cells, down or right
            // as Shift says.
            Sheet.InsertRows(this);
            return true;
        }

        public object Delete(object Shift = null) {
            // Shift is ignored. Whole rows are removed across every column, and the rows below
            // move up. Excel, for a range that does not span whole rows, removes only that range's
            // cells and shifts its neighbours up or left.
            Sheet.DeleteRows(Row1, Row2);
            return true;
        }
    }
}
