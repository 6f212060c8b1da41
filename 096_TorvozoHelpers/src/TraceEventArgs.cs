/*
 * Carries one trace request to MessageTraceRequired handlers: text, level, group, calling assembly
 * name and an optional exception.
 */
using System;
using System.Diagnostics;

namespace Torvozo.Helpers
{
    public class TraceEventArgs : EventArgs
    {
        public string Message { get; set; }

        public TraceLevel? Level { get; set; }

        public string Group { get; set; }

        public string CallingAssembly { get; set; }

        public Exception Exception { get; set; }
    }
}
