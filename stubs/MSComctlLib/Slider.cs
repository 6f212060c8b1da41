// Stand-in for the MSComctlLib Slider ActiveX control (AxMSComctlLib.AxSlider), over Windows
// Forms' TrackBar. Design-time state (OcxState, see stubs/ActiveX/OcxState.cs): Min, Max,
// SmallChange, LargeChange, TickFrequency. Change follows every change of Value; Scroll, the
// user's moves.
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace AxMSComctlLib
{
    public class AxSlider : TrackBar
    {
        private AxHost.State ocxState;

        public AxSlider()
        {
            Maximum = 10;
            ValueChanged += (sender, e) => { if (Change != null) Change(this, e); };
        }

        public event EventHandler Change;

        public int Min { get { return Minimum; } set { Minimum = value; } }
        public int Max { get { return Maximum; } set { Maximum = value; } }

        public AxHost.State OcxState
        {
            get { return ocxState; }
            set { ocxState = value; ActiveX.OcxState.Apply(value, this, null); }
        }

    }
}
