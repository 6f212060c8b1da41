using System;
using System.Drawing;
using System.Linq;
using System.Text;
using GBasicCS;
using Xunit;

namespace CSTests.GBasicCSTests
{
    /// <summary>The pictures GDrvWinPrinter and GPicture make through Barcode, Tool and BitmapDither.</summary>
    public class PictureTests
    {
        [Fact]
        public void Barcode2Of5Interleaved_AsGDrvWinPrinterDrawsIt_CodesEachPairOfDigits()
        {
            // GDrvWinPrinter: 12 px bars give a wide element of Ceiling(12 * 2.5) = 30 px.
            using (Bitmap bmp = Barcode.DrawBarcode2Of5Interleaved("12345", 354, 12, 30))
            {
                Assert.Equal(354, bmp.Height);
                var runs = new StringBuilder();
                int x = 0;
                while (x < bmp.Width)
                {
                    bool black = bmp.GetPixel(x, 177).R < 128;
                    int start = x;
                    while (x < bmp.Width && (bmp.GetPixel(x, 177).R < 128) == black)
                        x++;
                    int width = x - start;
                    runs.Append(black ? (width == 30 ? "W" : width == 12 ? "N" : "?") : (width == 30 ? "w" : width == 12 ? "n" : "?"));
                }
                // Quiet zone, start, the pairs 01 23 45 (an odd count gets a leading 0: bars code
                // the first digit, spaces the second), stop, quiet zone.
                Assert.Equal("w" + "NnNn" + "NwNnWnWnNw" + "NwWwNnNnWn" + "NwNnWwNnWn" + "WnN" + "w", runs.ToString());
            }
            Assert.Throws<ArgumentException>(() => Barcode.DrawBarcode2Of5Interleaved("12A4", 354, 12, 30));
        }

        [Fact]
        public void APhoto_IsTrimmedToTheFrame_AndItsPreviewDitheredToBlackAndWhite()
        {
            // GPicture's Helper.CaptureBitmap cuts 55 px off each side of a 320 px wide capture.
            using (var capture = new Bitmap(320, 240))
            {
                using (Graphics g = Graphics.FromImage(capture))
                {
                    g.Clear(Color.FromArgb(128, 128, 128));
                    g.FillRectangle(Brushes.Red, 55, 0, 1, 240);
                }
                using (Bitmap photo = Tool.TrimBitmap(capture, 55, 55, 0, 0))
                {
                    Assert.Equal(new Size(210, 240), photo.Size);
                    Assert.Equal(Color.Red.ToArgb(), photo.GetPixel(0, 10).ToArgb());
                    Assert.Equal(Color.FromArgb(128, 128, 128).ToArgb(), photo.GetPixel(1, 10).ToArgb());

                    // frmPhoto dithers a copy for an EpsonMonochrome printer: black and white dots
                    // only, and mid grey stays half black.
                    using (var preview = new Bitmap(photo))
                    {
                        BitmapDither.FloydSteinbergDither(preview, 1);
                        var grey = Enumerable.Range(20, 180).SelectMany(px => Enumerable.Range(20, 200).Select(py => preview.GetPixel(px, py))).ToList();
                        Assert.All(grey, c => Assert.True(c.ToArgb() == Color.Black.ToArgb() || c.ToArgb() == Color.White.ToArgb()));
                        Assert.InRange(grey.Count(c => c.R == 0) / (double)grey.Count, 0.45, 0.55);
                    }
                }
            }
        }
    }
}
