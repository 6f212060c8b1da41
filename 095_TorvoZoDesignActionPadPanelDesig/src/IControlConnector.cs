/*
 * Declares a single hook that links an implementer to a Windows Forms control.
 */
using System.Windows.Forms;

namespace TorvoZo.Design.ActionPadPanelDesigner
{
    public interface IControlConnector
    {
        void ConnectTo(Control control);
    }
}
