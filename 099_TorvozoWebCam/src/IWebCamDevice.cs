/*
 * Identifies a camera by index and name; opens it bound to a control.
 */
using System;
using System.Windows.Forms;

namespace Torvozo.WebCam
{
    public interface IWebCamDevice
    {
        int Index { get; }

        string Name { get; }

        IWebCam CreateWebCam(Control control);
    }
}
