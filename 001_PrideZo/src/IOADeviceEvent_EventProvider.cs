/*
 * Connects .NET handlers to a COM object's device-notify event using the same connection-point
 * pattern as the button provider, but for a single event. The first add runs Init to find the
 * connection point and create the helper list. Each add advises a new sink helper and stores its
 * cookie. Remove unadvises the first helper whose delegate equals the handler and releases the
 * connection point when none remain. Both add and remove lock on the instance.
 */
namespace PrideZo
{
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Threading;


    internal sealed partial class IOADeviceEvent_EventProvider : IOADeviceEvent_Event, IDisposable 
    {
        private void Init()
        {
            IConnectionPoint connectionPoint = null;
            Guid sourceIID = new Guid(new byte[] { 56, 0x92, 0x7b, 0x79, 60, 4, 0x33, 0x45, 0xa3, 0x93, 0, 0xc3, 0xd9, 0x5b, 0xd9, 0xc9 });
            this.m_ConnectionPointContainer.FindConnectionPoint(ref sourceIID, out connectionPoint);
            this.m_ConnectionPoint = connectionPoint;
            this.m_aEventSinkHelpers = new ArrayList();
        }

        public void add_OnDeviceNotify(IOADeviceEvent_OnDeviceNotifyEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this);
                lockTaken = true;
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }

                IOADeviceEvent_SinkHelper pUnkSink = new IOADeviceEvent_SinkHelper();
                int pdwCookie = 0;
                // Advise returns the cookie that is kept on the helper for Unadvise. The helper
                // joins the list only after Advise succeeds.
                this.m_ConnectionPoint.Advise(pUnkSink, out pdwCookie);
                pUnkSink.m_dwCookie = pdwCookie;
                pUnkSink.m_OnDeviceNotifyDelegate = handler;
                this.m_aEventSinkHelpers.Add(pUnkSink);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }}}

        public void remove_OnDeviceNotify(IOADeviceEvent_OnDeviceNotifyEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this);
                lockTaken = true;
                if ((this.m_aEventSinkHelpers != null))
                {
                    // count is read before RemoveAt, which is safe because the loop breaks after
                    // the one removal. A count of 1 means the list is now empty.
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; (i < count); i = (i + 1))
                    {
                        IOADeviceEvent_SinkHelper helper = ((IOADeviceEvent_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((helper.m_OnDeviceNotifyDelegate != null) && Equals(helper.m_OnDeviceNotifyDelegate, handler)))
                        {
                            int dwCookie = helper.m_dwCookie;
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(dwCookie);
                            // The last sink is gone, so the connection point is released and the
                            // list is nulled, and the next add re-runs Init.
                            if ((count == 1))
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }}}}
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }}}

        /// <summary>
        /// No COM call happens here, and the cast throws if the object lacks
        /// IConnectionPointContainer.
        /// </summary>
        public IOADeviceEvent_EventProvider(object container) : base()
        {
            this.m_ConnectionPointContainer = ((IConnectionPointContainer)(container));
        }

        /// <summary>
        /// Runs Finalize directly, then suppresses the GC finalizer call so it does not run a
        /// second time.
        /// </summary>
        public void Dispose()
        {
            this.Finalize();
            GC.SuppressFinalize(this);
        }}}
