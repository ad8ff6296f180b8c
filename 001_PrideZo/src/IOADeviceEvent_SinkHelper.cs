/*
 * Sink object that the device provider advises on the COM source. It forwards each OnDeviceNotify
 * call to its stored delegate and ignores calls while that delegate is null.
 */
namespace PrideZo
{
    using System.Runtime.InteropServices;


    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class IOADeviceEvent_SinkHelper : IOADeviceEvent
    {
        /// <summary>
        /// Advise cookie, read back by remove_OnDeviceNotify before it calls Unadvise.
        /// </summary>
        public int m_dwCookie;

        public IOADeviceEvent_OnDeviceNotifyEventHandler m_OnDeviceNotifyDelegate;

        public void OnDeviceNotify(oaDeviceEvent deviceEvent, uint value)
        {
            if ((m_OnDeviceNotifyDelegate != null))
            {
                m_OnDeviceNotifyDelegate(deviceEvent, value);
                return;
            }
        }

        internal IOADeviceEvent_SinkHelper() : base()
        {
            m_dwCookie = 0;
            m_OnDeviceNotifyDelegate = null;
        }}}
