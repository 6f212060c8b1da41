/*
 * Stores designer grid options per page name in a Hashtable of PageStruct values. A page that has
 * never been seen is created on its first get or set with defaults: an 8x8 grid, ShowGrid off and
 * SnapToGrid off. Because the entries are boxed structs, every change reads the current values and
 * stores a new struct that differs only in the changed field. Value names outside the five
 * supported constants are ignored on set and return null on get.
 */
using System.ComponentModel.Design;
using System.Collections;
using System.Drawing;


namespace TorvoZo.Design.ActionPadPanelDesigner
{
    internal class DesignerOptionService : IDesignerOptionService
    {
        /// <summary>
        /// These strings are the valueName keys that the switch statements match exactly, including
        /// the dotted forms for single grid dimensions.
        /// </summary>
        private const string GridSize = "GridSize";
        private const string GridSizeWidth = "GridSize.Width";
        private const string GridSizeHeight = "GridSize.Height";
        private const string ShowGrid = "ShowGrid";
        private const string SnapToGrid = "SnapToGrid";

        #region Constructors...
        internal DesignerOptionService() { }
        #endregion //Constructors...

        /// <summary>
        /// This is a value type, so a copy taken out of the Hashtable cannot be changed in place;
        /// updates must store a new instance.
        /// </summary>
        private struct PageStruct
        {
            public Size GridSize;
            public bool ShowGrid;
            public bool SnapToGrid;
            public PageStruct(Size pGridSize, bool pShowGrid, bool pSnapToGrid)
            {
                GridSize = pGridSize;
                ShowGrid = pShowGrid;
                SnapToGrid = pSnapToGrid;
            }

        }
        Hashtable pageTable = new Hashtable();

        #region IDesignerOptionService Members...

        public void SetOptionValue(string pageName, string valueName, object value)
        {
            // A null pageName makes Hashtable throw ArgumentNullException here.
            if (!pageTable.Contains(pageName))
            {
                pageTable.Add(pageName, new PageStruct(new Size(8, 8), false, false));
            }
            switch (valueName)
            {
                case GridSize:
                    // A value of the wrong type is ignored silently, even though the page entry
                    // has already been created.
                    if (value is Size)
                        pageTable[pageName] = new PageStruct((Size)value, ((PageStruct)pageTable[pageName]).ShowGrid, ((PageStruct)pageTable[pageName]).SnapToGrid);
                    break;
                // Only the width is replaced and the height is kept; for example, setting
                // GridSize.Width to 16 on a default page gives a 16x8 grid.
                case GridSizeWidth:
                    if (value is int)
                        pageTable[pageName] = new PageStruct(new Size((int)value, ((PageStruct)pageTable[pageName]).GridSize.Height), ((PageStruct)pageTable[pageName]).ShowGrid, ((PageStruct)pageTable[pageName]).SnapToGrid);
                    break;
                case GridSizeHeight:
                    // This mirrors the width case; for example, setting GridSize.Height to 4 on a
                    // default page gives an 8x4 grid.
                    if (value is int)
                        pageTable[pageName] = new PageStruct(new Size(((PageStruct)pageTable[pageName]).GridSize.Width, (int)value), ((PageStruct)pageTable[pageName]).ShowGrid, ((PageStruct)pageTable[pageName]).SnapToGrid);
                    break;
                case ShowGrid:
                    if (value is bool)
                        pageTable[pageName] = new PageStruct(((PageStruct)pageTable[pageName]).GridSize, (bool)value, ((PageStruct)pageTable[pageName]).SnapToGrid);
                    break;
                case SnapToGrid:
                    if (value is bool)
                        pageTable[pageName] = new PageStruct(((PageStruct)pageTable[pageName]).GridSize, ((PageStruct)pageTable[pageName]).ShowGrid, (bool)value);
                    break;
                // An unknown value name still leaves a default page entry behind.
                default:
                    break;
            }
        }

        public object GetOptionValue(string pageName, string valueName)
        {
            // Reading an option also creates the default page entry as a side effect.
            if (!pageTable.Contains(pageName))
            {
                pageTable.Add(pageName, new PageStruct(new Size(8, 8), false, false));
            }
            switch (valueName)
            {
                case GridSize:
                    // The Size is returned boxed, so a caller changing it does not affect the
                    // stored options.
                    return ((PageStruct)pageTable[pageName]).GridSize;
                case GridSizeWidth:
                    return ((PageStruct)pageTable[pageName]).GridSize.Width;
                case GridSizeHeight:
                    return ((PageStruct)pageTable[pageName]).GridSize.Height;
                case ShowGrid:
                    return ((PageStruct)pageTable[pageName]).ShowGrid;
                case SnapToGrid:
                    return ((PageStruct)pageTable[pageName]).SnapToGrid;
                default:
                    // Callers cannot tell an unknown name from a stored null, though no stored
                    // value here is ever null.
                    return null;
            }
        }
        #endregion //IDesignerOptionService Members...

    }
}
