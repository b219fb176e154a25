/*
 * Connects COM connection-point events to .NET delegates for one event source. The constructor
 * stores the source as an IConnectionPointContainer, and the first add_ call runs Init to find a
 * single connection point and create the list of sink helpers. Each add_ method advises a new
 * _ICRViewerEvents_SinkHelper that carries one delegate, and records the cookie Advise returns.
 * Each remove_ method unadvises the first helper whose matching delegate field equals the delegate
 * passed in. When the last helper is removed, or when Dispose runs, the connection point is
 * released and both fields go back to null, so a later add_ starts over through Init. Every public
 * method except the constructor locks the monitor on this instance, so subscription changes made
 * from different threads are serialized.
 */
namespace CrystalActiveXReportViewerLib13
{
    using System;
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Threading;
    using System.Runtime.InteropServices.ComTypes;

    /// <summary>
    /// All event kinds share one connection point. Subscriptions of different kinds sit side by
    /// side in one helper list, and the only thing that tells them apart is which delegate field
    /// the provider set on each helper.
    /// </summary>
    internal sealed class _ICRViewerEvents_EventProvider : _ICRViewerEvents_Event, IDisposable
    {
        /// <summary>
        /// Set once by the constructor and read only by Init. It stays set for the provider's whole
        /// lifetime, even after the connection point has been released, so reconnecting is always
        /// possible.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds one entry per successful add_ call, in subscription order, with all event kinds
        /// mixed together. It is null until Init runs, and it becomes null again after the last
        /// remove_ or after Dispose. The remove_ methods treat null as "nothing to remove".
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null means not connected. The add_ methods test this field, not the list, to decide
        /// whether Init must run. This field and m_aEventSinkHelpers are set and cleared together
        /// while the lock is held.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Runs only from an add_ method, under the lock, when m_ConnectionPoint is null. It asks
        /// the stored container for the connection point of the event interface identified by the
        /// fixed identifier below, then starts an empty helper list.
        /// </summary>
        private void Init()
        {
            IConnectionPoint ppCP = null;
            // The byte array is passed as it stands to the Guid(byte[]) constructor, which
            // requires exactly 16 bytes.
            Guid iID = new Guid(new byte[]
            {
                0xf5, 0xac, 0x89, 0xc8,
                0x3b, 0xf4, 0xe0, 0x40,
                0x83, 0x4d, 0xee, 0xf2,
                0x6b, 0x6c, 0x41, 0x9c
            });

            // The ComTypes signature returns void, so a failing HRESULT surfaces as an exception.
            // In that case neither field is assigned, and the next add_ call simply tries Init
            // again.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref iID, out ppCP);
            this.m_ConnectionPoint = ppCP;
            // The list is created only after the lookup succeeds, so in this class a non-null list
            // always comes with a non-null connection point.
            this.m_aEventSinkHelpers = new ArrayList();
        }

        /// <summary>
        /// Subscribes one delegate. Under the lock it connects on first use, advises a new helper
        /// so the source gets a separate sink for this subscription, and keeps the cookie that
        /// remove_CloseButtonClicked or Dispose later passes to Unadvise. Adding the same delegate
        /// twice creates two helpers with two cookies.
        /// </summary>
        public void add_CloseButtonClicked(_ICRViewerEvents_CloseButtonClickedEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                // Monitor.Enter(object, ref bool) sets lockTaken only once the lock is actually held.
                // The finally block therefore never calls Exit on a lock this thread does not own,
                // even if Enter is interrupted.
                Monitor.Enter(this, ref lockTaken);
                // This is true on the very first subscription of any kind, and again after the
                // last remove_ or Dispose released the connection point.
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }

                // Each call creates its own helper and never shares it, so every subscription has
                // its own cookie and can be unadvised by itself.
                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                // Advise hands the helper to the source as an event sink and writes a cookie that
                // identifies this one advise. If Advise throws, the helper is never listed, and
                // the finally block still releases the monitor.
                this.m_ConnectionPoint.Advise(item, out cookie);
                // The cookie is kept on the helper because Unadvise accepts nothing else. Removal
                // finds the cookie again through the listed helper.
                item.m_dwCookie = cookie;
                // Only this delegate field is set. That is how remove_CloseButtonClicked tells
                // this helper apart from helpers for other events in the same list.
                item.m_CloseButtonClickedDelegate = NewDelegate;
                // The helper is appended last, after Advise succeeded, so the list holds only
                // helpers that were actually advised.
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Scans all helpers in list order for the first one whose m_CloseButtonClickedDelegate
        /// equals RemoveDelegate, then removes and unadvises only that one. A delegate that was
        /// added twice therefore needs two calls. If RemoveDelegate is null, or was never added,
        /// nothing matches and the call returns without changing state.
        /// </summary>
        public void remove_CloseButtonClicked(_ICRViewerEvents_CloseButtonClickedEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                // The list is null when nothing was ever subscribed or after the connection was
                // torn down, and then there is nothing to unadvise.
                if (this.m_aEventSinkHelpers != null)
                {
                    // count is the total number of helpers of every event kind. It is read once,
                    // before the scan, and below it decides whether this removal empties the list.
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    // Skips the do-while when the list is empty, because with count 0 the first
                    // pass would index past the end.
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            // Helpers subscribed through other add_ methods never have this field
                            // set, so the null test skips them before Equals is called.
                            // Delegate.Equals compares target and method, so a separately built
                            // delegate for the same method on the same object also matches.
                            if ((item.m_CloseButtonClickedDelegate != null) && item.m_CloseButtonClickedDelegate.Equals(RemoveDelegate))
                            {
                                // The entry leaves the list before Unadvise is called. The loop
                                // breaks right after this block, so the shifted indexes are never
                                // read.
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                // Tells the source to stop calling this helper, using the cookie
                                // that add_CloseButtonClicked stored on it.
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                // Example: the list holds a Close helper and a Zoom helper, so
                                // count is 2. Removing the Close helper leaves one entry, and the
                                // connection stays. If count was 1, the list is now empty and the
                                // lines below tear the connection down.
                                if (count > 1)
                                {
                                    break;
                                }
                                // Releases the runtime callable wrapper of the connection point.
                                // m_ConnectionPointContainer is kept, so a later add_ call can
                                // find the connection point again through Init.
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                // Both fields are cleared together, so the next add_ sees
                                // m_ConnectionPoint as null and runs Init, which also creates a
                                // fresh list.
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Follows the same sequence as add_CloseButtonClicked but stores NewDelegate in
        /// m_FirstPageButtonClickedDelegate. Init runs only when m_ConnectionPoint is null, so a
        /// provider that already has subscribers for other events reuses the existing connection
        /// point and just advises one more helper.
        /// </summary>
        public void add_FirstPageButtonClicked(_ICRViewerEvents_FirstPageButtonClickedEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }

                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                // Each helper gets its own cookie from Advise. The cookie's value is chosen by the
                // connection point, and this class treats it only as an opaque key for the later
                // Unadvise.
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_FirstPageButtonClickedDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Removes the first helper whose m_FirstPageButtonClickedDelegate is non-null and equal to
        /// RemoveDelegate. Example: the list is [Close, FirstPage, FirstPage] and both FirstPage
        /// helpers hold the same delegate. count is 3, index 1 matches and is removed and
        /// unadvised, and because 3 &gt; 1 the loop stops, leaving [Close, FirstPage].
        /// </summary>
        public void remove_FirstPageButtonClicked(_ICRViewerEvents_FirstPageButtonClickedEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((item.m_FirstPageButtonClickedDelegate != null) && item.m_FirstPageButtonClickedDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                // count is the size before RemoveAt, so count > 1 means at least
                                // one helper of some event kind is still listed and the shared
                                // connection point is still needed.
                                if (count > 1)
                                {
                                    break;
                                }
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Subscribes to LastPageButtonClicked. The whole body runs under the monitor on this, the
        /// same lock that every remove_ method and Dispose take. A concurrent removal therefore
        /// cannot release the connection point between the null check and Advise.
        /// </summary>
        public void add_LastPageButtonClicked(_ICRViewerEvents_LastPageButtonClickedEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                // If another thread's remove_ call has just emptied the list, m_ConnectionPoint is
                // null again at this point, and Init reconnects.
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }

                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_LastPageButtonClickedDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Unsubscribes from LastPageButtonClicked. Subscriptions to other events on this provider
        /// are left alone, unless this helper is the only entry left. In that case the shared
        /// connection point is released as well.
        /// </summary>
        public void remove_LastPageButtonClicked(_ICRViewerEvents_LastPageButtonClickedEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((item.m_LastPageButtonClickedDelegate != null) && item.m_LastPageButtonClickedDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                if (count > 1)
                                {
                                    break;
                                }
                                // Reached only when count was 1, meaning the helper just removed
                                // was the last one of any kind.
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Subscribes to PrevPageButtonClicked by advising a dedicated helper. Under
        /// connection-point rules, the source calls each advised sink separately, so N
        /// subscriptions mean N sinks on one connection point.
        /// </summary>
        public void add_PrevPageButtonClicked(_ICRViewerEvents_PrevPageButtonClickedEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }

                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                // m_ConnectionPoint is non-null here. Either it already was, or Init has just set
                // it; if Init threw, this line is never reached.
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_PrevPageButtonClickedDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Unsubscribes from PrevPageButtonClicked. The do-while runs up to the snapshot count and
        /// stops at the first match. If nothing matches, index reaches count and both fields are
        /// left untouched.
        /// </summary>
        public void remove_PrevPageButtonClicked(_ICRViewerEvents_PrevPageButtonClickedEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            // The null test comes first, so Equals is never called on a field that
                            // the provider did not set for this helper.
                            if ((item.m_PrevPageButtonClickedDelegate != null) && item.m_PrevPageButtonClickedDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                if (count > 1)
                                {
                                    break;
                                }
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Subscribes to NextPageButtonClicked. The cookie local starts at 0 only to give it a
        /// value. Advise overwrites it, and the value stored on the helper is always the one Advise
        /// wrote.
        /// </summary>
        public void add_NextPageButtonClicked(_ICRViewerEvents_NextPageButtonClickedEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }
                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_NextPageButtonClickedDelegate = NewDelegate;
                // List order is subscription order. The remove_ methods scan in this order, and
                // Dispose unadvises in this order.
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Unsubscribes from NextPageButtonClicked. Teardown example: a single NextPage helper is
        /// listed, so count is 1. The match is removed and unadvised, count &gt; 1 is false, and
        /// the connection point is released with both fields set to null.
        /// </summary>
        public void remove_NextPageButtonClicked(_ICRViewerEvents_NextPageButtonClickedEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((item.m_NextPageButtonClickedDelegate != null) && item.m_NextPageButtonClickedDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                if (count > 1)
                                {
                                    break;
                                }
                                // After this release, the wrapper must not be called again, which
                                // is why the field is cleared on the next line instead of left
                                // pointing at it.
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Subscribes to GoToPageNClicked. The helper is appended to the list only after its cookie
        /// and delegate are set, and the lock is held throughout. So remove_GoToPageNClicked and
        /// Dispose on another thread only ever see the helper fully filled in.
        /// </summary>
        public void add_GoToPageNClicked(_ICRViewerEvents_GoToPageNClickedEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }
                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                // Advise is a call into the connection point made while this provider's monitor is
                // held. Other add_, remove_ and Dispose calls on the same provider wait until it
                // returns.
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_GoToPageNClickedDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Unsubscribes from GoToPageNClicked. Matching looks only at m_GoToPageNClickedDelegate,
        /// so a delegate that was subscribed to a different event of this provider is not removed
        /// here.
        /// </summary>
        public void remove_GoToPageNClicked(_ICRViewerEvents_GoToPageNClickedEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            // A helper whose GoToPageN field is null belongs to some other event,
                            // and the scan moves past it to index + 1.
                            if ((item.m_GoToPageNClickedDelegate != null) && item.m_GoToPageNClickedDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                if (count > 1)
                                {
                                    break;
                                }
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Subscribes to StopButtonClicked. An exception from Init or Advise propagates to the
        /// caller after the monitor is released, and in that case nothing is added to the list.
        /// </summary>
        public void add_StopButtonClicked(_ICRViewerEvents_StopButtonClickedEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }

                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                // If Init ran in this same call and Advise then throws, the connection point and
                // the empty list stay in place. The next add_ reuses them without calling Init
                // again.
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_StopButtonClickedDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Unsubscribes from StopButtonClicked. Calling it after Dispose does nothing, because
        /// Dispose set the list to null and the method returns at the null check.
        /// </summary>
        public void remove_StopButtonClicked(_ICRViewerEvents_StopButtonClickedEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((item.m_StopButtonClickedDelegate != null) && item.m_StopButtonClickedDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                // The cookie passed here is the one that add_StopButtonClicked
                                // received from Advise for this exact helper, so no other
                                // subscription is affected.
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                if (count > 1)
                                {
                                    break;
                                }
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Subscribes to RefreshButtonClicked. This is allowed even after Dispose, which left
        /// m_ConnectionPoint null: Init reconnects through the container kept since construction.
        /// </summary>
        public void add_RefreshButtonClicked(_ICRViewerEvents_RefreshButtonClickedEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }

                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_RefreshButtonClickedDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Unsubscribes from RefreshButtonClicked. A delegate equal to RemoveDelegate but
        /// registered through add_PrintButtonClicked is not matched, because only
        /// m_RefreshButtonClickedDelegate is compared.
        /// </summary>
        public void remove_RefreshButtonClicked(_ICRViewerEvents_RefreshButtonClickedEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((item.m_RefreshButtonClickedDelegate != null) && item.m_RefreshButtonClickedDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                // Unadvise runs while the monitor is held and after the entry has
                                // left the list. An exception from it propagates once the finally
                                // block releases the lock.
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                if (count > 1)
                                {
                                    break;
                                }
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Subscribes to PrintButtonClicked with its own advised helper. Three subscriptions, to
        /// any mix of events, produce three list entries and three cookies, and each needs its own
        /// Unadvise on removal.
        /// </summary>
        public void add_PrintButtonClicked(_ICRViewerEvents_PrintButtonClickedEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }

                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_PrintButtonClickedDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Unsubscribes from PrintButtonClicked. Example: the list is [Print d1, Print d2] and
        /// RemoveDelegate equals d2. Index 0 fails Equals, so index becomes 1, which is still below
        /// count 2. Index 1 matches and is removed and unadvised, and because 2 &gt; 1 the
        /// connection stays for d1.
        /// </summary>
        public void remove_PrintButtonClicked(_ICRViewerEvents_PrintButtonClickedEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((item.m_PrintButtonClickedDelegate != null) && item.m_PrintButtonClickedDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                // This count test is made after the match is handled. It still
                                // uses the size from before RemoveAt, which is why the test is > 1
                                // rather than > 0.
                                if (count > 1)
                                {
                                    break;
                                }
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Subscribes to GroupTreeButtonClicked. The connection point is looked up once and shared
        /// by all events. Only the helper, its cookie and its one delegate field are specific to
        /// this subscription.
        /// </summary>
        public void add_GroupTreeButtonClicked(_ICRViewerEvents_GroupTreeButtonClickedEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }

                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_GroupTreeButtonClickedDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Unsubscribes from GroupTreeButtonClicked. Whether to tear down depends on the list size
        /// across all events, not on how many GroupTree helpers exist. With one GroupTree helper
        /// and one Zoom helper, removing the GroupTree helper keeps the connection.
        /// </summary>
        public void remove_GroupTreeButtonClicked(_ICRViewerEvents_GroupTreeButtonClickedEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((item.m_GroupTreeButtonClickedDelegate != null) && item.m_GroupTreeButtonClickedDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                if (count > 1)
                                {
                                    break;
                                }
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Subscribes to ZoomLevelChanged. If FindConnectionPoint fails inside Init, the exception
        /// leaves this method before any helper is created or advised.
        /// </summary>
        public void add_ZoomLevelChanged(_ICRViewerEvents_ZoomLevelChangedEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }

                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_ZoomLevelChangedDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Unsubscribes from ZoomLevelChanged. The list can exist yet be empty, for example after
        /// Init succeeded but the first Advise threw. Then count is 0, the guard skips the loop,
        /// and the connection point is kept.
        /// </summary>
        public void remove_ZoomLevelChanged(_ICRViewerEvents_ZoomLevelChangedEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((item.m_ZoomLevelChangedDelegate != null) && item.m_ZoomLevelChangedDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                if (count > 1)
                                {
                                    break;
                                }
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Subscribes to SearchButtonClicked. No token is returned, so the caller unsubscribes by
        /// passing an equal delegate to remove_SearchButtonClicked.
        /// </summary>
        public void add_SearchButtonClicked(_ICRViewerEvents_SearchButtonClickedEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }

                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_SearchButtonClickedDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Unsubscribes from SearchButtonClicked. The search is linear over every listed helper, so
        /// its cost grows with the total number of subscriptions on the provider, not just Search
        /// ones.
        /// </summary>
        public void remove_SearchButtonClicked(_ICRViewerEvents_SearchButtonClickedEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((item.m_SearchButtonClickedDelegate != null) && item.m_SearchButtonClickedDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                if (count > 1)
                                {
                                    break;
                                }
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Subscribes to DrillOnGroup. The order of steps is Init, new helper, Advise, cookie and
        /// delegate, then the list entry. Appending before Advise would list a helper that has no
        /// valid cookie for remove_ or Dispose to use.
        /// </summary>
        public void add_DrillOnGroup(_ICRViewerEvents_DrillOnGroupEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }

                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_DrillOnGroupDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Unsubscribes from DrillOnGroup. RemoveAt and Unadvise undo the Add and Advise in
        /// add_DrillOnGroup, so each list entry stays paired with one advise on the connection
        /// point.
        /// </summary>
        public void remove_DrillOnGroup(_ICRViewerEvents_DrillOnGroupEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((item.m_DrillOnGroupDelegate != null) && item.m_DrillOnGroupDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                if (count > 1)
                                {
                                    break;
                                }
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Subscribes to ShowGroup. The helper is stored in a non-generic ArrayList as object. The
        /// remove_ methods and Dispose cast each entry back, which works because the add_ methods
        /// put only helpers into the list.
        /// </summary>
        public void add_ShowGroup(_ICRViewerEvents_ShowGroupEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }

                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_ShowGroupDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Unsubscribes from ShowGroup using the same first-match scan as the other remove_
        /// methods. The cast on each entry holds because nothing but _ICRViewerEvents_SinkHelper
        /// instances are ever added.
        /// </summary>
        public void remove_ShowGroup(_ICRViewerEvents_ShowGroupEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((item.m_ShowGroupDelegate) != null && item.m_ShowGroupDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                if (count > 1)
                                {
                                    break;
                                }
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Subscribes to SelectionFormulaButtonClicked. A null NewDelegate still gets an advised
        /// helper and a cookie. Because the remove_ methods skip helpers whose field is null, only
        /// Dispose unadvises such a helper.
        /// </summary>
        public void add_SelectionFormulaButtonClicked(_ICRViewerEvents_SelectionFormulaButtonClickedEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }

                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_SelectionFormulaButtonClickedDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Unsubscribes from SelectionFormulaButtonClicked. Example: the list is
        /// [SelectionFormulaButtonClicked d, Zoom z] and RemoveDelegate equals d. Index 0 matches,
        /// the helper is removed and unadvised, 2 &gt; 1 ends the loop, and the Zoom subscription
        /// keeps the connection point alive.
        /// </summary>
        public void remove_SelectionFormulaButtonClicked(_ICRViewerEvents_SelectionFormulaButtonClickedEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((item.m_SelectionFormulaButtonClickedDelegate != null) && item.m_SelectionFormulaButtonClickedDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                if (count > 1)
                                {
                                    break;
                                }
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Subscribes to SelectionFormulaBuilt. Like every add_ method here, it sets exactly one
        /// delegate field, on a helper it has just created, before listing that helper.
        /// </summary>
        public void add_SelectionFormulaBuilt(_ICRViewerEvents_SelectionFormulaBuiltEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }
                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_SelectionFormulaBuiltDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Unsubscribes from SelectionFormulaBuilt. Example with a match at index 2 of a
        /// five-helper list: RemoveAt(2) shifts the last two entries down, Unadvise runs with the
        /// removed helper's cookie, and 5 &gt; 1 ends the loop without ever reading the shifted
        /// entries.
        /// </summary>
        public void remove_SelectionFormulaBuilt(_ICRViewerEvents_SelectionFormulaBuiltEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((item.m_SelectionFormulaBuiltDelegate != null) && item.m_SelectionFormulaBuiltDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                if (count > 1)
                                {
                                    break;
                                }
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Subscribes to Clicked. Holding the monitor across Advise serializes this call with every
        /// other subscription change on the provider, including the teardown done by remove_
        /// methods and Dispose.
        /// </summary>
        public void add_Clicked(_ICRViewerEvents_ClickedEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }

                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_ClickedDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Unsubscribes from Clicked. A match removes one entry and then always breaks, either
        /// straight away or after the teardown, so the scan never goes on past a removal.
        /// </summary>
        public void remove_Clicked(_ICRViewerEvents_ClickedEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((item.m_ClickedDelegate != null) && item.m_ClickedDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                if (count > 1)
                                {
                                    break;
                                }
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Subscribes to DblClicked. Handlers for Clicked and DblClicked on the same object use two
        /// separate helpers, even though both are advised on the one shared connection point.
        /// </summary>
        public void add_DblClicked(_ICRViewerEvents_DblClickedEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }

                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_DblClickedDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Unsubscribes from DblClicked. Only m_DblClickedDelegate is compared, so a Clicked
        /// handler with the same target and method stays subscribed.
        /// </summary>
        public void remove_DblClicked(_ICRViewerEvents_DblClickedEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((item.m_DblClickedDelegate != null) && item.m_DblClickedDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                if (count > 1)
                                {
                                    break;
                                }
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Subscribes to DownloadStarted. On normal return, m_ConnectionPoint is non-null and the
        /// list is exactly one entry longer than before.
        /// </summary>
        public void add_DownloadStarted(_ICRViewerEvents_DownloadStartedEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }

                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_DownloadStartedDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Unsubscribes from DownloadStarted. On a match, the list ends up one entry shorter, or,
        /// if that helper was the only entry, both fields end up null.
        /// </summary>
        public void remove_DownloadStarted(_ICRViewerEvents_DownloadStartedEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((item.m_DownloadStartedDelegate != null) && item.m_DownloadStartedDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                if (count > 1)
                                {
                                    break;
                                }
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Subscribes to DownloadFinished. Subscribing to both DownloadStarted and DownloadFinished
        /// gives a two-entry list, and each entry is unadvised separately.
        /// </summary>
        public void add_DownloadFinished(_ICRViewerEvents_DownloadFinishedEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }
                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_DownloadFinishedDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Unsubscribes from DownloadFinished. Example: the list is [DownloadStarted h1,
        /// DownloadFinished h2] and RemoveDelegate equals h2. Index 0 has no DownloadFinished
        /// delegate and is skipped, index 1 matches, and count 2 keeps the connection alive for h1.
        /// </summary>
        public void remove_DownloadFinished(_ICRViewerEvents_DownloadFinishedEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if (item.m_DownloadFinishedDelegate != null && item.m_DownloadFinishedDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                if (count > 1)
                                {
                                    break;
                                }
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Subscribes to ViewChanging. The monitor is the provider object itself, so any other code
        /// that locks on this provider also contends with subscription calls.
        /// </summary>
        public void add_ViewChanging(_ICRViewerEvents_ViewChangingEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }

                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_ViewChangingDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Unsubscribes from ViewChanging. When nothing matches, the do-while exits with index
        /// equal to count, and the finally block only releases the monitor.
        /// </summary>
        public void remove_ViewChanging(_ICRViewerEvents_ViewChangingEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((item.m_ViewChangingDelegate != null) && item.m_ViewChangingDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                if (count > 1)
                                {
                                    break;
                                }
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Subscribes to ViewChanged. Handlers for ViewChanging and ViewChanged are independent
        /// entries, so subscribing to both adds two helpers and two cookies.
        /// </summary>
        public void add_ViewChanged(_ICRViewerEvents_ViewChangedEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }

                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_ViewChangedDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Unsubscribes from ViewChanged. If this removal empties the list, the next subscription
        /// of any kind calls Init, and therefore FindConnectionPoint, again.
        /// </summary>
        public void remove_ViewChanged(_ICRViewerEvents_ViewChangedEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if (item.m_ViewChangedDelegate != null && item.m_ViewChangedDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                if (count > 1)
                                {
                                    break;
                                }
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Subscribes to OnReportSourceError. If Advise fails, earlier subscriptions are left
        /// intact, because the list is appended to only on success and nothing else is changed.
        /// </summary>
        public void add_OnReportSourceError(_ICRViewerEvents_OnReportSourceErrorEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }

                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_OnReportSourceErrorDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Unsubscribes from OnReportSourceError. Delegate.Equals compares invocation lists, so if
        /// a multicast delegate was passed to add_, only an equal multicast delegate matches here.
        /// </summary>
        public void remove_OnReportSourceError(_ICRViewerEvents_OnReportSourceErrorEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((item.m_OnReportSourceErrorDelegate != null) && item.m_OnReportSourceErrorDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                if (count > 1)
                                {
                                    break;
                                }
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Subscribes to ExportButtonClicked. Nothing checks whether an equal delegate is already
        /// subscribed, so repeated calls stack up separate helpers and cookies.
        /// </summary>
        public void add_ExportButtonClicked(_ICRViewerEvents_ExportButtonClickedEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }

                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_ExportButtonClickedDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Unsubscribes from ExportButtonClicked. If the same delegate was added three times, three
        /// calls are needed. The first two leave count &gt; 1, and the third releases the
        /// connection only if nothing else is listed.
        /// </summary>
        public void remove_ExportButtonClicked(_ICRViewerEvents_ExportButtonClickedEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((item.m_ExportButtonClickedDelegate != null) && item.m_ExportButtonClickedDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                if (count > 1)
                                {
                                    break;
                                }
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Subscribes to SearchExpertButtonClicked. This is separate from add_SearchButtonClicked,
        /// which sets a different field on its own helper.
        /// </summary>
        public void add_SearchExpertButtonClicked(_ICRViewerEvents_SearchExpertButtonClickedEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }

                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_SearchExpertButtonClickedDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Unsubscribes from SearchExpertButtonClicked. A delegate registered through
        /// add_SearchButtonClicked is not found here, even if it is equal.
        /// </summary>
        public void remove_SearchExpertButtonClicked(_ICRViewerEvents_SearchExpertButtonClickedEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((item.m_SearchExpertButtonClickedDelegate != null) && item.m_SearchExpertButtonClickedDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                if (count > 1)
                                {
                                    break;
                                }
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Subscribes to DrillOnGraph. The cookie and delegate are both written before the helper
        /// is listed, so remove_ and Dispose never see a listed helper without its cookie.
        /// </summary>
        public void add_DrillOnGraph(_ICRViewerEvents_DrillOnGraphEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }

                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_DrillOnGraphDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Unsubscribes from DrillOnGraph. Only the first matching helper in list order is removed,
        /// which is the earliest surviving subscription of that delegate.
        /// </summary>
        public void remove_DrillOnGraph(_ICRViewerEvents_DrillOnGraphEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((item.m_DrillOnGraphDelegate != null) && item.m_DrillOnGraphDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                if (count > 1)
                                {
                                    break;
                                }
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Subscribes to DrillOnSubreport. Init uses the container stored by the constructor. If
        /// the constructor was given an object that does not implement IConnectionPointContainer,
        /// it already threw, so no add_ call can reach this point with a bad container.
        /// </summary>
        public void add_DrillOnSubreport(_ICRViewerEvents_DrillOnSubreportEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }

                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_DrillOnSubreportDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Unsubscribes from DrillOnSubreport. Helpers added by add_DrillOnGroup and
        /// add_DrillOnGraph are skipped, because this provider never sets
        /// m_DrillOnSubreportDelegate on them.
        /// </summary>
        public void remove_DrillOnSubreport(_ICRViewerEvents_DrillOnSubreportEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((item.m_DrillOnSubreportDelegate != null) && item.m_DrillOnSubreportDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                if (count > 1)
                                {
                                    break;
                                }
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Subscribes to HelpButtonClicked. The method returns normally only after the helper has
        /// been advised and listed, so a caller that gets no exception can later remove the
        /// subscription with the same delegate.
        /// </summary>
        public void add_HelpButtonClicked(_ICRViewerEvents_HelpButtonClickedEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }
                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_HelpButtonClickedDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Unsubscribes from HelpButtonClicked. The finally block releases the monitor in every
        /// outcome: no match, one helper removed, or the full connection teardown.
        /// </summary>
        public void remove_HelpButtonClicked(_ICRViewerEvents_HelpButtonClickedEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((item.m_HelpButtonClickedDelegate != null) && item.m_HelpButtonClickedDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                if (count > 1)
                                {
                                    break;
                                }
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Subscribes to FocusChanged. Each call costs one Advise call on the connection point plus
        /// one list entry, so handlers that are subscribed and unsubscribed often cause matching
        /// Advise and Unadvise traffic.
        /// </summary>
        public void add_FocusChanged(_ICRViewerEvents_FocusChangedEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }
                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_FocusChangedDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Unsubscribes from FocusChanged. If Unadvise throws, the entry has already been removed
        /// from the list, and the exception propagates after the monitor is released.
        /// </summary>
        public void remove_FocusChanged(_ICRViewerEvents_FocusChangedEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((item.m_FocusChangedDelegate != null) && item.m_FocusChangedDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                if (count > 1)
                                {
                                    break;
                                }
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Subscribes to OnContextMenu. The helper becomes one more sink on the shared connection
        /// point, and m_OnContextMenuDelegate is the only delegate field this method sets on it.
        /// </summary>
        public void add_OnContextMenu(_ICRViewerEvents_OnContextMenuEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }

                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_OnContextMenuDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Unsubscribes from OnContextMenu. If RemoveDelegate is null, the Equals test is false for
        /// every helper, so the list and connection point are left as they were.
        /// </summary>
        public void remove_OnContextMenu(_ICRViewerEvents_OnContextMenuEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((item.m_OnContextMenuDelegate != null) && item.m_OnContextMenuDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                if (count > 1)
                                {
                                    break;
                                }
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Subscribes to OnChangeObjectRect. When this is the first subscription on the provider,
        /// the call both connects through Init and advises, all under one hold of the lock.
        /// </summary>
        public void add_OnChangeObjectRect(_ICRViewerEvents_OnChangeObjectRectEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }

                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_OnChangeObjectRectDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Unsubscribes from OnChangeObjectRect. After a teardown here, remove_ calls for other
        /// events return at the null check until some add_ call reconnects.
        /// </summary>
        public void remove_OnChangeObjectRect(_ICRViewerEvents_OnChangeObjectRectEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((item.m_OnChangeObjectRectDelegate != null) && item.m_OnChangeObjectRectDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                if (count > 1)
                                {
                                    break;
                                }
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Subscribes to OnLaunchHyperlink with its own helper and cookie. The lock is held from
        /// the null check through the list append.
        /// </summary>
        public void add_OnLaunchHyperlink(_ICRViewerEvents_OnLaunchHyperlinkEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }

                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_OnLaunchHyperlinkDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Unsubscribes from OnLaunchHyperlink. Example: a single OnLaunchHyperlink helper is
        /// listed. count is 1, index 0 matches, the helper is removed and unadvised, and because 1
        /// &gt; 1 is false the connection point is released.
        /// </summary>
        public void remove_OnLaunchHyperlink(_ICRViewerEvents_OnLaunchHyperlinkEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if (item.m_OnLaunchHyperlinkDelegate != null && item.m_OnLaunchHyperlinkDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                if (count > 1)
                                {
                                    break;
                                }
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Subscribes to ViewClosed. This follows the same connect-if-needed, advise, record,
        /// append sequence as every other add_ method in the class.
        /// </summary>
        public void add_ViewClosed(_ICRViewerEvents_ViewClosedEventHandler NewDelegate)
        {
            int cookie;
            _ICRViewerEvents_SinkHelper item;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint == null)
                {
                    Init();
                }
                item = new _ICRViewerEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_ViewClosedDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Unsubscribes from ViewClosed. Like every remove_ method, it changes at most one list
        /// entry per call, plus the shared fields when that entry was the last one.
        /// </summary>
        public void remove_ViewClosed(_ICRViewerEvents_ViewClosedEventHandler RemoveDelegate)
        {
            int count;
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (index < count)
                    {
                        do
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((item.m_ViewClosedDelegate != null) && item.m_ViewClosedDelegate.Equals(RemoveDelegate))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                if (count > 1)
                                {
                                    break;
                                }
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Only stores the container; no COM call happens until the first add_ method runs Init.
        /// The cast throws InvalidCastException if container does not implement
        /// IConnectionPointContainer.
        /// </summary>
        public _ICRViewerEvents_EventProvider(object container)
        {
            this.m_ConnectionPointContainer = (IConnectionPointContainer)container;
        }

        /// <summary>
        /// Unadvises every helper still listed, releases m_ConnectionPoint and sets both fields to
        /// null, then suppresses finalization. A later add_ call reconnects through Init.
        /// </summary>
        public void Dispose()
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this, ref lockTaken);
                // The connection point is null when nothing was ever subscribed or when the
                // connection was already torn down. In that case Dispose only suppresses
                // finalization, so calling it twice is harmless.
                if (this.m_ConnectionPoint != null)
                {
                    try
                    {
                        // The list is non-null whenever m_ConnectionPoint is, because Init sets
                        // both and every teardown clears both together.
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; index < count; index++)
                        {
                            _ICRViewerEvents_SinkHelper item = (_ICRViewerEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            // Each listed helper, of every event kind, is unadvised with its own
                            // cookie. Entries are not removed one at a time because the whole list
                            // is dropped in the finally block.
                            this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                        }
                    }
                    finally
                    {
                        // This sits in finally, so the connection point is released and both
                        // fields are cleared even if an Unadvise call throws partway through the
                        // loop.
                        Marshal.ReleaseComObject(this.m_ConnectionPoint);
                        this.m_ConnectionPoint = null;
                        this.m_aEventSinkHelpers = null;
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }
            }
            // Runs outside the lock on every call, whether or not a connection existed.
            GC.SuppressFinalize(this);
        }
    }
}
