using System;
using GKDLibCS;

namespace TorvoZo.Oss.Devices
{
    /// <summary>The Coder Unlimited (CO460) card coder, on its USB line (KDLibPort.UsbPortId).</summary>
    public class Co460 : IDisposable
    {
        internal readonly KDLink Link = new KDLink(KDLink.DevicePath(KDLibPort.UsbPortId), 0);

        /// <summary>Opens the line and checks that the coder answers (a KDLibException when it does not).</summary>
        public void Connect()
        {
            if (Link.IsOpen)
                return;
            Link.Open();
            string answer = Link.Transact("Connect", true);
            if (!answer.StartsWith("0"))
            {
                Link.Close();
                throw new KDLibException((int)CO_ERROR.CO_ERROR_NO_ANSWER, "Co460: " + answer);
            }
        }

        public void Disconnect()
        {
            Link.Close();
        }

        public void Dispose()
        {
            Disconnect();
        }
    }

    /// <summary>What finds and opens the CO460 of this machine.</summary>
    public class Co460Device
    {
        public Co460 Co460 { get; private set; }

        public void ConnectCo460()
        {
            Co460 coder = new Co460();
            coder.Connect();
            Co460 = coder;
        }
    }

    /// <summary>The CO460 as a coding unit of the card library.</summary>
    public class BLLCo460 : BLLDevice
    {
        public Co460 Co460 { get; private set; }

        public BLLCo460(Co460 co460)
        {
            Co460 = co460;
        }

        public override void Connect()
        {
            Co460.Connect();
        }

        public override void Disconnect()
        {
            Co460.Disconnect();
        }

        protected override string Transact(string command)
        {
            return Co460.Link.Transact(command, true);
        }

        public override string ToString()
        {
            return "Co460 (" + Co460.Link.PortName + ")";
        }
    }

    /// <summary>The families of ticket readers that speak SIO.</summary>
    public enum TicketReaderFamilyEnum
    {
        XsOrBmz = 1
    }

    /// <summary>A ticket reader of a family on a serial port (COMn): its line (Communication) once connected.</summary>
    public class TicketReaderFamily
    {
        public TicketReaderFamilyEnum Family { get; private set; }
        public KDLink Communication { get; private set; }

        internal TicketReaderFamily(string port, TicketReaderFamilyEnum family)
        {
            Family = family;
            Communication = new KDLink(KDLink.DevicePath(port), 0);
        }

        /// <summary>Opens the port and checks that the reader answers.</summary>
        public void Connect()
        {
            Communication.Open();
            string answer = Communication.Transact("Connect", true);
            if (!answer.StartsWith("0"))
            {
                Communication.Close();
                throw new KDLibException((int)CO_ERROR.CO_ERROR_NO_ANSWER, Family + ": " + answer);
            }
        }
    }

    /// <summary>A ticket reader speaking SIO (the KD Gate) as a coding unit of the card library.</summary>
    public class BLLSIO : BLLDevice
    {
        private readonly KDLink communication;

        public BLLSIO(KDLink communication)
        {
            this.communication = communication;
        }

        /// <summary>The reader of the family on port ("COMn").</summary>
        public static TicketReaderFamily CreateTicketReaderFamilyDevice(string port, TicketReaderFamilyEnum family)
        {
            return new TicketReaderFamily(port, family);
        }

        public override void Connect()
        {
            communication.Open();
        }

        public override void Disconnect()
        {
            communication.Close();
        }

        protected override string Transact(string command)
        {
            return communication.Transact(command, true);
        }

        public override string ToString()
        {
            return "SIO (" + communication.PortName + ")";
        }
    }
}
