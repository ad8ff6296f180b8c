// Stand-in for the dictation device's COM object (its COM server is not to be had here).
// It is a real COM object built from delegate vtables: IConnectionPointContainer with one
// IConnectionPoint for each of the two source interfaces, and calls that make the device fire
// its notifications to every sink advised on it.
namespace PrideZo.Stubs
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Runtime.InteropServices;

    public sealed class DeviceStub
    {
        private const int S_OK = 0, E_NOTIMPL = unchecked((int)0x80004001), E_NOINTERFACE = unchecked((int)0x80004002);
        private const int CONNECT_E_NOCONNECTION = unchecked((int)0x80040200);
        private static readonly Guid IID_IUnknown = new Guid("00000000-0000-0000-C000-000000000046");
        private static readonly Guid IID_IConnectionPointContainer = new Guid("B196B284-BAB4-101A-B69C-00AA00341D07");
        private static readonly Guid IID_IConnectionPoint = new Guid("B196B286-BAB4-101A-B69C-00AA00341D07");

        private delegate int QueryInterfaceFn(IntPtr self, ref Guid iid, out IntPtr ppv);
        private delegate int RefFn(IntPtr self);
        private delegate int NotImplFn(IntPtr self, IntPtr arg);
        private delegate int FindConnectionPointFn(IntPtr self, ref Guid iid, out IntPtr ppCP);
        private delegate int AdviseFn(IntPtr self, IntPtr pUnkSink, out int cookie);
        private delegate int UnadviseFn(IntPtr self, int cookie);

        /// <summary>One COM object: its interface pointer, the IID it answers and its reference count.</summary>
        public sealed class ComObject
        {
            internal IntPtr Pointer;
            internal Guid Iid;
            internal Guid Source;
            public int RefCount = 1;
            public readonly Dictionary<int, object> Sinks = new Dictionary<int, object>();
        }

        private static readonly List<Delegate> KeepAlive = new List<Delegate>();
        private static readonly Dictionary<IntPtr, ComObject> Objects = new Dictionary<IntPtr, ComObject>();
        private static int nextCookie;

        private readonly ComObject container;
        public readonly ComObject ButtonEvents, DeviceEvents;

        /// <summary>How often FindConnectionPoint was asked for a connection point.</summary>
        public int Lookups { get; private set; }

        /// <summary>The device as the host hands it on: the RCW of its IConnectionPointContainer.</summary>
        public object Device { get; }

        public DeviceStub()
        {
            container = Create(IID_IConnectionPointContainer, Stub(), (FindConnectionPointFn)FindConnectionPoint);
            // The three Stub slots here are GetConnectionInterface, GetConnectionPointContainer
            // and EnumConnections, and all of them answer E_NOTIMPL. A COM connection point
            // instead returns its source IID and its container from the first two.
            ButtonEvents = Create(IID_IConnectionPoint, Stub(), Stub(), (AdviseFn)Advise, (UnadviseFn)Unadvise, Stub());
            DeviceEvents = Create(IID_IConnectionPoint, Stub(), Stub(), (AdviseFn)Advise, (UnadviseFn)Unadvise, Stub());
            ButtonEvents.Source = typeof(IOAButtonEvent).GUID;
            DeviceEvents.Source = typeof(IOADeviceEvent).GUID;
            Device = Marshal.GetObjectForIUnknown(container.Pointer);
        }

        public void FireButton(oaEventPhase phase, uint param1, uint param2, uint param3) =>
            ButtonSinks().ForEach(s => s.OnButtonNotify(phase, param1, param2, param3));

        public void FireMotion(oaEventPhase phase, uint param1, uint param2, uint param3, uint param4) =>
            ButtonSinks().ForEach(s => s.OnMotionNotify(phase, param1, param2, param3, param4));

        public void FireSettingsChanged(uint value) => ButtonSinks().ForEach(s => s.OnDeviceSettingsChangedNotify(value));

        public void FireDeviceNotify(oaDeviceEvent deviceEvent, uint value) =>
            DeviceEvents.Sinks.Values.Cast<IOADeviceEvent>().ToList().ForEach(s => s.OnDeviceNotify(deviceEvent, value));

        private List<IOAButtonEvent> ButtonSinks() => ButtonEvents.Sinks.Values.Cast<IOAButtonEvent>().ToList();

        private static Delegate Stub() => (NotImplFn)((self, arg) => E_NOTIMPL);

        /// <summary>Lays out a vtable of IUnknown's three methods followed by the given ones.</summary>
        private static ComObject Create(Guid iid, params Delegate[] methods)
        {
            var all = new Delegate[] { (QueryInterfaceFn)QueryInterface, (RefFn)AddRef, (RefFn)Release }.Concat(methods).ToArray();
            KeepAlive.AddRange(all);
            IntPtr vtable = Marshal.AllocHGlobal(IntPtr.Size * all.Length);
            for (int i = 0; i < all.Length; i++)
            {
                Marshal.WriteIntPtr(vtable, i * IntPtr.Size, Marshal.GetFunctionPointerForDelegate(all[i]));
            }
            var obj = new ComObject { Pointer = Marshal.AllocHGlobal(IntPtr.Size), Iid = iid };
            Marshal.WriteIntPtr(obj.Pointer, vtable);
            Objects[obj.Pointer] = obj;
            return obj;
        }

        private static int QueryInterface(IntPtr self, ref Guid iid, out IntPtr ppv)
        {
            ppv = IntPtr.Zero;
            if (iid != IID_IUnknown && iid != Objects[self].Iid)
            {
                return E_NOINTERFACE;
            }
            ppv = self;
            AddRef(self);
            return S_OK;
        }

        private static int AddRef(IntPtr self) => ++Objects[self].RefCount;

        /// <summary>
        /// Release only decrements the count and never frees the object or its vtable at zero. A
        /// COM object destroys itself when its count reaches zero.
        /// </summary>
        private static int Release(IntPtr self) => --Objects[self].RefCount;

        private int FindConnectionPoint(IntPtr self, ref Guid iid, out IntPtr ppCP)
        {
            Lookups++;
            ComObject cp = iid == ButtonEvents.Source ? ButtonEvents : iid == DeviceEvents.Source ? DeviceEvents : null;
            ppCP = cp?.Pointer ?? IntPtr.Zero;
            if (cp == null)
            {
                return CONNECT_E_NOCONNECTION;
            }
            AddRef(ppCP);
            return S_OK;
        }

        /// <summary>
        /// Any sink is stored without checking that it implements the source interface, whereas
        /// IConnectionPoint.Advise fails with CONNECT_E_CANNOTCONNECT in that case.
        /// </summary>
        private static int Advise(IntPtr self, IntPtr pUnkSink, out int cookie)
        {
            cookie = ++nextCookie;
            Objects[self].Sinks[cookie] = Marshal.GetObjectForIUnknown(pUnkSink);
            return S_OK;
        }

        private static int Unadvise(IntPtr self, int cookie) =>
            Objects[self].Sinks.Remove(cookie) ? S_OK : CONNECT_E_NOCONNECTION;
    }
}
