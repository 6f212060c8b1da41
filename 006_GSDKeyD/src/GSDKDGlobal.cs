namespace GSDKeyD;

public class GSDKDGlobal
{
    public GGSDKeyD GSDKD
    {
        get
        {
            GGSDKeyD func = GGlobal.GSDKDI;
            return func;
        }
    }

    /// <summary>
    /// Creates the shared GGSDKeyD only once and resets InitOK along with it.
    /// </summary>
    private void Class_Initialize_Renamed()
    {
        if (GGlobal.GSDKDI == null)
        {
            GGlobal.GSDKDI = new GGSDKeyD();
            GGlobal.InitOK = false;
        }
    }

    public GSDKDGlobal()
    {
        // Genutzt, um Code in Form Initialize auszuführen, da das ja leider mit .NET nicht mehr geht.
        Class_Initialize_Renamed();
    }
}
