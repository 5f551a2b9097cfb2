/*
 * Bridges COM connection-point events to .NET delegates. Each ApplicationEvents_EventProvider
 * wraps an object cast to IConnectionPointContainer, and the first subscription calls Init, which
 * looks up one connection point by a fixed interface id and starts an empty list of sink helpers.
 * Every add_ method creates a fresh sink helper holding just that handler, advises it on the
 * connection point and keeps the returned cookie. Every remove_ method finds the first sink
 * holding an equal delegate, unadvises it by cookie, and releases the connection point once no
 * sinks remain. All subscribe and unsubscribe work is serialized by locking the provider instance,
 * and DocumentEvents_SinkHelper forwards each event call to its delegate when one is set.
 */
namespace AEX32 {
    
    internal sealed partial class ApplicationEvents_EventProvider : ApplicationEvents_Event, System.IDisposable {
        
        /// <summary>
        /// Set once by the constructor and never replaced afterwards; Init queries it each time the
        /// connection point has to be acquired or reacquired, so it must stay valid for the
        /// provider's whole life.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// One entry per active subscription across every event kind, each an
        /// ApplicationEvents_SinkHelper holding one delegate and its cookie. Init creates it, and
        /// it is set back to null together with m_ConnectionPoint when the last entry is removed,
        /// so a null list means no connection is held and the remove_ methods do nothing.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// Null until the first add_ call runs Init, and null again after the last subscription is
        /// removed and the reference released; each add_ method checks it to decide whether Init
        /// must run first.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Resolves the connection point for the event interface identified by the byte array below
        /// and starts an empty sink list. The add_ methods call it while holding the provider lock
        /// and only when m_ConnectionPoint is null. The field is assigned only after
        /// FindConnectionPoint returns, so if the lookup throws nothing is stored and the next add_
        /// call tries Init again.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pCP = null;
            // The Guid(byte[]) constructor needs exactly 16 bytes; the value must match the
            // interface id under which the container publishes these events, or the lookup fails.
            System.Guid g = new System.Guid(new byte[] { 34, 16, 0, 192, 182, 203, 209, 17, 171, 248, 68, 69, 83, 84, 0, 1 });
            this.m_ConnectionPointContainer.FindConnectionPoint(ref g, out pCP);
            this.m_ConnectionPoint = pCP;
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Subscribes one handler. Each call makes its own sink helper and its own Advise
        /// registration, even for a handler already subscribed, so adding the same delegate twice
        /// yields two sinks and two cookies that each need a matching remove_AppQuit. The sink
        /// joins the list only after Advise succeeds, so a failing Advise leaves the list
        /// unchanged.
        /// </summary>
        public void add_AppQuit(ApplicationEvents_AppQuitEventHandler handler) {
            ApplicationEvents_SinkHelper sinkHelper;
            int cookie;
            // lockTaken tells the finally block whether Monitor.Enter actually acquired the lock,
            // so Exit is called only for a lock this thread holds.
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Lazily connects on the first subscription, or on the first one after the last
                // removal released the connection point.
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                sinkHelper = new ApplicationEvents_SinkHelper();
                cookie = 0;
                // Advise registers the sink with the COM source and returns a cookie identifying
                // this registration; remove_AppQuit needs that cookie for Unadvise, which is why
                // it is stored on the sink.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_AppQuitDelegate = handler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Unsubscribes the first sink, in list order, whose AppQuit delegate equals the handler,
        /// and removes at most one sink per call. Example: list [AppQuit sink A, DocumentOpen sink
        /// B], count 2: removing A matches index 0, removes and unadvises it, and since 1 &lt; 2
        /// keeps the connection point; a later remove_DocumentOpen(B) sees count 1, so after
        /// unadvising it also releases the connection point and nulls both fields. With no match,
        /// or no connection held, nothing changes.
        /// </summary>
        public void remove_AppQuit(ApplicationEvents_AppQuitEventHandler handler) {
            try {
                System.Threading.Monitor.Enter(this);
                // Null means the connection was never made or has already been torn down.
                if ((this.m_aEventSinkHelpers != null)) {
                    // count is read before any removal and counts sinks of every event kind, so it
                    // is 1 only when the matching sink is the last subscription left.
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count)) {
                        do {
                            ApplicationEvents_SinkHelper sinkHelper = ((ApplicationEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            // Sinks created by other add_ methods have a null AppQuit delegate and
                            // fail the first test; Delegate.Equals compares target and method.
                            if (((sinkHelper.m_AppQuitDelegate != null) 
                                        && sinkHelper.m_AppQuitDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                // Unadvise stops the COM source from calling this sink, using the
                                // cookie Advise returned for it.
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                // Other subscriptions remain and share this connection point, so
                                // it must stay alive; leave without touching it.
                                if ((1 < count)) {
                                    break;
                                }
                                // Last subscription gone: drop the wrapper's reference to the
                                // connection point and clear both fields so the next add_
                                // reconnects through Init.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            // The list was not changed on this path, so advancing by one visits
                            // the next sink; every path that removes an entry breaks at once, so
                            // the pre-removal count is never used for further indexing.
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                // Runs on every path, including the early breaks and any exception from Unadvise
                // or ReleaseComObject.
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Same subscription steps as add_AppQuit for the DocumentNew event: one new sink and one
        /// Advise per call, with the handler stored in the sink's DocumentNew slot and its cookie
        /// kept for a later Unadvise.
        /// </summary>
        public void add_DocumentNew(ApplicationEvents_DocumentNewEventHandler handler) {
            ApplicationEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                sinkHelper = new ApplicationEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_DocumentNewDelegate = handler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Finds the first sink whose DocumentNew delegate equals the handler; a handler added
        /// twice needs two calls. Example: three sinks with the match at index 2: it is removed and
        /// unadvised, and because count 3 &gt; 1 the connection point stays open.
        /// </summary>
        public void remove_DocumentNew(ApplicationEvents_DocumentNewEventHandler handler) {
            try {
                System.Threading.Monitor.Enter(this);
                if ((this.m_aEventSinkHelpers != null)) {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count)) {
                        do {
                            ApplicationEvents_SinkHelper sinkHelper = ((ApplicationEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            // Only sinks made by add_DocumentNew carry a non-null DocumentNew
                            // delegate.
                            if (((sinkHelper.m_DocumentNewDelegate != null) 
                                        && sinkHelper.m_DocumentNewDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((1 < count)) {
                                    break;
                                }
                                // Reached only when this sink was the sole entry, that is when
                                // count was 1.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Subscribes a DocumentOpen handler. Init runs first when no connection is held, so
        /// m_aEventSinkHelpers is non-null by the time the sink is added.
        /// </summary>
        public void add_DocumentOpen(ApplicationEvents_DocumentOpenEventHandler handler) {
            ApplicationEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                sinkHelper = new ApplicationEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_DocumentOpenDelegate = handler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes one DocumentOpen subscription. A handler that was never added, or was already
        /// removed, makes the loop pass every sink without a match and return with the connection
        /// unchanged.
        /// </summary>
        public void remove_DocumentOpen(ApplicationEvents_DocumentOpenEventHandler handler) {
            try {
                System.Threading.Monitor.Enter(this);
                if ((this.m_aEventSinkHelpers != null)) {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count)) {
                        do {
                            ApplicationEvents_SinkHelper sinkHelper = ((ApplicationEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_DocumentOpenDelegate != null) 
                                        && sinkHelper.m_DocumentOpenDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                // count still holds the size before RemoveAt, so count 2 here
                                // means one sink is left and the connection stays.
                                if ((1 < count)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Subscribes a QueryNew handler on a sink of its own. The lock covers the check-then-Init
        /// step, so two threads subscribing at once cannot both run Init and overwrite each other's
        /// connection point and list.
        /// </summary>
        public void add_QueryNew(ApplicationEvents_QueryNewEventHandler handler) {
            ApplicationEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                sinkHelper = new ApplicationEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_QueryNewDelegate = handler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes one QueryNew subscription. It takes the same lock as the add_ methods, so a
        /// concurrent add_ cannot see the list while an entry is being removed or the fields are
        /// being cleared.
        /// </summary>
        public void remove_QueryNew(ApplicationEvents_QueryNewEventHandler handler) {
            try {
                System.Threading.Monitor.Enter(this);
                if ((this.m_aEventSinkHelpers != null)) {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count)) {
                        do {
                            ApplicationEvents_SinkHelper sinkHelper = ((ApplicationEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_QueryNewDelegate != null) 
                                        && sinkHelper.m_QueryNewDelegate.Equals(handler))) {
                                // The entry leaves the list before Unadvise is called, so if
                                // Unadvise throws the sink is already gone from the list and later
                                // remove_ calls will not find it.
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((1 < count)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Subscribes a QueryOpen handler. The sink enters the list already carrying the cookie
        /// Advise returned for it.
        /// </summary>
        public void add_QueryOpen(ApplicationEvents_QueryOpenEventHandler handler) {
            ApplicationEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                sinkHelper = new ApplicationEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_QueryOpenDelegate = handler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes one QueryOpen subscription. Example: sinks [QueryOpen X, QueryOpen X] from two
        /// add_QueryOpen(X) calls: the first remove matches index 0 and, since count 2 &gt; 1,
        /// keeps the connection; the second sees count 1 and also releases it.
        /// </summary>
        public void remove_QueryOpen(ApplicationEvents_QueryOpenEventHandler handler) {
            try {
                System.Threading.Monitor.Enter(this);
                if ((this.m_aEventSinkHelpers != null)) {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count)) {
                        do {
                            ApplicationEvents_SinkHelper sinkHelper = ((ApplicationEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_QueryOpenDelegate != null) 
                                        && sinkHelper.m_QueryOpenDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((1 < count)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Subscribes a Display handler. The lock on the provider instance is shared with every
        /// other add_ and remove_ method, so subscriptions of different event kinds are serialized
        /// too.
        /// </summary>
        public void add_Display(ApplicationEvents_DisplayEventHandler handler) {
            ApplicationEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                sinkHelper = new ApplicationEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_DisplayDelegate = handler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes the first Display subscription equal to the handler. Equality compares target
        /// and method, so a delegate recreated at the call site may not equal the one that was
        /// added, and then nothing is removed.
        /// </summary>
        public void remove_Display(ApplicationEvents_DisplayEventHandler handler) {
            try {
                System.Threading.Monitor.Enter(this);
                if ((this.m_aEventSinkHelpers != null)) {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count)) {
                        do {
                            ApplicationEvents_SinkHelper sinkHelper = ((ApplicationEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_DisplayDelegate != null) 
                                        && sinkHelper.m_DisplayDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((1 < count)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Subscribes an Export handler through its own Advise registration; n subscriptions of any
        /// kinds mean n cookies held by the COM source.
        /// </summary>
        public void add_Export(ApplicationEvents_ExportEventHandler handler) {
            ApplicationEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                sinkHelper = new ApplicationEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_ExportDelegate = handler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes one Export subscription. Entries ahead of the match stay in place, and
        /// ArrayList.RemoveAt shifts the later ones down one slot.
        /// </summary>
        public void remove_Export(ApplicationEvents_ExportEventHandler handler) {
            try {
                System.Threading.Monitor.Enter(this);
                if ((this.m_aEventSinkHelpers != null)) {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count)) {
                        do {
                            ApplicationEvents_SinkHelper sinkHelper = ((ApplicationEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_ExportDelegate != null) 
                                        && sinkHelper.m_ExportDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((1 < count)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Subscribes a Print handler. An exception from Init or Advise propagates to the caller
        /// after the finally block releases the lock.
        /// </summary>
        public void add_Print(ApplicationEvents_PrintEventHandler handler) {
            ApplicationEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                sinkHelper = new ApplicationEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_PrintDelegate = handler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes one Print subscription. Example: list [Print P, Export E, Print P2] and
        /// remove_Print(P2): index 0 fails because P differs from P2, index 1 has no Print
        /// delegate, index 2 matches, and count 3 keeps the connection.
        /// </summary>
        public void remove_Print(ApplicationEvents_PrintEventHandler handler) {
            try {
                System.Threading.Monitor.Enter(this);
                if ((this.m_aEventSinkHelpers != null)) {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count)) {
                        do {
                            ApplicationEvents_SinkHelper sinkHelper = ((ApplicationEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_PrintDelegate != null) 
                                        && sinkHelper.m_PrintDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((1 < count)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Subscribes an Index handler. The new sink goes to the end of the list, so among equal
        /// handlers removal takes the oldest first.
        /// </summary>
        public void add_Index(ApplicationEvents_IndexEventHandler handler) {
            ApplicationEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                sinkHelper = new ApplicationEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_IndexDelegate = handler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes the oldest sink whose Index delegate equals the handler, and tears the
        /// connection down only when that sink was the only subscription of any kind.
        /// </summary>
        public void remove_Index(ApplicationEvents_IndexEventHandler handler) {
            try {
                System.Threading.Monitor.Enter(this);
                if ((this.m_aEventSinkHelpers != null)) {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count)) {
                        do {
                            ApplicationEvents_SinkHelper sinkHelper = ((ApplicationEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_IndexDelegate != null) 
                                        && sinkHelper.m_IndexDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((1 < count)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Subscribes a Page handler on a fresh sink advised on the shared connection point.
        /// </summary>
        public void add_Page(ApplicationEvents_PageEventHandler handler) {
            ApplicationEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                sinkHelper = new ApplicationEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_PageDelegate = handler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes one Page subscription. A call made after the last subscription was removed finds
        /// m_aEventSinkHelpers null and returns at once.
        /// </summary>
        public void remove_Page(ApplicationEvents_PageEventHandler handler) {
            try {
                System.Threading.Monitor.Enter(this);
                if ((this.m_aEventSinkHelpers != null)) {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count)) {
                        do {
                            ApplicationEvents_SinkHelper sinkHelper = ((ApplicationEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_PageDelegate != null) 
                                        && sinkHelper.m_PageDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((1 < count)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Subscribes a CurrentDataSource handler, reconnecting through Init first if an earlier
        /// removal released the connection point.
        /// </summary>
        public void add_CurrentDataSource(ApplicationEvents_CurrentDataSourceEventHandler handler) {
            ApplicationEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                sinkHelper = new ApplicationEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_CurrentDataSourceDelegate = handler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes one CurrentDataSource subscription and unadvises it by the cookie stored when it
        /// was added.
        /// </summary>
        public void remove_CurrentDataSource(ApplicationEvents_CurrentDataSourceEventHandler handler) {
            try {
                System.Threading.Monitor.Enter(this);
                if ((this.m_aEventSinkHelpers != null)) {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count)) {
                        do {
                            ApplicationEvents_SinkHelper sinkHelper = ((ApplicationEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_CurrentDataSourceDelegate != null) 
                                        && sinkHelper.m_CurrentDataSourceDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((1 < count)) {
                                    break;
                                }
                                // After this the provider holds no connection; another add_
                                // reacquires one from m_ConnectionPointContainer, which is kept.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Subscribes a DataSourceOpen handler on its own sink and cookie.
        /// </summary>
        public void add_DataSourceOpen(ApplicationEvents_DataSourceOpenEventHandler handler) {
            ApplicationEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                sinkHelper = new ApplicationEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_DataSourceOpenDelegate = handler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes one DataSourceOpen subscription. Sinks of other kinds in the list are only
        /// inspected and are left unchanged.
        /// </summary>
        public void remove_DataSourceOpen(ApplicationEvents_DataSourceOpenEventHandler handler) {
            try {
                System.Threading.Monitor.Enter(this);
                if ((this.m_aEventSinkHelpers != null)) {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count)) {
                        do {
                            ApplicationEvents_SinkHelper sinkHelper = ((ApplicationEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_DataSourceOpenDelegate != null) 
                                        && sinkHelper.m_DataSourceOpenDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((1 < count)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Subscribes a DataSourceClose handler. Pair each call with one remove_DataSourceClose to
        /// release its sink.
        /// </summary>
        public void add_DataSourceClose(ApplicationEvents_DataSourceCloseEventHandler handler) {
            ApplicationEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                sinkHelper = new ApplicationEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_DataSourceCloseDelegate = handler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes one DataSourceClose subscription. When count was 1 it also releases the
        /// connection point reference.
        /// </summary>
        public void remove_DataSourceClose(ApplicationEvents_DataSourceCloseEventHandler handler) {
            try {
                System.Threading.Monitor.Enter(this);
                if ((this.m_aEventSinkHelpers != null)) {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count)) {
                        do {
                            ApplicationEvents_SinkHelper sinkHelper = ((ApplicationEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_DataSourceCloseDelegate != null) 
                                        && sinkHelper.m_DataSourceCloseDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((1 < count)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Subscribes a Notify handler, following the same steps as the other add_ methods.
        /// </summary>
        public void add_Notify(ApplicationEvents_NotifyEventHandler handler) {
            ApplicationEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                sinkHelper = new ApplicationEvents_SinkHelper();
                cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_NotifyDelegate = handler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes the first sink whose Notify delegate equals the handler, with the same teardown
        /// rule: the connection point is released only when that sink was the only one.
        /// </summary>
        public void remove_Notify(ApplicationEvents_NotifyEventHandler handler) {
            try {
                System.Threading.Monitor.Enter(this);
                if ((this.m_aEventSinkHelpers != null)) {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count)) {
                        do {
                            ApplicationEvents_SinkHelper sinkHelper = ((ApplicationEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_NotifyDelegate != null) 
                                        && sinkHelper.m_NotifyDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((1 < count)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Stores the container only; no connection-point call happens until the first add_ runs
        /// Init. The cast queries the COM object for the interface, so an object without
        /// IConnectionPointContainer makes construction throw InvalidCastException.
        /// </summary>
        public ApplicationEvents_EventProvider(object pContainer) {
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(pContainer));
        }
        
        /// <summary>
        /// Runs the instance's non-public Finalize method through reflection, then suppresses
        /// finalization so the garbage collector does not run it a second time.
        /// </summary>
        public void Dispose() {
            this.GetType().GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
    
    /// <summary>
    /// Sink object for the UIApplEvents interface; it carries only the cookie of its Advise
    /// registration. ClassInterfaceType.None means no class interface is generated, so COM callers
    /// reach it only through the interfaces it implements, and FHidden marks the type as hidden in
    /// the type library.
    /// </summary>
    [global::System.Runtime.InteropServices.ClassInterface(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
    [global::System.Runtime.InteropServices.TypeLibType(global::System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class UIApplEvents_SinkHelper : UIApplEvents {
        
        /// <summary>
        /// Cookie from IConnectionPoint.Advise, needed to unadvise this sink; it stays 0 until a
        /// provider stores the real value.
        /// </summary>
        public int m_dwCookie;
        
        internal UIApplEvents_SinkHelper() {
            this.m_dwCookie = 0;
        }
    }
    
    internal sealed partial class UIApplEvents_EventProvider : UIApplEvents_Event, System.IDisposable {
        
        /// <summary>
        /// Container supplied to the constructor; Init asks it for the UIApplEvents connection
        /// point.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Sink list created by Init; null until Init runs.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// Null until Init stores the connection point returned by FindConnectionPoint.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Looks up this provider's connection point and starts an empty sink list. It differs from
        /// ApplicationEvents_EventProvider.Init only in the interface id it asks for. If
        /// FindConnectionPoint throws, neither field is set.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pCP = null;
            // Interface id as 16 raw bytes; it must name the event interface the container
            // exposes, or FindConnectionPoint fails.
            System.Guid g = new System.Guid(new byte[] { 2, 17, 0, 192, 182, 203, 209, 17, 171, 248, 68, 69, 83, 84, 0, 1 });
            this.m_ConnectionPointContainer.FindConnectionPoint(ref g, out pCP);
            this.m_ConnectionPoint = pCP;
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Keeps the container for a later Init; the cast queries the COM object and throws
        /// InvalidCastException if the object lacks IConnectionPointContainer.
        /// </summary>
        public UIApplEvents_EventProvider(object pContainer) {
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(pContainer));
        }
        
        /// <summary>
        /// Invokes Finalize through reflection, then suppresses finalization so it does not run
        /// again when the object is collected.
        /// </summary>
        public void Dispose() {
            this.GetType().GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
    
    /// <summary>
    /// Object advised on a DocumentEvents connection point. When the event source calls Close,
    /// DocumentChange or Notify on it, each call is forwarded to the matching delegate field if
    /// that field is set, and dropped otherwise. It carries the same COM visibility attributes as
    /// UIApplEvents_SinkHelper.
    /// </summary>
    [global::System.Runtime.InteropServices.ClassInterface(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
    [global::System.Runtime.InteropServices.TypeLibType(global::System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class DocumentEvents_SinkHelper : DocumentEvents {
        
        /// <summary>
        /// Public fields so that the code creating the sink can assign the handlers; a null field
        /// makes the matching event method do nothing.
        /// </summary>
        public DocumentEvents_CloseEventHandler m_CloseDelegate;
        
        public DocumentEvents_DocumentChangeEventHandler m_DocumentChangeDelegate;
        
        public DocumentEvents_NotifyEventHandler m_NotifyDelegate;
        
        /// <summary>
        /// Cookie returned by Advise for this sink, kept so the sink can later be unadvised.
        /// </summary>
        public int m_dwCookie;
        
        public void Close() {
            // The null check lets a sink carry any subset of handlers; an event with no handler is
            // silently ignored.
            if ((this.m_CloseDelegate != null)) {
                this.m_CloseDelegate();
            }
        }
        
        public void DocumentChange() {
            if ((this.m_DocumentChangeDelegate != null)) {
                this.m_DocumentChangeDelegate();
            }
        }
        
        /// <summary>
        /// oldValue and newValue are passed through unchanged, nulls included.
        /// </summary>
        public void Notify(object oldValue, object newValue) {
            if ((this.m_NotifyDelegate != null)) {
                this.m_NotifyDelegate(oldValue, newValue);
            }
        }
        
        /// <summary>
        /// Internal, so only this assembly creates these sinks. Every delegate starts null and the
        /// cookie starts at 0, so a sink with no assigned handlers ignores every callback.
        /// </summary>
        internal DocumentEvents_SinkHelper() {
            this.m_dwCookie = 0;
            this.m_CloseDelegate = null;
            this.m_DocumentChangeDelegate = null;
            this.m_NotifyDelegate = null;
        }
    }
}
