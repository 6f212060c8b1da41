/*
 * An exception thrown from a form's KeyDown handler, with the global handler active, must leave
 * the message loop running, show a message box titled with the product name, and write an error
 * line to the trace file. The form runs on its own STA thread, and a 200 ms timer moves through
 * the steps in order: press a key, close the box once it appears, then record whether the form is
 * still visible and close it. The results go into captured locals and are asserted only after the
 * thread joins. Any exception on the UI thread ends up in failure.
 */
using System;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using GBasicCS;
using Xunit;

namespace CSTests.GBasicCSTests
{
    /// <summary>
    /// A program's Main calls HandleException.ActivateExceptionHandler first (GUICheckUpdate,
    /// GUIGArticle, GUIInvoicing, ...); an exception thrown by a form's event must then neither end
    /// the program nor go unseen.
    /// </summary>
    [Collection("GBasicCS")]
    public class HandleExceptionTests
    {
        [Fact]
        public void AnExceptionInAFormEvent_IsTracedAndShown_AndTheProgramGoesOn()
        {
            // The Guid makes the marker unique, so Single finds exactly one line even in a trace
            // file that earlier runs appended to.
            string marker = "boom " + Guid.NewGuid();
            string boxTitle = null;
            bool typed = false;
            bool formStillRunning = false;
            Exception failure = null;

            var ui = new Thread(() =>
            {
                try
                {
                    // Called before Application.Run, as a program's Main does, so the handler is
                    // already in place when the event throws.
                    HandleException.ActivateExceptionHandler();
                    using (var form = new Form())
                    using (var button = new Button())
                    using (var timer = new System.Windows.Forms.Timer { Interval = 200 })
                    {
                        form.Controls.Add(button);
                        button.KeyDown += (s, e) => { throw new InvalidOperationException(marker); };
                        timer.Tick += (s, e) =>
                        {
                            // Any open form other than the test form is taken to be the message
                            // box raised by the handler.
                            Form box = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f != form);
                            if (box != null)
                            {
                                boxTitle = box.Text;
                                box.Close();
                            }
                            else if (!typed)
                            {
                                // A key typed in the button: its KeyDown throws.
                                typed = true;
                                button.Focus();
                                Keyboard.Press(button, Keys.A);
                            }
                            else if (boxTitle != null)
                            {
                                formStillRunning = form.Visible;
                                timer.Stop();
                                form.Close();
                            }
                        };
                        timer.Start();
                        Application.Run(form);
                    }
                }
                catch (Exception ex)
                {
                    failure = ex;
                }
            });
            // WinForms controls and message boxes need a single-threaded apartment.
            ui.SetApartmentState(ApartmentState.STA);
            ui.Start();
            // The 30 s bound makes a box that never closes fail the test instead of hanging the
            // run.
            Assert.True(ui.Join(30000), "the form never closed");

            Assert.Null(failure);
            Assert.Equal(Application.ProductName, boxTitle);
            Assert.True(formStillRunning);
            string line = File.ReadAllLines(GTrace.GetTrace().TraceFilename).Single(l => l.Contains(marker));
            // The handler's line ends with the level letter E, then "Unhandled exception:", the
            // exception's type name and its message.
            Assert.EndsWith(" E Unhandled exception: System.InvalidOperationException: " + marker, line);
        }
    }
}
