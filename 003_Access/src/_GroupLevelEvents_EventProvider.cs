/*
 * Lets .NET code subscribe ordinary delegates to the Retreat, Print and Format events of the COM
 * object passed to the constructor. The object is held as a connection point container, and the
 * connection point itself is fetched lazily by Init on the first add. Each add wraps its delegate
 * in a new sink helper, advises it on the connection point and keeps it in one list shared by all
 * three events. Each remove unadvises the first helper holding an equal delegate. When the last
 * helper goes, the connection point is released, so the next add starts over. All accessors lock
 * on the instance.
 */
using System.Runtime.InteropServices;

namespace Access
{

    internal sealed partial class _GroupLevelEvents_EventProvider : System.IDisposable, Access._GroupLevelEvents_Event
    {

        /// <summary>
        /// Set once by the constructor. Init asks it for the connection point whenever the provider
        /// goes from no subscribers to one.
        /// </summary>
        private UCOMIConnectionPointContainer m_ConnectionPointContainer;

        /// <summary>
        /// Holds one sink helper per successful add, across all three events; each helper carries
        /// one delegate and the cookie from its Advise call. Null until the first add and again
        /// after the last remove.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;

        /// <summary>
        /// Null means not initialized, and the add accessors test this field, not the list, to
        /// decide whether to call Init. It is released through Marshal.ReleaseComObject and cleared
        /// when the last helper is removed.
        /// </summary>
        private UCOMIConnectionPoint m_ConnectionPoint;

        private void Init()
        {
            UCOMIConnectionPoint tempConnectionPoint = null;
            // Interface id of the event interface to look up; FindConnectionPoint takes it by ref.
            System.Guid tempriid = new System.Guid(new byte[] {
                        84,
                        67,
                        158,
                        188,
                        55,
                        240,
                        205,
                        17,
                        135,
                        1,
                        0,
                        170,
                        0,
                        63,
                        15,
                        7});
            m_ConnectionPointContainer.FindConnectionPoint(ref tempriid, out tempConnectionPoint);
            m_ConnectionPoint = tempConnectionPoint;
            // A fresh list is safe to create here because Init runs only when the connection point
            // is null, which is also the only time the list is null.
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        public event _GroupLevelEvents_RetreatEventHandler Retreat
        {
            add
            {
                // Every accessor locks on this same instance, so adds and removes on all three
                // events are serialized against each other over the shared list and connection
                // point.
                System.Threading.Monitor.Enter(this);
                try
                {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    Access._GroupLevelEvents_SinkHelper tempSinkHelper = new Access._GroupLevelEvents_SinkHelper();
                    int tempCookie = 0;
                    // Advise registers the helper with the COM source and returns a cookie. If
                    // Advise throws, the finally still releases the lock and nothing is added to
                    // the list.
                    this.m_ConnectionPoint.Advise(tempSinkHelper, out tempCookie);
                    // The stored cookie is what lets remove call Unadvise for exactly this helper
                    // later.
                    tempSinkHelper.m_dwCookie = tempCookie;
                    tempSinkHelper.m_RetreatDelegate = value;
                    this.m_aEventSinkHelpers.Add(tempSinkHelper);
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    // Before the first add and after the last remove there is no list, and
                    // removing then does nothing.
                    if ((this.m_aEventSinkHelpers == null))
                    {
                        return;
                    }
                    // The highest index is computed once, which is enough because the loop breaks
                    // right after its single RemoveAt. Example: three helpers give 2, so i runs 0,
                    // 1, 2; a match at 1 removes and unadvises only that helper.
                    int eventSinkCount = (this.m_aEventSinkHelpers.Count - 1);
                    int i = 0;
                    if ((i <= eventSinkCount))
                    {
                        do
                        {
                            Access._GroupLevelEvents_SinkHelper tempSinkHelper = ((Access._GroupLevelEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                            // Helpers added for Print or Format have a null Retreat delegate and
                            // are skipped. Delegate.Equals compares target and method, so a
                            // handler added twice has two helpers, and each remove drops only the
                            // first match.
                            if (((tempSinkHelper.m_RetreatDelegate != null) && tempSinkHelper.m_RetreatDelegate.Equals(value)))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(i);
                                this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                                // Zero here means the list held only this helper before RemoveAt.
                                // With nothing left subscribed to any event, the connection point
                                // is released and both fields are reset, so the next add on any
                                // event calls Init again.
                                if ((eventSinkCount == 0))
                                {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            i = (i + 1);
                        }
                        while ((i <= eventSinkCount));
                    }
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Uses the same pattern as Retreat, but sets and matches only each helper's Print
        /// delegate.
        /// </summary>
        public event _GroupLevelEvents_PrintEventHandler Print
        {
            add
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    Access._GroupLevelEvents_SinkHelper tempSinkHelper = new Access._GroupLevelEvents_SinkHelper();
                    int tempCookie = 0;
                    this.m_ConnectionPoint.Advise(tempSinkHelper, out tempCookie);
                    tempSinkHelper.m_dwCookie = tempCookie;
                    tempSinkHelper.m_PrintDelegate = value;
                    this.m_aEventSinkHelpers.Add(tempSinkHelper);
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    if ((this.m_aEventSinkHelpers == null))
                    {
                        return;
                    }
                    int eventSinkCount = (this.m_aEventSinkHelpers.Count - 1);
                    int i = 0;
                    if ((i <= eventSinkCount))
                    {
                        do
                        {
                            Access._GroupLevelEvents_SinkHelper tempSinkHelper = ((Access._GroupLevelEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                            // Only helpers created by Print adds have this delegate set, so
                            // helpers for the other events never match here.
                            if (((tempSinkHelper.m_PrintDelegate != null) && tempSinkHelper.m_PrintDelegate.Equals(value)))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(i);
                                this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                                if ((eventSinkCount == 0))
                                {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            i = (i + 1);
                        }
                        while ((i <= eventSinkCount));
                    }
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Uses the same pattern again for Format, with its own delegate slot on each helper.
        /// </summary>
        public event _GroupLevelEvents_FormatEventHandler Format
        {
            add
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    Access._GroupLevelEvents_SinkHelper tempSinkHelper = new Access._GroupLevelEvents_SinkHelper();
                    int tempCookie = 0;
                    this.m_ConnectionPoint.Advise(tempSinkHelper, out tempCookie);
                    tempSinkHelper.m_dwCookie = tempCookie;
                    tempSinkHelper.m_FormatDelegate = value;
                    this.m_aEventSinkHelpers.Add(tempSinkHelper);
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    if ((this.m_aEventSinkHelpers == null))
                    {
                        return;
                    }
                    int eventSinkCount = (this.m_aEventSinkHelpers.Count - 1);
                    int i = 0;
                    if ((i <= eventSinkCount))
                    {
                        do
                        {
                            Access._GroupLevelEvents_SinkHelper tempSinkHelper = ((Access._GroupLevelEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                            if (((tempSinkHelper.m_FormatDelegate != null) && tempSinkHelper.m_FormatDelegate.Equals(value)))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(i);
                                this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                                // The release happens when the last helper of any kind goes, not
                                // just the last Format helper.
                                if ((eventSinkCount == 0))
                                {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            i = (i + 1);
                        }
                        while ((i <= eventSinkCount));
                    }
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// The cast throws InvalidCastException if the object lacks the container interface. No
        /// connection point is looked up until the first add.
        /// </summary>
        public _GroupLevelEvents_EventProvider(object table)
        {
            this.m_ConnectionPointContainer = ((UCOMIConnectionPointContainer)(table));
        }

        /// <summary>
        /// Calls Release, then GC.SuppressFinalize, so the runtime won't run a finalizer for this
        /// object afterwards.
        /// </summary>
        public void Dispose()
        {
            Release();
            System.GC.SuppressFinalize(this);
        }
    }
}
