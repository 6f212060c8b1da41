using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Reflection;
using System.Runtime.InteropServices;

namespace GBasicCS
{
    /// <summary>
    /// Draws the texts of a printed support straight on a device context (a printer's page, a
    /// bitmap's HDC): positions and sizes in millimetres from the support's corner (X, Y), turned
    /// into the device's pixels (PixelsPerMm).
    /// </summary>
    public class PrintContext
    {
        public float X { get; private set; }
        public float Y { get; private set; }
        public float PixelsPerMm { get; private set; }

        public PrintContext(float x, float y, float pixelsPerMm)
        {
            X = x;
            Y = y;
            PixelsPerMm = pixelsPerMm;
        }

        /// <summary>
        /// Draws text with its top left corner at location (millimetres), param's character height
        /// and width (millimetres; no width: the font's own), style and angle (counter-clockwise).
        /// Not on a Windows printer's page (isWindowsPrinter False) the support lies turned a
        /// quarter turn, as a card in a coder, and the text turns with it.
        /// </summary>
        public void PrintTextDirect(IntPtr hdc, string text, PointF location, PrintTextParam param, bool isWindowsPrinter)
        {
            if (string.IsNullOrEmpty(text))
                return;
            Graphics g = Graphics.FromHdc(hdc);
            if (!IsPageItself(g, hdc))
            {
                using (g)
                    Draw(g, text, location, param, isWindowsPrinter, 1);
                return;
            }
            // Mono's device context of a printed page is the page's own graphics, held while the
            // context is out: it is let go for the text and taken again, and stays the page's.
            // Its fonts' pixels are the page's points (1/72 inch).
            GC.SuppressFinalize(g);
            GdipReleaseDC(hdc, hdc);
            try
            {
                GraphicsState state = g.Save();
                try
                {
                    Draw(g, text, location, param, isWindowsPrinter, 72 / g.DpiY);
                }
                finally
                {
                    g.Restore(state);
                }
            }
            finally
            {
                IntPtr again;
                GdipGetDC(hdc, out again);
            }
        }

        /// <summary>Draws the text on g, its font's size multiplied by fontScale.</summary>
        private void Draw(Graphics g, string text, PointF location, PrintTextParam param, bool isWindowsPrinter, float fontScale)
        {
            FontStyle style = (param.Bold ? FontStyle.Bold : 0) | (param.Italic ? FontStyle.Italic : 0) | (param.Underline ? FontStyle.Underline : 0);
            float height = (float)Math.Max(param.FontHeight * PixelsPerMm * fontScale, 1);
            using (Font font = new Font(string.IsNullOrEmpty(param.FontName) ? "Arial" : param.FontName, height, style, GraphicsUnit.Pixel))
            {
                g.PageUnit = GraphicsUnit.Pixel;
                g.ResetTransform();
                g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias;
                g.TranslateTransform((X + location.X) * PixelsPerMm, (Y + location.Y) * PixelsPerMm);
                g.RotateTransform(-(param.Angle + (isWindowsPrinter ? 0 : 90)));
                if (param.FontWidth > 0)
                {
                    SizeF natural = g.MeasureString(text, font, PointF.Empty, StringFormat.GenericTypographic);
                    if (natural.Width > 0)
                    {
                        // Each character at its own place: libgdiplus scales the glyphs but not
                        // their advances, so a whole widened string's glyphs overlap. The font's
                        // pixels (its measures, the places it draws at) are the page's by fontScale.
                        StringFormat measure = (StringFormat)StringFormat.GenericTypographic.Clone();
                        measure.FormatFlags |= StringFormatFlags.MeasureTrailingSpaces;
                        float[] xs = new float[text.Length];
                        for (int i = 1; i < text.Length; i++)
                            xs[i] = g.MeasureString(text.Substring(0, i), font, PointF.Empty, measure).Width;
                        g.ScaleTransform((float)(param.FontWidth * PixelsPerMm * text.Length * fontScale / natural.Width), 1);
                        for (int i = 0; i < text.Length; i++)
                            g.DrawString(text[i].ToString(), font, Brushes.Black, xs[i], 0, StringFormat.GenericTypographic);
                        return;
                    }
                }
                g.DrawString(text, font, Brushes.Black, 0, 0, StringFormat.GenericTypographic);
            }
        }

        /// <summary>True when the graphics made from hdc is the very graphics that gave it (Mono's printed page).</summary>
        private static bool IsPageItself(Graphics g, IntPtr hdc)
        {
            FieldInfo native = typeof(Graphics).GetField("nativeObject", BindingFlags.NonPublic | BindingFlags.Instance);
            return native != null && (IntPtr)native.GetValue(g) == hdc;
        }

        [DllImport("gdiplus")]
        private static extern int GdipReleaseDC(IntPtr graphics, IntPtr hdc);

        [DllImport("gdiplus")]
        private static extern int GdipGetDC(IntPtr graphics, out IntPtr hdc);
    }
}
