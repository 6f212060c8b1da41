/*
 * Declares a contract that produces an ordinary designer or a root designer for a given component.
 */
using System.ComponentModel;
using System.ComponentModel.Design;

namespace TorvoZo.Design.ActionPadPanelDesigner
{
    public interface IDesignerCreationService
    {
        IDesigner CreateDesigner(IComponent component);
        IRootDesigner CreateRootDesigner(IComponent component);
    }
}
