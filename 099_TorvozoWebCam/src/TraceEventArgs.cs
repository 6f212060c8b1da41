using System.Diagnostics;

namespace Torvozo.WebCam
{
    /// <summary>A trace of the webcam library: the helpers' trace arguments, made from a level and a message.</summary>
    public class TraceEventArgs : Torvozo.Helpers.TraceEventArgs
    {
        public TraceEventArgs(TraceLevel level, string message)
        {
            Level = level;
            Message = message;
        }
    }
}
