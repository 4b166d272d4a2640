/*
 * Tests the event provider against a fake control that records advised sinks by cookie. Handlers
 * are subscribed, and the sink methods are called the way the control would call them. The
 * control's sink count then shows which sinks removal and disposal detach.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices.ComTypes;
using vbVidCap;
using Xunit;

public class EventProviderTests
{
    /// <summary>The control's side: a connection point that keeps the advised sinks.</summary>
    class Control : IConnectionPointContainer, IConnectionPoint
    {
        /// <summary>
        /// Keyed by cookie, and Unadvise removes entries, so Count is the number of sinks still
        /// connected.
        /// </summary>
        public readonly Dictionary<int, __ezVidCap> Sinks = new Dictionary<int, __ezVidCap>();
        int next = 1;

        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
        {
            // The provider must request the __ezVidCap source interface, and the fake serves as
            // its own connection point.
            Assert.Equal(typeof(__ezVidCap).GUID, riid);
            ppCP = this;
        }

        public void Advise(object pUnkSink, out int pdwCookie)
        {
            // Cookies start at 1 and rise by one with each Advise.
            pdwCookie = next++;
            Sinks.Add(pdwCookie, (__ezVidCap)pUnkSink);
        }

        public void Unadvise(int dwCookie) { Sinks.Remove(dwCookie); }
        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum) { throw new NotImplementedException(); }
        public void GetConnectionInterface(out Guid pIID) { throw new NotImplementedException(); }
        public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC) { throw new NotImplementedException(); }
        public void EnumConnections(out IEnumConnections ppEnum) { throw new NotImplementedException(); }
    }

    static __ezVidCap_Event Provider(Control control)
    {
        // The provider type is internal, so it is found by name and constructed with the control
        // as its only argument.
        Type type = typeof(__ezVidCap_Event).Assembly.GetType("vbVidCap.__ezVidCap_EventProvider");
        return (__ezVidCap_Event)Activator.CreateInstance(type, control);
    }

    [Fact]
    public void EventsReachTheirHandlersUntilRemovedOrDisposed()
    {
        var control = new Control();
        __ezVidCap_Event events = Provider(control);
        var heard = new List<string>();
        __ezVidCap_StatusMessageEventHandler status = (code, text) => heard.Add("status " + code + " " + text);
        events.StatusMessage += status;
        events.ErrorMessage += (code, text) => heard.Add("error " + code + " " + text);
        events.PreRollComplete += () => heard.Add("preroll");

        // Three handlers mean three sinks. The expected list has one entry per event, so each sink
        // forwards only the event it was advised for.
        foreach (__ezVidCap sink in control.Sinks.Values)
        {
            sink.StatusMessage(1, "ready");
            sink.ErrorMessage(2, "no device");
            sink.PreRollComplete();
        }
        Assert.Equal(new[] { "status 1 ready", "error 2 no device", "preroll" }, heard);

        events.StatusMessage -= status;
        // Removing the only StatusMessage handler unadvises its sink, so three sinks become two.
        Assert.Equal(2, control.Sinks.Count);

        ((IDisposable)events).Dispose();
        // Disposing unadvises the remaining two sinks.
        Assert.Empty(control.Sinks);
    }
}
