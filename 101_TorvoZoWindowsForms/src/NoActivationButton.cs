using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace TorvoZo.Windows.Forms
{	
	/// <summary>
    /// A button that uses a no activation form to display a dropdown menu.
    /// That way the currently active form will remain active.
	/// </summary>
    public class NoActivationButton : Button
	{
        private IContainer components;
        
        /// <summary>
        /// Creates a new instance of the button
        /// </summary>
        public NoActivationButton()
        {
          // prevent the button from being automatically selectable            
          SetStyle(ControlStyles.Selectable, false);
          // Applies the style change right away, so clicks do not move focus to the button.
          UpdateStyles();

          // necessary to make the designer happy
          InitializeComponent();
          Name = "NoActivationButton";
        }

        /// <summary>
        /// WndProc
        /// </summary>
        protected override void WndProc(ref Message m)
        {
          // WM_MOUSEACTIVATE is answered with MA_NOACTIVATE (3). The click still reaches the
          // button, but its window is never activated.
          if (m.Msg == 0x0021)
          {
            m.Result = (IntPtr)3;
            return;
          }
          base.WndProc(ref m);
        }

        /// <summary>
        /// Releases the resources used by the button
        /// </summary>
        protected override void Dispose(bool disposing)
        {            
            if (disposing && components != null)       
              components.Dispose();              
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            components = new Container();
        }

	}
}
