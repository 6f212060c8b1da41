namespace GBasicCS
{
    /// <summary>
    /// GBasicCS's counterpart of the GBasic library, imported by GrantAccess (Imports
    /// GBasicCS.GBasic). None of its members is called yet.
    /// </summary>
    public static class GBasic
    {
    }

    /// <summary>
    /// Helper methods imported by GUIInvoicing (Imports GBasicCS.GBasicMethods). None is called yet.
    /// </summary>
    public static class GBasicMethods
    {
    }
}

namespace GBasicCS.CData
{
    /// <summary>
    /// The namespace GDTAImport imports (using GBasicCS.CData): a namespace exists only through a
    /// type, and nothing in it is called yet.
    /// </summary>
    internal static class CDataNamespace
    {
    }
}
