using System;
using System.IO.Ports;
using System.Text;
using System.Threading;

namespace GKDLibCS
{
    /// <summary>
    /// Where a coding unit is plugged: 301 + n - 1 is the coder's port n (ComPortId the first),
    /// 401 + n - 1 its n-th USB port (UsbPortId the first). The port n opens the device file named
    /// by the environment variable COMn (USBn), else /dev/ttyS(n-1) (/dev/ttyUSB(n-1)).
    /// </summary>
    public enum KDLibPort
    {
        ComPortId = 301,
        UsbPortId = 401
    }

    /// <summary>The versions a coding unit tells (BLLDevice.GetKDVersion).</summary>
    public enum KDVersionEnum
    {
        KDV_Library = 0,
        KDV_Firmware = 1
    }

    /// <summary>
    /// The antennas of a coding unit a card is read with, flags that add up: s1..s6 the unit's
    /// reading positions (s3|s5 inside the coder, s4|s6 the external antenna), the ticket readers'
    /// two modes, and ruErrorRaiseOnMissingDataCarrier (a read without a card fails).
    /// </summary>
    [Flags]
    public enum ReadingUnit
    {
        None = 0,
        s1 = 0x01,
        s2 = 0x02,
        s3 = 0x04,
        s4 = 0x08,
        s5 = 0x10,
        s6 = 0x20,
        TicketWithoutSpeed = 0x40,
        TicketWithSpeed = 0x80,
        ruErrorRaiseOnMissingDataCarrier = 0x100
    }

    /// <summary>What a read takes beside the card's directory: AllLayers reads each layer's data.</summary>
    [Flags]
    public enum ReadFlags
    {
        None = 0,
        AllLayers = 1
    }

    /// <summary>A coding unit's failure: its error code (a CO_ERROR) and what it said.</summary>
    public class KDLibException : Exception
    {
        public int ErrorCode { get; private set; }

        public KDLibException(int errorCode, string message)
            : base(message)
        {
            ErrorCode = errorCode;
        }
    }

    /// <summary>
    /// The line to a coding unit: a serial port (a pseudo-terminal here) carrying one command a
    /// line, ended by CR, each answered by a line "code[ data]" (code 0: done), Latin-1 text.
    /// </summary>
    public class KDLink
    {
        public static readonly Encoding Latin1 = Encoding.GetEncoding(28591);

        private readonly object sync = new object();
        private SerialPort port;

        public string PortName { get; private set; }
        public int BaudRate { get; private set; }
        /// <summary>How long an answer is waited for, in milliseconds.</summary>
        public int Timeout { get; set; }

        public KDLink(string portName, int baudRate)
        {
            PortName = portName;
            BaudRate = baudRate <= 0 ? 115200 : baudRate;
            Timeout = 5000;
        }

        /// <summary>The device file of a serial port named COMn: the environment variable COMn, else /dev/ttyS(n-1).</summary>
        public static string DevicePath(string comPort)
        {
            int n;
            if (comPort != null && comPort.StartsWith("COM", StringComparison.OrdinalIgnoreCase) && int.TryParse(comPort.Substring(3), out n))
                return DevicePath((KDLibPort)((int)KDLibPort.ComPortId + n - 1));
            return comPort;
        }

        /// <summary>The device file of a KDLib port (see KDLibPort).</summary>
        public static string DevicePath(KDLibPort port)
        {
            int p = (int)port;
            bool usb = p >= (int)KDLibPort.UsbPortId;
            int n = p - (usb ? (int)KDLibPort.UsbPortId : (int)KDLibPort.ComPortId) + 1;
            string path = Environment.GetEnvironmentVariable((usb ? "USB" : "COM") + n);
            if (string.IsNullOrEmpty(path))
                path = (usb ? "/dev/ttyUSB" : "/dev/ttyS") + (n - 1);
            return path;
        }

        public bool IsOpen
        {
            get { return port != null && port.IsOpen; }
        }

        public void Open()
        {
            lock (sync)
            {
                if (IsOpen)
                    return;
                port = new SerialPort(PortName, BaudRate, Parity.None, 8, StopBits.One);
                port.ReadTimeout = 100;
                port.Encoding = Latin1;
                port.Open();
            }
        }

        public void Close()
        {
            lock (sync)
            {
                if (port != null)
                {
                    try { port.Close(); }
                    finally { port = null; }
                }
            }
        }

        /// <summary>Sends a command; with waitAnswer, returns the answer line (without its CR), else "0".</summary>
        public string Transact(string command, bool waitAnswer)
        {
            lock (sync)
            {
                if (!IsOpen)
                    throw new KDLibException((int)CO_ERROR.CO_ERROR_NOT_CONNECTED, "Device not connected (" + PortName + ")");
                port.DiscardInBuffer();
                byte[] data = Latin1.GetBytes(command + "\r");
                port.Write(data, 0, data.Length);
                if (!waitAnswer)
                    return "0";
                StringBuilder answer = new StringBuilder();
                DateTime limit = DateTime.Now.AddMilliseconds(Timeout);
                while (true)
                {
                    int b;
                    try
                    {
                        b = port.ReadByte();
                    }
                    catch (TimeoutException)
                    {
                        if (DateTime.Now > limit)
                            throw new KDLibException((int)CO_ERROR.CO_ERROR_NO_ANSWER, "No answer to " + command.Split(' ')[0] + " (" + PortName + ")");
                        continue;
                    }
                    if (b == '\r')
                        return answer.ToString();
                    if (b != '\n')
                        answer.Append((char)b);
                }
            }
        }
    }
}
