/*
 * Int codes 0 to 4 choosing which printed pages carry headers and footers.
 */
namespace SCHEDOCXLib
{
    public enum PrintHdrFtrTypeConstants: int
    {
        PrintHdrFtr_AllPages = 0,
        PrintHdrFtr_FirstPageOnly = 1,
        PrintHdrFtr_FirstHorzPagesOnly = 2,
        PrintHdrFtr_FirstVertPagesOnly = 3,
        /// <summary>
        /// None is the last code, 4, while zero selects all pages.
        /// </summary>
        PrintHdrFtr_None = 4,
    }
}
