/*
 * Finishes the event provider classes that stand behind the _Event interfaces. The explicit event
 * accessors pass handlers on to add_ and remove_ methods defined in the other part of each class.
 * Each Finalize tears down the connection point held in m_ConnectionPoint, together with the sink
 * helpers listed in m_aEventSinkHelpers.
 */
namespace AxImagesLib {
#pragma warning disable 465

    internal sealed partial class _IAxImageEvents_EventProvider {

        /// <summary>
        /// Reachable only through an _IAxImageEvents_Event reference, such as AxImage.
        /// </summary>
        event _IAxImageEvents_InProgressEventHandler _IAxImageEvents_Event.InProgress {
            add { this.add_InProgress(value); }
            remove { this.remove_InProgress(value); }
        }

        /// <summary>
        /// Unadvises every sink still connected and releases the connection point.
        /// </summary>
        private void Finalize() {
            // Locks the provider so that other code locking the same object cannot change the sink
            // list while it is walked.
            lock (this) {
                // Null means no connection point was looked up or teardown already ran, so a
                // second call does nothing.
                if ((this.m_ConnectionPoint == null)) {
                    return;
                }
                // Each sink's cookie tells the connection point which advise to undo, and this has
                // to happen before the connection point is released below.
                foreach (_IAxImageEvents_SinkHelper eventSinkHelper in this.m_aEventSinkHelpers) {
                    this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                }
                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                this.m_ConnectionPoint = null;
                this.m_aEventSinkHelpers = null;
            }
        }
    }

    internal sealed partial class _IAxPageEvents_EventProvider {

        event _IAxPageEvents_Fire_InProgressEventHandler _IAxPageEvents_Event.Fire_InProgress {
            add { this.add_Fire_InProgress(value); }
            remove { this.remove_Fire_InProgress(value); }
        }

        /// <summary>
        /// Unadvises every sink still connected and releases the connection point.
        /// </summary>
        private void Finalize() {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    return;
                }
                foreach (_IAxPageEvents_SinkHelper eventSinkHelper in this.m_aEventSinkHelpers) {
                    this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                }
                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                this.m_ConnectionPoint = null;
                this.m_aEventSinkHelpers = null;
            }
        }
    }

    internal sealed partial class _IAxImageManagerEvents_EventProvider {

        /// <summary>
        /// Releases the connection point if one was looked up.
        /// </summary>
        private void Finalize() {
            // With no events, no sinks were ever advised, so only the connection point needs
            // releasing.
            lock (this) {
                if ((this.m_ConnectionPoint != null)) {
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                    this.m_ConnectionPoint = null;
                    this.m_aEventSinkHelpers = null;
                }
            }
        }
    }
#pragma warning restore 465
}
