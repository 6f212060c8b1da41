using System;
using System.Collections.Generic;
using DirectShowLib;

namespace Torvozo.WebCam
{
    /// <summary>A video input a capture device can take its picture from (one of its input pins).</summary>
    public class Source
    {
        public Source(string name)
        {
            Name = name;
        }

        public string Name { get; private set; }

        public override string ToString()
        {
            return Name;
        }
    }

    /// <summary>
    /// The video inputs of a capture device: its input pins (a capture card's composite or S-Video
    /// inputs; a webcam has none). CurrentSource is the one in use, the first at the start.
    /// </summary>
    public class SourceCollection : List<Source>, IDisposable
    {
        public SourceCollection()
        {
        }

        public SourceCollection(ICaptureGraphBuilder2 graphBuilder, IBaseFilter deviceFilter)
        {
            IEnumPins pins;
            if (deviceFilter.EnumPins(out pins) != 0)
                return;
            IPin[] pin = new IPin[1];
            while (pins.Next(1, pin, IntPtr.Zero) == 0)
            {
                PinInfo info;
                if (pin[0].QueryPinInfo(out info) == 0 && info.dir == PinDirection.Input)
                    Add(new Source(info.name));
            }
            CurrentSource = Count > 0 ? this[0] : null;
        }

        public Source CurrentSource { get; set; }

        public void Dispose()
        {
            Clear();
            CurrentSource = null;
        }
    }

    /// <summary>
    /// The settings pages of a capture device. They are shown by Windows' OLE property frame, which
    /// no caller opens: the collection holds none.
    /// </summary>
    public class PropertyPageCollection : List<object>, IDisposable
    {
        public PropertyPageCollection(ICaptureGraphBuilder2 graphBuilder, IBaseFilter deviceFilter, SourceCollection sources)
        {
        }

        public void Dispose()
        {
            Clear();
        }
    }
}
