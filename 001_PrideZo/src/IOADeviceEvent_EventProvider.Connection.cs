/*
 * Maps the single OnDeviceNotify event of IOADeviceEvent_Event onto the provider's add_ and
 * remove_ methods. It also keeps the container, connection point and sink-helper list they share
 * with Finalize, which unadvises and releases everything while holding a lock on the provider.
 */
namespace PrideZo
{
    using System.Collections;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Threading;

    internal sealed partial class IOADeviceEvent_EventProvider
    {
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Each helper's m_dwCookie identifies its advise, and Finalize passes it back to Unadvise.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        private IConnectionPoint m_ConnectionPoint;

        event IOADeviceEvent_OnDeviceNotifyEventHandler IOADeviceEvent_Event.OnDeviceNotify
        {
            add { this.add_OnDeviceNotify(value); }
            remove { this.remove_OnDeviceNotify(value); }
        }

        /// <summary>
        /// Unadvises every sink still listed and releases the connection point, so that a later
        /// add runs Init again.
        /// </summary>
        public void Finalize()
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this);
                lockTaken = true;
                // A null connection point means nothing is held, so a repeated Finalize does
                // nothing.
                if (this.m_ConnectionPoint != null)
                {
                    foreach (IOADeviceEvent_SinkHelper helper in this.m_aEventSinkHelpers)
                    {
                        // Unadvise runs for every listed cookie before the point is released and
                        // both fields are cleared.
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                    }
                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                    this.m_ConnectionPoint = null;
                    this.m_aEventSinkHelpers = null;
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
    }
}
