using System;
using System.Drawing;
using System.IO;

namespace GBasicCS
{
    /// <summary>Small file and picture helpers.</summary>
    public static class Tool
    {
        /// <summary>
        /// The kind of drive a path is on: Network for a UNC path (\\server\share), else the kind of
        /// its root; Unknown when that cannot be told.
        /// </summary>
        public static DriveType GetDriveType(string path)
        {
            if (path.StartsWith(@"\\") || path.StartsWith("//"))
                return DriveType.Network;
            try
            {
                return new DriveInfo(Path.GetPathRoot(Path.GetFullPath(path))).DriveType;
            }
            catch (Exception)
            {
                return DriveType.Unknown;
            }
        }

        /// <summary>
        /// A picture read from a file into memory: the file is closed at once, so it can be
        /// replaced or deleted while the bitmap is in use.
        /// </summary>
        public static Bitmap BitmapFromFile(string filename)
        {
            using (var stream = new MemoryStream(File.ReadAllBytes(filename)))
            using (var image = Image.FromStream(stream))
            {
                return new Bitmap(image);
            }
        }

        /// <summary>
        /// A copy of bmp with the given numbers of pixels cut off its left, right, top and bottom
        /// edges. The source is left as it is.
        /// </summary>
        public static Bitmap TrimBitmap(Bitmap bmp, int left, int right, int top, int bottom)
        {
            var trimmed = new Bitmap(bmp.Width - left - right, bmp.Height - top - bottom);
            using (Graphics g = Graphics.FromImage(trimmed))
            {
                g.DrawImage(bmp, new Rectangle(0, 0, trimmed.Width, trimmed.Height),
                    new Rectangle(left, top, trimmed.Width, trimmed.Height), GraphicsUnit.Pixel);
            }
            return trimmed;
        }
    }
}
