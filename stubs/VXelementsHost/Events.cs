// Stand-in for the scanner program's event objects (part of the VXelements stand-in, not the real program).
// Each event keeps the invokers that clients add and calls them back, in order, from one event thread.
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Threading;
using VXelementsApi;
using VXelementsApi.Types;
using VXelementsApi.VXprobe;

namespace VXelementsHost
{
    static class EventThread
    {
        static readonly BlockingCollection<Action> queue = new BlockingCollection<Action>();

        static EventThread()
        {
            new Thread(() => { foreach (Action a in queue.GetConsumingEnumerable()) a(); }) { IsBackground = true }.Start();
        }

        public static void Post(Action a)
        {
            queue.Add(a);
        }
    }

    class EventStandIn<E> : MarshalByRefObject, VXeventBase<E>
    {
        readonly List<E> invokers = new List<E>();
        readonly string name;

        public EventStandIn(string name)
        {
            this.name = name;
        }

        public void AddEvent(E Event)
        {
            lock (invokers) invokers.Add(Event);
        }

        public void RemoveEvent(E Event)
        {
            lock (invokers) invokers.Remove(Event);
        }

        // Calls every invoker added at the time the event is handled; a client that fails is reported and kept.
        protected void Raise(Action<E> call)
        {
            EventThread.Post(() =>
            {
                E[] now;
                lock (invokers) now = invokers.ToArray();
                foreach (E e in now)
                {
                    try { call(e); }
                    catch (Exception ex) { Console.WriteLine("{0}: client failed: {1}", name, ex.Message); }
                }
            });
        }

        public override object InitializeLifetimeService()
        {
            return null;
        }
    }

    class VXeventStandIn : EventStandIn<VXeventInvoker>, VXevent
    {
        public VXeventStandIn(string name) : base(name) { }

        public void Raise()
        {
            Raise(e => e.op_FunctionCall());
        }
    }

    class SingleMeasurementEventStandIn : EventStandIn<SingleProbingMeasurementEventInvoker>, SingleProbingMeasurementEvent
    {
        public SingleMeasurementEventStandIn() : base("SingleProbingMeasurementEvent") { }

        public void Raise(Point3dFloat position, Point3dFloat direction, MeasureMode mode)
        {
            Raise(e => e.op_FunctionCall(position, direction, mode));
        }
    }

    class MultipleMeasurementsEventStandIn : EventStandIn<MultipleProbingMeasurementsEventInvoker>, MultipleProbingMeasurementsEvent
    {
        public MultipleMeasurementsEventStandIn() : base("MultipleProbingMeasurementsEvent") { }

        public void Raise(float[,] positions, float[,] directions, MeasureMode mode)
        {
            Raise(e => e.op_FunctionCall(positions, directions, mode));
        }
    }
}
