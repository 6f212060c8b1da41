using System;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Text;
using GBasicCS;

namespace GKDLibCS
{
    /// <summary>What a coder answers: NOERROR, else its error (negative: the line's own).</summary>
    public enum CO_ERROR
    {
        NOERROR = 0,
        CO_INVALID_REQUEST = 1,
        CO_ERROR_NO_TICKET_IN_THE_PRINTER = 2,
        CO_ERROR_TRANSPORT_ELECTRICAL = 3,
        CO_ERROR_NOT_CONNECTED = -1,
        CO_ERROR_NO_ANSWER = -2
    }

    /// <summary>How the print head is kept warm between cards.</summary>
    public enum CO_PREHEATING
    {
        CO_PH_NONE = 0,
        CO_PH_NORMAL = 1,
        CO_PH_METAMORPHOSIS = 2
    }

    /// <summary>Whether the coder may fetch the next card while it prints.</summary>
    public enum CO_OPTIMIZEPRINTMODE
    {
        CO_OPTIMIZEPRINTMODE_NO = 0,
        CO_OPTIMIZEPRINTMODE_YES = 1
    }

    /// <summary>Where a card is taken from (-1: the coder's usual entry).</summary>
    public enum CO_ENTRYSOURCE
    {
        ES_Front = 0,
        CO_ENTRY_EXTERNAL = 1
    }

    /// <summary>A barcode's turn, counter-clockwise.</summary>
    public enum CO_ROTATE
    {
        CO_ROTATE_0 = 0,
        CO_ROTATE_90 = 90,
        CO_ROTATE_180 = 180,
        CO_ROTATE_270 = 270
    }

    /// <summary>What a strobe time (head heating, microseconds) is set for.</summary>
    public enum CO_STROBE_MODE
    {
        CO_SM_HEATING = 0,
        CO_SM_ERASE = 1,
        CO_SM_HEATING_METAMORPHOSIS = 2,
        CO_SM_FAST_ERASE = 3
    }

    /// <summary>How a card is printed, flags that add up.</summary>
    [Flags]
    public enum CO_PRINT_MODE
    {
        CO_PM_NOP = 0,
        CO_PM_COLOR_CHOICE = 1,
        CO_PM_AUTO_RETRACT = 2
    }

    /// <summary>What CO_PollPrinterVersion asks: the coder's serial number, its firmware code ("COx70TX aa.bb.cc"), ...</summary>
    public enum CO_PRINTERVERSION
    {
        CO_PV_SERIAL_NUMBER = 0,
        CO_PV_FIRMWARE_CODE = 1
    }

    /// <summary>
    /// The card coder-printer (COx70: GSD 360/370, TX and TD) behind a KDLib unit: it takes a card,
    /// composes the card's face (texts, barcodes, pictures, points) on a layer, prints or erases it
    /// (thermo-rewrite cards) and ejects the card. Its commands go over the unit's line as lines
    /// of text (see BLLDevice), positions in the coder's dots unless said otherwise:
    /// GetErrorStatus, CheckStatusAfterInit, SetOptimizePrintMode m, GetTicket source,
    /// SelectTray n 0|1, ExitTicket, PollTicketPosition (answers "onPaperSensor errorSensor", 0|1),
    /// ReadHeadTemperature (answers "current target"), SetPreheating p, SetStrobe mode time,
    /// ClearLayer, DrawText x y angle height width style text (millimetres tenths; style B, I, U or
    /// -), DrawTextOld x y angle font text (millimetres tenths, the coder's font number),
    /// DrawBarcode x y rotation height data, DrawPoint x y, DrawPicture x y width height rows (one
    /// bit a dot, black 1, rows of whole bytes in hexadecimal), PrintTicket mode, EraseTicket
    /// eject start length, ReadNbTrays, CheckBarcodeScanner, ReadBarcode 0|1 x y (answers the
    /// data), PollPrinterVersion n, UpdateFirmware name length data; any other line is one of the
    /// coder's own escape commands (SendEscapeCommand, GetParameter: "KT", "KA 3", ...).
    /// </summary>
    public class CO370
    {
        private readonly BLLKDLib device;
        private readonly bool waitAnswer;

        /// <summary>The coder behind device; waitAnswer: each command waits for the coder's answer (else it is taken as done).</summary>
        public CO370(BLLKDLib device, bool waitAnswer)
        {
            this.device = device;
            this.waitAnswer = waitAnswer;
        }

        private static string N(double value)
        {
            return Math.Round(value).ToString(CultureInfo.InvariantCulture);
        }

        /// <summary>Sends a command; its code, and the data of the answer.</summary>
        private CO_ERROR Send(string command, out string data)
        {
            data = "";
            try
            {
                int code;
                BLLDevice.Split(device.Link.Transact(command, waitAnswer), out code, out data);
                return (CO_ERROR)code;
            }
            catch (KDLibException ex)
            {
                return (CO_ERROR)ex.ErrorCode;
            }
        }

        private CO_ERROR Send(string command)
        {
            string data;
            return Send(command, out data);
        }

        private static string Flag(bool value)
        {
            return value ? "1" : "0";
        }

        public CO_ERROR CO_GetErrorStatus() { return Send("GetErrorStatus"); }
        public CO_ERROR CO_CheckStatusAfterInit() { return Send("CheckStatusAfterInit"); }
        public CO_ERROR CO_SetOptimizePrintMode(CO_OPTIMIZEPRINTMODE mode) { return Send("SetOptimizePrintMode " + (int)mode); }
        public CO_ERROR CO_GetTicket(CO_ENTRYSOURCE source) { return Send("GetTicket " + (int)source); }
        public CO_ERROR CO_SelectTray(int tray, bool getTicket) { return Send("SelectTray " + tray + " " + Flag(getTicket)); }
        public CO_ERROR CO_ExitTicket() { return Send("ExitTicket"); }
        public CO_ERROR CO_SetPreheating(CO_PREHEATING preheating) { return Send("SetPreheating " + (int)preheating); }
        public CO_ERROR CO_SetStrobe(CO_STROBE_MODE mode, int time) { return Send("SetStrobe " + (int)mode + " " + time); }
        public CO_ERROR CO_ClearLayer() { return Send("ClearLayer"); }
        public CO_ERROR CO_DrawPoint(int x, int y) { return Send("DrawPoint " + x + " " + y); }
        public CO_ERROR CO_PrintTicket(CO_PRINT_MODE mode) { return Send("PrintTicket " + (int)mode); }
        public CO_ERROR CO_EraseTicket(bool eject, int start, int length) { return Send("EraseTicket " + Flag(eject) + " " + start + " " + length); }
        public CO_ERROR CO_CheckBarcodeScanner() { return Send("CheckBarcodeScanner"); }

        public CO_ERROR CO_DrawBarcode(int x, int y, CO_ROTATE rotation, int height, string data)
        {
            return Send("DrawBarcode " + x + " " + y + " " + (int)rotation + " " + height + " " + data);
        }

        /// <summary>Where the card is: on the paper sensor, and whether the sensor after it sees one (a jam).</summary>
        public CO_ERROR CO_PollTicketPosition(out bool onPaperSensor, out bool errorSensorAfterPaperSensor)
        {
            string data;
            CO_ERROR r = Send("PollTicketPosition", out data);
            string[] t = data.Split(' ');
            onPaperSensor = r == CO_ERROR.NOERROR && t.Length > 0 && t[0] == "1";
            errorSensorAfterPaperSensor = r == CO_ERROR.NOERROR && t.Length > 1 && t[1] == "1";
            return r;
        }

        /// <summary>The head's temperature and the temperature it must reach.</summary>
        public CO_ERROR CO_ReadHeadTemperature(out int current, out int target)
        {
            string data;
            current = 0;
            target = 0;
            CO_ERROR r = Send("ReadHeadTemperature", out data);
            string[] t = data.Split(' ');
            if (r == CO_ERROR.NOERROR && (t.Length < 2 || !int.TryParse(t[0], out current) || !int.TryParse(t[1], out target)))
                r = CO_ERROR.CO_INVALID_REQUEST;
            return r;
        }

        /// <summary>The number of trays of the coder (0 when it does not tell).</summary>
        public int CO_ReadNbTrays()
        {
            string data;
            int n;
            if (Send("ReadNbTrays", out data) != CO_ERROR.NOERROR || !int.TryParse(data.Trim(), out n))
                return 0;
            return n;
        }

        /// <summary>Reads the barcode printed on the card at (x, y): data, "" when none.</summary>
        public CO_ERROR CO_ReadBarcode(bool rotated, int x, int y, out string data)
        {
            CO_ERROR r = Send("ReadBarcode " + Flag(rotated) + " " + x + " " + y, out data);
            if (r != CO_ERROR.NOERROR)
                data = "";
            return r;
        }

        /// <summary>The coder's version of the kind asked ("" when it does not answer).</summary>
        public string CO_PollPrinterVersion(CO_PRINTERVERSION version)
        {
            string data;
            return Send("PollPrinterVersion " + (int)version, out data) == CO_ERROR.NOERROR ? data : "";
        }

        /// <summary>Sends one of the coder's escape commands; its answer code.</summary>
        public int SendEscapeCommand(string command)
        {
            return (int)Send(command);
        }

        /// <summary>The coder's answer to an escape command ("" on an error).</summary>
        public string GetParameter(string command)
        {
            string data;
            return Send(command, out data) == CO_ERROR.NOERROR ? data : "";
        }

        /// <summary>Composes a text at location (millimetres), its size and style as param gives them.</summary>
        public void DrawTextMM(string text, PointF location, PrintTextParam param)
        {
            string style = (param.Bold ? "B" : "") + (param.Italic ? "I" : "") + (param.Underline ? "U" : "");
            Check(Send("DrawText " + N(location.X * 10) + " " + N(location.Y * 10) + " " + param.Angle + " " + N(param.FontHeight * 10) + " " + N(param.FontWidth * 10) + " " + (style == "" ? "-" : style) + " " + text));
        }

        /// <summary>Composes a text at location (millimetres) in one of the coder's own fonts (param's height: its number).</summary>
        public void DrawTextOld(string text, PointF location, PrintTextParam param)
        {
            Check(Send("DrawTextOld " + N(location.X * 10) + " " + N(location.Y * 10) + " " + param.Angle + " " + N(param.FontHeight) + " " + text));
        }

        /// <summary>Composes a picture at (x, y): its dark dots printed.</summary>
        public void PrintPicture(int x, int y, Bitmap picture)
        {
            int rowBytes = (picture.Width + 7) / 8;
            StringBuilder rows = new StringBuilder();
            for (int j = 0; j < picture.Height; j++)
            {
                byte[] row = new byte[rowBytes];
                for (int i = 0; i < picture.Width; i++)
                {
                    Color c = picture.GetPixel(i, j);
                    if (c.A > 127 && (c.R * 299 + c.G * 587 + c.B * 114) / 1000 < 128)
                        row[i / 8] |= (byte)(0x80 >> (i % 8));
                }
                rows.Append(Hex.ToHex(row));
            }
            Check(Send("DrawPicture " + x + " " + y + " " + picture.Width + " " + picture.Height + " " + rows));
        }

        /// <summary>Loads a firmware file into the coder (a KDLibException when it refuses it).</summary>
        public void UpdateFirmware(string fileName)
        {
            byte[] data = File.ReadAllBytes(fileName);
            int timeout = device.Link.Timeout;
            device.Link.Timeout = Math.Max(timeout, 120000);
            try
            {
                Check(Send("UpdateFirmware " + Path.GetFileName(fileName) + " " + data.Length + " " + Hex.ToHex(data)));
            }
            finally
            {
                device.Link.Timeout = timeout;
            }
        }

        private static void Check(CO_ERROR r)
        {
            if (r != CO_ERROR.NOERROR)
                throw new KDLibException((int)r, "Coder error " + (int)r);
        }
    }
}
