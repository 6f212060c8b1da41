using System;
using System.Configuration;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using GBasicCS;
using Torvozo.WebCam;
using Xunit;

namespace CSTests.TorvozoWebCamTests
{
    /// <summary>
    /// The webcam library (099) as GPicture reaches it through GBasicCS's WebCamDevice: the camera is
    /// the DirectShow stand-in's, whose frames are the image file its setting names.
    /// </summary>
    public class WebCamTests
    {
        [Fact]
        public void AFrame_IsCapturedAsGPictureTakesIt_AndStopEndsThePreview()
        {
            Bitmap frame = null;
            bool previewShown = false, previewLeft = true;
            OnAShownForm(picture =>
            {
                // frmPhoto: the first camera shows its live picture in picCapture,
                // Capture takes a frame, closing stops the camera.
                WebCamDevice webcam = WebCamDevice.GetAllDevices().First();
                Assert.True(webcam.ShowWindow(picture));
                previewShown = picture.Controls.Cast<Control>().Any(c => c.Visible && c.Bounds == picture.ClientRectangle);
                frame = webcam.CaptureBitmap();
                webcam.Stop();
                previewLeft = picture.Controls.Count > 0;
            });

            Assert.True(previewShown);
            Assert.False(previewLeft);
            using (Bitmap camera = CameraImage())
            using (frame)
            {
                Assert.Equal(camera.Size, frame.Size);
                for (int y = 0; y < camera.Height; y += 7)
                    for (int x = 0; x < camera.Width; x += 7)
                        Assert.Equal(camera.GetPixel(x, y).ToArgb(), frame.GetPixel(x, y).ToArgb());
            }
        }

        [Fact]
        public void AFrameWhoseRowsArePaddedToFourBytes_IsCapturedAsTheCameraShowsIt()
        {
            Bitmap frame = null;
            OnAShownForm(picture =>
            {
                // 322 pixels of 3 bytes make 966 bytes, a row of 968 in the frame.
                using (IWebCam webcam = DShowDevice.GetAllDevices().First().CreateWebCam(picture))
                {
                    webcam.FrameSize = new Size(322, 240);
                    webcam.StartPreview();
                    frame = webcam.CaptureBitmap();
                }
            });

            using (Bitmap camera = CameraImage())
            using (frame)
            {
                Assert.Equal(new Size(322, 240), frame.Size);
                // Inside the picture's three blocks (green top left, orange, blue below), top to bottom.
                foreach (Point p in new[] { new Point(20, 20), new Point(300, 20), new Point(20, 100), new Point(300, 100), new Point(20, 230), new Point(300, 230) })
                    Assert.Equal(camera.GetPixel(p.X * camera.Width / frame.Width, p.Y * camera.Height / frame.Height).ToArgb(), frame.GetPixel(p.X, p.Y).ToArgb());
            }
        }

        /// <summary>
        /// Runs work on a form's UI thread once the form shows, with its 210 x 240 picture box, then
        /// closes the form; an exception of work fails the test.
        /// </summary>
        private static void OnAShownForm(Action<PictureBox> work)
        {
            Exception failure = null;
            var ui = new Thread(() =>
            {
                try
                {
                    using (var form = new Form())
                    using (var picture = new PictureBox { Size = new Size(210, 240) })
                    {
                        form.Controls.Add(picture);
                        form.Shown += (s, e) =>
                        {
                            try
                            {
                                work(picture);
                            }
                            catch (Exception ex)
                            {
                                failure = ex;
                            }
                            form.Close();
                        };
                        Application.Run(form);
                    }
                }
                catch (Exception ex)
                {
                    failure = ex;
                }
            });
            ui.SetApartmentState(ApartmentState.STA);
            ui.Start();
            Assert.True(ui.Join(30000), "the form never closed");
            Assert.Null(failure);
        }

        /// <summary>The picture the DirectShow stand-in's camera shows (its CameraImage setting).</summary>
        private static Bitmap CameraImage()
        {
            string dll = typeof(DirectShowLib.DsDevice).Assembly.Location;
            string image = ConfigurationManager.OpenExeConfiguration(dll).AppSettings.Settings["CameraImage"].Value;
            return new Bitmap(Path.Combine(Path.GetDirectoryName(dll), image));
        }
    }
}
