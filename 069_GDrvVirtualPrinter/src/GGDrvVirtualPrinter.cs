/*
 * Renders print requests into an in-memory page bitmap and shows each page in a preview form, so
 * it acts as a printer that needs no hardware. Edit drives each copy through SelectPaperType,
 * EditFields and ShowPrint, in that order. SelectPaperType sets the shared page state: _bitmap,
 * _graphics, the page size in millimetres, pixels per millimetre, and which coordinate mapping to
 * use. Every field renderer draws through that shared state. VirtualKeyDetector stands in for a
 * key reader by saving and loading data carriers as XML files under the user's application data
 * folder.
 */
using System;
using GDevice;
using GBasicCS;
using System.Drawing;
using System.Drawing.Drawing2D;
using GBasic;
using System.Drawing.Printing;
using System.Windows.Forms;
using System.IO;
using System.Threading;
using GSDKeyD;
using GKDLibCS;
using GSDControl;
using GUI;

namespace GDrvVirtualPrinter
{
    /// <summary>
    /// Printer driver that draws copies onto a bitmap and previews them instead of sending output
    /// to a device.
    /// </summary>
    public class GGDrvVirtualPrinter : GPrinterDriver
    {
        private bool _bBatch;
        /// <summary>
        /// Page width in millimetres, set by SelectPaperType.
        /// </summary>
        private int _width;
        private int _height;
        /// <summary>
        /// When true, positions are used as given; when false, MakePointInMillimeters rotates them
        /// onto the portrait card.
        /// </summary>
        private bool _isWindowsPrinter;
        /// <summary>
        /// Pixels per millimetre of _bitmap; every millimetre value is multiplied by it before
        /// drawing.
        /// </summary>
        private double bitmapPPM;
        /// <summary>
        /// Valid only from SelectPaperType until Edit disposes it after drawing a copy.
        /// </summary>
        private Graphics _graphics;
        private Bitmap _bitmap;

        public GGDrvVirtualPrinter(GPrinter printer)
            : base(printer)
        {
        }

        /// <summary>
        /// The subsystems are initialised in a fixed order, and initialisation stops at the first
        /// one that fails, returning false.
        /// </summary>
        public override bool Init(bool bBatch, ref String errorMsg)
        {
            _bBatch = bBatch;

            if (!GGlobal.GDev.Init())
                return false;

            if (!GGlobal.GU.Init())
                return false;

            if (!GGlobal.GGSDC.Init())
                return false;

            if (!GGlobal.GSDKD.Init())
                return false;

            return true;
        }

        public override void Dispose()
        {
        }

        /// <summary>
        /// Only shows a message box and then reports success.
        /// </summary>
        public override bool ConfigureAndTest(bool allowConfig)
        {
            MessageBox.Show("Not implemented!");
            return true;
        }

        public override GDeclaration.ERequestStatus GetStatus()
        {
            return GDeclaration.ERequestStatus.Ok;
        }

        /// <summary>
        /// Draws the request's copies; StringToPrint is neither read nor written.
        /// </summary>
        public override GDeclaration.ERequestStatus Edit(GRequest request, ref string StringToPrint)
        {
            return Edit(request, false);
        }

        /// <summary>
        /// Prints copies from NumberOfPrinted+1 up to Quantity, so a partly printed request resumes
        /// where it stopped. For example, with Quantity 3 and NumberOfPrinted 1, copies 2 and 3 are
        /// drawn. The status becomes Ok only when every copy is done; after an early break it stays
        /// InProcess.
        /// </summary>
        private GDeclaration.ERequestStatus Edit(GRequest request, bool bCancellation)
        {
            request.Status = GDeclaration.ERequestStatus.InProcess;
            request.UpdateInProcess();

            //do not print a card that has not been read
            for (int i = request.NumberOfPrinted + 1; i <= request.Quantity; i++)
            {
                // A cancellation skips the access-control check, so every remaining copy is drawn.
                if (!bCancellation && 
                    !EditAccessControlBarCode(request))
                {
                    break;
                }

                // Each copy is drawn on a page of its own, whose graphics is disposed once drawn.
                SelectPaperType(request);
                EditFields(request);
                
                _graphics.Dispose();
                ShowPrint();

                // Counted after the preview is shown, so each copy is counted once it has reached
                // the preview.
                request.NumberOfPrinted++;
            }

            if (request.NumberOfPrinted == request.Quantity)
            {
                request.Status = GDeclaration.ERequestStatus.Ok;
            }
            request.UpdateInProcess();

            return request.Status;
        }

        /// <summary>
        /// Encodes the request onto a VirtualKeyDetector, so the result ends up in that class's XML
        /// file rather than on a physical key.
        /// </summary>
        private bool CodeKeycard(GRequest request)
        {
            VirtualKeyDetector tmpdetector = new VirtualKeyDetector();
            bool bClone = false;
            if (!GKDEncode.ACEncodeKeycard(tmpdetector, request, bClone, true, false, false).Result)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Walks the request's fields with FindFirstField/FindNextField and sends each one to the
        /// renderer for its type. Field types not listed here are skipped.
        /// </summary>
        private void EditFields(GRequest request)
        {
            GRField field = new GRField();
            for (bool bOk = request.FindFirstField(ref field); bOk; bOk = request.FindNextField(ref field))
            {
                switch (field.FieldType)
                {
                    case GDeclaration.EFieldType.Text:
                    case GDeclaration.EFieldType.VariableText:
                        EditTextField(field);
                        break;
                    case GDeclaration.EFieldType.BarCode:
                        EditBarCodeField(field);
                        break;
                    case GDeclaration.EFieldType.Date:
                        // The "G" format is the general date with long time, in the current
                        // culture.
                        field.Info = DateTime.Now.ToString("G");
                        EditTextField(field);
                        break;
                    case GDeclaration.EFieldType.SerialNumber:
                    case GDeclaration.EFieldType.SerialNumberPrefix:
                    case GDeclaration.EFieldType.SerialNumberWithoutKey:
                    case GDeclaration.EFieldType.SerialNumberCode:
                    case GDeclaration.EFieldType.SerialNumberLuhnKey:
                        EditSerialNumber(request, field);
                        break;
                    case GDeclaration.EFieldType.Picture:
                        EditPictureField(field);
                        break;
                    case GDeclaration.EFieldType.PermissionSerialNumber:
                        EditUpidField(request, field);
                        break;
                    case GDeclaration.EFieldType.StaticPicture:
                        // A static picture with no file name is skipped rather than looked up.
                        if (field.Info != "")
                            EditPictureField(field);
                        break;
                }
            }
        }
        private bool EditAccessControlBarCode(GRequest request)
        {
            return true;
        }

        /// <summary>
        /// Draws a barcode's human-readable text 3 mm further along the writing direction than the
        /// barcode's own position. For example, BottomUp at (10, 20) draws at (10, 17). The text
        /// uses a fixed 2 by 2 size.
        /// </summary>
        private void EditReadableBC(String text, int x, int y, int dir)
        {
            switch ((GDeclaration.EFieldWritingDirection)dir)
            {
                case GDeclaration.EFieldWritingDirection.LeftRight:
                    x = x + 3;
                    break;
                case GDeclaration.EFieldWritingDirection.RightLeft:
                    x = x - 3;
                    break;
                case GDeclaration.EFieldWritingDirection.BottomUp:
                    y = y - 3;
                    break;
                case GDeclaration.EFieldWritingDirection.TopDown:
                    y = y + 3;
                    break;
            }

            GRField field = new GRField();
            field.FieldType = GDeclaration.EFieldType.Text;
            field.Info = text;
            field.XPos = (short)x;
            field.YPos = (short)y;
            field.XDim = 2;
            field.YDim = 2;
            field.WritingDirection = (short)dir;
            EditTextField(field);
        }

        /// <summary>
        /// Resolves the serial number, formats it with its Luhn key, and draws the part that
        /// matches the field type.
        /// </summary>
        private void EditSerialNumber(GRequest request, GRField field)
        {
            // For a specimen, the field's own text becomes the serial number; with no text the
            // field is not drawn.
            if (request.IsSpecimen)
            {
                if (string.IsNullOrEmpty(field.Info))
                    return;

                request.SerialNumber.Value = field.Info;
            }


            // Polls every 250 ms for up to 5 seconds for another process record of the same
            // request that already holds a serial number. If none is found, the value stays empty.
            // SelectPaperType has already filled the value for permit and recharge paper, so
            // polling is skipped there.
            if (string.IsNullOrEmpty(request.SerialNumber.Value))
            {
                DateTime startTime = DateTime.Now;
                while (DateTime.Now.Subtract(startTime).TotalMilliseconds < 5000)
                {
                    GRequest requestInProcess = new GRequest();
                    if (GGlobal.GDev.FindRequestInProcess(ref request.CashDeskCode, ref request.Code, ref request.LocalPrinterCode, ref request.DistantPrinterCode, ref requestInProcess))
                    {
                        //find that request was printed by an application
                        if (!string.IsNullOrEmpty(requestInProcess.SerialNumber.Value))
                        {
                            request.SerialNumber.Value = requestInProcess.SerialNumber.Value;
                            break;
                        }
                    }
                    Thread.Sleep(250);
                }
            }
            // Each case below keeps the formatted string whole unless splitting on '-' gives
            // exactly three parts. For example, "A-B-C" gives Prefix "A", Code "B", LuhnKey "C"
            // and WithoutKey "A-B".
            field.Info = GGBasic.FormatSerialNumberWithLuhnKey(request.SerialNumber.Value, false);

            //cut Luhn key if necessary
            String[] serialNumberPartsArray;
            switch (field.FieldType)
            {
                case GDeclaration.EFieldType.SerialNumberPrefix:
                    serialNumberPartsArray = field.Info.Split('-');
                    if (serialNumberPartsArray.Length == 3)
                    {
                        field.Info = serialNumberPartsArray[0];
                    }
                    break;
                case GDeclaration.EFieldType.SerialNumberLuhnKey:
                    serialNumberPartsArray = field.Info.Split('-');
                    if (serialNumberPartsArray.Length == 3)
                    {
                        field.Info = serialNumberPartsArray[2];
                    }
                    break;
                case GDeclaration.EFieldType.SerialNumberCode:
                    serialNumberPartsArray = field.Info.Split('-');
                    if (serialNumberPartsArray.Length == 3)
                    {
                        field.Info = serialNumberPartsArray[1];
                    }
                    break;
                case GDeclaration.EFieldType.SerialNumberWithoutKey:
                    serialNumberPartsArray = field.Info.Split('-');
                    if (serialNumberPartsArray.Length == 3)
                    {
                        field.Info = serialNumberPartsArray[0] + "-" + serialNumberPartsArray[1];
                    }
                    break;
            }

            EditTextField(field);
        }


        /// <summary>
        /// Like EditSerialNumber, but for the permission serial number held in RTicketsCodes[1]. It
        /// first makes sure the collection exists and holds at least one entry.
        /// </summary>
        private void EditUpidField(GRequest request, GRField field)
        {
            if (request.RTicketsCodes == null)
                request.RTicketsCodes = new GCollectionGRTicketCode();

            if (request.RTicketsCodes.Count == 0)
            {
                request.RTicketsCodes.Add(new GRTicketCode());
            }

            if (request.IsSpecimen)
            {
                if (string.IsNullOrEmpty(field.Info))
                    return;

                request.RTicketsCodes[1].PermissionSerialNumber = field.Info;
            }

            //verify if permission serial number and send to printing
            if (string.IsNullOrEmpty(request.RTicketsCodes[1].PermissionSerialNumber))
            {
                DateTime startTime = DateTime.Now;
                while (DateTime.Now.Subtract(startTime).TotalMilliseconds < 5000)
                {
                    GRequest requestInProcess = new GRequest();
                    if (GGlobal.GDev.FindRequestInProcess(ref request.CashDeskCode, ref request.Code, ref request.LocalPrinterCode, ref request.DistantPrinterCode, ref requestInProcess))
                    {
                        //find that request was printed by an application
                        if (!string.IsNullOrEmpty(requestInProcess.RTicketsCodes[1].PermissionSerialNumber))
                        {
                            request.RTicketsCodes[1].PermissionSerialNumber = requestInProcess.RTicketsCodes[1].PermissionSerialNumber;
                            break;
                        }
                    }
                    Thread.Sleep(250);
                }
            }
            field.Info = request.RTicketsCodes[1].PermissionSerialNumber;

            EditTextField(field);

        }
        
        
        /// <summary>
        /// Cancellation draws the remaining copies in the same way, bypassing the access-control
        /// check.
        /// </summary>
        public override GDeclaration.ERequestStatus Cancel(GRequest request)
        {
            return Edit(request, true);
        }

        /// <summary>
        /// Must run before any field is drawn on a copy. It sets the placeholder codes, the page
        /// size, the resolution and a fresh white _graphics.
        /// </summary>
        private void SelectPaperType(GRequest request)
        {
            GDeclaration.EPaperSource paperSource = request.PaperSource;
            _isWindowsPrinter = false;            

            // Non-virtual paper always gets this fixed permission serial number, which also
            // becomes the UPID.
            if (request.PaperSource != GDeclaration.EPaperSource.epsVirtual)
            {
                if (request.RTicketsCodes == null)
                    request.RTicketsCodes = new GCollectionGRTicketCode();

                if (request.RTicketsCodes.Count == 0)
                {
                    request.RTicketsCodes.Add(new GRTicketCode());
                }

                request.RTicketsCodes[1].PermissionSerialNumber = "9999_99_9999999";
                request.RTicketsCodes[1].PermissionUPID = request.RTicketsCodes[1].PermissionSerialNumber;
            }

            switch (paperSource)
            {
                case GDeclaration.EPaperSource.epsPermit:
                    request.SerialNumber.Value = "30-99999999999999999999";
                    break;
                case GDeclaration.EPaperSource.epsRechargeTicket:
                    request.SerialNumber.Value = "12-99999999";
                    break;
            }

            // On virtual paper, the width comes from the format's Y dimension and the height from
            // its X dimension, with defaults of 80 and 120 mm. At 8 px/mm, the defaults give a 640
            // by 960 pixel bitmap.
            if (paperSource == GDeclaration.EPaperSource.epsVirtual)
            {
                 _isWindowsPrinter = true;
                bitmapPPM = 8;
                _width = request.PrintingFormatYDim;
                if (_width <= 0)
                {
                    _width = 80;
                }
                _height = request.PrintingFormatXDim;
                if (_height <= 0)
                {
                    _height = 120;
                }
            }
            else
            {
                // Other paper is a fixed 54 by 86 mm card at 12 px/mm, giving a 648 by 1032 pixel
                // bitmap.
                bitmapPPM = 12;

                _width = 54;
                _height = 86;
            }

            _bitmap = new Bitmap((int)(_width*bitmapPPM), (int)(_height*bitmapPPM));

            _graphics = Graphics.FromImage(_bitmap);

            // Each copy gets a fresh bitmap and graphics here; Edit disposes _graphics after each
            // copy, so every copy must pass through SelectPaperType before anything is drawn.
            _graphics.Clear(Color.White);
        }
        /// <summary>
        /// Scales the print bitmap down to screen size and passes it, with the printer name, to the
        /// preview form. For example, a 54 by 86 mm card becomes 204 by 325 pixels.
        /// </summary>
        public void ShowPrint()
        {
            // pixels per millimeter at 96 dpi
            Bitmap screenBitmap = new Bitmap((int)(_width * 3.7795275590551185), (int)(_height * 3.7795275590551185));
            Graphics screenGraphics = Graphics.FromImage(screenBitmap);
            // Bicubic resampling smooths the reduction from 8 or 12 px/mm to about 3.78 px/mm.
            screenGraphics.InterpolationMode = InterpolationMode.HighQualityBicubic;
            screenGraphics.DrawImage(_bitmap, 0, 0, screenBitmap.Width, screenBitmap.Height);
            screenGraphics.Dispose();
            frmPrint.ShowPrint(Printer.PrinterName, screenBitmap);
        }

        /// <summary>
        /// Draws text through a device context, with PrintContext scaled by bitmapPPM. Empty text
        /// is skipped.
        /// </summary>
        private void EditTextField(GRField field)
        {
            if (string.IsNullOrEmpty(field.Info))
                return;

            PrintTextParam textParam = field.MakePrintTextParam();
            var context = new PrintContext(0, 0, (float)bitmapPPM);

            // While the HDC is held, _graphics cannot be used for GDI+ drawing, so ReleaseHdc must
            // follow before the next field.
            var hdc = _graphics.GetHdc();
            context.PrintTextDirect(hdc, field.Info, MakePointInMillimeters(field.XPos, field.YPos), textParam, _isWindowsPrinter);
            _graphics.ReleaseHdc();
        }

        /// <summary>
        /// Draws only the readable text, and only when the Readable style bit is set; no bars are
        /// drawn here.
        /// </summary>
        private void EditBarCodeField(GRField field)
        {
            if (string.IsNullOrEmpty(field.Info))
                return;

            if ((field.Style & (int)GDeclaration.EFieldStyle.Readable) != 0)
            {
                EditReadableBC(field.Info, field.XPos, field.YPos, field.WritingDirection);
            }
        }

        private void EditPictureField(GRField field)
        {
            //load image
            String filename = field.Info;
            // A name without an extension is looked up as a .JPG file in the PRINT\PHOTO folder
            // under the local path. A missing file means the field is not drawn.
            if (filename.IndexOf(".") < 0)
                filename += ".JPG";

            filename = Path.Combine(GGlobal.GB.GLocalPath, @"PRINT\PHOTO\" + filename);

            if (!File.Exists(filename))
                return;

            //xdim, ydim: mm
            int xdim, ydim;
            // If either dimension is zero, the default 26 by 31 mm size is used.
            if (field.XDim != 0 && field.YDim != 0)
            {
                xdim = field.XDim;
                ydim = field.YDim;
            }
            else
            {
                xdim = 26;
                ydim = 31;
            }
            int rotation = field.WritingDirection;
            Bitmap originalImage = new Bitmap(filename);

            switch (rotation)
            {
                case 90:
                    originalImage.RotateFlip(RotateFlipType.Rotate90FlipNone);
                    break;
                case 180:
                    originalImage.RotateFlip(RotateFlipType.Rotate180FlipNone);
                    break;
                case 270:
                    originalImage.RotateFlip(RotateFlipType.Rotate270FlipNone);
                    break;
            }

            // A quarter turn swaps the on-page width and height to match the rotated image.
            if (rotation == 90 || rotation == 270)
            {
                int t = xdim;
                xdim = ydim;
                ydim = t;
            }

            PointF p = MakePointInMillimeters(field.XPos, field.YPos);
            // The field position is treated as the image's bottom-left corner. For example, on a
            // card with point (5, 76) and height 31, the top is at 45 mm, which is 540 px at 12
            // px/mm.
            p.Y -= ydim;

            //draw
            _graphics.DrawImage(originalImage, (float)(p.X * bitmapPPM), (float)(p.Y * bitmapPPM), (float)(xdim * bitmapPPM), (float)(ydim * bitmapPPM));
            // Disposing the image releases the bitmap loaded from the photo file.
            originalImage.Dispose();
        }

        /// <summary>
        /// Adds the printer's dx/dy offsets, then returns millimetres on the page. For non-Windows
        /// paper, the axes are rotated so that x becomes the distance up from the bottom of the
        /// card. For example, with zero offsets on an 86 mm card, (10, 5) maps to (5, 76).
        /// </summary>
        private PointF MakePointInMillimeters(double xpos, double ypos)
        {
            float xmm = (float)(xpos + Printer.dx);
            float ymm = (float)(ypos + Printer.dy);
            if (_isWindowsPrinter)
            {
                return new PointF(xmm, ymm);
            }
            return new PointF(ymm, _height - xmm);
        }
    }

    /// <summary>
    /// Static entry points to the shared subsystems. Each public field is read from the instance
    /// created on the line above it, in declaration order.
    /// </summary>
    internal static class GGlobal
    {
        /// <summary>
        /// Trace calls are accepted and discarded.
        /// </summary>
        public static void Trace(TraceLevel level, string format, params object[] args)
        {
            
        }

        public static void Trace(TraceLevel level, string msg)
        {
           
        }

        private static GBasic.GBGlobal _GBasic_inst = new GBasic.GBGlobal();
        public static GGBasic GB = _GBasic_inst.GB;

        private static GDevice.GDevGlobal _GDevice_inst = new GDevice.GDevGlobal();
        public static GGDevice GDev = _GDevice_inst.GDev;

        private static GUI.GUIGlobal _GUI_inst = new GUI.GUIGlobal();
        public static GGUI GU = GUIGlobal.GU;

        private static GSDControl.GSDGlobal _GSDControl_inst = new GSDControl.GSDGlobal();
        public static GGSDControl GGSDC = _GSDControl_inst.GGSDC;

        private static GSDKeyD.GSDKDGlobal _GSDKeyD_inst = new GSDKeyD.GSDKDGlobal();
        public static GSDKeyD.GGSDKeyD GSDKD = _GSDKeyD_inst.GSDKD;
    }


    /// <summary>
    /// Stands in for a key reader. Carriers are written to and read from XML files named after
    /// their descriptor.
    /// </summary>
    internal class VirtualKeyDetector : IDataCarrierUpdater, IDisposable
    {
        /// <summary>
        /// Applies pending layer actions the way a real write would: deleted layers are removed,
        /// created layers get a free number, and created and modified layers are reset to no
        /// action. The carrier is then saved.
        /// </summary>
        public void UpdateDataCarrier(RFDataCarrier rfdatacarrier)
        {
            foreach (var l in rfdatacarrier.AllLayers)
                if (l.LayerAction == LayerActionEnum.laeDelete)
                    l.DataCarrier.RemoveLayer(l);

            foreach (var l in rfdatacarrier.AllLayers)
                if (l.LayerAction == LayerActionEnum.laeCreate)
                {
                    l.ChangeLayerAction(LayerActionEnum.laeNone);
                    l.LayerNumber = FindFreeLayer(rfdatacarrier);
                }

            foreach (var l in rfdatacarrier.AllLayers)
                if (l.LayerAction == LayerActionEnum.laeModify)
                {
                    l.ChangeLayerAction(LayerActionEnum.laeNone);
                }

            var xml = rfdatacarrier.SaveAsXML();
            // Creating the folder first means the first save succeeds even when the folder does
            // not exist yet.
            System.IO.Directory.CreateDirectory(DefaultSaveFolder);
            System.IO.File.WriteAllText(GetDataCarrierFileName(rfdatacarrier.Descriptor), xml);
        }

        /// <summary>
        /// Returns the lowest layer number from 1 upward that no layer in dc.Layers uses. For
        /// example, with layers 1, 2 and 4 it returns 3.
        /// </summary>
        private int FindFreeLayer(RFDataCarrier dc)
        {
            int nr = 1;
            while (true)
            {
                bool used = false;
                foreach (RFLayer layer in dc.Layers)
                    if (layer.LayerNumber == nr) { used = true; break; }
                if (!used)
                    return nr;
                nr++;
            }
        }

        /// <summary>
        /// Always reads the carrier with one fixed descriptor, whatever the arguments. It returns
        /// the saved file if one exists, or else a new empty carrier.
        /// </summary>
        public RFDataCarrier ReadDataCarrier(ReadingUnit readingUnits, ReadFlags flags)
        {
            RFDataCarrierDescriptor id = new RFDataCarrierDescriptor(30, 16147256250431384412); // ID de u320
            string fn = GetDataCarrierFileName(id);
            if (System.IO.File.Exists(fn))
                return RFDataCarrier.LoadFromXML(System.IO.File.ReadAllText(fn));

            return new RFDataCarrier(id, ReadingUnit.ruErrorRaiseOnMissingDataCarrier);
        }

        public void Dispose()
        {

        }

        /// <summary>
        /// Writing and reading both go through this method, so a carrier saved by UpdateDataCarrier
        /// is found again by ReadDataCarrier when the descriptors match.
        /// </summary>
        private string GetDataCarrierFileName(RFDataCarrierDescriptor id)
        {
            return System.IO.Path.Combine(DefaultSaveFolder, id.ToString() + ".xml");
        }

        private string DefaultSaveFolder
        {
            get
            {
                // The files sit in a VirtualKeyDetector folder under the per-user application data
                // directory.
                return System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "VirtualKeyDetector");
            }
        }
    }

    enum MessageDomainEnum
    {
        frmPrint
    }

}
