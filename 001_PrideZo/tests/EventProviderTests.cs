/*
 * Checks the providers end to end against DeviceStub. Each test binds a provider to the stub's
 * device, subscribes handlers that append strings to calls, and makes the stub fire its callbacks.
 * The assertions then read calls together with the stub's Sinks, RefCount and Lookups to show
 * which handlers ran and how many advises and connection-point lookups remain.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using PrideZo;
using PrideZo.Stubs;
using Xunit;

public class EventProviderTests
{
    /// <summary>
    /// xUnit builds a new class instance for each test, so every test starts with its own stub and
    /// an empty calls list.
    /// </summary>
    private readonly DeviceStub stub = new DeviceStub();
    private readonly List<string> calls = new List<string>();

    // The host's part: the provider named by the _Event interface's ComEventInterfaceAttribute,
    // made with the device as its container.
    private T Bind<T>() =>
        (T)Activator.CreateInstance(((ComEventInterfaceAttribute)Attribute.GetCustomAttribute(typeof(T), typeof(ComEventInterfaceAttribute))).EventProvider, stub.Device);

    /// <summary>
    /// Each += OnButton creates a new delegate, but delegates for the same target and method
    /// compare equal, so a single -= OnButton matches one of them.
    /// </summary>
    private void OnButton(oaEventPhase phase, uint p1, uint p2, uint p3) => calls.Add($"button {phase} {p1} {p2} {p3}");

    [Fact]
    public void ButtonMotionAndSettingsNotificationsReachTheirHandlers()
    {
        var events = Bind<IOAButtonEvent_Event>();
        events.OnButtonNotify += OnButton;
        events.OnMotionNotify += (phase, p1, p2, p3, p4) => calls.Add($"motion {phase} {p1} {p2} {p3} {p4}");
        events.OnDeviceSettingsChangedNotify += value => calls.Add($"settings {value}");

        stub.FireButton((oaEventPhase)1, 2, 3, 4);
        stub.FireMotion((oaEventPhase)2, 5, 6, 7, 8);
        stub.FireSettingsChanged(9);

        // The strings arrive in firing order, which shows that each Fire call reaches its handler
        // before the next call starts.
        Assert.Equal(new[] { "button 1 2 3 4", "motion 2 5 6 7 8", "settings 9" }, calls);
    }

    [Fact]
    public void DeviceNotificationsReachTheirHandler()
    {
        var events = Bind<IOADeviceEvent_Event>();
        events.OnDeviceNotify += (e, value) => calls.Add($"device {e} {value}");

        stub.FireDeviceNotify((oaDeviceEvent)3, 42);

        Assert.Equal(new[] { "device 3 42" }, calls);
    }

    /// <summary>
    /// Each add advises a separate sink. Two adds give two calls per fire, and one remove unadvises
    /// one sink: the totals go 2, then 3, with one sink left.
    /// </summary>
    [Fact]
    public void AHandlerAddedTwiceIsCalledTwiceAndNeedsTwoRemoves()
    {
        var events = Bind<IOAButtonEvent_Event>();
        events.OnButtonNotify += OnButton;
        events.OnButtonNotify += OnButton;
        stub.FireButton(0, 1, 1, 1);
        Assert.Equal(2, calls.Count);

        events.OnButtonNotify -= OnButton;
        stub.FireButton(0, 1, 1, 1);
        Assert.Equal(3, calls.Count);
        Assert.Single(stub.ButtonEvents.Sinks);
    }

    [Fact]
    public void RemovingAHandlerNeverAddedChangesNothing()
    {
        var events = Bind<IOAButtonEvent_Event>();
        // Removes before any add leave Lookups at 1 after the single add, so only the add looks up
        // a connection point.
        events.OnButtonNotify -= OnButton;
        events.OnMotionNotify += (phase, p1, p2, p3, p4) => calls.Add("motion");
        events.OnButtonNotify -= OnButton;

        stub.FireMotion(0, 0, 0, 0, 0);

        Assert.Equal(new[] { "motion" }, calls);
        Assert.Equal(1, stub.Lookups);
    }

    [Fact]
    public void RemovingTheLastHandlerReleasesTheConnectionPointAndTheNextAddLooksItUpAgain()
    {
        var events = Bind<IOADeviceEvent_Event>();
        IOADeviceEvent_OnDeviceNotifyEventHandler handler = (e, value) => calls.Add("device");
        // Reading RefCount before the add lets the test check that the reference taken during
        // FindConnectionPoint is given back once the last handler goes.
        int refCountBefore = stub.DeviceEvents.RefCount;

        events.OnDeviceNotify += handler;
        events.OnDeviceNotify -= handler;
        stub.FireDeviceNotify(0, 0);

        Assert.Empty(calls);
        Assert.Empty(stub.DeviceEvents.Sinks);
        Assert.Equal(refCountBefore, stub.DeviceEvents.RefCount);

        // A second lookup, with Lookups at 2, shows that the earlier release made the add fetch
        // the connection point again.
        events.OnDeviceNotify += handler;
        stub.FireDeviceNotify(0, 0);
        Assert.Equal(2, stub.Lookups);
        Assert.Single(calls);
    }

    [Fact]
    public void DisposeUnadvisesEverySinkLeft()
    {
        var events = Bind<IOAButtonEvent_Event>();
        int refCountBefore = stub.ButtonEvents.RefCount;
        events.OnButtonNotify += OnButton;
        events.OnDeviceSettingsChangedNotify += value => calls.Add("settings");

        ((IDisposable)events).Dispose();
        // After Dispose, neither sink is left to receive these fires, so calls stays empty.
        stub.FireButton(0, 0, 0, 0);
        stub.FireSettingsChanged(0);

        Assert.Empty(calls);
        Assert.Empty(stub.ButtonEvents.Sinks);
        Assert.Equal(refCountBefore, stub.ButtonEvents.RefCount);
    }
}
