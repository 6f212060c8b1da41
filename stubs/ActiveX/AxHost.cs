// Stand-in for Windows Forms' AxHost, the host of an ActiveX control on a form, which Mono can't
// run (it has no COM). The wrapper classes (AxCalObjXLib.AxfpCalendar, AxSCHEDOCXLib.AxSchedOCX)
// derive from this one instead. In place of creating the control from the registry, it creates the
// stand-in control class whose [Guid] is the wrapper's class id, from the assemblies loaded or
// lying beside the program, shows it inside itself, applies the OcxState to it, then calls
// AttachInterfaces and CreateSink as the real host does. Events reach the wrapper's sink through
// ConnectionPointCookie and the stand-in's IEventSource.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace ActiveX
{
    /// <summary>What a stand-in control implements to take event sinks (a connection point).</summary>
    public interface IEventSource
    {
        int Advise(object sink);
        void Unadvise(int cookie);
    }

    /// <summary>The sinks advised on a stand-in control; Each&lt;T&gt; gives those of one event interface.</summary>
    public class EventSinks : IEventSource
    {
        private readonly Dictionary<int, object> sinks = new Dictionary<int, object>();
        private int next;

        public int Advise(object sink) { sinks.Add(++next, sink); return next; }
        public void Unadvise(int cookie) { sinks.Remove(cookie); }

        public IEnumerable<T> Each<T>() where T : class
        {
            foreach (object sink in new List<object>(sinks.Values))
            {
                T t = sink as T;
                if (t != null) yield return t;
            }
        }
    }

    public class AxHost : Control, ISupportInitialize
    {
        private static readonly Dictionary<Guid, Type> classes = new Dictionary<Guid, Type>();
        private readonly Guid clsid;
        private object instance;
        private System.Windows.Forms.AxHost.State ocxState;
        private AboutBoxDelegate aboutBox;

        protected AxHost(string clsid)
        {
            this.clsid = new Guid(clsid);
        }

        public delegate void AboutBoxDelegate();

        public enum ActiveXInvokeKind
        {
            MethodInvoke,
            PropertyGet,
            PropertySet
        }

        [AttributeUsage(AttributeTargets.Class, Inherited = false)]
        public sealed class ClsidAttribute : Attribute
        {
            private readonly string val;
            public ClsidAttribute(string clsid) { val = clsid; }
            public string Value { get { return val; } }
        }

        public class InvalidActiveXStateException : Exception
        {
            public InvalidActiveXStateException(string name, ActiveXInvokeKind kind)
                : base("The ActiveX control is not created: " + kind + " " + name) { }
            public InvalidActiveXStateException() { }
        }

        /// <summary>Joins an event sink to the control's events until Disconnect.</summary>
        public class ConnectionPointCookie
        {
            private IEventSource source;
            private readonly int cookie;

            public ConnectionPointCookie(object source, object sink, Type eventInterface)
            {
                if (!eventInterface.IsInstanceOfType(sink)) throw new InvalidCastException("The sink does not implement " + eventInterface.Name);
                this.source = (IEventSource)source;
                cookie = this.source.Advise(sink);
            }

            public void Disconnect()
            {
                if (source != null) source.Unadvise(cookie);
                source = null;
            }
        }

        /// <summary>The persisted state: applied to the control when it is created.</summary>
        public System.Windows.Forms.AxHost.State OcxState
        {
            get { return ocxState; }
            set
            {
                ocxState = value;
                if (instance != null) ActiveX.OcxState.Apply(value, instance, null);
            }
        }

        public void BeginInit() { }

        public void EndInit() { CreateControlInstance(); }

        public object GetOcx() { return instance; }

        public bool HasAboutBox { get { return aboutBox != null; } }

        public void ShowAboutBox() { if (aboutBox != null) aboutBox(); }

        protected void SetAboutBoxDelegate(AboutBoxDelegate d) { aboutBox = d; }

        protected virtual void AttachInterfaces() { }
        protected virtual void CreateSink() { }
        protected virtual void DetachSink() { }

        protected static Color GetColorFromOleColor(uint color) { return ColorTranslator.FromOle(unchecked((int)color)); }
        protected static uint GetOleColorFromColor(Color color) { return unchecked((uint)ColorTranslator.ToOle(color)); }

        protected override void OnHandleCreated(EventArgs e)
        {
            CreateControlInstance();
            base.OnHandleCreated(e);
        }

        private void CreateControlInstance()
        {
            if (instance != null) return;
            instance = Activator.CreateInstance(FindClass(clsid));
            Control control = instance as Control;
            if (control != null)
            {
                control.Dock = DockStyle.Fill;
                Controls.Add(control);
            }
            ActiveX.OcxState.Apply(ocxState, instance, null);
            AttachInterfaces();
            CreateSink();
        }

        /// <summary>The stand-in class with this Guid, from the loaded assemblies or those beside the program.</summary>
        private static Type FindClass(Guid clsid)
        {
            lock (classes)
            {
                Type found;
                if (classes.TryGetValue(clsid, out found)) return found;
                List<Assembly> assemblies = new List<Assembly>(AppDomain.CurrentDomain.GetAssemblies());
                foreach (string file in Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.dll"))
                {
                    try { assemblies.Add(Assembly.LoadFrom(file)); }
                    catch (BadImageFormatException) { }
                }
                foreach (Assembly a in assemblies)
                {
                    Type[] types;
                    try { types = a.GetTypes(); }
                    catch (ReflectionTypeLoadException) { continue; }
                    foreach (Type t in types)
                        if (t.IsClass && !t.IsAbstract && !t.IsImport && t.IsDefined(typeof(GuidAttribute), false) && t.GUID == clsid)
                        {
                            classes[clsid] = t;
                            return t;
                        }
                }
                throw new COMException("Class not registered: {" + clsid + "}");
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && instance != null)
            {
                DetachSink();
                IDisposable d = instance as IDisposable;
                instance = null;
                if (d != null) d.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
