namespace AxImagesLib {

    /// <summary>
    /// Class containing helper methods used to set and remove the event handlers for the IAxImageEvents. 
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class _IAxImageEvents_SinkHelper : _IAxImageEvents {
        
        /// <summary>
        /// Field used to store the _IAxImageEvents_InProgressEventHandler event delegate.
        /// </summary>
        public _IAxImageEvents_InProgressEventHandler m_InProgressDelegate;
        
        /// <summary>
        /// Field used to indicate the cookie value for the connection point.
        /// </summary>
        public int m_dwCookie;
        
        #region IAxImageEvents platform specific implementation of event methods
        
        /// <summary>
        /// Platform specific implementation of the _IAxImageEvents.InProgress method.
        /// </summary>
        /// <param name="Current">[in] long Current</param>
        /// <param name="Total">[in] long Total</param>
        public void InProgress(int Current, int Total) {
            // The delegate can still be null here, because add_InProgress sets it only after
            // Advise returns and the component may raise the event as soon as the sink is advised.
            // A callback in that gap is dropped.
            if ((this.m_InProgressDelegate != null)) {
                this.m_InProgressDelegate(Current, Total);
            }
        }
        #endregion
        
        /// <summary>
        /// Default constructor.
        /// </summary>
        internal _IAxImageEvents_SinkHelper() {
            // The cookie stays 0 and the delegate null until add_InProgress fills them in after
            // Advise.
            this.m_dwCookie = 0;
            this.m_InProgressDelegate = null;
        }
    }
    
    /// <summary>
    /// Class used to connect/disconnect the managed _IAxImageEvents_InProgressEventHandler to the event sink.
    /// </summary>
    internal sealed partial class _IAxImageEvents_EventProvider : _IAxImageEvents_Event, System.IDisposable {
        
        /// <summary>
        /// Local variable used to store a reference to Connection Point Container.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Local variable used to store the _IAxImageEvents Connection Point.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Local variable to store the event sink helpers.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint tempConnectionPoint = null;
            // new Guid(byte[]) needs exactly 16 bytes and throws ArgumentException otherwise.
            // These bytes are the IID of the outgoing interface looked up below, so changing any
            // byte asks the container for a different interface.
            System.Guid tmpGuid = new System.Guid(new byte[] { 46, 126, 242, 117, 138, 142, 17, 70, 140, 222, 74, 14, 74, 27, 252, 181 });
            // 
            // IID_IAxImageEvents
            //
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmpGuid, out tempConnectionPoint);
            this.m_ConnectionPoint = tempConnectionPoint;
            // Init is only called from add_InProgress under the lock, so the connection point and
            // a new empty list are always set together.
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Method used to hook up/attach managed delegate to _IAxImageEvents.
        /// </summary>
        /// <param name="handler">[in] _IAxImageEvents_InProgressEventHandler delegate</param>
        /// <remarks>
        /// Adds a _IAxImageEvents_InProgressEventHandler delegate to the chain of sinks that receive 
        /// notification from the connection point.
        /// </remarks>
        public void add_InProgress(_IAxImageEvents_InProgressEventHandler handler) {
            // Locking on this instance makes Init, Advise and the list update a single step with
            // respect to remove_InProgress, so the two never see a half-built state.
            lock (this) {
                // The connection point is null before the first handler is added and again after
                // the last one is removed. Init then looks it up anew and starts a fresh empty
                // list.
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                // Each handler gets its own sink and its own Advise cookie. Adding the same
                // delegate twice gives two sinks and two calls per event, and each remove takes
                // out only one of them.
                _IAxImageEvents_SinkHelper eventSinkHelper = new _IAxImageEvents_SinkHelper();
                int cookie = 0;
                // 
                // register eventSinkHelper as a listener of ConnectionPoint.
                //
                this.m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
                // The cookie is kept with its sink so remove_InProgress can Unadvise exactly this
                // registration.
                eventSinkHelper.m_dwCookie = cookie;
                eventSinkHelper.m_InProgressDelegate = handler;
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
        }
        
        /// <summary>
        /// Method used to unhook/detach managed event delegate from _IAxImageEvents.
        /// </summary>
        /// <param name="handler">[in] _IAxImageEvents_InProgressEventHandler delegate</param>
        /// <remarks>
        /// Removes a _IAxImageEvents_InProgressEventHandler delegate from participating in notification by the 
        /// connection point.
        /// </remarks>
        public void remove_InProgress(_IAxImageEvents_InProgressEventHandler handler) {
            lock (this) {
                // The list is null when no handler has been added or the last one was removed, and
                // removing is then a no-op. A handler that was never added finds no match and also
                // changes nothing.
                if ((this.m_aEventSinkHelpers != null)) {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int index = 0; (index < count); index = (index + 1)) {
                        _IAxImageEvents_SinkHelper eventSinkHelper = ((_IAxImageEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        // Delegate.Equals compares target and method, so a newly built delegate
                        // for the same method and target matches the stored one.
                        if ((((eventSinkHelper.m_InProgressDelegate != null) 
                                    && eventSinkHelper.m_InProgressDelegate.Equals(handler))) == true) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            // 
                            // derigister eventSinkHelper as a listener on ConnectionPoint.
                            //
                            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                            // count still holds the size from before RemoveAt, so 1 here means the
                            // list has just become empty. Only then is the connection point
                            // released, and both fields are reset so that the next add_InProgress
                            // runs Init again.
                            if ((count == 1)) {
                                // 
                                // When last delegate was removed then detach from the ConnectionPoint. This will 
                                // release the (native) listener.
                                //
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                // The released wrapper must not be used again. Clearing the field
                                // keeps it from being reused and makes the next add call Init.
                                this.m_ConnectionPoint = null;
                                // With the list null, further remove calls do nothing until a
                                // handler is added again.
                                this.m_aEventSinkHelpers = null;
                            }
                            // The loop must stop here. RemoveAt has shifted the later entries down
                            // and count is now stale, so going on could skip an entry or index
                            // past the end. Only the first matching sink is removed per call.
                            break;
                        }
                    }
                }
            }
        }
        
        // 
        // This wrapper class is used to connect/disconnect the managed delegate to the _IAxImageEvents 
        // while using the unmanaged connection point scheme.
        // 
        // The runtime adds a level of indirection to the connect/disconnect operations on 
        // connection point. The runtime manages the unmanaged connection point 
        // CoClass delegated which then registers as a listener on the connection point. This effectively 
        // means that the registration of the event delegate is a two-step process:
        //   - 1. first connect/disconnect from the runtime generated CoClass
        //   - 2. then connect/disconnect from the underlying unmanaged connection point CoClass.
        // 
        public _IAxImageEvents_EventProvider(object container) {
            // The cast throws InvalidCastException if the object does not implement
            // IConnectionPointContainer. No connection point is looked up here; that waits for the
            // first handler.
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }
        
        public void Dispose() {
            // Runs the finalization logic now, and SuppressFinalize then keeps the garbage
            // collector from running it a second time.
            this.Finalize();
            System.GC.SuppressFinalize(this);
        }
    }
}
namespace AxImagesLib {

    /// <summary>
    /// Class containing helper methods used to set and remove the event handlers for the IAxPageEvents. 
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class _IAxPageEvents_SinkHelper : _IAxPageEvents {
        
        /// <summary>
        /// Field used to store the _IAxPageEvents_Fire_InProgressEventHandler event delegate.
        /// </summary>
        public _IAxPageEvents_Fire_InProgressEventHandler m_Fire_InProgressDelegate;
        
        /// <summary>
        /// Field used to indicate the cookie value for the connection point.
        /// </summary>
        public int m_dwCookie;
        
        #region IAxPageEvents platform specific implementation of event methods
        
        /// <summary>
        /// Platform specific implementation of the _IAxPageEvents.Fire_InProgress method.
        /// </summary>
        /// <param name="Current">[in] long Current</param>
        /// <param name="Total">[in] long Total</param>
        public void Fire_InProgress(int Current, int Total) {
            // The delegate can be null here, because add_Fire_InProgress stores it only after
            // Advise returns and the component may already call the sink. Such a callback is
            // dropped.
            if ((this.m_Fire_InProgressDelegate != null)) {
                this.m_Fire_InProgressDelegate(Current, Total);
            }
        }
        #endregion
        
        /// <summary>
        /// Default constructor.
        /// </summary>
        internal _IAxPageEvents_SinkHelper() {
            this.m_dwCookie = 0;
            this.m_Fire_InProgressDelegate = null;
        }
    }
    
    /// <summary>
    /// Class used to connect/disconnect the managed _IAxPageEvents_Fire_InProgressEventHandler to the event sink.
    /// </summary>
    internal sealed partial class _IAxPageEvents_EventProvider : _IAxPageEvents_Event, System.IDisposable {
        
        /// <summary>
        /// Local variable used to store a reference to Connection Point Container.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Local variable used to store the _IAxPageEvents Connection Point.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Local variable to store the event sink helpers.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint tempConnectionPoint = null;
            // Must be exactly 16 bytes for new Guid(byte[]). It names the outgoing interface asked
            // for below, so any change looks up a different connection point.
            System.Guid tmpGuid = new System.Guid(new byte[] { 15, 18, 119, 89, 181, 71, 33, 66, 165, 164, 39, 195, 66, 4, 89, 188 });
            // 
            // IID_IAxPageEvents
            //
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmpGuid, out tempConnectionPoint);
            this.m_ConnectionPoint = tempConnectionPoint;
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Method used to hook up/attach managed delegate to _IAxPageEvents.
        /// </summary>
        /// <param name="handler">[in] _IAxPageEvents_Fire_InProgressEventHandler delegate</param>
        /// <remarks>
        /// Adds a _IAxPageEvents_Fire_InProgressEventHandler delegate to the chain of sinks that receive 
        /// notification from the connection point.
        /// </remarks>
        public void add_Fire_InProgress(_IAxPageEvents_Fire_InProgressEventHandler handler) {
            // The lock makes the lazy Init, Advise and the list update one step with respect to
            // remove_Fire_InProgress.
            lock (this) {
                // Null before the first handler and after the last one is removed. Init then finds
                // the connection point again and makes a fresh list.
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                // One sink and one cookie per handler, so adding the same delegate twice means two
                // callbacks per event and two removes to undo them.
                _IAxPageEvents_SinkHelper eventSinkHelper = new _IAxPageEvents_SinkHelper();
                int cookie = 0;
                // 
                // register eventSinkHelper as a listener of ConnectionPoint.
                //
                this.m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
                eventSinkHelper.m_dwCookie = cookie;
                eventSinkHelper.m_Fire_InProgressDelegate = handler;
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
        }
        
        /// <summary>
        /// Method used to unhook/detach managed event delegate from _IAxPageEvents.
        /// </summary>
        /// <param name="handler">[in] _IAxPageEvents_Fire_InProgressEventHandler delegate</param>
        /// <remarks>
        /// Removes a _IAxPageEvents_Fire_InProgressEventHandler delegate from participating in notification by the 
        /// connection point.
        /// </remarks>
        public void remove_Fire_InProgress(_IAxPageEvents_Fire_InProgressEventHandler handler) {
            lock (this) {
                // Null when nothing was added or the last handler was removed, which makes this
                // call a no-op.
                if ((this.m_aEventSinkHelpers != null)) {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int index = 0; (index < count); index = (index + 1)) {
                        _IAxPageEvents_SinkHelper eventSinkHelper = ((_IAxPageEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        // Delegate.Equals matches on target and method, so an equal but separately
                        // created delegate removes the stored sink.
                        if ((((eventSinkHelper.m_Fire_InProgressDelegate != null) 
                                    && eventSinkHelper.m_Fire_InProgressDelegate.Equals(handler))) == true) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            // 
                            // derigister eventSinkHelper as a listener on ConnectionPoint.
                            //
                            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                            // count is the size before RemoveAt, so 1 means the list is now empty
                            // and the connection point is released.
                            if ((count == 1)) {
                                // 
                                // When last delegate was removed then detach from the ConnectionPoint. This will 
                                // release the (native) listener.
                                //
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                // The released wrapper must not be touched again. Null makes the
                                // next add run Init.
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Stops after the first match. Indices have shifted and count is stale
                            // after RemoveAt.
                            break;
                        }
                    }
                }
            }
        }
        
        // 
        // This wrapper class is used to connect/disconnect the managed delegate to the _IAxPageEvents 
        // while using the unmanaged connection point scheme.
        // 
        // The runtime adds a level of indirection to the connect/disconnect operations on 
        // connection point. The runtime manages the unmanaged connection point 
        // CoClass delegated which then registers as a listener on the connection point. This effectively 
        // means that the registration of the event delegate is a two-step process:
        //   - 1. first connect/disconnect from the runtime generated CoClass
        //   - 2. then connect/disconnect from the underlying unmanaged connection point CoClass.
        // 
        public _IAxPageEvents_EventProvider(object container) {
            // Throws InvalidCastException if the object is not an IConnectionPointContainer. The
            // connection point itself is found lazily in Init.
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }
        
        public void Dispose() {
            // Finalization runs now and SuppressFinalize stops it from running again later.
            this.Finalize();
            System.GC.SuppressFinalize(this);
        }
    }
}
namespace AxImagesLib {

    /// <summary>
    /// Class containing helper methods used to set and remove the event handlers for the IAxImageManagerEvents. 
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class _IAxImageManagerEvents_SinkHelper : _IAxImageManagerEvents {
        
        /// <summary>
        /// Field used to indicate the cookie value for the connection point.
        /// </summary>
        public int m_dwCookie;
        
        /// <summary>
        /// Default constructor.
        /// </summary>
        internal _IAxImageManagerEvents_SinkHelper() {
            // This sink carries only its connection cookie, which starts at 0.
            this.m_dwCookie = 0;
        }
    }
    
    /// <summary>
    /// Class used to connect/disconnect the managed _IAxImageManagerEvents_Event to the event sink.
    /// </summary>
    internal sealed partial class _IAxImageManagerEvents_EventProvider : _IAxImageManagerEvents_Event, System.IDisposable {
        
        /// <summary>
        /// Local variable used to store a reference to Connection Point Container.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Local variable used to store the _IAxImageManagerEvents Connection Point.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Local variable to store the event sink helpers.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint tempConnectionPoint = null;
            // Must be exactly 16 bytes. It is the IID passed to FindConnectionPoint, so it has to
            // match the interface the component exposes.
            System.Guid tmpGuid = new System.Guid(new byte[] { 34, 179, 32, 245, 207, 237, 77, 71, 140, 216, 122, 158, 254, 217, 249, 200 });
            // 
            // IID_IAxImageManagerEvents
            //
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmpGuid, out tempConnectionPoint);
            this.m_ConnectionPoint = tempConnectionPoint;
            // The connection point and a new empty list are set together.
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        // 
        // This wrapper class is used to connect/disconnect the managed delegate to the _IAxImageManagerEvents 
        // while using the unmanaged connection point scheme.
        // 
        // The runtime adds a level of indirection to the connect/disconnect operations on 
        // connection point. The runtime manages the unmanaged connection point 
        // CoClass delegated which then registers as a listener on the connection point. This effectively 
        // means that the registration of the event delegate is a two-step process:
        //   - 1. first connect/disconnect from the runtime generated CoClass
        //   - 2. then connect/disconnect from the underlying unmanaged connection point CoClass.
        // 
        public _IAxImageManagerEvents_EventProvider(object container) {
            // Throws InvalidCastException if the object does not implement
            // IConnectionPointContainer.
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }
        
        public void Dispose() {
            // Runs finalization now, and SuppressFinalize keeps it from running a second time.
            this.Finalize();
            System.GC.SuppressFinalize(this);
        }
    }
}
namespace AxImagesLib {

    /// <summary>
    /// CoClass AxImageClass wraps interface AxImage
    /// </summary>
    /// <guid>{d58acc40-0874-4ab9-b67a-2524e65f7cd5}</guid>
    [System.Runtime.InteropServices.Guid("D58ACC40-0874-4AB9-B67A-2524E65F7CD5")]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComSourceInterfaces("AxImagesLib._IAxImageEvents" +
        "\u0000\u0000")]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    public partial class AxImageClass : System.Object, IAxImage, AxImage, _IAxImageEvents_Event {
        
        /// <summary>
        /// Each DispId must match the dispatch id of the same member in the component's type
        /// library, or late-bound calls reach the wrong member.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        public virtual partial void Internal_Init();
        
        /// <summary>
        /// FileName is passed as a BSTR, and bDeferred is marshaled as VARIANT_BOOL, where true is
        /// -1.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        public virtual partial void LoadFromFile(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
                        string FileName, 
                        [System.Runtime.InteropServices.InAttribute()]
                        bool bDeferred);
        
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void Internal_GetXCImage([System.Runtime.InteropServices.OutAttribute()] System.IntPtr pXCImage);
        
        /// <summary>
        /// AXC_CreationDisposition only names 1 and 2, so default(AXC_CreationDisposition), which
        /// is 0, is not one of its members.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        public virtual partial void Save(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
                        string FileName, 
                        [System.Runtime.InteropServices.InAttribute()]
                        AXC_CreationDisposition Action);
        
        [System.Runtime.InteropServices.DispIdAttribute(8)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void CloseFileData();
        
        /// <summary>
        /// The stream goes to the component as a COM interface pointer, not as a managed Stream.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(9)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void LoadFromStream(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
                        IStream pStream, 
                        [System.Runtime.InteropServices.InAttribute()]
                        bool bDeferred);
        
        /// <summary>
        /// UnmanagedType.Struct on an object parameter marshals it as a VARIANT. A byte[] is passed
        /// as a SAFEARRAY of bytes inside it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(10)]
        public virtual partial void LoadFromMemory(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
                        object ImageData);
        
        [System.Runtime.InteropServices.DispIdAttribute(11)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void InsertToFile(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
                        string FileName, 
                        [System.Runtime.InteropServices.InAttribute()]
                        int InsPos);
        
        [System.Runtime.InteropServices.DispIdAttribute(12)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void DeletePagesInFile(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
                        string FileName, 
                        [System.Runtime.InteropServices.InAttribute()]
                        int DelPos, 
                        [System.Runtime.InteropServices.InAttribute()]
                        int Count);
        
        [System.Runtime.InteropServices.DispIdAttribute(13)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void MovePagesInFile(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
                        string FileName, 
                        [System.Runtime.InteropServices.InAttribute()]
                        int FromPos, 
                        [System.Runtime.InteropServices.InAttribute()]
                        int Count, 
                        [System.Runtime.InteropServices.InAttribute()]
                        int InsPos);
        
        [System.Runtime.InteropServices.DispIdAttribute(14)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void DeletePage([System.Runtime.InteropServices.InAttribute()] int Index);
        
        [System.Runtime.InteropServices.DispIdAttribute(15)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SwapPages(
                        [System.Runtime.InteropServices.InAttribute()]
                        int Index_1, 
                        [System.Runtime.InteropServices.InAttribute()]
                        int Index_2);
        
        [System.Runtime.InteropServices.DispIdAttribute(16)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void ReadPage([System.Runtime.InteropServices.InAttribute()] int PageIndex);
        
        [System.Runtime.InteropServices.DispIdAttribute(17)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void InsertPage(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
                        AxPage pAxPage, 
                        [System.Runtime.InteropServices.InAttribute()]
                        int Index);
        
        [System.Runtime.InteropServices.DispIdAttribute(18)]
        public virtual partial void InsertPageCopy(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
                        AxPage pAxPage, 
                        [System.Runtime.InteropServices.InAttribute()]
                        int Index);
        
        /// <summary>
        /// The page is returned as a new runtime wrapper. Marshal.ReleaseComObject can be used to
        /// release it deterministically once it is no longer needed.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(19)]
        public virtual partial void RemovePage(
                        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] out AxPage ppAxPage, 
                        [System.Runtime.InteropServices.InAttribute()]
                        int Index);

        [System.Runtime.InteropServices.DispIdAttribute(3)]
        public virtual partial int PagesCount {
            get;
        }

        [System.Runtime.InteropServices.DispIdAttribute(4)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual partial AxPage get_Page(
                        [System.Runtime.InteropServices.InAttribute()]
                        int Index);

        public virtual partial event _IAxImageEvents_InProgressEventHandler InProgress;
    }

    /// <summary>
    /// CoClass AxImageManagerClass wraps interface AxImageManager
    /// </summary>
    /// <guid>{9ceead01-ee9a-4a11-8f5c-6d0ef6754a51}</guid>
    [System.Runtime.InteropServices.Guid("9CEEAD01-EE9A-4A11-8F5C-6D0EF6754A51")]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComSourceInterfaces("AxImagesLib._IAxImageManager" +
        "Events\u0000\u0000")]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    public partial class AxImageManagerClass : System.Object, IAxImageManager, AxImageManager, _IAxImageManagerEvents_Event {
        
        /// <summary>
        /// The image comes back through an out parameter as a runtime wrapper around the
        /// component's object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        public virtual partial void CreateImage(
                        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] out AxImage ppAxImage);
        
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        public virtual partial void Init();
        
        /// <summary>
        /// TypeArray is marshaled as a VARIANT, so a managed array goes across as a SAFEARRAY.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        public virtual partial void PageFromClipboard(
                        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] out AxPage ppAxPage, 
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
                        object TypeArray);
        
        /// <summary>
        /// OLE_COLOR holds 0x00BBGGRR, so pure red is 0x000000FF = 255 and pure blue is 0x00FF0000
        /// = 16711680.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        public virtual partial void CreateNewPage(
                        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] out AxPage ppAxPage, 
                        [System.Runtime.InteropServices.InAttribute()]
                        int Width, 
                        [System.Runtime.InteropServices.InAttribute()]
                        int Height, 
                        AXC_PageFormat PageFormat, 
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.ComAliasName("stdole.OLE_COLOR")]
                        uint DefColor);
        
        /// <summary>
        /// Both handles are 32-bit ints. IntPtr.ToInt32 throws OverflowException in a 64-bit
        /// process when the handle value does not fit in an int.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(7)]
        public virtual partial void CreatePageFromHBitmap(
                        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] out AxPage ppPage, 
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.ComAliasName("stdole.OLE_HANDLE")]
                        int HBitmap, 
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.ComAliasName("stdole.OLE_HANDLE")]
                        int hPalette);
        
        /// <summary>
        /// PageData and Palette are marshaled as VARIANTs, so a byte[] arrives as a SAFEARRAY of
        /// bytes. AXC_MemoryType starts at 1, so the default value 0 is not a named member. With 24
        /// bpp and a width of 100, one row holds 100 * 3 = 300 bytes of pixel data.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(8)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void CreatePageFromMemory(
                        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] out AxPage ppPage, 
                        [System.Runtime.InteropServices.InAttribute()]
                        int Width, 
                        [System.Runtime.InteropServices.InAttribute()]
                        int Height, 
                        [System.Runtime.InteropServices.InAttribute()]
                        AXC_MemoryType MemoryType, 
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
                        object PageData, 
                        [System.Runtime.InteropServices.InAttribute()]
                        int Stride, 
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
                        object Palette);
        
        /// <summary>
        /// Both strings are marshaled as BSTRs.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(9)]
        public virtual partial void UnlockDemo(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
                        string Code, 
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
                        string DevCode);
    }

    /// <summary>
    /// CoClass AxOpenDialogClass wraps interface AxOpenDialog
    /// </summary>
    /// <guid>{ff3c4a5f-c30e-4ec8-b1a3-5f30b387ddeb}</guid>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.Guid("FF3C4A5F-C30E-4EC8-B1A3-5F30B387DDEB")]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    public class AxOpenDialogClass : System.Object, IAxOpenDialog, AxOpenDialog {
        
        /// <summary>
        /// The window handle is a 32-bit int, so an IntPtr handle has to be narrowed with ToInt32,
        /// which throws OverflowException if the value does not fit.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void DoModal(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.ComAliasName("stdole.OLE_HANDLE")]
                        int hWnd);
        
        /// <summary>
        /// OLE_HANDLE is a 32-bit int. Predefined root keys lie above int.MaxValue, so they arrive
        /// negative: HKEY_CURRENT_USER, 0x80000001, is passed as unchecked((int)0x80000001) =
        /// -2147483647.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetRegistry(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.ComAliasName("stdole.OLE_HANDLE")]
                        int hKey, 
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
                        string SubKey);
    }
    
    /// <summary>
    /// Enum AXC_StandartMatrixfilters
    /// </summary>
    public enum AXC_StandartMatrixfilters {
        
        /// <summary>
        /// Enum member AXI_DI_FILTER_Smooth
        /// </summary>
        AXI_DI_FILTER_Smooth = 0,
        
        /// <summary>
        /// Enum member AXI_DI_FILTER_Gaussian_Blur
        /// </summary>
        AXI_DI_FILTER_Gaussian_Blur = 1,
        
        /// <summary>
        /// Enum member AXI_DI_FILTER_Sharpen
        /// </summary>
        AXI_DI_FILTER_Sharpen = 2,
        
        /// <summary>
        /// Enum member AXI_DI_FILTER_Mean_Removal
        /// </summary>
        AXI_DI_FILTER_Mean_Removal = 3,
        
        /// <summary>
        /// Enum member AXI_DI_FILTER_Emboss_Laplascian
        /// </summary>
        AXI_DI_FILTER_Emboss_Laplascian = 4,
        
        /// <summary>
        /// Enum member AXI_DI_FILTER_Emboss_Horz_Vertical
        /// </summary>
        AXI_DI_FILTER_Emboss_Horz_Vertical = 5,
        
        /// <summary>
        /// Enum member AXI_DI_FILTER_Emboss_All_Directions
        /// </summary>
        AXI_DI_FILTER_Emboss_All_Directions = 6,
        
        /// <summary>
        /// Enum member AXI_DI_FILTER_Emboss_Lossy
        /// </summary>
        AXI_DI_FILTER_Emboss_Lossy = 7,
        
        /// <summary>
        /// Enum member AXI_DI_FILTER_Edge_Detect
        /// </summary>
        AXI_DI_FILTER_Edge_Detect = 8,
    }
    
    /// <summary>
    /// Enum AXC_MosaicType
    /// </summary>
    public enum AXC_MosaicType {
        
        /// <summary>
        /// Enum member AXI_MosaicType_Simple
        /// </summary>
        AXI_MosaicType_Simple = 0,
        
        /// <summary>
        /// Enum member AXI_MosaicType_Average
        /// </summary>
        AXI_MosaicType_Average = 1,
    }
    
    /// <summary>
    /// Enum AXC_NoiseType
    /// </summary>
    public enum AXC_NoiseType {
        
        /// <summary>
        /// Enum member AXI_NoiseType_Simple
        /// </summary>
        AXI_NoiseType_Simple = 0,
        
        /// <summary>
        /// Enum member AXI_NoiseType_Monochromatic
        /// </summary>
        AXI_NoiseType_Monochromatic = 1,
    }
    
    /// <summary>
    /// Enum AXC_FreeRotate
    /// </summary>
    public enum AXC_FreeRotate {
        
        /// <summary>
        /// Enum member AXI_FreeRotate_Fast
        /// </summary>
        AXI_FreeRotate_Fast = 0,
        
        /// <summary>
        /// Enum member AXI_FreeRotate_Antialiasing
        /// </summary>
        AXI_FreeRotate_Antialiasing = 1,
    }
    
    /// <summary>
    /// Enum AXC_Shear
    /// </summary>
    public enum AXC_Shear {
        
        /// <summary>
        /// Enum member AXI_Shear_Fast
        /// </summary>
        AXI_Shear_Fast = 0,
        
        /// <summary>
        /// Enum member AXI_Shear_Antialiasing
        /// </summary>
        AXI_Shear_Antialiasing = 1,
    }
    
    /// <summary>
    /// Enum AXC_DrawFlags
    /// </summary>
    public enum AXC_DrawFlags {
        
        /// <summary>
        /// Enum member AXI_DrawFlags_Zero
        /// </summary>
        AXI_DrawFlags_Zero = 0,
        
        /// <summary>
        /// Enum member AXI_DrawFlags_FillBackGround
        /// </summary>
        AXI_DrawFlags_FillBackGround = 1,
        
        /// <summary>
        /// Enum member AXI_DrawFlags_UseTransparentColor
        /// </summary>
        AXI_DrawFlags_UseTransparentColor = 2,
        
        /// <summary>
        /// Enum member AXI_DrawFlags_No_B_Channel
        /// </summary>
        AXI_DrawFlags_No_B_Channel = 256,
        
        /// <summary>
        /// Enum member AXI_DrawFlags_No_G_Channel
        /// </summary>
        AXI_DrawFlags_No_G_Channel = 512,
        
        /// <summary>
        /// Enum member AXI_DrawFlags_No_R_Channel
        /// </summary>
        AXI_DrawFlags_No_R_Channel = 1024,
        
        /// <summary>
        /// Enum member AXI_DrawFlags_IgnoreAlphaChannel
        /// </summary>
        AXI_DrawFlags_IgnoreAlphaChannel = 2048,
    }
    
    /// <summary>
    /// Enum AXC_BlendMode
    /// </summary>
    public enum AXC_BlendMode {
        
        /// <summary>
        /// Enum member AXI_Blend_Normal
        /// </summary>
        AXI_Blend_Normal = 0,
        
        /// <summary>
        /// Enum member AXI_Blend_Multiply
        /// </summary>
        AXI_Blend_Multiply = 1,
        
        /// <summary>
        /// Enum member AXI_Blend_Screen
        /// </summary>
        AXI_Blend_Screen = 2,
        
        /// <summary>
        /// Enum member AXI_Blend_Darken
        /// </summary>
        AXI_Blend_Darken = 3,
        
        /// <summary>
        /// Enum member AXI_Blend_ColorDodge
        /// </summary>
        AXI_Blend_ColorDodge = 4,
        
        /// <summary>
        /// Enum member AXI_Blend_ColorBurn
        /// </summary>
        AXI_Blend_ColorBurn = 5,
        
        /// <summary>
        /// Enum member AXI_Blend_Exclusion
        /// </summary>
        AXI_Blend_Exclusion = 6,
        
        /// <summary>
        /// Enum member AXI_Blend_Overlay
        /// </summary>
        AXI_Blend_Overlay = 7,
        
        /// <summary>
        /// Enum member AXI_Blend_HardLight
        /// </summary>
        AXI_Blend_HardLight = 8,
        
        /// <summary>
        /// Enum member AXI_Blend_SoftLight
        /// </summary>
        AXI_Blend_SoftLight = 9,
        
        /// <summary>
        /// Enum member AXI_Blend_XOR
        /// </summary>
        AXI_Blend_XOR = 10,
    }
    
    /// <summary>
    /// Enum AXC_MemoryType
    /// </summary>
    public enum AXC_MemoryType {
        
        /// <summary>
        /// Enum member AXI_MemoryType_1bpp
        /// </summary>
        AXI_MemoryType_1bpp = 1,
        
        /// <summary>
        /// Enum member AXI_MemoryType_4bpp
        /// </summary>
        AXI_MemoryType_4bpp = 2,
        
        /// <summary>
        /// Enum member AXI_MemoryType_8bpp
        /// </summary>
        AXI_MemoryType_8bpp = 3,
        
        /// <summary>
        /// Enum member AXI_MemoryType_16bpp
        /// </summary>
        AXI_MemoryType_16bpp = 4,
        
        /// <summary>
        /// Enum member AXI_MemoryType_24bpp
        /// </summary>
        AXI_MemoryType_24bpp = 5,
        
        /// <summary>
        /// Enum member AXI_MemoryType_32bpp
        /// </summary>
        AXI_MemoryType_32bpp = 6,
        
        /// <summary>
        /// Enum member AXI_MemoryType_4RLE
        /// </summary>
        AXI_MemoryType_4RLE = 7,
        
        /// <summary>
        /// Enum member AXI_MemoryType_8RLE
        /// </summary>
        AXI_MemoryType_8RLE = 8,
    }
    
    /// <summary>
    /// Enum AXC_ColorFlags
    /// </summary>
    public enum AXC_ColorFlags {
        
        /// <summary>
        /// Enum member AXI_Color_Index
        /// </summary>
        AXI_Color_Index = 1,
        
        /// <summary>
        /// Enum member AXI_Color_Nearest
        /// </summary>
        AXI_Color_Nearest = 2,
        
        /// <summary>
        /// Enum member AXI_Color_Grayscale
        /// </summary>
        AXI_Color_Grayscale = 2,
        
        /// <summary>
        /// Enum member AXI_Color_AddColor
        /// </summary>
        AXI_Color_AddColor = 3,
        
        /// <summary>
        /// Enum member AXI_Color_UseAlpha
        /// </summary>
        AXI_Color_UseAlpha = 4,
    }
    
    /// <summary>
    /// Enum AXC_Channel
    /// </summary>
    public enum AXC_Channel {
        
        /// <summary>
        /// Enum member AXI_Channel_B
        /// </summary>
        AXI_Channel_B = 0,
        
        /// <summary>
        /// Enum member AXI_Channel_G
        /// </summary>
        AXI_Channel_G = 1,
        
        /// <summary>
        /// Enum member AXI_Channel_R
        /// </summary>
        AXI_Channel_R = 2,
        
        /// <summary>
        /// Enum member AXI_Channel_A
        /// </summary>
        AXI_Channel_A = 3,
        
        /// <summary>
        /// Enum member AXI_Channel_Gray
        /// </summary>
        AXI_Channel_Gray = 0,
    }
    
    /// <summary>
    /// Enum AXC_SwapChannels
    /// </summary>
    public enum AXC_SwapChannels {
        
        /// <summary>
        /// Enum member AXI_SwapChannels_RGB2RGB
        /// </summary>
        AXI_SwapChannels_RGB2RGB = 0,
        
        /// <summary>
        /// Enum member AXI_SwapChannels_RGB2RBG
        /// </summary>
        AXI_SwapChannels_RGB2RBG = 1,
        
        /// <summary>
        /// Enum member AXI_SwapChannels_RGB2BGR
        /// </summary>
        AXI_SwapChannels_RGB2BGR = 2,
        
        /// <summary>
        /// Enum member AXI_SwapChannels_RGB2BRG
        /// </summary>
        AXI_SwapChannels_RGB2BRG = 3,
        
        /// <summary>
        /// Enum member AXI_SwapChannels_RGB2GRB
        /// </summary>
        AXI_SwapChannels_RGB2GRB = 4,
        
        /// <summary>
        /// Enum member AXI_SwapChannels_RGB2GBR
        /// </summary>
        AXI_SwapChannels_RGB2GBR = 5,
    }
    
    /// <summary>
    /// Enum AXC_FastRotate
    /// </summary>
    public enum AXC_FastRotate {
        
        /// <summary>
        /// Enum member AXI_Rotate_90CCW
        /// </summary>
        AXI_Rotate_90CCW = 0,
        
        /// <summary>
        /// Enum member AXI_Rotate_180
        /// </summary>
        AXI_Rotate_180 = 1,
        
        /// <summary>
        /// Enum member AXI_Rotate_270CCW
        /// </summary>
        AXI_Rotate_270CCW = 2,
        
        /// <summary>
        /// Enum member AXI_Rotate_90CW
        /// </summary>
        AXI_Rotate_90CW = 2,
        
        /// <summary>
        /// Enum member AXI_Rotate_270CW
        /// </summary>
        AXI_Rotate_270CW = 0,
    }
    
    /// <summary>
    /// Enum AXC_PageBlockLockFlags
    /// </summary>
    public enum AXC_PageBlockLockFlags {
        
        /// <summary>
        /// Enum member AXI_PageBlock_ModeRead
        /// </summary>
        AXI_PageBlock_ModeRead = 1,
        
        /// <summary>
        /// Enum member AXI_PageBlock_ModeWrite
        /// </summary>
        AXI_PageBlock_ModeWrite = 2,
        
        /// <summary>
        /// Enum member AXI_PageBlock_ModeRW
        /// </summary>
        AXI_PageBlock_ModeRW = 3,
        
        /// <summary>
        /// Enum member AXI_PageBlock_UserBuf
        /// </summary>
        AXI_PageBlock_UserBuf = 4,
    }
    
    /// <summary>
    /// Enum AXC_PageSwappingMode
    /// </summary>
    public enum AXC_PageSwappingMode {
        
        /// <summary>
        /// Enum member AXI_PSWP_Auto
        /// </summary>
        AXI_PSWP_Auto = 0,
        
        /// <summary>
        /// Enum member AXI_PSWP_ForceSwap
        /// </summary>
        AXI_PSWP_ForceSwap = 1,
        
        /// <summary>
        /// Enum member AXI_PSWP_ForceMemory
        /// </summary>
        AXI_PSWP_ForceMemory = 2,
    }
    
    /// <summary>
    /// Enum AXC_PageFormat
    /// </summary>
    public enum AXC_PageFormat {
        
        /// <summary>
        /// Enum member AXI_PageFormat_Empty
        /// </summary>
        AXI_PageFormat_Empty = 0,
        
        /// <summary>
        /// Enum member AXI_PageFormat_1Indexed
        /// </summary>
        AXI_PageFormat_1Indexed = 1,
        
        /// <summary>
        /// Enum member AXI_PageFormat_8Indexed
        /// </summary>
        AXI_PageFormat_8Indexed = 2,
        
        /// <summary>
        /// Enum member AXI_PageFormat_8Gray
        /// </summary>
        AXI_PageFormat_8Gray = 3,
        
        /// <summary>
        /// Enum member AXI_PageFormat_8AlphaGray
        /// </summary>
        AXI_PageFormat_8AlphaGray = 4,
        
        /// <summary>
        /// Enum member AXI_PageFormat_8RGB
        /// </summary>
        AXI_PageFormat_8RGB = 5,
        
        /// <summary>
        /// Enum member AXI_PageFormat_8ARGB
        /// </summary>
        AXI_PageFormat_8ARGB = 6,
        
        /// <summary>
        /// Enum member AXI_PageFormat_16Gray
        /// </summary>
        AXI_PageFormat_16Gray = 7,
        
        /// <summary>
        /// Enum member AXI_PageFormat_16AlphaGray
        /// </summary>
        AXI_PageFormat_16AlphaGray = 8,
        
        /// <summary>
        /// Enum member AXI_PageFormat_16RGB
        /// </summary>
        AXI_PageFormat_16RGB = 9,
        
        /// <summary>
        /// Enum member AXI_PageFormat_16ARGB
        /// </summary>
        AXI_PageFormat_16ARGB = 10,
        
        /// <summary>
        /// Enum member AXI_PageFormat_Vector
        /// </summary>
        AXI_PageFormat_Vector = 32768,
    }
    
    /// <summary>
    /// Enum AXC_CopyClipboard
    /// </summary>
    public enum AXC_CopyClipboard {
        
        /// <summary>
        /// Enum member AXI_CopyClipboard_Bitmap
        /// </summary>
        AXI_CopyClipboard_Bitmap = 1,
        
        /// <summary>
        /// Enum member AXI_CopyClipboard_DIB
        /// </summary>
        AXI_CopyClipboard_DIB = 2,
        
        /// <summary>
        /// Enum member AXI_CopyClipboard_Palette
        /// </summary>
        AXI_CopyClipboard_Palette = 4,
        
        /// <summary>
        /// Enum member AXI_CopyClipboard_EmptyClipboard
        /// </summary>
        AXI_CopyClipboard_EmptyClipboard = 4096,
    }
    
    /// <summary>
    /// Enum AXC_CreationDisposition
    /// </summary>
    public enum AXC_CreationDisposition {
        
        /// <summary>
        /// Enum member AXI_CreationDisposition_Skip
        /// </summary>
        AXI_CreationDisposition_Skip = 1,
        
        /// <summary>
        /// Enum member AXI_CreationDisposition_Overwrite
        /// </summary>
        AXI_CreationDisposition_Overwrite = 2,
    }
}
