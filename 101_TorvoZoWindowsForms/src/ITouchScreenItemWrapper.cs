using System;
using System.Drawing;
using System.Windows.Forms;

namespace TorvoZo.Windows.Forms
{
    /// <summary>For proxing the wrapped object</summary>
    internal interface ITouchScreenItemWrapper
    {
        /// <summary>Forwarding to the inner item</summary>
        Point Location { get; }
        /// <summary>Forwarding to the inner item</summary>
        Size Size { get; }
        /// <summary>Forwarding to the inner item</summary>
        Control Parent { get; }
        /// <summary>Forwarding to the inner item</summary>
        bool Enabled { get; }
        /// <summary>Forwarding to the inner item</summary>
        bool IsDisposed { get; }

        /// <summary>This simplifies the position calculation
        /// </summary>
        Point PointToScreen( Point point ); 
        /// <summary>Forwarding to the inner item</summary>
        int Width { get; }
        /// <summary>Forwarding to the inner item</summary>
        int Height { get; }
        /// <summary>Forwarding to the inner item</summary>
        Form FindForm { get; }
        /// <summary>Forwarding to the inner item</summary>
        bool Visible { get; }
        /// <summary>Adding a MouseEnter event by delegate</summary>
        void AddMouseEnterEventHandler( System.EventHandler eventHandlerMouseEnter );
        /// <summary>Removing MouseEnter event by delegate</summary>
        void RemoveMouseEnterEventHandler( System.EventHandler eventHandlerMouseEnter );
        /// <summary>Adding a MouseLeave event by delegate</summary>
        void AddMouseLeaveEventHandler( System.EventHandler eventHandlerMouseLeave );
        /// <summary>Removing MouseLeave event by delegate</summary>
        void RemoveMouseLeaveEventHandler( System.EventHandler eventHandlerMouseLeave );
    }
}
