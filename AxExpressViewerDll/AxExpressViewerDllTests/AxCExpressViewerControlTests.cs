/*
 * Uses reflection to check that the multicaster turns every IAdViewerEvents notification into the
 * one same-named event of AxCExpressViewerControl. The theory runs once per interface method. It
 * hooks a recorder to each viewer event, sends the notification with distinct arguments and
 * compares what was recorded. The fact sends every notification to a control that has no handlers.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using AxExpressViewerDll;
using ExpressViewerDll;
using Xunit;

namespace AxExpressViewerDllTests
{
    /// <summary>
    /// Plays the viewer: calls each notification on the multicaster of a control, as the sink
    /// that CreateSink connects would receive it.
    /// </summary>
    public class AxCExpressViewerControlTests
    {
        /// <summary>
        /// xUnit creates a new instance of the test class for each test case, so the control and
        /// the list of raised events start empty every time.
        /// </summary>
        private readonly AxCExpressViewerControl viewer = new AxCExpressViewerControl();
        private readonly List<Tuple<string, object, object>> raised = new List<Tuple<string, object, object>>();

        public static IEnumerable<object[]> Notifications()
        {
            return typeof(IAdViewerEvents).GetMethods().Select(m => new object[] { m.Name });
        }

        private class Recorder
        {
            public string EventName;
            public List<Tuple<string, object, object>> Raised;

            public void Handle<T>(object sender, T e)
            {
                Raised.Add(Tuple.Create(EventName, sender, (object)e));
            }
        }

        /// <summary>
        /// Calls the notification with a distinct value for each argument and returns the values.
        /// </summary>
        private static object[] Notify(AxCExpressViewerControl control, MethodInfo notification)
        {
            // Each position gets its own value, so an argument that is swapped or sent to the
            // wrong field fails the comparison. For OnMouseMove the values are 100, 101, 102 and a
            // new object; fresh objects compare by reference.
            object[] args = notification.GetParameters()
                .Select((p, i) => p.ParameterType == typeof(int) ? 100 + i : p.ParameterType == typeof(string) ? notification.Name + i : (object)new object())
                .ToArray();
            // A new multicaster is built for each call on the control, as CreateSink does, so no
            // ActiveX object is needed.
            notification.Invoke(new AxCExpressViewerControlEventMulticaster(control), args);
            return args;
        }

        [Theory]
        [MemberData(nameof(Notifications))]
        public void EachNotificationRaisesOnlyItsOwnEventWithTheControlAsSenderAndItsArguments(string name)
        {
            // The name filter keeps the viewer's events and leaves out inherited Control events
            // such as MouseMove.
            foreach (EventInfo viewerEvent in typeof(AxCExpressViewerControl).GetEvents().Where(ev => ev.EventHandlerType.Name.StartsWith("IAdViewerEvents_")))
            {
                Type eventType = viewerEvent.EventHandlerType.GetMethod("Invoke").GetParameters()[1].ParameterType;
                MethodInfo handle = typeof(Recorder).GetMethod("Handle").MakeGenericMethod(eventType);
                viewerEvent.AddEventHandler(viewer, Delegate.CreateDelegate(viewerEvent.EventHandlerType, new Recorder { EventName = viewerEvent.Name, Raised = raised }, handle));
            }
            MethodInfo notification = typeof(IAdViewerEvents).GetMethod(name);

            object[] args = Notify(viewer, notification);

            Tuple<string, object, object> single = Assert.Single(raised);
            Assert.Equal(name, single.Item1);
            Assert.Same(viewer, single.Item2);
            ParameterInfo[] parameters = notification.GetParameters();
            for (int i = 0; i < parameters.Length; i++)
            {
                // If no field is named after the parameter, GetField returns null and the test
                // fails with an exception.
                Assert.Equal(args[i], single.Item3.GetType().GetField(parameters[i].Name).GetValue(single.Item3));
            }
        }

        [Fact]
        public void NotificationsWithNoHandlerDoNothing()
        {
            foreach (MethodInfo notification in typeof(IAdViewerEvents).GetMethods())
            {
                // The test passes as long as no call throws.
                Notify(viewer, notification);
            }
        }
    }
}
