/*
 * Holds one shared GBGlobal and one GUIGlobal instance, created when the class is first used.
 */
using Microsoft.VisualBasic.CompilerServices;

namespace setsql
{
    [StandardModule]
	sealed class UpgradeSupport
	{
        internal static GBasic.GBGlobal GBasicGBGlobal_definst = new GBasic.GBGlobal();
        internal static GUI.GUIGlobal GUIGUIGlobal_definst = new GUI.GUIGlobal();
    }
}
