/*
 * Declares the button source interface that the device calls back on, as IUnknown-based COM with a
 * fixed IID. Alongside it are one delegate per callback with matching parameters and the
 * IOAButtonEvent_Event interface. The attribute on that interface names IOAButtonEvent as the
 * source and IOAButtonEvent_EventProvider as the type that turns += and -= into connection-point
 * subscriptions.
 */
namespace PrideZo
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// No members are declared, so phases travel as raw numbers: (oaEventPhase)1 formats as "1".
    /// </summary>
    public enum oaEventPhase
    {
    }

    [ComImport]
    [Guid("5AC64E57-4D34-42BD-BBEC-CDB07E48F9F6")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IOAButtonEvent
    {
        /// <summary>
        /// For an InterfaceIsIUnknown interface the declaration order is the vtable order the
        /// caller uses, so reordering these methods sends calls to the wrong slot.
        /// </summary>
        void OnButtonNotify(oaEventPhase phase, uint param1, uint param2, uint param3);
        void OnMotionNotify(oaEventPhase phase, uint param1, uint param2, uint param3, uint param4);
        void OnDeviceSettingsChangedNotify(uint value);
    }

    public delegate void IOAButtonEvent_OnButtonNotifyEventHandler(oaEventPhase phase, uint param1, uint param2, uint param3);

    public delegate void IOAButtonEvent_OnMotionNotifyEventHandler(oaEventPhase phase, uint param1, uint param2, uint param3, uint param4);

    public delegate void IOAButtonEvent_OnDeviceSettingsChangedNotifyEventHandler(uint value);

    [ComEventInterface(typeof(IOAButtonEvent), typeof(IOAButtonEvent_EventProvider))]
    public interface IOAButtonEvent_Event
    {
        event IOAButtonEvent_OnButtonNotifyEventHandler OnButtonNotify;
        event IOAButtonEvent_OnMotionNotifyEventHandler OnMotionNotify;
        event IOAButtonEvent_OnDeviceSettingsChangedNotifyEventHandler OnDeviceSettingsChangedNotify;
    }
}
