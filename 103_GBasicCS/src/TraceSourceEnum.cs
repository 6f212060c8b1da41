namespace GBasicCS
{
    /// <summary>
    /// Who writes a trace. Each source has its own file, &lt;source&gt;.log, and its own level; the
    /// Application source is the running program's trace, named after the program.
    /// </summary>
    public enum TraceSourceEnum
    {
        Application,
        CreateDBTrace,
        GDRVWinPrinter,
        GInvoicing,
        GTSGICapri,
        GUICheckUpdate,
    }
}
