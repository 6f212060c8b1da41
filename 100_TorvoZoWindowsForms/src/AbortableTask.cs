using System;
using System.Drawing;
using System.Threading;
using System.Windows.Forms;

namespace TorvoZo.Windows.Forms
{
	/// <summary>
	/// Runs a piece of work on its own thread. When it takes longer than the given time a waiting
	/// window comes up (its owner, icon, caption and message set by WaitingFormIsRequired's
	/// handlers), whose Cancel button aborts the work.
	/// </summary>
	public class AbortableTask
	{
		public delegate void Worker();

		/// <summary>Raised before the waiting window comes up, so the Waiting* properties can be set.</summary>
		public event EventHandler WaitingFormIsRequired;

		public string WaitingFormMessage { get; set; }
		public Form WaitingFormOwner { get; set; }
		public Icon WaitingFormIcon { get; set; }
		public string WaitingFormCaption { get; set; }

		/// <summary>
		/// Runs the work and returns when it is over; true when the user cancelled it. An exception of
		/// the work is thrown again here.
		/// </summary>
		public bool DoAbortableWork(Worker worker, int timeoutInSeconds)
		{
			Exception failure = null;
			Thread thread = new Thread(delegate()
			{
				try
				{
					worker();
				}
				catch (ThreadAbortException)
				{
					Thread.ResetAbort();
				}
				catch (Exception ex)
				{
					failure = ex;
				}
			});
			thread.IsBackground = true;
			thread.Start();

			bool cancelled = false;
			if (!thread.Join(TimeSpan.FromSeconds(Math.Max(0, timeoutInSeconds))))
			{
				if (WaitingFormIsRequired != null) WaitingFormIsRequired(this, EventArgs.Empty);
				using (WaitingForm form = new WaitingForm(this, thread))
				{
					form.ShowDialog(WaitingFormOwner);
					cancelled = form.Cancelled;
				}
			}
			if (cancelled)
			{
				thread.Abort();
				return true;
			}
			if (failure != null) throw new ApplicationException(failure.Message, failure);
			return false;
		}

		/// <summary>The waiting window: the message and a Cancel button; it closes itself when the work ends.</summary>
		private class WaitingForm : Form
		{
			private readonly Thread _thread;
			private readonly System.Windows.Forms.Timer _timer = new System.Windows.Forms.Timer();

			public WaitingForm(AbortableTask task, Thread thread)
			{
				_thread = thread;
				Text = task.WaitingFormCaption;
				if (task.WaitingFormIcon != null) Icon = task.WaitingFormIcon;
				FormBorderStyle = FormBorderStyle.FixedDialog;
				ControlBox = false;
				ShowInTaskbar = false;
				StartPosition = task.WaitingFormOwner == null ? FormStartPosition.CenterScreen : FormStartPosition.CenterParent;
				ClientSize = new Size(320, 90);
				Label label = new Label();
				label.Name = "labelMessage";
				label.Text = task.WaitingFormMessage;
				label.SetBounds(12, 12, 296, 36);
				Button cancel = new Button();
				cancel.Name = "buttonCancel";
				cancel.Text = "Cancel";
				cancel.SetBounds(233, 56, 75, 24);
				cancel.Click += delegate { Cancelled = true; Close(); };
				Controls.Add(label);
				Controls.Add(cancel);
				_timer.Interval = 100;
				_timer.Tick += delegate { if (!_thread.IsAlive) Close(); };
				_timer.Start();
			}

			public bool Cancelled { get; private set; }

			protected override void Dispose(bool disposing)
			{
				if (disposing) _timer.Dispose();
				base.Dispose(disposing);
			}
		}
	}
}
