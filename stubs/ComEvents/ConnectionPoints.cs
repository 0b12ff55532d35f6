// Stand-in for COM's connection points, which Mono does not have: the shared helper that the
// stand-ins of COM components (stubs/) use to carry their events. A stand-in is (or holds) a
// ConnectionPointContainer; the interop part's own event provider, named by the ComEventInterface
// attribute of its _Event interface, advises its sink helpers here, and the stand-in raises an
// event by calling each sink advised for the sink interface.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;

namespace ComEvents
{
    public class ConnectionPointContainer : IConnectionPointContainer
    {
        readonly Dictionary<Guid, ConnectionPoint> points = new Dictionary<Guid, ConnectionPoint>();
        readonly Dictionary<Type, object> providers = new Dictionary<Type, object>();

        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum)
        {
            throw new NotSupportedException();
        }

        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
        {
            lock (points)
            {
                ConnectionPoint point;
                if (!points.TryGetValue(riid, out point))
                    points[riid] = point = new ConnectionPoint(this, riid);
                ppCP = point;
            }
        }

        /// <summary>The sinks advised for the sink interface TSink (by its IID), in advise order.</summary>
        public IList<TSink> Sinks<TSink>()
        {
            lock (points)
            {
                ConnectionPoint point;
                return points.TryGetValue(typeof(TSink).GUID, out point) ? point.Sinks.OfType<TSink>().ToList() : new List<TSink>();
            }
        }

        /// <summary>
        /// The event provider that the ComEventInterface attribute of TEvents names, created once for
        /// this container as the runtime does for a COM object.
        /// </summary>
        public TEvents Provider<TEvents>()
        {
            lock (providers)
            {
                object provider;
                if (!providers.TryGetValue(typeof(TEvents), out provider))
                {
                    var attribute = typeof(TEvents).GetCustomAttributes(typeof(ComEventInterfaceAttribute), false).Cast<ComEventInterfaceAttribute>().Single();
                    provider = Activator.CreateInstance(attribute.EventProvider, BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic, null, new object[] { this }, null);
                    providers[typeof(TEvents)] = provider;
                }
                return (TEvents)provider;
            }
        }

        /// <summary>
        /// Runs an event provider's remove. When the last sink goes, the provider releases its
        /// connection point with Marshal.ReleaseComObject, which Mono refuses for a managed object
        /// once the sink has already been unadvised: that refusal is passed over.
        /// </summary>
        public static void Remove(Action remove)
        {
            try
            {
                remove();
            }
            catch (ArgumentException)
            {
            }
        }
    }

    class ConnectionPoint : IConnectionPoint
    {
        readonly ConnectionPointContainer container;
        readonly Guid iid;
        readonly Dictionary<int, object> sinks = new Dictionary<int, object>();
        int nextCookie = 1;

        public ConnectionPoint(ConnectionPointContainer container, Guid iid)
        {
            this.container = container;
            this.iid = iid;
        }

        public IEnumerable<object> Sinks
        {
            get { lock (sinks) return sinks.OrderBy(s => s.Key).Select(s => s.Value).ToList(); }
        }

        public void GetConnectionInterface(out Guid pIID)
        {
            pIID = iid;
        }

        public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC)
        {
            ppCPC = container;
        }

        public void Advise(object pUnkSink, out int pdwCookie)
        {
            lock (sinks)
            {
                pdwCookie = nextCookie++;
                sinks[pdwCookie] = pUnkSink;
            }
        }

        public void Unadvise(int dwCookie)
        {
            lock (sinks)
            {
                if (!sinks.Remove(dwCookie))
                    throw new COMException("No such connection.", unchecked((int)0x80040200));
            }
        }

        public void EnumConnections(out IEnumConnections ppEnum)
        {
            throw new NotSupportedException();
        }
    }
}
