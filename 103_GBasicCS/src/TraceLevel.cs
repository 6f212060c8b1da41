namespace GBasicCS
{
    /// <summary>
    /// Level of a trace line. The suite's parts name the same level in several ways (ERR, Error,
    /// TraceError, TL_ERR, ...), so each level is a band of 16 values: the band's first member is
    /// its own name (Always, ERR, WRN, INF, Verbose, DBG) and the others follow it. GTrace filters by
    /// band, and writes a line's level as the first letter of its band's name, which the trace viewer
    /// (GUITraceViewer) turns back into that name: the first name in value order with that letter.
    /// </summary>
    public enum TraceLevel
    {
        /// <summary>Written whatever the trace's level.</summary>
        Always = 0x00,

        ERR = 0x10,
        Error,
        TraceError,
        LError,
        TL_ERR,
        Failure,
        ErrorLevel,

        WRN = 0x20,
        Warning,
        TL2_WARNING,

        INF = 0x30,
        Info,
        Infos,
        TL_INF,
        TraceNormal,
        Success,
        STATE,
        Section,
        T_SECT,
        Intermediate,
        COMPONENT_ID,
        T_COMP,
        TL3_EXTERN,

        Verbose = 0x40,
        VerboseLevel,
        TL4_VERBOSE,
        tlFull,
        /// <summary>A database request (GMDBDAO.OnTrace).</summary>
        Request,

        DBG = 0x50,
        Debug,
        LDebug,
        DebugLevel,
        Detail,
    }
}
