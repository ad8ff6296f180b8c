/*
 * Connects .NET event handlers to a COM object's outgoing button, motion and device-settings
 * events through the standard connection-point mechanism. The constructor stores the source object
 * as an IConnectionPointContainer, and the first add call runs Init to look up the connection
 * point and create the helper list. Each add creates a new sink helper holding one delegate,
 * advises it on the connection point and keeps its cookie. Each remove finds the first helper
 * whose delegate matches, unadvises it, and releases the connection point once the list is empty.
 * All add and remove calls lock on the provider instance, and the three events share one
 * connection point and one helper list.
 */
namespace PrideZo
{
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Threading;


    internal sealed partial class IOAButtonEvent_EventProvider : IOAButtonEvent_Event, IDisposable 
    {
        /// <summary>
        /// Looks up the connection point for the event interface named by the 16-byte IID and
        /// starts an empty helper list. Callers run it under the lock whenever m_ConnectionPoint is
        /// null, which includes after the last handler has been removed.
        /// </summary>
        private void Init()
        {
            IConnectionPoint connectionPoint = null;
            // The Guid(byte[]) constructor needs exactly 16 bytes, and they must match an
            // interface the COM source offers, or no connection point is found.
            Guid sourceIID = new Guid(new byte[] { 0x57, 0x4e, 0xc6, 90, 0x34, 0x4d, 0xbd, 0x42, 0xbb, 0xec, 0xcd, 0xb0, 0x7e, 0x48, 0xf9, 0xf6 });
            this.m_ConnectionPointContainer.FindConnectionPoint(ref sourceIID, out connectionPoint);
            this.m_ConnectionPoint = connectionPoint;
            this.m_aEventSinkHelpers = new ArrayList();
        }

        public void add_OnButtonNotify(IOAButtonEvent_OnButtonNotifyEventHandler handler)
        {
            // lockTaken makes the finally block call Monitor.Exit only when Monitor.Enter actually
            // acquired the lock.
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this);
                lockTaken = true;
                // This is lazy setup, and it runs again after a remove call released the
                // connection point when its last handler left.
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }

                // Each subscription gets its own helper and cookie, so adding the same handler
                // twice advises twice and needs two removes.
                IOAButtonEvent_SinkHelper pUnkSink = new IOAButtonEvent_SinkHelper();
                int pdwCookie = 0;
                // Advise registers the helper as a COM sink and returns the cookie that Unadvise
                // needs later. The helper joins the list only after Advise returns, so a failing
                // Advise leaves the list unchanged.
                this.m_ConnectionPoint.Advise(pUnkSink, out pdwCookie);
                pUnkSink.m_dwCookie = pdwCookie;
                // Only this delegate is set, so this helper forwards OnButtonNotify and ignores
                // the motion and settings callbacks.
                pUnkSink.m_OnButtonNotifyDelegate = handler;
                this.m_aEventSinkHelpers.Add(pUnkSink);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }}}

        public void remove_OnButtonNotify(IOAButtonEvent_OnButtonNotifyEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this);
                lockTaken = true;
                if ((this.m_aEventSinkHelpers != null))
                {
                    // count is read before RemoveAt shrinks the list, which is harmless because
                    // the loop breaks right after a removal. A count of 1 means the helper being
                    // removed is the last one of any event kind.
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; (i < count); i = (i + 1))
                    {
                        IOAButtonEvent_SinkHelper helper = ((IOAButtonEvent_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        // Delegate Equals compares target and method, so a newly built delegate
                        // for the same method still matches, and only the first match is removed.
                        // Helpers for the other two events have this field null and are skipped.
                        if (((helper.m_OnButtonNotifyDelegate != null) && Equals(helper.m_OnButtonNotifyDelegate, handler)))
                        {
                            int dwCookie = helper.m_dwCookie;
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Unadvise with the saved cookie stops the COM source from calling
                            // this helper.
                            this.m_ConnectionPoint.Unadvise(dwCookie);
                            // With no helpers left, the connection point is released and both
                            // fields are nulled, so the next add goes through Init again.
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

        public void add_OnMotionNotify(IOAButtonEvent_OnMotionNotifyEventHandler handler)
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

                IOAButtonEvent_SinkHelper pUnkSink = new IOAButtonEvent_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(pUnkSink, out pdwCookie);
                pUnkSink.m_dwCookie = pdwCookie;
                // Only the motion delegate is set on this helper.
                pUnkSink.m_OnMotionNotifyDelegate = handler;
                this.m_aEventSinkHelpers.Add(pUnkSink);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }}}

        public void remove_OnMotionNotify(IOAButtonEvent_OnMotionNotifyEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this);
                lockTaken = true;
                if ((this.m_aEventSinkHelpers != null))
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; (i < count); i = (i + 1))
                    {
                        IOAButtonEvent_SinkHelper helper = ((IOAButtonEvent_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        // Helpers added for button or settings events have this field null, so
                        // they never match here.
                        if (((helper.m_OnMotionNotifyDelegate != null) && Equals(helper.m_OnMotionNotifyDelegate, handler)))
                        {
                            int dwCookie = helper.m_dwCookie;
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(dwCookie);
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

        public void add_OnDeviceSettingsChangedNotify(IOAButtonEvent_OnDeviceSettingsChangedNotifyEventHandler handler)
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

                IOAButtonEvent_SinkHelper pUnkSink = new IOAButtonEvent_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(pUnkSink, out pdwCookie);
                pUnkSink.m_dwCookie = pdwCookie;
                // Only the settings delegate is set on this helper.
                pUnkSink.m_OnDeviceSettingsChangedNotifyDelegate = handler;
                this.m_aEventSinkHelpers.Add(pUnkSink);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(this);
                }}}

        public void remove_OnDeviceSettingsChangedNotify(IOAButtonEvent_OnDeviceSettingsChangedNotifyEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(this);
                lockTaken = true;
                if ((this.m_aEventSinkHelpers != null))
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; (i < count); i = (i + 1))
                    {
                        IOAButtonEvent_SinkHelper helper = ((IOAButtonEvent_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        // Same matching rule as the other removes: the first helper with an equal
                        // delegate wins.
                        if (((helper.m_OnDeviceSettingsChangedNotifyDelegate != null) && Equals(helper.m_OnDeviceSettingsChangedNotifyDelegate, handler)))
                        {
                            int dwCookie = helper.m_dwCookie;
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(dwCookie);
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
        /// container must implement IConnectionPointContainer, or the cast throws
        /// InvalidCastException. No COM call is made until the first add.
        /// </summary>
        public IOAButtonEvent_EventProvider(object container) : base()
        {
            this.m_ConnectionPointContainer = ((IConnectionPointContainer)(container));
        }

        /// <summary>
        /// Runs the class's Finalize logic directly, then tells the GC not to call the finalizer
        /// again for this instance.
        /// </summary>
        public void Dispose()
        {
            this.Finalize();
            GC.SuppressFinalize(this);
        }}}
