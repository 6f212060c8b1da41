/*
 * Gives int codes 0 to 2 for bevel styles: none, inset, raised.
 */
namespace SCHEDOCXLib
{
    public enum BevelConstants: int
    {
        Bevel_None = 0,
        Bevel_Inset = 1,
        Bevel_Raised = 2,
    }
}
