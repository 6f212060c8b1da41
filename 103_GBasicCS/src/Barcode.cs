using System;
using System.Drawing;

namespace GBasicCS
{
    /// <summary>Barcodes drawn as bitmaps, ready for Graphics.DrawImage.</summary>
    public static class Barcode
    {
        // Interleaved 2 of 5: each digit is five elements, two of them wide (true).
        private static readonly bool[][] Digits =
        {
            new[] { false, false, true, true, false },   // 0
            new[] { true, false, false, false, true },   // 1
            new[] { false, true, false, false, true },   // 2
            new[] { true, true, false, false, false },   // 3
            new[] { false, false, true, false, true },   // 4
            new[] { true, false, true, false, false },   // 5
            new[] { false, true, true, false, false },   // 6
            new[] { false, false, false, true, true },   // 7
            new[] { true, false, false, true, false },   // 8
            new[] { false, true, false, true, false },   // 9
        };

        /// <summary>
        /// The Interleaved 2 of 5 barcode of code (digits only; an odd count gets a leading 0), black
        /// on white, height pixels high. A narrow bar or space is narrowWidth pixels wide; a wide one,
        /// and the quiet zone left blank on each side, are quietZoneAndWideWidth pixels wide. Pairs
        /// of digits are coded between the start (four narrow elements) and the stop (wide bar,
        /// narrow space, narrow bar): the first digit of a pair in the bars, the second in the
        /// spaces.
        /// </summary>
        public static Bitmap DrawBarcode2Of5Interleaved(string code, int height, int narrowWidth, int quietZoneAndWideWidth)
        {
            foreach (char c in code)
            {
                if (c < '0' || c > '9')
                    throw new ArgumentException("Interleaved 2 of 5 codes digits only: <" + code + ">", "code");
            }
            if (code.Length % 2 == 1)
                code = "0" + code;

            // Elements from the start to the stop, alternately bars and spaces; true = wide.
            var elements = new System.Collections.Generic.List<bool> { false, false, false, false };
            for (int i = 0; i < code.Length; i += 2)
            {
                bool[] bars = Digits[code[i] - '0'];
                bool[] spaces = Digits[code[i + 1] - '0'];
                for (int j = 0; j < 5; j++)
                {
                    elements.Add(bars[j]);
                    elements.Add(spaces[j]);
                }
            }
            elements.AddRange(new[] { true, false, false });

            int width = 2 * quietZoneAndWideWidth;
            foreach (bool wide in elements)
                width += wide ? quietZoneAndWideWidth : narrowWidth;

            var bitmap = new Bitmap(width, height);
            using (Graphics g = Graphics.FromImage(bitmap))
            {
                g.Clear(Color.White);
                int x = quietZoneAndWideWidth;
                for (int i = 0; i < elements.Count; i++)
                {
                    int w = elements[i] ? quietZoneAndWideWidth : narrowWidth;
                    if (i % 2 == 0)
                        g.FillRectangle(Brushes.Black, x, 0, w, height);
                    x += w;
                }
            }
            return bitmap;
        }
    }
}
