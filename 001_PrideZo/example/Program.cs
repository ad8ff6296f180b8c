// The host's part, as COM event binding does it: each provider is created from the _Event
// interface's ComEventInterfaceAttribute with the device as its container.
using System;
using System.Runtime.InteropServices;
using PrideZo;
using PrideZo.Stubs;

/// <summary>
/// Attribute.GetCustomAttribute returns null when T lacks ComEventInterfaceAttribute, so reading
/// EventProvider then throws NullReferenceException. The cast to T holds only because the named
/// provider implements that _Event interface.
/// </summary>
static class Program
{
    static T Bind<T>(object device) =>
        (T)Activator.CreateInstance(((ComEventInterfaceAttribute)Attribute.GetCustomAttribute(typeof(T), typeof(ComEventInterfaceAttribute))).EventProvider, device);

    static void Main()
    {
        var stub = new DeviceStub();
        // Both providers wrap the same stub.Device. Each one looks up its own connection point,
        // for IOAButtonEvent and IOADeviceEvent respectively.
        var buttons = Bind<IOAButtonEvent_Event>(stub.Device);
        var device = Bind<IOADeviceEvent_Event>(stub.Device);

        // The handlers are kept in variables so that the same delegate instances can be passed to
        // -= further down.
        IOAButtonEvent_OnButtonNotifyEventHandler onButton = (phase, p1, p2, p3) => Console.WriteLine($"button: phase {phase}, {p1}, {p2}, {p3}");
        IOAButtonEvent_OnMotionNotifyEventHandler onMotion = (phase, p1, p2, p3, p4) => Console.WriteLine($"motion: phase {phase}, {p1}, {p2}, {p3}, {p4}");
        IOAButtonEvent_OnDeviceSettingsChangedNotifyEventHandler onSettings = value => Console.WriteLine($"settings changed: {value}");
        IOADeviceEvent_OnDeviceNotifyEventHandler onDevice = (e, value) => Console.WriteLine($"device: event {e}, {value}");
        buttons.OnButtonNotify += onButton;
        buttons.OnMotionNotify += onMotion;
        buttons.OnDeviceSettingsChangedNotify += onSettings;
        device.OnDeviceNotify += onDevice;

        // Neither enum declares members, so the casts print as bare numbers, e.g. "button: phase
        // 1, 4, 0, 0".
        stub.FireButton((oaEventPhase)1, 4, 0, 0);
        stub.FireMotion((oaEventPhase)2, 10, 20, 0, 0);
        stub.FireSettingsChanged(7);
        stub.FireDeviceNotify((oaDeviceEvent)1, 3);

        // Dispose is reached through a cast to IDisposable because the _Event interfaces do not
        // declare it.
        buttons.OnButtonNotify -= onButton;
        buttons.OnMotionNotify -= onMotion;
        buttons.OnDeviceSettingsChangedNotify -= onSettings;
        device.OnDeviceNotify -= onDevice;
        ((IDisposable)buttons).Dispose();
        ((IDisposable)device).Dispose();
    }
}
