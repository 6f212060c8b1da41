// Stand-in for the MSChart 2.0 ActiveX control (AxMSChart20Lib.AxMSChart): a Windows Forms control
// that draws its data grid as bars or lines (Mono's System.Windows.Forms.DataVisualization Chart
// is not implemented). The grid is RowCount rows by ColumnCount columns (series), from 1; Row and
// Column choose the cell that Data and RowLabel read and write. chartType 3 draws lines, any other
// bars. Design-time state (OcxState, see stubs/ActiveX/OcxState.cs): these properties by name.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace AxMSChart20Lib
{
    /// <summary>
    /// Keeps cell values in a dictionary keyed by row and column packed into one long (row in the
    /// high 32 bits), so unset cells read as 0, and changing RowCount or ColumnCount leaves values
    /// outside the new range in place. Those setters only pull Row or Column down into range and
    /// redraw. OnPaint scales every cell against the largest value, or against 1 when none is above
    /// 0. The Row and Column setters throw outside 1 to the current count, so a caller must size
    /// the grid before selecting a cell beyond it.
    /// </summary>
    public class AxMSChart : Control, ISupportInitialize
    {
        private static readonly Color[] colors = { Color.SteelBlue, Color.IndianRed, Color.SeaGreen, Color.Goldenrod };
        private AxHost.State ocxState;
        private int rowCount = 5, columnCount = 1, row = 1, column = 1, type = 1;
        private bool showLegend = true;
        private readonly Dictionary<long, double> data = new Dictionary<long, double>();
        private readonly Dictionary<int, string> rowLabels = new Dictionary<int, string>();

        public AxMSChart()
        {
            Title = new VtChTitle(this);
            BackColor = Color.White;
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint, true);
        }

        public VtChTitle Title { get; private set; }

        public int chartType { get { return type; } set { type = value; Invalidate(); } }
        public int SeriesType { get; set; }
        public bool ShowLegend { get { return showLegend; } set { showLegend = value; Invalidate(); } }
        public int RowCount { get { return rowCount; } set { rowCount = value; row = Math.Min(row, Math.Max(value, 1)); Invalidate(); } }
        public int ColumnCount { get { return columnCount; } set { columnCount = value; column = Math.Min(column, Math.Max(value, 1)); Invalidate(); } }
        public int Row { get { return row; } set { row = Check(value, rowCount); } }
        public int Column { get { return column; } set { column = Check(value, columnCount); } }

        public string RowLabel
        {
            get { string s; return rowLabels.TryGetValue(row, out s) ? s : "R" + row; }
            set { rowLabels[row] = value; Invalidate(); }
        }

        /// <summary>The value of the cell at Row and Column.</summary>
        public string Data
        {
            get { return Value(row, column).ToString(CultureInfo.InvariantCulture); }
            set { data[Cell(row, column)] = Convert.ToDouble(value, CultureInfo.InvariantCulture); Invalidate(); }
        }

        public AxHost.State OcxState
        {
            get { return ocxState; }
            set { ocxState = value; ActiveX.OcxState.Apply(value, this, null); }
        }

        public void BeginInit() { }
        public void EndInit() { }

        private static int Check(int value, int count)
        {
            if (value < 1 || value > count) throw new ArgumentOutOfRangeException("value");
            return value;
        }

        private static long Cell(int r, int c) { return ((long)r << 32) | (uint)c; }

        private double Value(int r, int c)
        {
            double v;
            return data.TryGetValue(Cell(r, c), out v) ? v : 0;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Graphics g = e.Graphics;
            int top = 4;
            if (Title.Text != "")
            {
                SizeF size = g.MeasureString(Title.Text, Font);
                g.DrawString(Title.Text, Font, Brushes.Black, (Width - size.Width) / 2, top);
                top += (int)size.Height + 4;
            }
            int legend = showLegend ? 60 : 0;
            Rectangle plot = new Rectangle(30, top, Width - 40 - legend, Height - top - Font.Height - 10);
            if (plot.Width <= 0 || plot.Height <= 0 || rowCount < 1 || columnCount < 1) return;
            double max = 0;
            for (int r = 1; r <= rowCount; r++)
                for (int c = 1; c <= columnCount; c++) max = Math.Max(max, Value(r, c));
            if (max <= 0) max = 1;
            g.DrawLine(Pens.Black, plot.Left, plot.Top, plot.Left, plot.Bottom);
            g.DrawLine(Pens.Black, plot.Left, plot.Bottom, plot.Right, plot.Bottom);
            g.DrawString(max.ToString(CultureInfo.InvariantCulture), Font, Brushes.Black, 0, plot.Top);
            float slot = (float)plot.Width / rowCount;
            for (int c = 1; c <= columnCount; c++)
            {
                Brush brush = new SolidBrush(colors[(c - 1) % colors.Length]);
                PointF last = PointF.Empty;
                for (int r = 1; r <= rowCount; r++)
                {
                    float h = (float)(Value(r, c) / max * plot.Height);
                    float x = plot.Left + (r - 1) * slot;
                    if (type == 3)
                    {
                        PointF p = new PointF(x + slot / 2, plot.Bottom - h);
                        if (r > 1) g.DrawLine(new Pen(brush, 2), last, p);
                        last = p;
                    }
                    else
                    {
                        float w = slot * 0.8f / columnCount;
                        g.FillRectangle(brush, x + slot * 0.1f + (c - 1) * w, plot.Bottom - h, w, h);
                    }
                    if (c == 1) { string s; if (rowLabels.TryGetValue(r, out s)) g.DrawString(s, Font, Brushes.Black, x, plot.Bottom + 2); }
                }
                if (showLegend) g.FillRectangle(brush, plot.Right + 10, plot.Top + (c - 1) * (Font.Height + 2), 10, Font.Height - 2);
                if (showLegend) g.DrawString("C" + c, Font, Brushes.Black, plot.Right + 22, plot.Top + (c - 1) * (Font.Height + 2));
            }
        }
    }

    /// <summary>The chart's title.</summary>
    public class VtChTitle
    {
        private readonly Control chart;
        private string text = "";
        internal VtChTitle(Control chart) { this.chart = chart; }

        public string Text
        {
            get { return text; }
            set { text = value ?? ""; chart.Invalidate(); }
        }
    }
}
