/*
 * Tests TraceHelper by subscribing to its static MessageTraceRequired event and checking the
 * events raised, not any written output. Plain messages and exceptions are raised at once.
 * Method-call traces are raised only while the static UseMethodCallTracking switch is on. Web
 * service traffic is traced only after the SOAP trace extension is registered, here against a
 * local HttpListener that serves one canned reply. The event, the switch and the registration are
 * process-wide, so each test undoes them in finally blocks, and the collection keeps these tests
 * from running in parallel with the others that count the events.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Reflection;
using System.Text;
using System.Threading;
using System.Web.Services;
using System.Web.Services.Configuration;
using System.Web.Services.Protocols;
using System.Xml;
using Torvozo.Helpers;
using Xunit;

namespace CSTests.TorvozoHelpers
{
    [Collection("TraceHelper")]
    public class TraceHelperTests
    {
        /// <summary>
        /// The handler stays subscribed only while action runs. The finally removes it even when
        /// action throws, so later tests see no stale subscriber. The lock keeps the list
        /// consistent if events arrive from another thread.
        /// </summary>
        private static List<TraceEventArgs> Capture(Action action)
        {
            var traces = new List<TraceEventArgs>();
            TraceEventHandler handler = e => { lock (traces) traces.Add(e); };
            TraceHelper.MessageTraceRequired += handler;
            try { action(); }
            finally { TraceHelper.MessageTraceRequired -= handler; }
            return traces;
        }

        [Fact]
        public void Messages_AndExceptions_AreRaisedForTheHostToWrite()
        {
            var failure = new InvalidOperationException("boom");
            var traces = Capture(() =>
            {
                TraceHelper.Write("plain");
                TraceHelper.Write("warned", TraceLevel.Warning, "Sales");
                TraceHelper.WriteException("failed", failure, "Sales");
            });

            Assert.Equal(3, traces.Count);
            // A Write without a level is expected to arrive with TraceLevel.Off.
            Assert.Equal(TraceLevel.Off, traces[0].Level);
            Assert.Equal(new object[] { "warned", TraceLevel.Warning, "Sales" }, new object[] { traces[1].Message, traces[1].Level, traces[1].Group });
            Assert.Equal(TraceLevel.Error, traces[2].Level);
            Assert.Same(failure, traces[2].Exception);
        }

        [Fact]
        public void MethodCalls_AreTracedOnlyWhenTrackingIsOn_WithTheirGroupAndTime()
        {
            var method = MethodBase.GetCurrentMethod();
            // Tracking is off at this point, so entering a method must raise no event at all.
            Assert.Empty(Capture(() => TraceHelper.TraceMethodEntered(method)));

            TraceHelper.UseMethodCallTracking = true;
            try
            {
                var traces = Capture(() =>
                {
                    TraceHelper.TraceMethodEntered(method, "id 7");
                    TraceHelper.TraceMethodAdditionalInfo(method, "half way");
                    Thread.Sleep(120);
                    TraceHelper.TraceMethodLeft(method);
                    TraceHelper.TraceMethodLeft(method);
                });

                // One entry, one additional-info call and two leaves give four events. The group
                // and calling assembly are not passed in, yet every event is expected to carry
                // CST-THT and CSTests.
                Assert.Equal(4, traces.Count);
                Assert.All(traces, t => Assert.Equal("CST-THT", t.Group));
                Assert.All(traces, t => Assert.Equal("CSTests", t.CallingAssembly));
                Assert.Contains("METHOD ENTERED", traces[0].Message);
                Assert.Contains("Information: id 7", traces[0].Message);
                Assert.Contains("half way", traces[1].Message);
                // Parses the seconds after "Completed in " in the current culture, matching how
                // the expectation below is formatted. With the 120 ms sleep between entry and the
                // first leave, the value must lie between 0.1 and 5.
                var seconds = double.Parse(traces[2].Message.Split(new[] { "Completed in " }, StringSplitOptions.None)[1].TrimEnd('s', '.'), System.Globalization.CultureInfo.CurrentCulture);
                Assert.InRange(seconds, 0.1, 5);
                // The second leave of the same method is expected to report zero seconds, written
                // with three decimals as F3 gives them in the current culture, e.g. 0.000.
                Assert.EndsWith("Completed in " + 0.0.ToString("F3") + "s.", traces[3].Message);
            }
            finally
            {
                TraceHelper.UseMethodCallTracking = false;
            }
        }

        /// <summary>
        /// A minimal SOAP client proxy. Invoke sends text as an Echo request to Url and returns the
        /// first value parsed from the reply, the EchoResult.
        /// </summary>
        [WebServiceBinding(Name = "EchoSoap", Namespace = "http://tempuri.org/")]
        public class EchoClient : SoapHttpClientProtocol
        {
            [SoapDocumentMethod("http://tempuri.org/Echo")]
            public string Echo(string text) { return (string)Invoke("Echo", new object[] { text })[0]; }
        }

        [Fact]
        public void WebServiceTraffic_IsTracedOnceTheExtensionIsRegistered()
        {
            // A host has read its configuration before it registers (Mono hands out a fresh
            // section on the very first read and keeps one from the second on).
            Assert.NotNull(WebServicesSection.Current);
            TraceHelper.RegisterWebServiceTraceExtension(TraceLevel.Info, "WS");
            try
            {
                var listener = new HttpListener();
                // Random.Next excludes the upper bound, so the port lies in 20000..39999; picking
                // it at random lowers the chance of clashing with another listener.
                var port = new Random().Next(20000, 40000);
                listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
                listener.Start();
                // Serves exactly one request: it drains the request body, then answers with a
                // fixed SOAP envelope whose EchoResult is pong.
                var server = new Thread(() =>
                {
                    var context = listener.GetContext();
                    new StreamReader(context.Request.InputStream).ReadToEnd();
                    var answer = Encoding.UTF8.GetBytes("<?xml version=\"1.0\" encoding=\"utf-8\"?><soap:Envelope xmlns:soap=\"http://schemas.xmlsoap.org/soap/envelope/\"><soap:Body><EchoResponse xmlns=\"http://tempuri.org/\"><EchoResult>pong</EchoResult></EchoResponse></soap:Body></soap:Envelope>");
                    context.Response.ContentType = "text/xml; charset=utf-8";
                    context.Response.OutputStream.Write(answer, 0, answer.Length);
                    context.Response.Close();
                });
                server.Start();

                string result = null;
                var traces = Capture(() => result = new EchoClient { Url = "http://127.0.0.1:" + port + "/echo" }.Echo("ping"));
                // By the time the client call returns, the server thread has already answered, so
                // the listener can be stopped here.
                listener.Stop();

                Assert.Equal("pong", result);
                // Exactly two events are expected, in order: the outgoing request carrying ping,
                // then the incoming response carrying pong.
                Assert.Equal(2, traces.Count);
                Assert.All(traces, t => Assert.Equal("WS", t.Group));
                Assert.Contains("<text>ping</text>", traces[0].Message);
                Assert.Contains("<EchoResult>pong</EchoResult>", traces[1].Message);
            }
            finally
            {
                TraceHelper.UnregisterWebServiceTraceExtension();
            }
            // Once unregistered, the extension type must be gone from the current configuration's
            // SOAP extension list.
            Assert.DoesNotContain(WebServicesSection.Current.SoapExtensionTypes.Cast<SoapExtensionTypeElement>(), e => e.Type.Name == "WebServiceTraceExtension");
        }
    }
}
