/*
 * Receives COM event calls for the button event interface and forwards each one to the delegate
 * the event provider stored in it. A callback whose delegate is null is ignored.
 */
namespace PrideZo
{
    using System.Runtime.InteropServices;


    /// <summary>
    /// ClassInterfaceType.None exposes only the implemented event interface to COM, and FHidden
    /// hides the type from type-library browsers.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class IOAButtonEvent_SinkHelper : IOAButtonEvent
    {
        /// <summary>
        /// Holds the cookie from Advise, kept so the provider can Unadvise this exact sink.
        /// </summary>
        public int m_dwCookie;

        public IOAButtonEvent_OnButtonNotifyEventHandler m_OnButtonNotifyDelegate;

        public IOAButtonEvent_OnMotionNotifyEventHandler m_OnMotionNotifyDelegate;

        public IOAButtonEvent_OnDeviceSettingsChangedNotifyEventHandler m_OnDeviceSettingsChangedNotifyDelegate;

        /// <summary>
        /// Called by the COM source. The phase and the three values pass through unchanged.
        /// </summary>
        public void OnButtonNotify(oaEventPhase phase, uint param1, uint param2, uint param3)
        {
            if ((m_OnButtonNotifyDelegate != null))
            {
                m_OnButtonNotifyDelegate(phase, param1, param2, param3);
                return;
            }
        }

        public void OnMotionNotify(oaEventPhase phase, uint param1, uint param2, uint param3, uint param4)
        {
            if ((m_OnMotionNotifyDelegate != null))
            {
                m_OnMotionNotifyDelegate(phase, param1, param2, param3, param4);
                return;
            }
        }

        public void OnDeviceSettingsChangedNotify(uint value)
        {
            if ((m_OnDeviceSettingsChangedNotifyDelegate != null))
            {
                m_OnDeviceSettingsChangedNotifyDelegate(value);
                return;
            }
        }

        internal IOAButtonEvent_SinkHelper() : base()
        {
            m_dwCookie = 0;
            m_OnButtonNotifyDelegate = null;
            m_OnMotionNotifyDelegate = null;
            m_OnDeviceSettingsChangedNotifyDelegate = null;
        }}}
