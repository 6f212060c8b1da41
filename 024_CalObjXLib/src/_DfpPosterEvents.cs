/*
 * Bridges the poster control's COM events to .NET code. _DfpPosterEvents is the IDispatch
 * interface the events arrive on, and each delegate type copies the signature of one of its
 * methods. _DfpPosterEvents_Event offers the same nine events as .NET events.
 * _DfpPosterEvents_SinkHelper is the COM-visible object whose methods forward each call to a
 * stored delegate, doing nothing when that delegate is null. Ref parameters on the key events pass
 * through to the handler by reference.
 */
using System.Runtime.InteropServices;

namespace CalObjXLib
{
    /// <summary>The poster control's events, as its event provider advises them.</summary>
    [Guid("4DBFB8CC-9EF9-11D0-8BC4-00AA00B42B7C")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DfpPosterEvents
    {
        void Change();
        void Click();
        void DblClick();
        /// <summary>
        /// keyCode and keyAscii are ref, so a handler may overwrite them and the new value goes
        /// back to the caller of the sink method; shift and the mouse arguments are by value, so
        /// changes to them stay local to the handler.
        /// </summary>
        void KeyDown(ref short keyCode, short shift);
        void KeyPress(ref short keyAscii);
        void KeyUp(ref short keyCode, short shift);
        void MouseDown(short button, short shift, int x, int y);
        void MouseMove(short button, short shift, int x, int y);
        void MouseUp(short button, short shift, int x, int y);
    }

    /// <summary>
    /// Each delegate type has the same parameter list, ref modifiers included, as the interface
    /// method of the same name, so a sink method can pass its arguments straight through without
    /// conversion.
    /// </summary>
    public delegate void _DfpPosterEvents_ChangeEventHandler();
    public delegate void _DfpPosterEvents_ClickEventHandler();
    public delegate void _DfpPosterEvents_DblClickEventHandler();
    public delegate void _DfpPosterEvents_KeyDownEventHandler(ref short keyCode, short shift);
    public delegate void _DfpPosterEvents_KeyPressEventHandler(ref short keyAscii);
    public delegate void _DfpPosterEvents_KeyUpEventHandler(ref short keyCode, short shift);
    public delegate void _DfpPosterEvents_MouseDownEventHandler(short button, short shift, int x, int y);
    public delegate void _DfpPosterEvents_MouseMoveEventHandler(short button, short shift, int x, int y);
    public delegate void _DfpPosterEvents_MouseUpEventHandler(short button, short shift, int x, int y);

    /// <summary>The poster's events as .NET events, which the event provider implements.</summary>
    public interface _DfpPosterEvents_Event
    {
        event _DfpPosterEvents_ChangeEventHandler Change;
        event _DfpPosterEvents_ClickEventHandler Click;
        event _DfpPosterEvents_DblClickEventHandler DblClick;
        event _DfpPosterEvents_KeyDownEventHandler KeyDown;
        event _DfpPosterEvents_KeyPressEventHandler KeyPress;
        event _DfpPosterEvents_KeyUpEventHandler KeyUp;
        event _DfpPosterEvents_MouseDownEventHandler MouseDown;
        event _DfpPosterEvents_MouseMoveEventHandler MouseMove;
        event _DfpPosterEvents_MouseUpEventHandler MouseUp;
    }

    /// <summary>One advised sink: calls the delegate it was made for, with its connection cookie.</summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _DfpPosterEvents_SinkHelper : _DfpPosterEvents
    {
        /// <summary>
        /// The sink's own methods never read the cookie; it and the delegate fields are public so
        /// that the code setting up the sink can fill them in directly.
        /// </summary>
        public int m_dwCookie;
        public _DfpPosterEvents_ChangeEventHandler m_ChangeDelegate;
        public _DfpPosterEvents_ClickEventHandler m_ClickDelegate;
        public _DfpPosterEvents_DblClickEventHandler m_DblClickDelegate;
        public _DfpPosterEvents_KeyDownEventHandler m_KeyDownDelegate;
        public _DfpPosterEvents_KeyPressEventHandler m_KeyPressDelegate;
        public _DfpPosterEvents_KeyUpEventHandler m_KeyUpDelegate;
        public _DfpPosterEvents_MouseDownEventHandler m_MouseDownDelegate;
        public _DfpPosterEvents_MouseMoveEventHandler m_MouseMoveDelegate;
        public _DfpPosterEvents_MouseUpEventHandler m_MouseUpDelegate;

        /// <summary>
        /// The null check lets a sink carry only some delegates: an event whose delegate is unset
        /// is ignored instead of throwing NullReferenceException.
        /// </summary>
        public void Change() { if (m_ChangeDelegate != null) m_ChangeDelegate(); }
        public void Click() { if (m_ClickDelegate != null) m_ClickDelegate(); }
        public void DblClick() { if (m_DblClickDelegate != null) m_DblClickDelegate(); }
        public void KeyDown(ref short keyCode, short shift) { if (m_KeyDownDelegate != null) m_KeyDownDelegate(ref keyCode, shift); }
        public void KeyPress(ref short keyAscii) { if (m_KeyPressDelegate != null) m_KeyPressDelegate(ref keyAscii); }
        public void KeyUp(ref short keyCode, short shift) { if (m_KeyUpDelegate != null) m_KeyUpDelegate(ref keyCode, shift); }
        public void MouseDown(short button, short shift, int x, int y) { if (m_MouseDownDelegate != null) m_MouseDownDelegate(button, shift, x, y); }
        public void MouseMove(short button, short shift, int x, int y) { if (m_MouseMoveDelegate != null) m_MouseMoveDelegate(button, shift, x, y); }
        public void MouseUp(short button, short shift, int x, int y) { if (m_MouseUpDelegate != null) m_MouseUpDelegate(button, shift, x, y); }
    }
}
