/*
 * Provides a tool window that hosts a KeyboardPad inside an auto-sizing ActionPadGui and starts at
 * the bottom-right of the primary screen's working area. Whenever the pad changes size, the form
 * is shifted so that its horizontal centre stays where it was, and it is then clamped into the
 * working area of its current screen. _size holds the previous size that this shift is computed
 * from.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;

namespace TorvoZo.Windows.Forms
{
    public class OnscreenKeyboardForm : NoActivationForm
    {
        private KeyboardPad _keyboard;
        private ActionPadGui _actionPadGui;
        private Size         _size;
        private IContainer   components;

        /// <summary>
        /// Creates a new instance of the onscreen keyboard
        /// </summary>        
        public OnscreenKeyboardForm()
        {
            InitializeComponent();
            _keyboard                                    = new KeyboardPad();
            _keyboard.DynamicDisplay                     = false;
            _keyboard.Location                           = new Point  (2, 2);
            _keyboard.ShowCloseButton                    = true;
            _actionPadGui                                = new ActionPadGui();
            _actionPadGui.AutoSize                       = true;
            _actionPadGui.AutoSizeMode                   = AutoSizeMode.GrowAndShrink;
            _actionPadGui.Controls.Add(_keyboard);
            _actionPadGui.Margin                         = new Padding(2);
            _actionPadGui.SizeChanged += new EventHandler(KeyboardSizeChanged);
            AutoSize                                     = true;
            AutoSizeMode                                 = AutoSizeMode.GrowAndShrink;
            Controls.Add(_actionPadGui);
            KeyPreview                                   = true;
            FormBorderStyle                              = FormBorderStyle.FixedToolWindow;
            // The position is computed from the form's Width and Height at this point, so the
            // window's lower-right corner meets the lower-right corner of the working area.
            Location                                     = new Point(Screen.PrimaryScreen.WorkingArea.Right - Width, Screen.PrimaryScreen.WorkingArea.Bottom - Height);
            StartPosition                                = FormStartPosition.Manual;
            ShowInTaskbar                                = true;
            Text                                         = "TORVOZO - OnscreenKeyboard";            
            // Stored so that the first resize can keep the form's centre in place.
            _size = Size;
        }

        private void KeyboardSizeChanged(object sender, EventArgs e)
        {                
          Rectangle rectangle = Screen.FromControl(this).WorkingArea;          

          // The form moves left by half of the width change: growing from 300 to 400 px decreases
          // Left by 50. Right and bottom are clamped before left and top, so a form larger than
          // the working area stays aligned to its left and top edges.
          Left += (_size.Width - Width) / 2;
          if (Right > rectangle.Right)           
            Left = rectangle.Right - Width;          
          if (Bottom > rectangle.Bottom)
            Top = rectangle.Bottom - Height;          
          if (Left < rectangle.Left)
            Left = rectangle.Left;          
          if (Top < rectangle.Top)
            Top = rectangle.Top;
          
          _size = Size;
        }

        /// <summary>
        /// Releases the resources used by the form
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
              if (_actionPadGui != null)
              {
                // The handler is detached before the pad is disposed, so a size change during
                // teardown no longer moves this form.
                _actionPadGui.SizeChanged -= new EventHandler(KeyboardSizeChanged);
                _actionPadGui.Dispose();
                _actionPadGui             = null;
              }
              if (_keyboard != null)
              {
                _keyboard.Dispose();
                _keyboard = null;
              }
              if (components != null)
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            SuspendLayout();
            AutoScaleDimensions = new SizeF(96F, 96F);
            AutoScaleMode       = AutoScaleMode.Dpi;
            ClientSize          = new Size(292, 266);
            KeyPreview          = true;
            Name                = "OnscreenKeyboardForm";
            Text                = "OnscreenKeyboardForm";
            ResumeLayout(false);
        }

    }
}
