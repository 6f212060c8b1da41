using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;

namespace GBasicCS
{
    /// <summary>Reduces a picture to few grey levels for printers that print dots only.</summary>
    public static class BitmapDither
    {
        /// <summary>
        /// Turns bmp, in place, into a grey picture of 2^bits levels (bits = 1: black and white),
        /// spreading each pixel's rounding error over its right and lower neighbours (7/16 right,
        /// 3/16 lower left, 5/16 below, 1/16 lower right), so that the mean brightness of each area
        /// is kept.
        /// </summary>
        public static void FloydSteinbergDither(Bitmap bmp, int bits)
        {
            int levels = (1 << bits) - 1;
            int w = bmp.Width, h = bmp.Height;
            var rect = new Rectangle(0, 0, w, h);
            BitmapData data = bmp.LockBits(rect, ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb);
            try
            {
                var pixels = new int[w * h];
                Marshal.Copy(data.Scan0, pixels, 0, pixels.Length);

                var grey = new double[w * h];
                for (int i = 0; i < pixels.Length; i++)
                {
                    Color c = Color.FromArgb(pixels[i]);
                    grey[i] = 0.299 * c.R + 0.587 * c.G + 0.114 * c.B;
                }

                for (int y = 0; y < h; y++)
                {
                    for (int x = 0; x < w; x++)
                    {
                        int i = y * w + x;
                        double old = Math.Max(0, Math.Min(255, grey[i]));
                        double value = Math.Round(old * levels / 255) * 255 / levels;
                        double error = old - value;
                        if (x + 1 < w) grey[i + 1] += error * 7 / 16;
                        if (y + 1 < h)
                        {
                            if (x > 0) grey[i + w - 1] += error * 3 / 16;
                            grey[i + w] += error * 5 / 16;
                            if (x + 1 < w) grey[i + w + 1] += error * 1 / 16;
                        }
                        int v = (int)value;
                        pixels[i] = Color.FromArgb(Color.FromArgb(pixels[i]).A, v, v, v).ToArgb();
                    }
                }
                Marshal.Copy(pixels, 0, data.Scan0, pixels.Length);
            }
            finally
            {
                bmp.UnlockBits(data);
            }
        }
    }
}
