using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.IO.Ports;

namespace GDCitizen
{
    /// <summary>
    /// Driver for a serial two-line customer display; the port name is the part of the display's
    /// Param before the first comma.
    /// </summary>
    public class GGDCitizen : GDevice.GDisplayDriver
    {
        /// <summary>
        /// Set only after the port opened and the start-up codes were sent; a second Init call
        /// returns true without reopening.
        /// </summary>
        public bool InitOK;
        private SerialPort _comm;

        public GGDCitizen(GDevice.GDisplay Display) : base(Display)
        {
        }

        /// <summary>
        /// Returns false when the global GB object fails to initialise or the port cannot be
        /// opened; in the latter case _comm is left null so every later Send is a no-op.
        /// </summary>
        public override bool Init()
        {
            bool flag;
            bool initOK = this.InitOK;
            if (initOK)
            {
                initOK = true;
                flag = initOK;
            }
            else if (!UpgradeSupport.GBasicGBGlobal_definst.GB.Init(true))
            {
                initOK = false;
                flag = initOK;
            }
            else
            {
                // InStr is 1-based and returns 0 when there is no comma, so the whole Param is
                // taken as the port name. For "COM3,x" it returns 5 and Left keeps "COM3".
                int trace = Strings.InStr(this.m_Display.Param, ",", CompareMethod.Binary);
                checked
                {
                    if (trace == 0)
                    {
                        trace = Strings.Len(this.m_Display.Param) + 1;
                    }
                    string str = Strings.Left(this.m_Display.Param, trace - 1);
                    this._comm = new SerialPort();
                    try
                    {
                        this._comm.PortName = str;
                        this._comm.BaudRate = 9600;
                        this._comm.Parity = Parity.None;
                        this._comm.DataBits = 8;
                        this._comm.StopBits = StopBits.One;
                        // DTR and RTS are raised before Open so the control lines are already
                        // asserted when the port comes up.
                        this._comm.DtrEnable = true;
                        this._comm.RtsEnable = true;
                        this._comm.Open();
                    }
                    catch (Exception exception1)
                    {
                        ProjectData.SetProjectError(exception1);
                        Exception ex = exception1;
                        UpgradeSupport.GBasicGBGlobal_definst.GB.Error.InitWithStringAndLog(GBasicCS.TraceLevel.TraceError, "Erreur lors de l'initialisation de l'afficheur Citizen", "GGDCitizen", "Init", str, ex.ToString());
                        // Clearing the field makes Send, Clear and ClosePort skip the port instead
                        // of writing to one that never opened.
                        this._comm = null;
                        initOK = false;
                        flag = initOK;
                        ProjectData.ClearProjectError();
                        return flag;
                    }
                    // The start-up codes are sent in this order with one Write per code; a write
                    // failure is only logged as a warning, so Init still reports success.
                    this.Send("\u001bfA");
                    this.Send("\u001bc0");
                    this.Send("\u001b\u0011");
                    this.Send("\f");
                    this.Send("\u001b_\0");
                    this.Send("\u001b*\u0004");
                    this.InitOK = true;
                    initOK = true;
                    flag = initOK;
                    return flag;
                }
            }
            return flag;
        }

        /// <summary>
        /// Writes a string through SerialPort.Write, which encodes it with the port's Encoding;
        /// display text therefore goes through the byte overload so the mapped codes reach the
        /// device unchanged.
        /// </summary>
        public void Send(string s)
        {
            if (this._comm != null)
            {
                try
                {
                    this._comm.Write(s);
                }
                catch (Exception exception1)
                {
                    ProjectData.SetProjectError(exception1);
                    Exception ex = exception1;
                    string str = "GGDCitizen Send Error";
                    // Logged as a warning, not an error, and never rethrown, so a lost write does
                    // not interrupt the sale.
                    UpgradeSupport.GBasicGBGlobal_definst.GB.Error.InitWithString(ref str, GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GGDCitizen", "Send", this.m_Display.Param, ex.ToString(), 0, "");
                    ProjectData.ClearProjectError();
                }
            }
        }

        /// <summary>
        /// Sends raw bytes exactly as given; used for display text after ConvertToAscii.
        /// </summary>
        public void Send(byte[] arr)
        {
            if (this._comm != null)
            {
                try
                {
                    this._comm.Write(arr, 0, arr.Length);
                }
                catch (Exception exception1)
                {
                    ProjectData.SetProjectError(exception1);
                    Exception ex = exception1;
                    UpgradeSupport.GBasicGBGlobal_definst.GB.Error.InitWithStringAndLog(GBasicCS.TraceLevel.TraceError, "GGDCitizen Send Error", "GGDCitizen", "Send", this.m_Display.Param, ex.ToString());
                    ProjectData.ClearProjectError();
                }
            }
        }

        public override void Dispose()
        {
            this.ClosePort();
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Clears the screen before closing so no stale text stays visible; the clear is skipped
        /// when the port is already closed.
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

        public override bool Clear()
        {
            this.Send("\f");
            return true;
        }

        /// <summary>
        /// Line 1 is padded or cut to 20 characters and left aligned, line 2 right aligned, so
        /// together they always fill 40 positions. With Line2 "12.50" the second line is 15 spaces
        /// then "12.50"; a 25-character Line1 loses its last 5 characters.
        /// </summary>
        public override bool Display(string Line1, string Line2)
        {
            string line1;
            string line2;
            line1 = Strings.Left(Line1 + Strings.Space(20), 20);
            line2 = Strings.Right(Strings.Space(20) + Line2, 20);
            // The clear and carriage return come before the text so it starts at the first
            // position of line 1 and wraps onto line 2 after 20 characters.
            this.Send("\f");
            this.Send("\r");
            this.Send(this.ConvertToAscii(line1 + line2));
            return true;
        }

        /// <summary>
        /// Maps each character to one byte of the display's character set, so the output length
        /// always equals the input length.
        /// </summary>
        private byte[] ConvertToAscii(string input)
        {
            // The non-breaking space and the euro sign are replaced first because they have no
            // entry in the table below.
            input = input.Replace(Strings.Chr(160), Strings.Chr(32));
            input = input.Replace('€', 'E');
            // An empty input gives a zero-length array and the loop does not run.
            byte[] numArray = new byte[checked(input.Length - 1 + 1)];
            checked
            {
                int num = input.Length - 1;
                for (int i = 0; i <= num; i++)
                {
                    string str = Conversions.ToString(input[i]);
                    // Asc returns the code of the character in the system ANSI code page; the
                    // branches below compare against those codes.
                    int num1 = Strings.Asc(str);
                    if (num1 == 128)
                    {
                        str = "E";
                    }
                    else if (num1 == 129)
                    {
                        str = " ";
                    }
                    else if (num1 == 130)
                    {
                        str = ",";
                    }
                    else if (num1 == 131)
                    {
                        str = Conversions.ToString(Strings.Chr(159));
                    }
                    else if (num1 == 138)
                    {
                        str = "S";
                    }
                    else if (num1 == 142)
                    {
                        str = "Z";
                    }
                    else if (num1 == 154)
                    {
                        str = "s";
                    }
                    else if (num1 == 158)
                    {
                        str = "z";
                    }
                    else if (num1 == 159)
                    {
                        str = "Y";
                    }
                    else if (num1 == 161)
                    {
                        str = Conversions.ToString(Strings.Chr(173));
                    }
                    else if (num1 == 163)
                    {
                        str = Conversions.ToString(Strings.Chr(156));
                    }
                    else if (num1 == 165)
                    {
                        str = Conversions.ToString(Strings.Chr(157));
                    }
                    else if (num1 == 171)
                    {
                        str = Conversions.ToString(Strings.Chr(174));
                    }
                    else if (num1 == 176 || num1 == 186)
                    {
                        str = Conversions.ToString(Strings.Chr(248));
                    }
                    else if (num1 == 177)
                    {
                        str = Conversions.ToString(Strings.Chr(241));
                    }
                    else if (num1 == 178)
                    {
                        str = Conversions.ToString(Strings.Chr(253));
                    }
                    else if (num1 == 187)
                    {
                        str = Conversions.ToString(Strings.Chr(175));
                    }
                    else if (num1 == 188)
                    {
                        str = Conversions.ToString(Strings.Chr(172));
                    }
                    else if (num1 == 189)
                    {
                        str = Conversions.ToString(Strings.Chr(171));
                    }
                    else if (num1 == 191)
                    {
                        str = Conversions.ToString(Strings.Chr(168));
                    }
                    else if (num1 >= 192 && num1 <= 197)
                    {
                        str = "A";
                    }
                    else if (num1 == 199)
                    {
                        str = Conversions.ToString(Strings.Chr(128));
                    }
                    else if (num1 >= 200 && num1 <= 203)
                    {
                        str = "E";
                    }
                    else if (num1 >= 204 && num1 <= 207)
                    {
                        str = "I";
                    }
                    else if (num1 == 209)
                    {
                        str = Conversions.ToString(Strings.Chr(165));
                    }
                    else if (num1 == 210)
                    {
                        str = Conversions.ToString(Strings.Chr(149));
                    }
                    else if (num1 == 211)
                    {
                        str = Conversions.ToString(Strings.Chr(162));
                    }
                    else if (num1 == 214)
                    {
                        str = Conversions.ToString(Strings.Chr(153));
                    }
                    else if (num1 >= 217 && num1 <= 220)
                    {
                        str = "U";
                    }
                    else if (num1 == 221)
                    {
                        str = "Y";
                    }
                    else if (num1 == 224)
                    {
                        str = Conversions.ToString(Strings.Chr(133));
                    }
                    else if (num1 == 225)
                    {
                        str = Conversions.ToString(Strings.Chr(160));
                    }
                    else if (num1 >= 226 && num1 <= 227)
                    {
                        str = "a";
                    }
                    else if (num1 == 228)
                    {
                        str = Conversions.ToString(Strings.Chr(132));
                    }
                    else if (num1 == 229)
                    {
                        str = Conversions.ToString(Strings.Chr(134));
                    }
                    else if (num1 == 230)
                    {
                        str = Conversions.ToString(Strings.Chr(145));
                    }
                    else if (num1 == 231)
                    {
                        str = Conversions.ToString(Strings.Chr(135));
                    }
                    else if (num1 == 232)
                    {
                        str = Conversions.ToString(Strings.Chr(138));
                    }
                    else if (num1 == 233)
                    {
                        str = Conversions.ToString(Strings.Chr(130));
                    }
                    else if (num1 == 234)
                    {
                        str = Conversions.ToString(Strings.Chr(136));
                    }
                    else if (num1 == 235)
                    {
                        str = Conversions.ToString(Strings.Chr(137));
                    }
                    else if (num1 == 236)
                    {
                        str = Conversions.ToString(Strings.Chr(141));
                    }
                    else if (num1 == 237)
                    {
                        str = Conversions.ToString(Strings.Chr(161));
                    }
                    else if (num1 == 238)
                    {
                        str = Conversions.ToString(Strings.Chr(140));
                    }
                    else if (num1 == 239)
                    {
                        str = Conversions.ToString(Strings.Chr(139));
                    }
                    else if (num1 == 241)
                    {
                        str = Conversions.ToString(Strings.Chr(164));
                    }
                    else if (num1 == 242)
                    {
                        str = Conversions.ToString(Strings.Chr(149));
                    }
                    else if (num1 == 243)
                    {
                        str = Conversions.ToString(Strings.Chr(162));
                    }
                    else if (num1 == 244)
                    {
                        str = Conversions.ToString(Strings.Chr(147));
                    }
                    else if (num1 == 246)
                    {
                        str = Conversions.ToString(Strings.Chr(148));
                    }
                    else if (num1 == 249)
                    {
                        str = Conversions.ToString(Strings.Chr(151));
                    }
                    else if (num1 == 250)
                    {
                        str = Conversions.ToString(Strings.Chr(163));
                    }
                    else if (num1 == 251)
                    {
                        str = Conversions.ToString(Strings.Chr(150));
                    }
                    else if (num1 == 252)
                    {
                        str = Conversions.ToString(Strings.Chr(129));
                    }
                    else if (num1 == 253)
                    {
                        str = "y";
                    }
                    else if (num1 == 255)
                    {
                        str = Conversions.ToString(Strings.Chr(152));
                    }
                    // Characters with no branch keep their own code. The byte cast is checked, so
                    // a character whose code is outside 0 to 255 throws OverflowException.
                    numArray[i] = (byte)Strings.Asc(str);
                }
                return numArray;
            }
        }
    }
}
