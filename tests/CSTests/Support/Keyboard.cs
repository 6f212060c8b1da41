using System;
using System.Reflection;
using System.Windows.Forms;

namespace CSTests
{
    /// <summary>
    /// Presses a key as a user does: the key-down and key-up messages go into the form's message
    /// queue for the control, whose loop translates, pre-processes and dispatches them. Unlike
    /// SendKeys, this does not depend on which window the X server gives the focus.
    /// </summary>
    public static class Keyboard
    {
        private const int WM_KEYDOWN = 0x100, WM_KEYUP = 0x101;
        private static readonly Type XplatUI = typeof(Form).Assembly.GetType("System.Windows.Forms.XplatUI");
        private static readonly Type MsgType = typeof(Form).Assembly.GetType("System.Windows.Forms.Msg");
        private static readonly MethodInfo PostMessage = XplatUI.GetMethod("PostMessage", BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic,
            null, new[] { typeof(IntPtr), MsgType, typeof(IntPtr), typeof(IntPtr) }, null);

        public static void Press(Control target, Keys key)
        {
            foreach (var message in new[] { WM_KEYDOWN, WM_KEYUP })
                PostMessage.Invoke(null, new object[] { target.Handle, Enum.ToObject(MsgType, message), new IntPtr((int)key), IntPtr.Zero });
        }
    }
}
