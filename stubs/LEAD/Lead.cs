// Stand-in for the LEAD imaging ActiveX control (the control behind TalsaZa._DLead), over a Windows
// Forms PictureBox: it shows the image it holds. The imaging engine is not rebuilt: of _DLead's
// members it does those done with System.Drawing (Load and Save of files, Flip, Reverse, Invert,
// Grayscale, Rotate by right angles); the others throw NotSupportedException. Dispatch gives the
// control as the _DLead interface its callers use; the return values are 0 for success, as the
// control's.
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Reflection;
using System.Runtime.Remoting.Messaging;
using System.Runtime.Remoting.Proxies;
using System.Windows.Forms;

namespace LEAD
{
    public class Lead : PictureBox
    {
        private static readonly ImageFormat[] formats = { ImageFormat.Bmp, ImageFormat.Png, ImageFormat.Jpeg, ImageFormat.Gif, ImageFormat.Tiff };

        public Lead()
        {
            SizeMode = PictureBoxSizeMode.Zoom;
            Dispatch = (TalsaZa._DLead)new Dispatcher(this).GetTransparentProxy();
        }

        /// <summary>The control as its dispatch interface.</summary>
        public TalsaZa._DLead Dispatch { get; private set; }

        private Bitmap Bitmap
        {
            get
            {
                if (Image == null) throw new InvalidOperationException("No image loaded");
                return (Bitmap)Image;
            }
        }

        public short Load(string pszName, short iBitsPerPixel, short iPage, short iPages)
        {
            using (Image loaded = Image.FromFile(pszName))
                Image = new Bitmap(loaded);
            return 0;
        }

        /// <summary>iFormat: 0 BMP, 1 PNG, 2 JPEG, 3 GIF, 4 TIFF.</summary>
        public short Save(string pszName, short iFormat, short iBitsPerPixel, short iQuality, short iModify)
        {
            Bitmap.Save(pszName, formats[iFormat]);
            return 0;
        }

        public short Flip() { return Transform(RotateFlipType.RotateNoneFlipY); }
        public short Reverse() { return Transform(RotateFlipType.RotateNoneFlipX); }

        /// <summary>iAngle in hundredths of a degree, by right angles.</summary>
        public short Rotate(int iAngle, short iFlags, uint crFill)
        {
            switch (((iAngle / 100) % 360 + 360) % 360)
            {
                case 0: return 0;
                case 90: return Transform(RotateFlipType.Rotate90FlipNone);
                case 180: return Transform(RotateFlipType.Rotate180FlipNone);
                case 270: return Transform(RotateFlipType.Rotate270FlipNone);
                default: throw new NotSupportedException("Rotate by " + iAngle / 100.0 + " degrees");
            }
        }

        public short Invert() { return Map(c => Color.FromArgb(c.A, 255 - c.R, 255 - c.G, 255 - c.B)); }

        public short Grayscale(short iBitsPerPixel)
        {
            return Map(c => { int y = (c.R * 299 + c.G * 587 + c.B * 114) / 1000; return Color.FromArgb(c.A, y, y, y); });
        }

        /// <summary>Copies the pixels to their new places (libgdiplus's RotateFlip leaves some flips undone).</summary>
        private short Transform(RotateFlipType how)
        {
            Bitmap b = Bitmap;
            bool turn = how == RotateFlipType.Rotate90FlipNone || how == RotateFlipType.Rotate270FlipNone;
            Bitmap result = new Bitmap(turn ? b.Height : b.Width, turn ? b.Width : b.Height);
            for (int y = 0; y < b.Height; y++)
                for (int x = 0; x < b.Width; x++)
                {
                    Color c = b.GetPixel(x, y);
                    switch (how)
                    {
                        case RotateFlipType.RotateNoneFlipX: result.SetPixel(b.Width - 1 - x, y, c); break;
                        case RotateFlipType.RotateNoneFlipY: result.SetPixel(x, b.Height - 1 - y, c); break;
                        case RotateFlipType.Rotate90FlipNone: result.SetPixel(b.Height - 1 - y, x, c); break;
                        case RotateFlipType.Rotate180FlipNone: result.SetPixel(b.Width - 1 - x, b.Height - 1 - y, c); break;
                        default: result.SetPixel(y, b.Width - 1 - x, c); break;
                    }
                }
            Image = result;
            b.Dispose();
            return 0;
        }

        private short Map(Func<Color, Color> f)
        {
            Bitmap b = Bitmap;
            for (int y = 0; y < b.Height; y++)
                for (int x = 0; x < b.Width; x++) b.SetPixel(x, y, f(b.GetPixel(x, y)));
            Invalidate();
            return 0;
        }

        /// <summary>Calls the control's method of the same name and parameters.</summary>
        private class Dispatcher : RealProxy
        {
            private readonly Lead control;
            public Dispatcher(Lead control) : base(typeof(TalsaZa._DLead)) { this.control = control; }

            public override IMessage Invoke(IMessage msg)
            {
                IMethodCallMessage call = (IMethodCallMessage)msg;
                Type[] types = Array.ConvertAll(((MethodInfo)call.MethodBase).GetParameters(), p => p.ParameterType);
                MethodInfo target = typeof(Lead).GetMethod(call.MethodName, BindingFlags.Public | BindingFlags.Instance | BindingFlags.DeclaredOnly, null, types, null);
                if (target == null) return new ReturnMessage(new NotSupportedException("_DLead." + call.MethodName + " is not stood in"), call);
                try
                {
                    return new ReturnMessage(target.Invoke(control, call.Args), null, 0, call.LogicalCallContext, call);
                }
                catch (TargetInvocationException e)
                {
                    return new ReturnMessage(e.InnerException, call);
                }
            }
        }
    }
}
