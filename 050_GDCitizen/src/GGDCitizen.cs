/*
 * Shows two 20-character text lines on a display attached to a serial port. Init opens the port
 * named by the display's Param text before the first comma, with fixed settings, then sends a
 * startup sequence and sets InitOK. Clear and Display write through the two Send overloads, which
 * do nothing while no port is held and log and swallow write errors. Display pads both lines, then
 * turns the text into one byte per character through ConvertToAscii's remapping table. Dispose
 * clears the screen once more and closes the port.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.IO.Ports;

namespace GDCitizen
{
    public class GGDCitizen : GDevice.GDisplayDriver
    {
        /// <summary>
        /// Set only after the port has opened and the startup sequence has gone out; nothing in
        /// this class sets it back to false.
        /// </summary>
        public bool InitOK;
        /// <summary>
        /// Null until Init opens the port, and again after a failed open or ClosePort; both Send
        /// overloads test it before writing.
        /// </summary>
        private SerialPort _comm;

        public GGDCitizen(GDevice.GDisplay Display) : base(Display)
        {
        }

        /// <summary>
        /// Returns true at once if a previous call succeeded, so calling it again neither reopens
        /// the port nor resends the startup sequence.
        /// </summary>
        public override bool Init()
        {
            if (this.InitOK)
            {
                return true;
            }
            else if (!UpgradeSupport.GBasicGBGlobal_definst.GB.Init(true))
            {
                // A failing GB.Init stops here, before any port is created.
                return false;
            }
            else
            {
                // InStr is 1-based and returns 0 when no comma exists; for "COM3,9600" it gives 5,
                // so Left takes 4 characters and the port name is "COM3".
                int commaPos = Strings.InStr(this.m_Display.Param, ",", CompareMethod.Binary);
                checked
                {
                    if (commaPos == 0)
                    {
                        // With no comma the whole Param is the port name: "COM3" has length 4, so
                        // commaPos becomes 5 and Left again takes 4 characters. Any text after a
                        // comma is not read, since the serial settings below are fixed.
                        commaPos = Strings.Len(this.m_Display.Param) + 1;
                    }
                    string portName = Strings.Left(this.m_Display.Param, commaPos - 1);
                    this._comm = new SerialPort();
                    // Any exception from setting the port properties or from Open is caught below,
                    // so Init reports failure by returning false rather than throwing.
                    try
                    {
                        this._comm.PortName = portName;
                        this._comm.BaudRate = 9600;
                        this._comm.Parity = Parity.None;
                        this._comm.DataBits = 8;
                        this._comm.StopBits = StopBits.One;
                        this._comm.DtrEnable = true;
                        this._comm.RtsEnable = true;
                        this._comm.Open();
                    }
                    catch (Exception ex)
                    {
                        ProjectData.SetProjectError(ex);
                        UpgradeSupport.GBasicGBGlobal_definst.GB.Error.InitWithStringAndLog(GBasicCS.TraceLevel.TraceError, "Erreur lors de l'initialisation de l'afficheur Citizen", "GGDCitizen", "Init", portName, ex.ToString());
                        // Dropping the port object makes every later Send a no-op, and InitOK
                        // stays false so the next Init call tries again.
                        this._comm = null;
                        ProjectData.ClearProjectError();
                        return false;
                    }
                    // The startup strings and the form feed are sent in this order after a
                    // successful open; each goes through Send(string), and all their characters
                    // are below 128.
                    this.Send("\u001bfA");
                    this.Send("\u001bc0");
                    this.Send("\u001b\u0011");
                    this.Send("\f");
                    this.Send("\u001b_\0");
                    this.Send("\u001b*\u0004");
                    // Flagged only after the startup sequence has been sent; a write error inside
                    // Send is logged but does not stop this.
                    this.InitOK = true;
                    return true;
                }
            }
        }

        /// <summary>
        /// Writes text through SerialPort.Write(string), which encodes with the port's encoding
        /// (ASCII by default), so it suits only the 7-bit control strings used in this class;
        /// Display sends its text as bytes instead.
        /// </summary>
        public void Send(string s)
        {
            if (this._comm != null)
            {
                try
                {
                    this._comm.Write(s);
                }
                catch (Exception ex)
                {
                    ProjectData.SetProjectError(ex);
                    string message = "GGDCitizen Send Error";
                    // Unlike the byte overload, a failure here is logged as a warning through
                    // InitWithString; the exception does not reach the caller.
                    UpgradeSupport.GBasicGBGlobal_definst.GB.Error.InitWithString(ref message, GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GGDCitizen", "Send", this.m_Display.Param, ex.ToString(), 0, "");
                    ProjectData.ClearProjectError();
                }
            }
        }

        /// <summary>
        /// Sends the bytes exactly as given. A null array fails on arr.Length inside the try, so it
        /// is logged like a write error.
        /// </summary>
        public void Send(byte[] arr)
        {
            if (this._comm != null)
            {
                try
                {
                    this._comm.Write(arr, 0, arr.Length);
                }
                catch (Exception ex)
                {
                    ProjectData.SetProjectError(ex);
                    // This failure is logged at TraceError and swallowed, so the caller still goes
                    // on as if the write had worked.
                    UpgradeSupport.GBasicGBGlobal_definst.GB.Error.InitWithStringAndLog(GBasicCS.TraceLevel.TraceError, "GGDCitizen Send Error", "GGDCitizen", "Send", this.m_Display.Param, ex.ToString());
                    ProjectData.ClearProjectError();
                }
            }
        }

        public override void Dispose()
        {
            this.ClosePort();
            // ClosePort has already released the port, so finalization is skipped.
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Clears the screen only while the port is still open, before closing it, and drops the
        /// reference in every case so a repeated call does nothing.
        /// </summary>
        private void ClosePort()
        {
            if (this._comm != null)
            {
                if (this._comm.IsOpen)
                {
                    this.Clear();
                    this._comm.Close();
                }
                this._comm = null;
            }
        }

        /// <summary>
        /// Sends the same form feed that Display sends before each write, and returns true even
        /// when nothing was sent.
        /// </summary>
        public override bool Clear()
        {
            this.Send("\f");
            return true;
        }

        public override bool Display(string Line1, string Line2)
        {
            string line1;
            string line2;
            // Line1 is left-aligned and cut to 20 characters: "ABC" becomes "ABC" followed by 17
            // spaces. A null line counts as empty in C# concatenation.
            line1 = Strings.Left(Line1 + Strings.Space(20), 20);
            // Line2 is right-aligned and keeps its last 20 characters: "12.50" becomes 15 spaces
            // then "12.50", and a 25-character text loses its first 5.
            line2 = Strings.Right(Strings.Space(20) + Line2, 20);
            this.Send("\f");
            this.Send("\r");
            // The two padded lines make one 40-character run sent after the form feed and carriage
            // return, so the second line depends on the first being exactly 20 characters.
            this.Send(this.ConvertToAscii(line1 + line2));
            return true;
        }

        /// <summary>
        /// Returns exactly one byte per input character, so the output length always equals the
        /// input length.
        /// </summary>
        private byte[] ConvertToAscii(string input)
        {
            // These two replacements run on the whole string before the per-character table.
            input = input.Replace(Strings.Chr(160), Strings.Chr(32));
            input = input.Replace('€', 'E');
            byte[] bytes = new byte[input.Length];
            checked
            {
                for (int i = 0; i < input.Length; i++)
                {
                    string character = Conversions.ToString(input[i]);
                    // Asc gives the character's code in the current code page; codes matched below
                    // are swapped for another letter or a Chr value, and codes not listed, such as
                    // 65, pass through unchanged.
                    int code = Strings.Asc(character);
                    if (code == 128)
                    {
                        character = "E";
                    }
                    else if (code == 129)
                    {
                        character = " ";
                    }
                    else if (code == 130)
                    {
                        character = ",";
                    }
                    else if (code == 131)
                    {
                        character = Conversions.ToString(Strings.Chr(159));
                    }
                    else if (code == 138)
                    {
                        character = "S";
                    }
                    else if (code == 142)
                    {
                        character = "Z";
                    }
                    else if (code == 154)
                    {
                        character = "s";
                    }
                    else if (code == 158)
                    {
                        character = "z";
                    }
                    else if (code == 159)
                    {
                        character = "Y";
                    }
                    else if (code == 161)
                    {
                        character = Conversions.ToString(Strings.Chr(173));
                    }
                    else if (code == 163)
                    {
                        character = Conversions.ToString(Strings.Chr(156));
                    }
                    else if (code == 165)
                    {
                        character = Conversions.ToString(Strings.Chr(157));
                    }
                    else if (code == 171)
                    {
                        character = Conversions.ToString(Strings.Chr(174));
                    }
                    else if (code == 176 || code == 186)
                    {
                        character = Conversions.ToString(Strings.Chr(248));
                    }
                    else if (code == 177)
                    {
                        character = Conversions.ToString(Strings.Chr(241));
                    }
                    else if (code == 178)
                    {
                        character = Conversions.ToString(Strings.Chr(253));
                    }
                    else if (code == 187)
                    {
                        character = Conversions.ToString(Strings.Chr(175));
                    }
                    else if (code == 188)
                    {
                        character = Conversions.ToString(Strings.Chr(172));
                    }
                    else if (code == 189)
                    {
                        character = Conversions.ToString(Strings.Chr(171));
                    }
                    else if (code == 191)
                    {
                        character = Conversions.ToString(Strings.Chr(168));
                    }
                    else if (code >= 192 && code <= 197)
                    {
                        character = "A";
                    }
                    else if (code == 199)
                    {
                        character = Conversions.ToString(Strings.Chr(128));
                    }
                    else if (code >= 200 && code <= 203)
                    {
                        character = "E";
                    }
                    else if (code >= 204 && code <= 207)
                    {
                        character = "I";
                    }
                    else if (code == 209)
                    {
                        character = Conversions.ToString(Strings.Chr(165));
                    }
                    else if (code == 210)
                    {
                        character = Conversions.ToString(Strings.Chr(149));
                    }
                    else if (code == 211)
                    {
                        character = Conversions.ToString(Strings.Chr(162));
                    }
                    else if (code == 214)
                    {
                        character = Conversions.ToString(Strings.Chr(153));
                    }
                    else if (code >= 217 && code <= 220)
                    {
                        character = "U";
                    }
                    else if (code == 221)
                    {
                        character = "Y";
                    }
                    else if (code == 224)
                    {
                        character = Conversions.ToString(Strings.Chr(133));
                    }
                    else if (code == 225)
                    {
                        character = Conversions.ToString(Strings.Chr(160));
                    }
                    else if (code >= 226 && code <= 227)
                    {
                        character = "a";
                    }
                    else if (code == 228)
                    {
                        character = Conversions.ToString(Strings.Chr(132));
                    }
                    else if (code == 229)
                    {
                        character = Conversions.ToString(Strings.Chr(134));
                    }
                    else if (code == 230)
                    {
                        character = Conversions.ToString(Strings.Chr(145));
                    }
                    else if (code == 231)
                    {
                        character = Conversions.ToString(Strings.Chr(135));
                    }
                    else if (code == 232)
                    {
                        character = Conversions.ToString(Strings.Chr(138));
                    }
                    else if (code == 233)
                    {
                        character = Conversions.ToString(Strings.Chr(130));
                    }
                    else if (code == 234)
                    {
                        character = Conversions.ToString(Strings.Chr(136));
                    }
                    else if (code == 235)
                    {
                        character = Conversions.ToString(Strings.Chr(137));
                    }
                    else if (code == 236)
                    {
                        character = Conversions.ToString(Strings.Chr(141));
                    }
                    else if (code == 237)
                    {
                        character = Conversions.ToString(Strings.Chr(161));
                    }
                    else if (code == 238)
                    {
                        character = Conversions.ToString(Strings.Chr(140));
                    }
                    else if (code == 239)
                    {
                        character = Conversions.ToString(Strings.Chr(139));
                    }
                    else if (code == 241)
                    {
                        character = Conversions.ToString(Strings.Chr(164));
                    }
                    else if (code == 242)
                    {
                        character = Conversions.ToString(Strings.Chr(149));
                    }
                    else if (code == 243)
                    {
                        character = Conversions.ToString(Strings.Chr(162));
                    }
                    else if (code == 244)
                    {
                        character = Conversions.ToString(Strings.Chr(147));
                    }
                    else if (code == 246)
                    {
                        character = Conversions.ToString(Strings.Chr(148));
                    }
                    else if (code == 249)
                    {
                        character = Conversions.ToString(Strings.Chr(151));
                    }
                    else if (code == 250)
                    {
                        character = Conversions.ToString(Strings.Chr(163));
                    }
                    else if (code == 251)
                    {
                        character = Conversions.ToString(Strings.Chr(150));
                    }
                    else if (code == 252)
                    {
                        character = Conversions.ToString(Strings.Chr(129));
                    }
                    else if (code == 253)
                    {
                        character = "y";
                    }
                    else if (code == 255)
                    {
                        character = Conversions.ToString(Strings.Chr(152));
                    }
                    // The byte written is Asc of the replacement. For example, code 200 falls in
                    // the 200–203 row, becomes "E" and is stored as 69. The cast is checked, so a
                    // code above 255 throws OverflowException, which is not caught here.
                    bytes[i] = (byte)Strings.Asc(character);
                }
                return bytes;
            }
        }
    }
}
