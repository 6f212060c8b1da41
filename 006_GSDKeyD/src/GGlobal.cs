/*
 * Process-wide state for the module: the init flag, the single GGSDKeyD instance, its config and
 * its message catalogue.
 */
using GBasic;

namespace GSDKeyD;

internal static class GGlobal
{
    public static bool InitOK;
    public static GGSDKeyD GSDKDI;
    public static GConfig Config = new GConfig();
    public static GMMessage MMessage = new GMMessage();

    public enum EGSDKeyDDomain : int
    {
        frmDisp = 2,
        GKDEncode = 3
    }
}
