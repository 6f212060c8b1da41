/*
 * Creates one default instance of each module's global accessor, shared through these static
 * fields.
 */
namespace GSDKeyD;

static class UpgradeSupport
{
    /// <summary>
    /// Constructing this creates GGlobal.GSDKDI if it is missing, and in that case resets InitOK to
    /// false.
    /// </summary>
    internal static GSDKDGlobal GSDKDGlobal_definst = new();
    internal static GSafe.GSGlobal GSafeGSGlobal_definst = new();
    internal static GBasic.GBGlobal GBasicGBGlobal_definst = new();
    internal static GData.GDGlobal GDataGDGlobal_definst = new();
    internal static GDevice.GDevGlobal GDeviceGDevGlobal_definst = new();
    internal static GSDControl.GSDGlobal GSDControlGSDGlobal_definst = new();
}
