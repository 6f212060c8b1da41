/*
 * Declares a contract to show properties for one component or for a whole collection.
 */
using System.Collections;
using System.ComponentModel;

namespace TorvoZo.Design.ActionPadPanelDesigner
{
    public interface IPropertyEditorProviderService
    {
        void ShowProperties(ICollection components);
        void ShowProperties(IComponent component);
    }
}
