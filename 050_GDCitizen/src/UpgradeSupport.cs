/*
 * Holds shared default instances of the global objects; GGDCitizen uses GBasicGBGlobal_definst.GB
 * for startup and error logging.
 */
namespace GDCitizen
{
    [Microsoft.VisualBasic.CompilerServices.StandardModule()]
    internal sealed class UpgradeSupport
    {
        internal static GBasic.GBGlobal GBasicGBGlobal_definst = new GBasic.GBGlobal();
        internal static GDevice.GDevGlobal GDeviceGDevGlobal_definst = new GDevice.GDevGlobal();
    }
}
