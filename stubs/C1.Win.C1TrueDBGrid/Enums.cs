// Stand-in for ComponentOne C1TrueDBGrid (C1.Win.C1TrueDBGrid): the enumerations and event
// arguments the suite's forms use, with the members they call.
using System;
using System.Drawing;

namespace C1.Win.C1TrueDBGrid
{
	/// <summary>How the current cell or row is marked.</summary>
	public enum MarqueeEnum { DottedCellBorder, FloatingEditor, HighlightCell, HighlightRow, NoMarquee }

	/// <summary>Horizontal alignment of a style.</summary>
	public enum AlignHorzEnum { Near, Center, Far }

	/// <summary>Whether several rows can be selected.</summary>
	public enum MultiSelectEnum { None, Simple }

	/// <summary>Whether the user may resize rows (the suite turns it off either way).</summary>
	public enum RowSizingEnum { None, NoRowSizing }

	/// <summary>How a column shows its value items.</summary>
	public enum PresentationEnum { Normal, ComboBox, CheckBox }

	/// <summary>Arguments of the column events: the index of the column in Columns.</summary>
	public class ColEventArgs : EventArgs
	{
		internal ColEventArgs(int colIndex) { ColIndex = colIndex; }
		public int ColIndex { get; private set; }
	}

	/// <summary>Raised before an edited value is stored: OldValue is the stored one; Cancel keeps it.</summary>
	public class BeforeColUpdateEventArgs : ColEventArgs
	{
		internal BeforeColUpdateEventArgs(int colIndex, object oldValue) : base(colIndex) { OldValue = oldValue; }
		public object OldValue { get; private set; }
		public bool Cancel { get; set; }
	}

	/// <summary>Raised when the current cell moves to another row or column.</summary>
	public class RowColChangeEventArgs : EventArgs
	{
	}

	/// <summary>Raised when the row selection changes.</summary>
	public class CancelEventArgs : System.ComponentModel.CancelEventArgs
	{
	}

	/// <summary>Raised for a column whose NumberFormat is "FormatText Event": Value is the text shown.</summary>
	public class FormatTextEventArgs : EventArgs
	{
		internal FormatTextEventArgs(int colIndex, int row, string value) { ColIndex = colIndex; Row = row; Value = value; }
		public int ColIndex { get; private set; }
		public int Row { get; private set; }
		public string Value { get; set; }
	}

	/// <summary>Raised for each row drawn while FetchRowStyles is on: the row's bookmark and its style.</summary>
	public class FetchRowStyleEventArgs : EventArgs
	{
		internal FetchRowStyleEventArgs(int row, Style cellStyle) { Row = row; CellStyle = cellStyle; }
		public int Row { get; private set; }
		public Style CellStyle { get; private set; }
	}

	/// <summary>Raised for each cell of a display column whose FetchStyle is on.</summary>
	public class FetchCellStyleEventArgs : EventArgs
	{
		internal FetchCellStyleEventArgs(int row, Style cellStyle) { Row = row; CellStyle = cellStyle; }
		public int Row { get; private set; }
		public Style CellStyle { get; private set; }
	}

	/// <summary>The print settings a designer stores (accepted, the stand-in does not print).</summary>
	public class PrintInfo
	{
		public System.Drawing.Printing.PageSettings PageSettings { get; set; }
	}

	/// <summary>The print preview window settings a designer stores (accepted).</summary>
	public class PreviewInfo
	{
		public Point Location { get; set; }
		public Size Size { get; set; }
		public float ZoomFactor { get; set; }
	}
}
