using System;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using Torvozo.Helpers;

namespace TraceExample
{
	/// <summary>
	/// TraceExample.exe &lt;message&gt; [track]: the host subscribes to the Torvozo trace and traces
	/// the message (with track, also this method's entry and exit); the trace files of its
	/// App.config receive them, and the text file's lines are printed.
	/// </summary>
	public static class Program
	{
		public static int Main(string[] args)
		{
			if (args.Length == 0)
			{
				Console.Error.WriteLine("TraceExample <message> [track]");
				return 2;
			}
			TraceHost.Subscribe();
			TraceHelper.UseMethodCallTracking = args.Length > 1 && args[1] == "track";
			TraceHelper.TraceMethodEntered(MethodBase.GetCurrentMethod(), args[0]);
			TraceHelper.Write(args[0], TraceLevel.Info, "Example");
			TraceHelper.TraceMethodLeft(MethodBase.GetCurrentMethod());
			foreach (TraceListener listener in Trace.Listeners)
			{
				TextFileTraceListener file = listener as TextFileTraceListener;
				if (file != null)
				{
					Console.Write(System.Text.Encoding.UTF8.GetString(file.ConvertToBytes()).TrimStart('\uFEFF'));
				}
			}
			return 0;
		}
	}
}
