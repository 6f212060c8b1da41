using System;
using System.Diagnostics;
using System.Threading;
using Torvozo.Helpers;

namespace TraceExample
{
	/// <summary>
	/// The host's subscriber of the Torvozo trace: each message TraceHelper raises goes to the
	/// trace listeners of the program's config, its fields (id, time, process, thread, assembly,
	/// group, level, message) joined by TraceHelper.TraceSeparatorChar as the listeners read them.
	/// </summary>
	public static class TraceHost
	{
		private static int _id;

		public static void Subscribe()
		{
			TraceHelper.MessageTraceRequired -= Write;
			TraceHelper.MessageTraceRequired += Write;
		}

		private static void Write(TraceEventArgs e)
		{
			string message = e.Exception == null ? e.Message : e.Message + " " + e.Exception;
			Trace.WriteLine(string.Join(TraceHelper.TraceSeparatorChar.ToString(), Interlocked.Increment(ref _id),
				DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), Process.GetCurrentProcess().Id, Thread.CurrentThread.ManagedThreadId,
				e.CallingAssembly, e.Group, e.Level, message.Replace(TraceHelper.TraceSeparatorChar, ' ')));
		}
	}
}
