using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Windows.Forms;

namespace CSTests.TorvoZoWindowsForms
{
    /// <summary>
    /// A message loop on its own STA thread, as a program's Application.Run has: the test builds and
    /// drives its windows there through Invoke (Post for what opens a modal window). The tests share
    /// one such thread (Mono's Windows Forms stalls with several); Dispose closes the test's windows.
    /// </summary>
    internal sealed class UiThread : IDisposable
    {
        private static Thread _thread;
        private static readonly ManualResetEventSlim _ready = new ManualResetEventSlim();
        private static Form _marshal;

        public UiThread()
        {
            lock (_ready)
            {
                if (_thread == null) Start();
            }
            _ready.Wait();
        }

        private static void Start()
        {
            _thread = new Thread(() =>
            {
                _marshal = new Form { ShowInTaskbar = false };
                IntPtr handle = _marshal.Handle;
                _ready.Set();
                Application.Run();
            });
            _thread.SetApartmentState(ApartmentState.STA);
            _thread.IsBackground = true;
            _thread.Start();
        }

        public T Invoke<T>(Func<T> function)
        {
            return (T)_marshal.Invoke(function);
        }

        public void Invoke(Action action)
        {
            _marshal.Invoke(action);
        }

        /// <summary>Runs the action later on the loop's thread (it may open a modal window).</summary>
        public void Post(Action action)
        {
            _marshal.BeginInvoke(action);
        }

        /// <summary>Waits until the condition, asked on the loop's thread, holds.</summary>
        public void WaitFor(Func<bool> condition, int timeoutMs = 10000)
        {
            DateTime limit = DateTime.Now.AddMilliseconds(timeoutMs);
            while (!Invoke(condition))
            {
                if (DateTime.Now > limit) throw new TimeoutException("condition not met on the form");
                Thread.Sleep(50);
            }
        }

        /// <summary>The open window of that type (waits for it).</summary>
        public T WaitForForm<T>() where T : Form
        {
            T form = null;
            WaitFor(() => (form = Application.OpenForms.OfType<T>().LastOrDefault(f => f.Visible)) != null);
            return form;
        }

        public static T Find<T>(Control parent, string name = null) where T : Control
        {
            foreach (Control child in parent.Controls)
            {
                if (child is T && (name == null || child.Name == name)) return (T)child;
                T found = Find<T>(child, name);
                if (found != null) return found;
            }
            return null;
        }

        public void Dispose()
        {
            Invoke(() =>
            {
                foreach (Form form in Application.OpenForms.Cast<Form>().ToArray())
                {
                    if (form != _marshal) form.Dispose();
                }
            });
        }
    }
}
