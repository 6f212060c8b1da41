/*
 * Contract for an opened camera: frame size, preview start and state, single-frame bitmap capture,
 * disposal.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Torvozo.WebCam
{
    public interface IWebCam: IDisposable
    {
        IWebCamDevice WebCamDevice { get; }

        Size FrameSize { get; set; }
        
        bool IsPreviewing { get; }

        void StartPreview();

        Bitmap CaptureBitmap();
    }
}
