/*
 * The Citizen display driver runs against a socat pseudo-terminal pair. The driver writes to one
 * end, and a background thread copies every byte arriving on the other end into a shared
 * MemoryStream, which WaitFor polls under the same lock. The constructor points the registry's
 * data paths at the suite's data folder and GLocalPath at a per-instance folder whose GDevice.ini
 * declares the display on the port end. Dispose kills socat, points GLocalPath back at GPath and
 * deletes that folder. The test checks the exact bytes sent when the driver starts and when it
 * shows two lines.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using GDevice;
using GDriverFactory;
using Microsoft.Win32;
using Xunit;

namespace CSTests.GDCitizenTests
{
    /// <summary>
    /// The Citizen customer display as the cash desk gets it: GDevice.ini's [Display] of type Citizen
    /// on a serial port, its driver created by GDriverFactory; a socat pseudo-terminal plays the display.
    /// </summary>
    public class GGDCitizenTests : IDisposable
    {
        /// <summary>
        /// A Guid per instance keeps parallel or leftover runs from sharing an ini folder.
        /// </summary>
        private readonly string localPath = Path.Combine(Path.GetTempPath(), "GDCitizenTests-" + Guid.NewGuid().ToString("N"));
        private readonly string portName, deviceName;
        private readonly Process socat;
        private readonly MemoryStream received = new MemoryStream();

        public GGDCitizenTests()
        {
            string id = Guid.NewGuid().ToString("N").Substring(0, 8);
            // Both links share one 8-character id. The "a" end is the port the driver opens, and
            // the "b" end is read here.
            portName = "/tmp/pty" + id + "a";
            deviceName = "/tmp/pty" + id + "b";
            socat = Process.Start(new ProcessStartInfo("socat", "pty,raw,echo=0,link=" + portName + " pty,raw,echo=0,link=" + deviceName) { UseShellExecute = false });
            // Waits up to 200 × 50 ms = 10 s for socat to create both links, then goes on
            // regardless.
            for (int i = 0; i < 200 && !(File.Exists(portName) && File.Exists(deviceName)); i++) Thread.Sleep(50);
            var reader = new Thread(() =>
            {
                try
                {
                    // Read returns 0 only at end of stream. Any exception, such as the link
                    // vanishing when socat is killed, silently ends this background thread.
                    using (var device = new FileStream(deviceName, FileMode.Open, FileAccess.Read))
                    {
                        var buffer = new byte[256];
                        int n;
                        while ((n = device.Read(buffer, 0, buffer.Length)) > 0)
                            lock (received) received.Write(buffer, 0, n);
                    }
                }
                catch (Exception) { }
            }) { IsBackground = true };
            reader.Start();

            // This machine: the suite's data folder, its LocalIni a folder of the test's.
            string data = Path.GetDirectoryName(typeof(GGDCitizenTests).Assembly.Location);
            while (!Directory.Exists(Path.Combine(data, "data", "INI"))) data = Path.GetDirectoryName(data);
            using (RegistryKey k = Registry.Users.CreateSubKey(@".Default\Software\IXNOREL\GENERAL"))
            {
                // The three base paths point at the data folder that holds INI, so the general
                // configuration comes from the repository.
                foreach (string name in new[] { "G7Path", "GPath", "GCurrentPath" }) k.SetValue(name, Path.Combine(data, "data"));
                k.SetValue("GLocalPath", localPath);
            }
            Directory.CreateDirectory(Path.Combine(localPath, "LocalIni"));
            // Type=1 selects the Citizen driver, as the assertion on its type name shows. Param
            // gives the port link, 9600 baud, no parity, 8 data bits and 1 stop bit.
            File.WriteAllLines(Path.Combine(localPath, "LocalIni", "GDevice.ini"), new[] { "[Display]", "Type=1", "Name=Customer", "Param=" + portName + ",9600,n,8,1" });
        }

        /// <summary>
        /// Returns as soon as at least count bytes have arrived. After 10 s it returns whatever it
        /// has, so a failing assertion shows the bytes actually received.
        /// </summary>
        private byte[] WaitFor(int count)
        {
            for (int i = 0; i < 200; i++)
            {
                lock (received) if (received.Length >= count) return received.ToArray();
                Thread.Sleep(50);
            }
            lock (received) return received.ToArray();
        }

        [Fact]
        public void ConfiguredDisplay_GetsItsDriver_AndShowsTwoLinesInItsCharacterSet()
        {
            // The basic layer is initialised first because LoadConfig reads GDevice.ini from the
            // paths it sets up.
            Assert.True(new GBasic.GBGlobal().GB.Init(true));
            GGDevice dev = new GDevGlobal().GDev;
            dev.LoadConfig();
            Assert.True(GDisplayFactory.InitDisplayDriver(dev.Display), dev.Error.ToString());
            Assert.Equal("GDCitizen.GGDCitizen", dev.Display.DisplayDriver.GetType().FullName);
            byte[] start = Encoding.ASCII.GetBytes("\u001bfA\u001bc0\u001b\u0011\f\u001b_\0\u001b*\u0004");
            Assert.Equal(start, WaitFor(start.Length));

            Assert.True(dev.Display.DisplayDriver.Display("Café", "12.50 €"));

            // Line 1 left-aligned, line 2 right-aligned, 20 characters each; é is the display's 130.
            byte[] text = Encoding.ASCII.GetBytes("\f\rCaf_                " + "             12.50 E");
            // Index 5 is the placeholder after "\f\rCaf", replaced by 130, the display's code for
            // é. The € in the second line is sent as E.
            text[5] = 130;
            byte[] all = WaitFor(start.Length + text.Length);
            // The start sequence is skipped so only the bytes from Display are compared.
            Assert.Equal(text, all.Skip(start.Length).ToArray());
            dev.Display.DisplayDriver.Dispose();
        }

        public void Dispose()
        {
            try { socat.Kill(); } catch (Exception) { }
            using (RegistryKey k = Registry.Users.CreateSubKey(@".Default\Software\IXNOREL\GENERAL"))
                k.SetValue("GLocalPath", k.GetValue("GPath"));
            Directory.Delete(localPath, true);
        }
    }
}
