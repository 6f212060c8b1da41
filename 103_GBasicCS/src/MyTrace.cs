namespace GBasicCS
{
    /// <summary>
    /// The running program's trace (GTrace.GetTrace: &lt;GLocalPath&gt;\Log\&lt;program&gt;.log) for the
    /// parts that write to it without holding a GTrace, such as GTemplate.
    /// </summary>
    public static class MyTrace
    {
        public static bool IsTraceEnabled(TraceLevel level)
        {
            return GTrace.GetTrace().IsTraceEnabled(level);
        }

        /// <summary>Writes msg as it is.</summary>
        public static void Print(TraceLevel level, string msg)
        {
            GTrace.GetTrace().Print(level, msg);
        }

        /// <summary>Writes String.Format(format, args).</summary>
        public static void Print(TraceLevel level, string format, params object[] args)
        {
            GTrace.GetTrace().Print(level, format, args);
        }
    }
}
