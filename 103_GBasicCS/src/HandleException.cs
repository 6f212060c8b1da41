using System;
using System.Threading;
using System.Windows.Forms;

namespace GBasicCS
{
    /// <summary>
    /// The programs' last resort for exceptions nobody caught. Main calls ActivateExceptionHandler
    /// first: from then on such an exception is written to the program's trace (GTrace.GetTrace, at
    /// ERR, with its whole text) and shown to the user. One raised by a form's event leaves the
    /// program running; one raised on another thread ends it, as the runtime does.
    /// </summary>
    public static class HandleException
    {
        private static bool _active;

        public static void ActivateExceptionHandler()
        {
            if (_active)
                return;
            _active = true;
            try
            {
                Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException);
            }
            catch (InvalidOperationException)
            {
                // A window exists already: Windows Forms keeps the mode it has.
            }
            Application.ThreadException += OnThreadException;
            AppDomain.CurrentDomain.UnhandledException += OnUnhandledException;
        }

        private static void OnThreadException(object sender, ThreadExceptionEventArgs e)
        {
            Handle(e.Exception, false);
        }

        private static void OnUnhandledException(object sender, UnhandledExceptionEventArgs e)
        {
            Handle(e.ExceptionObject as Exception, e.IsTerminating);
        }

        private static void Handle(Exception ex, bool terminating)
        {
            if (ex == null)
                return;
            GTrace.GetTrace().Print(TraceLevel.ERR, "Unhandled exception{0}: {1}",
                terminating ? " (the program ends)" : "", ex);
            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
    }
}
