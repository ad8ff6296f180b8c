/*
 * Binds the three explicit IOAButtonEvent_Event events to the provider's add_ and remove_ methods,
 * so += and -= on the interface reach them. The file also holds the fields those methods share
 * with Finalize: the container, the connection point found on it, and the list of advised sink
 * helpers. Finalize tears that state down while holding a lock on the provider object.
 */
namespace PrideZo
{
    using System.Collections;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Threading;

    internal sealed partial class IOAButtonEvent_EventProvider
    {
        /// <summary>
        /// The container is the object that the connection point for IOAButtonEvent is looked up
        /// on.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Each helper listed here carries the cookie that Finalize hands to Unadvise.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// A null value means no connection is held, and Finalize relies on that: a second call
        /// finds null and does nothing.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;

        event IOAButtonEvent_OnButtonNotifyEventHandler IOAButtonEvent_Event.OnButtonNotify
        {
            add { this.add_OnButtonNotify(value); }
            remove { this.remove_OnButtonNotify(value); }
        }

        event IOAButtonEvent_OnMotionNotifyEventHandler IOAButtonEvent_Event.OnMotionNotify
        {
            add { this.add_OnMotionNotify(value); }
            remove { this.remove_OnMotionNotify(value); }
        }

        event IOAButtonEvent_OnDeviceSettingsChangedNotifyEventHandler IOAButtonEvent_Event.OnDeviceSettingsChangedNotify
        {
            add { this.add_OnDeviceSettingsChangedNotify(value); }
            remove { this.remove_OnDeviceSettingsChangedNotify(value); }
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
                // lockTaken is set only after Enter returns, so the finally block calls Exit only
                // when the lock is really held.
                Monitor.Enter(this);
                lockTaken = true;
                if (this.m_ConnectionPoint != null)
                {
                    // Every cookie is unadvised before the connection point is released, because
                    // Unadvise has to be called on a live connection point.
                    foreach (IOAButtonEvent_SinkHelper helper in this.m_aEventSinkHelpers)
                    {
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
