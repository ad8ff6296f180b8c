/*
 * Declares the device source interface, its one callback's delegate, and the IOADeviceEvent_Event
 * interface whose attribute pairs it with IOADeviceEvent_EventProvider.
 */
namespace PrideZo
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// With no members declared, values print as numbers: (oaDeviceEvent)3 gives "3".
    /// </summary>
    public enum oaDeviceEvent
    {
    }

    [ComImport]
    [Guid("797B9238-043C-4533-A393-00C3D95BD9C9")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IOADeviceEvent
    {
        void OnDeviceNotify(oaDeviceEvent deviceEvent, uint value);
    }

    public delegate void IOADeviceEvent_OnDeviceNotifyEventHandler(oaDeviceEvent deviceEvent, uint value);

    [ComEventInterface(typeof(IOADeviceEvent), typeof(IOADeviceEvent_EventProvider))]
    public interface IOADeviceEvent_Event
    {
        event IOADeviceEvent_OnDeviceNotifyEventHandler OnDeviceNotify;
    }
}
