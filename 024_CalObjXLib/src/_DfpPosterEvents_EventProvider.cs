using System;
using System.Runtime.InteropServices;
using System.Collections;
using System.Threading;
using System.Runtime.InteropServices.ComTypes;
namespace CalObjXLib
{

    /// <summary>
    /// Implementations of _DfpPosterEvents event pattern
    /// </summary>
    internal sealed class _DfpPosterEvents_EventProvider : 
_DfpPosterEvents_Event, IDisposable
    {

        #region Private members

        /// <summary>
        /// IConnectionPoint container object
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;

        /// <summary>
        /// Array of event sink helpers (each helper represents one event handler)
        /// </summary>
        private ArrayList m_aEventSinkHelpers;

        /// <summary>
        /// Connection point object
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;

        #endregion

        #region Constructor

        /// <summary>
        /// Takes the control's runtime callable wrapper. No connection point is looked up here.
        /// That waits for the first handler to be added, so an unused provider makes no further COM
        /// calls.
        /// </summary>
        public _DfpPosterEvents_EventProvider(Object RCWObject)
        {
            // The cast throws InvalidCastException for an object that does not implement
            // IConnectionPointContainer, so a wrong object fails at construction rather than at
            // the first subscription.
            m_ConnectionPointContainer = 
(IConnectionPointContainer)RCWObject;
        }

        #endregion

        #region Init()

        /// <summary>
        /// Helper function initializes IConnectionPoint and ArrayList members
        /// </summary>
        private void Init()
        {
        // Locals
        IConnectionPoint ConnectionPoint = null;
        // Runs under the caller's lock whenever m_ConnectionPoint is null: before the first
        // subscription, and again after the last one has been removed. Each run also replaces the
        // sink helper list with an empty one. Guid(byte[]) reads the first eight bytes
        // little-endian, so this array is not in the byte order of the identifier's text form;
        // edit it only as bytes.
        Guid rGuid;

            // Find _DfpPosterEvents connection point
            rGuid = new Guid(new byte[] 
{
	
0xCC,0xB8,0xBF,0x4D,0xF9,0x9E,0xD0,0x11,0x8B,0xC4,0x00,0xAA,0x00,0xB4,0x2B,0x7C
});
            // If the control exposes no such connection point, the failing HRESULT is raised as an
            // exception before any field is assigned. m_ConnectionPoint then stays null and the
            // next add tries again.
            m_ConnectionPointContainer.FindConnectionPoint(ref rGuid, out 
ConnectionPoint);
            // Assigned only after a successful lookup. Together with the new list below, this
            // leaves the provider with one connection point and no sinks.
            m_ConnectionPoint = (IConnectionPoint)ConnectionPoint;

            // Create the sink helper array
            m_aEventSinkHelpers = new ArrayList();

        }

        #endregion

        #region _DfpPosterEvents_Event Members

        /// <summary>
        /// Implementation of Change event
        /// </summary>
        public event _DfpPosterEvents_ChangeEventHandler Change
        {

            // Implementation of Change add
            add
            {
            // Locals
            _DfpPosterEvents_SinkHelper SinkHelper = null;
            // Every add creates its own sink helper and its own COM connection, so a handler added
            // twice is advised twice and needs two removes.
            Int32 nConnectionCookie = 0;

                // One lock on this provider guards all nine events, because they share
                // m_ConnectionPoint and m_aEventSinkHelpers. Enter sits before try so that finally
                // only exits a lock that was actually taken.
                Monitor.Enter(this);

                // If Init or Advise throws, the helper is never stored, the list is unchanged and
                // the lock is still released.
                try
                {

                    // If connection point not set up
                    if(m_ConnectionPoint == null)
                    {

                        // Set it up
                        this.Init();

                    }

                    // Instantiate sink helper
                    SinkHelper = new _DfpPosterEvents_SinkHelper();

                    // Register sink helper
                    m_ConnectionPoint.Advise(SinkHelper, out 
nConnectionCookie);

                    // Wire-up sink helper
                    SinkHelper.m_dwCookie = nConnectionCookie;
                    // The cookie is kept with the helper because remove passes it to Unadvise.
                    // Only the Change field is set, so this helper serves just this one handler.
                    SinkHelper.m_ChangeDelegate = value;

                    // Store sink helper
                    m_aEventSinkHelpers.Add(SinkHelper);

                }
                finally 
                {
                    Monitor.Exit(this);
                }

            }

            // Implementation of Change remove
            remove
            {
            // Locals
            Int32 nCount;
            // Only the first helper whose Change delegate equals value is removed. Helpers for
            // other events share the list but are skipped, since their Change field is null.
            Int32 nCounter;
            _DfpPosterEvents_SinkHelper SinkHelper;

                // Same lock as every add accessor, so a remove cannot interleave with Init or
                // Advise on another thread.
                Monitor.Enter(this);

                // Removing a handler that was never added, or removing once the list has been
                // cleared, changes nothing and raises no error.
                try
                {

                    // If event sink helper array defined
                    if(m_aEventSinkHelpers != null)
                    {

                        // Count sink helpers
                        nCount = m_aEventSinkHelpers.Count;

                        // Iterate over sink helpers
                        for(nCounter = 0; nCounter < nCount; nCounter++)
                        {

                            // Extract sink helper
                            SinkHelper = 
(_DfpPosterEvents_SinkHelper)m_aEventSinkHelpers[nCounter];

                            // If delegates match
                            if(SinkHelper.m_ChangeDelegate != null && 
SinkHelper.m_ChangeDelegate.Equals(value))
                            {

                                // Remove sink helper from list
                                m_aEventSinkHelpers.RemoveAt(nCounter);

                                // Unadvise sink helper
                                
m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);

                                // If connection count is zero
                                if(nCount <= 1)
                                {

                                    // Cleanup connection
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    // nCount was read before RemoveAt and counts helpers of all
                                    // events, so nCount <= 1 means the list is now empty. With one
                                    // Change and one Click helper, removing Change keeps the
                                    // connection point, and removing Click afterwards releases it.
                                    // Nulling both fields makes the next add of any event run Init
                                    // again.
                                    m_ConnectionPoint = null;

                                    // Cleanup sink helper array
                                    m_aEventSinkHelpers = null;

                                }

                                // Quit loop
                                break;

                            }

                        }

                    }

                }
                finally 
                {
                    Monitor.Exit(this);
                }

            }

        }    // Change

        /// <summary>
        /// Implementation of Click event
        /// </summary>
        public event _DfpPosterEvents_ClickEventHandler Click
        {

            // Implementation of Click add
            add
            {
            // Locals
            _DfpPosterEvents_SinkHelper SinkHelper = null;
            Int32 nConnectionCookie = 0;

                Monitor.Enter(this);

                try
                {

                    // If connection point not set up
                    if(m_ConnectionPoint == null)
                    {

                        // Set it up
                        this.Init();

                    }

                    // Instantiate sink helper
                    SinkHelper = new _DfpPosterEvents_SinkHelper();

                    // Register sink helper
                    m_ConnectionPoint.Advise(SinkHelper, out 
nConnectionCookie);

                    // Wire-up sink helper
                    SinkHelper.m_dwCookie = nConnectionCookie;
                    // As with Change, the cookie stored beside m_ClickDelegate is the one the
                    // Click remove accessor hands to Unadvise.
                    SinkHelper.m_ClickDelegate = value;

                    // Store sink helper
                    m_aEventSinkHelpers.Add(SinkHelper);

                }
                finally 
                {
                    Monitor.Exit(this);
                }

            }

            // Implementation of Click remove
            remove
            {
            // Locals
            Int32 nCount;
            Int32 nCounter;
            _DfpPosterEvents_SinkHelper SinkHelper;

                // Matches on m_ClickDelegate only, so removing a Click handler never detaches a
                // handler of another event, even one holding an equal delegate.
                Monitor.Enter(this);

                try
                {

                    // If event sink helper array defined
                    if(m_aEventSinkHelpers != null)
                    {

                        // Count sink helpers
                        nCount = m_aEventSinkHelpers.Count;

                        // Iterate over sink helpers
                        for(nCounter = 0; nCounter < nCount; nCounter++)
                        {

                            // Extract sink helper
                            SinkHelper = 
(_DfpPosterEvents_SinkHelper)m_aEventSinkHelpers[nCounter];

                            // If delegates match
                            if(SinkHelper.m_ClickDelegate != null && 
SinkHelper.m_ClickDelegate.Equals(value))
                            {

                                // Remove sink helper from list
                                m_aEventSinkHelpers.RemoveAt(nCounter);

                                // Unadvise sink helper
                                
m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);

                                // If connection count is zero
                                if(nCount <= 1)
                                {

                                    // Cleanup connection
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    // Reached only when this was the provider's last helper of any
                                    // event, not merely the last Click handler.
                                    m_ConnectionPoint = null;

                                    // Cleanup sink helper array
                                    m_aEventSinkHelpers = null;

                                }

                                // Quit loop
                                break;

                            }

                        }

                    }

                }
                finally 
                {
                    Monitor.Exit(this);
                }

            }

        }    // Click

        /// <summary>
        /// Implementation of DblClick event
        /// </summary>
        public event _DfpPosterEvents_DblClickEventHandler DblClick
        {

            // Implementation of DblClick add
            add
            {
            // Locals
            _DfpPosterEvents_SinkHelper SinkHelper = null;
            Int32 nConnectionCookie = 0;

                Monitor.Enter(this);

                try
                {

                    // If connection point not set up
                    if(m_ConnectionPoint == null)
                    {

                        // Set it up
                        this.Init();

                    }

                    // Instantiate sink helper
                    SinkHelper = new _DfpPosterEvents_SinkHelper();

                    // Register sink helper
                    m_ConnectionPoint.Advise(SinkHelper, out 
nConnectionCookie);

                    // Wire-up sink helper
                    SinkHelper.m_dwCookie = nConnectionCookie;
                    // Each DblClick handler gets its own connection, so three handlers mean three
                    // cookies on the same connection point.
                    SinkHelper.m_DblClickDelegate = value;

                    // Store sink helper
                    m_aEventSinkHelpers.Add(SinkHelper);

                }
                finally 
                {
                    Monitor.Exit(this);
                }

            }

            // Implementation of DblClick remove
            remove
            {
            // Locals
            Int32 nCount;
            Int32 nCounter;
            _DfpPosterEvents_SinkHelper SinkHelper;

                Monitor.Enter(this);

                try
                {

                    // If event sink helper array defined
                    if(m_aEventSinkHelpers != null)
                    {

                        // Count sink helpers
                        nCount = m_aEventSinkHelpers.Count;

                        // Iterate over sink helpers
                        for(nCounter = 0; nCounter < nCount; nCounter++)
                        {

                            // Extract sink helper
                            SinkHelper = 
(_DfpPosterEvents_SinkHelper)m_aEventSinkHelpers[nCounter];

                            // If delegates match
                            if(SinkHelper.m_DblClickDelegate != null && 
SinkHelper.m_DblClickDelegate.Equals(value))
                            {

                                // Remove sink helper from list
                                m_aEventSinkHelpers.RemoveAt(nCounter);

                                // Unadvise sink helper
                                
m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);

                                // If connection count is zero
                                if(nCount <= 1)
                                {

                                    // Cleanup connection
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    // Releasing here drops the connection point for every event.
                                    // That holds only because the list was already down to this
                                    // one helper.
                                    m_ConnectionPoint = null;

                                    // Cleanup sink helper array
                                    m_aEventSinkHelpers = null;

                                }

                                // Quit loop
                                break;

                            }

                        }

                    }

                }
                finally 
                {
                    Monitor.Exit(this);
                }

            }

        }    // DblClick

        /// <summary>
        /// Implementation of KeyDown event
        /// </summary>
        public event _DfpPosterEvents_KeyDownEventHandler KeyDown
        {

            // Implementation of KeyDown add
            add
            {
            // Locals
            _DfpPosterEvents_SinkHelper SinkHelper = null;
            Int32 nConnectionCookie = 0;

                Monitor.Enter(this);

                try
                {

                    // If connection point not set up
                    if(m_ConnectionPoint == null)
                    {

                        // Set it up
                        this.Init();

                    }

                    // Instantiate sink helper
                    SinkHelper = new _DfpPosterEvents_SinkHelper();

                    // Register sink helper
                    m_ConnectionPoint.Advise(SinkHelper, out 
nConnectionCookie);

                    // Wire-up sink helper
                    SinkHelper.m_dwCookie = nConnectionCookie;
                    // A KeyDown handler added after the last removal triggers Init again, which
                    // looks up the connection point anew.
                    SinkHelper.m_KeyDownDelegate = value;

                    // Store sink helper
                    m_aEventSinkHelpers.Add(SinkHelper);

                }
                finally 
                {
                    Monitor.Exit(this);
                }

            }

            // Implementation of KeyDown remove
            remove
            {
            // Locals
            Int32 nCount;
            Int32 nCounter;
            _DfpPosterEvents_SinkHelper SinkHelper;

                // The first matching KeyDown helper ends the search, so a duplicate subscription
                // stays advised until a second remove.
                Monitor.Enter(this);

                try
                {

                    // If event sink helper array defined
                    if(m_aEventSinkHelpers != null)
                    {

                        // Count sink helpers
                        nCount = m_aEventSinkHelpers.Count;

                        // Iterate over sink helpers
                        for(nCounter = 0; nCounter < nCount; nCounter++)
                        {

                            // Extract sink helper
                            SinkHelper = 
(_DfpPosterEvents_SinkHelper)m_aEventSinkHelpers[nCounter];

                            // If delegates match
                            if(SinkHelper.m_KeyDownDelegate != null && 
SinkHelper.m_KeyDownDelegate.Equals(value))
                            {

                                // Remove sink helper from list
                                m_aEventSinkHelpers.RemoveAt(nCounter);

                                // Unadvise sink helper
                                
m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);

                                // If connection count is zero
                                if(nCount <= 1)
                                {

                                    // Cleanup connection
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;

                                    // Cleanup sink helper array
                                    m_aEventSinkHelpers = null;

                                }

                                // Quit loop
                                break;

                            }

                        }

                    }

                }
                finally 
                {
                    Monitor.Exit(this);
                }

            }

        }    // KeyDown

        /// <summary>
        /// Implementation of KeyPress event
        /// </summary>
        public event _DfpPosterEvents_KeyPressEventHandler KeyPress
        {

            // Implementation of KeyPress add
            add
            {
            // Locals
            _DfpPosterEvents_SinkHelper SinkHelper = null;
            Int32 nConnectionCookie = 0;

                Monitor.Enter(this);

                try
                {

                    // If connection point not set up
                    if(m_ConnectionPoint == null)
                    {

                        // Set it up
                        this.Init();

                    }

                    // Instantiate sink helper
                    SinkHelper = new _DfpPosterEvents_SinkHelper();

                    // Register sink helper
                    m_ConnectionPoint.Advise(SinkHelper, out 
nConnectionCookie);

                    // Wire-up sink helper
                    SinkHelper.m_dwCookie = nConnectionCookie;
                    // Set after Advise and under the same lock that remove takes, so remove never
                    // sees this helper without its delegate.
                    SinkHelper.m_KeyPressDelegate = value;

                    // Store sink helper
                    m_aEventSinkHelpers.Add(SinkHelper);

                }
                finally 
                {
                    Monitor.Exit(this);
                }

            }

            // Implementation of KeyPress remove
            remove
            {
            // Locals
            Int32 nCount;
            Int32 nCounter;
            _DfpPosterEvents_SinkHelper SinkHelper;

                Monitor.Enter(this);

                try
                {

                    // If event sink helper array defined
                    if(m_aEventSinkHelpers != null)
                    {

                        // Count sink helpers
                        nCount = m_aEventSinkHelpers.Count;

                        // Iterate over sink helpers
                        for(nCounter = 0; nCounter < nCount; nCounter++)
                        {

                            // Extract sink helper
                            SinkHelper = 
(_DfpPosterEvents_SinkHelper)m_aEventSinkHelpers[nCounter];

                            // If delegates match
                            if(SinkHelper.m_KeyPressDelegate != null && 
SinkHelper.m_KeyPressDelegate.Equals(value))
                            {

                                // Remove sink helper from list
                                m_aEventSinkHelpers.RemoveAt(nCounter);

                                // Unadvise sink helper
                                
m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);

                                // If connection count is zero
                                if(nCount <= 1)
                                {

                                    // Cleanup connection
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    // As with the other events, the release depends on the total
                                    // helper count, not on the number of KeyPress handlers.
                                    m_ConnectionPoint = null;

                                    // Cleanup sink helper array
                                    m_aEventSinkHelpers = null;

                                }

                                // Quit loop
                                break;

                            }

                        }

                    }

                }
                finally 
                {
                    Monitor.Exit(this);
                }

            }

        }    // KeyPress

        /// <summary>
        /// Implementation of KeyUp event
        /// </summary>
        public event _DfpPosterEvents_KeyUpEventHandler KeyUp
        {

            // Implementation of KeyUp add
            add
            {
            // Locals
            _DfpPosterEvents_SinkHelper SinkHelper = null;
            Int32 nConnectionCookie = 0;

                Monitor.Enter(this);

                try
                {

                    // If connection point not set up
                    if(m_ConnectionPoint == null)
                    {

                        // Set it up
                        this.Init();

                    }

                    // Instantiate sink helper
                    SinkHelper = new _DfpPosterEvents_SinkHelper();

                    // Register sink helper
                    m_ConnectionPoint.Advise(SinkHelper, out 
nConnectionCookie);

                    // Wire-up sink helper
                    SinkHelper.m_dwCookie = nConnectionCookie;
                    // The KeyUp delegate and its cookie travel together in one helper. Finding the
                    // helper by its delegate is the only way to get the cookie back.
                    SinkHelper.m_KeyUpDelegate = value;

                    // Store sink helper
                    m_aEventSinkHelpers.Add(SinkHelper);

                }
                finally 
                {
                    Monitor.Exit(this);
                }

            }

            // Implementation of KeyUp remove
            remove
            {
            // Locals
            Int32 nCount;
            Int32 nCounter;
            _DfpPosterEvents_SinkHelper SinkHelper;

                // Removing a KeyUp handler that is not subscribed leaves the list and the
                // connection point untouched.
                Monitor.Enter(this);

                try
                {

                    // If event sink helper array defined
                    if(m_aEventSinkHelpers != null)
                    {

                        // Count sink helpers
                        nCount = m_aEventSinkHelpers.Count;

                        // Iterate over sink helpers
                        for(nCounter = 0; nCounter < nCount; nCounter++)
                        {

                            // Extract sink helper
                            SinkHelper = 
(_DfpPosterEvents_SinkHelper)m_aEventSinkHelpers[nCounter];

                            // If delegates match
                            if(SinkHelper.m_KeyUpDelegate != null && 
SinkHelper.m_KeyUpDelegate.Equals(value))
                            {

                                // Remove sink helper from list
                                m_aEventSinkHelpers.RemoveAt(nCounter);

                                // Unadvise sink helper
                                
m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);

                                // If connection count is zero
                                if(nCount <= 1)
                                {

                                    // Cleanup connection
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;

                                    // Cleanup sink helper array
                                    m_aEventSinkHelpers = null;

                                }

                                // Quit loop
                                break;

                            }

                        }

                    }

                }
                finally 
                {
                    Monitor.Exit(this);
                }

            }

        }    // KeyUp

        /// <summary>
        /// Implementation of MouseDown event
        /// </summary>
        public event _DfpPosterEvents_MouseDownEventHandler MouseDown
        {

            // Implementation of MouseDown add
            add
            {
            // Locals
            _DfpPosterEvents_SinkHelper SinkHelper = null;
            Int32 nConnectionCookie = 0;

                Monitor.Enter(this);

                try
                {

                    // If connection point not set up
                    if(m_ConnectionPoint == null)
                    {

                        // Set it up
                        this.Init();

                    }

                    // Instantiate sink helper
                    SinkHelper = new _DfpPosterEvents_SinkHelper();

                    // Register sink helper
                    m_ConnectionPoint.Advise(SinkHelper, out 
nConnectionCookie);

                    // Wire-up sink helper
                    SinkHelper.m_dwCookie = nConnectionCookie;
                    // One helper per MouseDown handler, so the list grows by one on every add,
                    // whichever event it is for.
                    SinkHelper.m_MouseDownDelegate = value;

                    // Store sink helper
                    m_aEventSinkHelpers.Add(SinkHelper);

                }
                finally 
                {
                    Monitor.Exit(this);
                }

            }

            // Implementation of MouseDown remove
            remove
            {
            // Locals
            Int32 nCount;
            Int32 nCounter;
            _DfpPosterEvents_SinkHelper SinkHelper;

                Monitor.Enter(this);

                try
                {

                    // If event sink helper array defined
                    if(m_aEventSinkHelpers != null)
                    {

                        // Count sink helpers
                        nCount = m_aEventSinkHelpers.Count;

                        // Iterate over sink helpers
                        for(nCounter = 0; nCounter < nCount; nCounter++)
                        {

                            // Extract sink helper
                            SinkHelper = 
(_DfpPosterEvents_SinkHelper)m_aEventSinkHelpers[nCounter];

                            // If delegates match
                            if(SinkHelper.m_MouseDownDelegate != null && 
SinkHelper.m_MouseDownDelegate.Equals(value))
                            {

                                // Remove sink helper from list
                                m_aEventSinkHelpers.RemoveAt(nCounter);

                                // Unadvise sink helper
                                
m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);

                                // If connection count is zero
                                if(nCount <= 1)
                                {

                                    // Cleanup connection
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    // After this, m_aEventSinkHelpers is null, which every remove
                                    // treats as nothing subscribed until the next add calls Init.
                                    m_ConnectionPoint = null;

                                    // Cleanup sink helper array
                                    m_aEventSinkHelpers = null;

                                }

                                // Quit loop
                                break;

                            }

                        }

                    }

                }
                finally 
                {
                    Monitor.Exit(this);
                }

            }

        }    // MouseDown

        /// <summary>
        /// Implementation of MouseMove event
        /// </summary>
        public event _DfpPosterEvents_MouseMoveEventHandler MouseMove
        {

            // Implementation of MouseMove add
            add
            {
            // Locals
            _DfpPosterEvents_SinkHelper SinkHelper = null;
            Int32 nConnectionCookie = 0;

                Monitor.Enter(this);

                try
                {

                    // If connection point not set up
                    if(m_ConnectionPoint == null)
                    {

                        // Set it up
                        this.Init();

                    }

                    // Instantiate sink helper
                    SinkHelper = new _DfpPosterEvents_SinkHelper();

                    // Register sink helper
                    m_ConnectionPoint.Advise(SinkHelper, out 
nConnectionCookie);

                    // Wire-up sink helper
                    SinkHelper.m_dwCookie = nConnectionCookie;
                    // MouseMove handlers follow the same rule as the other events: one helper and
                    // one cookie each.
                    SinkHelper.m_MouseMoveDelegate = value;

                    // Store sink helper
                    m_aEventSinkHelpers.Add(SinkHelper);

                }
                finally 
                {
                    Monitor.Exit(this);
                }

            }

            // Implementation of MouseMove remove
            remove
            {
            // Locals
            Int32 nCount;
            Int32 nCounter;
            _DfpPosterEvents_SinkHelper SinkHelper;

                Monitor.Enter(this);

                try
                {

                    // If event sink helper array defined
                    if(m_aEventSinkHelpers != null)
                    {

                        // Count sink helpers
                        nCount = m_aEventSinkHelpers.Count;

                        // Iterate over sink helpers
                        for(nCounter = 0; nCounter < nCount; nCounter++)
                        {

                            // Extract sink helper
                            SinkHelper = 
(_DfpPosterEvents_SinkHelper)m_aEventSinkHelpers[nCounter];

                            // If delegates match
                            if(SinkHelper.m_MouseMoveDelegate != null && 
SinkHelper.m_MouseMoveDelegate.Equals(value))
                            {

                                // Remove sink helper from list
                                m_aEventSinkHelpers.RemoveAt(nCounter);

                                // Unadvise sink helper
                                
m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);

                                // If connection count is zero
                                if(nCount <= 1)
                                {

                                    // Cleanup connection
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    // This was the last helper of any event. The connection point
                                    // is released and both fields reset, so the state matches a
                                    // freshly constructed provider.
                                    m_ConnectionPoint = null;

                                    // Cleanup sink helper array
                                    m_aEventSinkHelpers = null;

                                }

                                // Quit loop
                                break;

                            }

                        }

                    }

                }
                finally 
                {
                    Monitor.Exit(this);
                }

            }

        }    // MouseMove

        /// <summary>
        /// Implementation of MouseUp event
        /// </summary>
        public event _DfpPosterEvents_MouseUpEventHandler MouseUp
        {

            // Implementation of MouseUp add
            add
            {
            // Locals
            _DfpPosterEvents_SinkHelper SinkHelper = null;
            Int32 nConnectionCookie = 0;

                Monitor.Enter(this);

                try
                {

                    // If connection point not set up
                    if(m_ConnectionPoint == null)
                    {

                        // Set it up
                        this.Init();

                    }

                    // Instantiate sink helper
                    SinkHelper = new _DfpPosterEvents_SinkHelper();

                    // Register sink helper
                    m_ConnectionPoint.Advise(SinkHelper, out 
nConnectionCookie);

                    // Wire-up sink helper
                    SinkHelper.m_dwCookie = nConnectionCookie;
                    // Stored under the lock only after a successful Advise, so the list holds only
                    // helpers that carry a cookie.
                    SinkHelper.m_MouseUpDelegate = value;

                    // Store sink helper
                    m_aEventSinkHelpers.Add(SinkHelper);

                }
                finally 
                {
                    Monitor.Exit(this);
                }

            }

            // Implementation of MouseUp remove
            remove
            {
            // Locals
            Int32 nCount;
            Int32 nCounter;
            _DfpPosterEvents_SinkHelper SinkHelper;

                Monitor.Enter(this);

                try
                {

                    // If event sink helper array defined
                    if(m_aEventSinkHelpers != null)
                    {

                        // Count sink helpers
                        nCount = m_aEventSinkHelpers.Count;

                        // Iterate over sink helpers
                        for(nCounter = 0; nCounter < nCount; nCounter++)
                        {

                            // Extract sink helper
                            SinkHelper = 
(_DfpPosterEvents_SinkHelper)m_aEventSinkHelpers[nCounter];

                            // If delegates match
                            if(SinkHelper.m_MouseUpDelegate != null && 
SinkHelper.m_MouseUpDelegate.Equals(value))
                            {

                                // Remove sink helper from list
                                m_aEventSinkHelpers.RemoveAt(nCounter);

                                // Unadvise sink helper
                                
m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);

                                // If connection count is zero
                                if(nCount <= 1)
                                {

                                    // Cleanup connection
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    // Same last-helper rule as the other events. A MouseUp remove
                                    // closes the connection shared by all events once no other
                                    // helper remains.
                                    m_ConnectionPoint = null;

                                    // Cleanup sink helper array
                                    m_aEventSinkHelpers = null;

                                }

                                // Quit loop
                                break;

                            }

                        }

                    }

                }
                finally 
                {
                    Monitor.Exit(this);
                }

            }

        }    // MouseUp

        #endregion

        #region IDisposable Members

        /// <summary>
        /// Unadvises every helper still in the list, releases m_ConnectionPoint and then
        /// suppresses finalization.
        /// </summary>
        public void Dispose()
        {
        Monitor.Enter(this);
        try
        {
            if(m_ConnectionPoint != null)
            {
                if(m_aEventSinkHelpers != null)
                {
                    foreach(_DfpPosterEvents_SinkHelper SinkHelper in m_aEventSinkHelpers)
                    {
                        m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);
                    }
                    m_aEventSinkHelpers = null;
                }
                Marshal.ReleaseComObject(m_ConnectionPoint);
                m_ConnectionPoint = null;
            }
        }
        finally
        {
            Monitor.Exit(this);
        }
        System.GC.SuppressFinalize(this);
        }

        #endregion
    }

}
