/*
 * Runs the module's one-time startup: it initialises the basic, device, data and access-control
 * globals in that order, then loads GSDKeyD.ini and the message file that the ini names. Once a
 * run succeeds, the static GGlobal.InitOK flag makes later calls return true at once. Any failing
 * step returns false without setting that flag, so the next call repeats every step from the
 * start.
 */
using System.Reflection;
using GBasic;
using GSDControl;

namespace GSDKeyD;

public class GGSDKeyD
{
    public GGSDKeyD()
    {
    }

    public bool Init()
    {
        bool func = default;
        string sMessageFile = "";
        bool bUsedDefault = false;
        if (GGlobal.InitOK)
        {
            func = true;
            return func;
        }

        if (!UpgradeSupport.GBasicGBGlobal_definst.GB.Init(true))
        {
            return func;
        }

        if (!UpgradeSupport.GDeviceGDevGlobal_definst.GDev.Init())
        {
            return func;
        }

        if (!UpgradeSupport.GDataGDGlobal_definst.GD.Init())
        {
            return func;
        }

        if (!UpgradeSupport.GSDControlGSDGlobal_definst.GGSDC.Init())
        {
            return func;
        }

        // The ini is looked up under GB.GPath, so GB must already be initialised here.
        GGlobal.Config.Init(UpgradeSupport.GBasicGBGlobal_definst.GB.GPath + @"\INI\GSDKeyD.ini");
        if (!GGlobal.Config.ReadString("Database", "Message", "", ref sMessageFile, ref bUsedDefault))
        {
            UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMFile) + @" " + "GSDKeyD.ini", GetType().Name, MethodBase.GetCurrentMethod().Name);
            return func;
        }

        // The message file name comes from the Database/Message key and is resolved under
        // GB.G7Path, not under GPath like the ini.
        if (!GGlobal.MMessage.Init(UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path + @"\" + sMessageFile))
        {
            UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMMessage) + " " + "GSDKeyD", GetType().Name, MethodBase.GetCurrentMethod().Name);
            return func;
        }

        GGlobal.InitOK = true;
        func = true;
        return func;
    }
}
