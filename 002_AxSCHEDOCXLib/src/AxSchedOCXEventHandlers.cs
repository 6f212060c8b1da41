namespace AxSCHEDOCXLib
{
    /// <summary>
    /// Represents the method that handles the KeyDown event.
    /// </summary>
    public delegate void _DSchedOCXEvents_KeyDownEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_KeyDownEvent e);

    /// <summary>
    /// Represents the method that handles the KeyPress event.
    /// </summary>
    public delegate void _DSchedOCXEvents_KeyPressEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_KeyPressEvent e);

    /// <summary>
    /// Represents the method that handles the KeyUp event.
    /// </summary>
    public delegate void _DSchedOCXEvents_KeyUpEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_KeyUpEvent e);

    /// <summary>
    /// Represents the method that handles the LegendDoubleClick event.
    /// </summary>
    public delegate void _DSchedOCXEvents_LegendDoubleClickEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_LegendDoubleClickEvent e);

    /// <summary>
    /// Represents the method that handles the LegendSingleClick event.
    /// </summary>
    public delegate void _DSchedOCXEvents_LegendSingleClickEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_LegendSingleClickEvent e);

    /// <summary>
    /// Represents the method that handles the LegendSizeChanged event.
    /// </summary>
    public delegate void _DSchedOCXEvents_LegendSizeChangedEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_LegendSizeChangedEvent e);

    /// <summary>
    /// Represents the method that handles the MouseDown event.
    /// </summary>
    public delegate void _DSchedOCXEvents_MouseDownEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_MouseDownEvent e);

    /// <summary>
    /// Represents the method that handles the MouseMove event.
    /// </summary>
    public delegate void _DSchedOCXEvents_MouseMoveEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_MouseMoveEvent e);

    /// <summary>
    /// Represents the method that handles the MouseUp event.
    /// </summary>
    public delegate void _DSchedOCXEvents_MouseUpEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_MouseUpEvent e);

    /// <summary>
    /// Represents the method that handles the ResChanged event.
    /// </summary>
    public delegate void _DSchedOCXEvents_ResChangedEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_ResChangedEvent e);

    /// <summary>
    /// Represents the method that handles the ResColResized event.
    /// </summary>
    public delegate void _DSchedOCXEvents_ResColResizedEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_ResColResizedEvent e);

    /// <summary>
    /// Represents the method that handles the ResHdrDoubleClick event.
    /// </summary>
    public delegate void _DSchedOCXEvents_ResHdrDoubleClickEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_ResHdrDoubleClickEvent e);

    /// <summary>
    /// Represents the method that handles the ResHdrRightDoubleClick event.
    /// </summary>
    public delegate void _DSchedOCXEvents_ResHdrRightDoubleClickEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_ResHdrRightDoubleClickEvent e);

    /// <summary>
    /// Represents the method that handles the ResHdrRightSingleClick event.
    /// </summary>
    public delegate void _DSchedOCXEvents_ResHdrRightSingleClickEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_ResHdrRightSingleClickEvent e);

    /// <summary>
    /// Represents the method that handles the ResHdrSingleClick event.
    /// </summary>
    public delegate void _DSchedOCXEvents_ResHdrSingleClickEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_ResHdrSingleClickEvent e);

    /// <summary>
    /// Represents the method that handles the ResHeightChanged event.
    /// </summary>
    public delegate void _DSchedOCXEvents_ResHeightChangedEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_ResHeightChangedEvent e);

    /// <summary>
    /// Represents the method that handles the ResScrollPastBeg event.
    /// </summary>
    public delegate void _DSchedOCXEvents_ResScrollPastBegEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_ResScrollPastBegEvent e);

    /// <summary>
    /// Represents the method that handles the ResScrollPastEnd event.
    /// </summary>
    public delegate void _DSchedOCXEvents_ResScrollPastEndEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_ResScrollPastEndEvent e);

    /// <summary>
    /// Represents the method that handles the ResViewChanged event.
    /// </summary>
    public delegate void _DSchedOCXEvents_ResViewChangedEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_ResViewChangedEvent e);

    /// <summary>
    /// Represents the method that handles the ResWidthChanged event.
    /// </summary>
    public delegate void _DSchedOCXEvents_ResWidthChangedEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_ResWidthChangedEvent e);

    /// <summary>
    /// Represents the method that handles the SchedBackDoubleClick event.
    /// </summary>
    public delegate void _DSchedOCXEvents_SchedBackDoubleClickEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_SchedBackDoubleClickEvent e);

    /// <summary>
    /// Represents the method that handles the SchedBackRightDoubleClick event.
    /// </summary>
    public delegate void _DSchedOCXEvents_SchedBackRightDoubleClickEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_SchedBackRightDoubleClickEvent e);

    /// <summary>
    /// Represents the method that handles the SchedBackRightSingleClick event.
    /// </summary>
    public delegate void _DSchedOCXEvents_SchedBackRightSingleClickEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_SchedBackRightSingleClickEvent e);

    /// <summary>
    /// Represents the method that handles the SchedBackSingleClick event.
    /// </summary>
    public delegate void _DSchedOCXEvents_SchedBackSingleClickEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_SchedBackSingleClickEvent e);

    /// <summary>
    /// Represents the method that handles the TBBegChanged event.
    /// </summary>
    public delegate void _DSchedOCXEvents_TBBegChangedEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_TBBegChangedEvent e);

    /// <summary>
    /// Represents the method that handles the TBChangeBegin event.
    /// </summary>
    public delegate void _DSchedOCXEvents_TBChangeBeginEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_TBChangeBeginEvent e);

    /// <summary>
    /// Represents the method that handles the TBChanged event.
    /// </summary>
    public delegate void _DSchedOCXEvents_TBChangedEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_TBChangedEvent e);

    /// <summary>
    /// Represents the method that handles the TBDurChanged event.
    /// </summary>
    public delegate void _DSchedOCXEvents_TBDurChangedEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_TBDurChangedEvent e);

    /// <summary>
    /// Represents the method that handles the TBEndChanged event.
    /// </summary>
    public delegate void _DSchedOCXEvents_TBEndChangedEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_TBEndChangedEvent e);

    /// <summary>
    /// Represents the method that handles the TBPullDownEnd event.
    /// </summary>
    public delegate void _DSchedOCXEvents_TBPullDownEndEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_TBPullDownEndEvent e);

    /// <summary>
    /// Represents the method that handles the TBPullDown event.
    /// </summary>
    public delegate void _DSchedOCXEvents_TBPullDownEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_TBPullDownEvent e);

    /// <summary>
    /// Represents the method that handles the TS0DateTimeViewChanged event.
    /// </summary>
    public delegate void _DSchedOCXEvents_TS0DateTimeViewChangedEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_TS0DateTimeViewChangedEvent e);

    /// <summary>
    /// Represents the method that handles the TS0MajorDoubleClick event.
    /// </summary>
    public delegate void _DSchedOCXEvents_TS0MajorDoubleClickEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_TS0MajorDoubleClickEvent e);

    /// <summary>
    /// Represents the method that handles the TS0MajorRightDoubleClick event.
    /// </summary>
    public delegate void _DSchedOCXEvents_TS0MajorRightDoubleClickEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_TS0MajorRightDoubleClickEvent e);

    /// <summary>
    /// Represents the method that handles the TS0MajorRightSingleClick event.
    /// </summary>
    public delegate void _DSchedOCXEvents_TS0MajorRightSingleClickEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_TS0MajorRightSingleClickEvent e);

    /// <summary>
    /// Represents the method that handles the TS0MajorSingleClick event.
    /// </summary>
    public delegate void _DSchedOCXEvents_TS0MajorSingleClickEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_TS0MajorSingleClickEvent e);

    /// <summary>
    /// Represents the method that handles the TS0MinorDoubleClick event.
    /// </summary>
    public delegate void _DSchedOCXEvents_TS0MinorDoubleClickEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_TS0MinorDoubleClickEvent e);

    /// <summary>
    /// Represents the method that handles the TS0MinorRightDoubleClick event.
    /// </summary>
    public delegate void _DSchedOCXEvents_TS0MinorRightDoubleClickEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_TS0MinorRightDoubleClickEvent e);

    /// <summary>
    /// Represents the method that handles the TS0MinorRightSingleClick event.
    /// </summary>
    public delegate void _DSchedOCXEvents_TS0MinorRightSingleClickEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_TS0MinorRightSingleClickEvent e);

    /// <summary>
    /// Represents the method that handles the TS0MinorSingleClick event.
    /// </summary>
    public delegate void _DSchedOCXEvents_TS0MinorSingleClickEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_TS0MinorSingleClickEvent e);

    /// <summary>
    /// Represents the method that handles the TS0ScrollPastBeg event.
    /// </summary>
    public delegate void _DSchedOCXEvents_TS0ScrollPastBegEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_TS0ScrollPastBegEvent e);

    /// <summary>
    /// Represents the method that handles the TS0ScrollPastEnd event.
    /// </summary>
    public delegate void _DSchedOCXEvents_TS0ScrollPastEndEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_TS0ScrollPastEndEvent e);

    /// <summary>
    /// Represents the method that handles the TS0SizeChanged event.
    /// </summary>
    public delegate void _DSchedOCXEvents_TS0SizeChangedEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_TS0SizeChangedEvent e);

    /// <summary>
    /// Represents the method that handles the TS1DateTimeViewChanged event.
    /// </summary>
    public delegate void _DSchedOCXEvents_TS1DateTimeViewChangedEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_TS1DateTimeViewChangedEvent e);

    /// <summary>
    /// Represents the method that handles the TS1MajorDoubleClick event.
    /// </summary>
    public delegate void _DSchedOCXEvents_TS1MajorDoubleClickEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_TS1MajorDoubleClickEvent e);

    /// <summary>
    /// Represents the method that handles the TS1MajorRightDoubleClick event.
    /// </summary>
    public delegate void _DSchedOCXEvents_TS1MajorRightDoubleClickEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_TS1MajorRightDoubleClickEvent e);

    /// <summary>
    /// Represents the method that handles the TS1MajorRightSingleClick event.
    /// </summary>
    public delegate void _DSchedOCXEvents_TS1MajorRightSingleClickEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_TS1MajorRightSingleClickEvent e);

    /// <summary>
    /// Represents the method that handles the TS1MajorSingleClick event.
    /// </summary>
    public delegate void _DSchedOCXEvents_TS1MajorSingleClickEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_TS1MajorSingleClickEvent e);

    /// <summary>
    /// Represents the method that handles the TS1MinorDoubleClick event.
    /// </summary>
    public delegate void _DSchedOCXEvents_TS1MinorDoubleClickEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_TS1MinorDoubleClickEvent e);

    /// <summary>
    /// Represents the method that handles the TS1MinorRightDoubleClick event.
    /// </summary>
    public delegate void _DSchedOCXEvents_TS1MinorRightDoubleClickEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_TS1MinorRightDoubleClickEvent e);

    /// <summary>
    /// Represents the method that handles the TS1MinorRightSingleClick event.
    /// </summary>
    public delegate void _DSchedOCXEvents_TS1MinorRightSingleClickEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_TS1MinorRightSingleClickEvent e);

    /// <summary>
    /// Represents the method that handles the TS1MinorSingleClick event.
    /// </summary>
    public delegate void _DSchedOCXEvents_TS1MinorSingleClickEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_TS1MinorSingleClickEvent e);

    /// <summary>
    /// Represents the method that handles the TS1ScrollPastBeg event.
    /// </summary>
    public delegate void _DSchedOCXEvents_TS1ScrollPastBegEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_TS1ScrollPastBegEvent e);

    /// <summary>
    /// Represents the method that handles the TS1ScrollPastEnd event.
    /// </summary>
    public delegate void _DSchedOCXEvents_TS1ScrollPastEndEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_TS1ScrollPastEndEvent e);

    /// <summary>
    /// Represents the method that handles the TS1SizeChanged event.
    /// </summary>
    public delegate void _DSchedOCXEvents_TS1SizeChangedEventHandler(object sender,AxSCHEDOCXLib._DSchedOCXEvents_TS1SizeChangedEvent e);
}
