using System;
using VXelementsApi.Types;

namespace VXelementsApi
{
    /// <summary>
    /// Handler of a VXelements event that carries no data.
    /// </summary>
    public delegate void VXeventHandler();

    /// <summary>
    /// Base interface of the VXelements events, allowing handlers to be added and removed.
    /// </summary>
    public interface VXeventBase<E>
    {
        void AddEvent(E Event);
        void RemoveEvent(E Event);
    }

    //VXelements raises events through remoting. The invoker classes receive
    //those events and forward them to the handlers registered by the client.

    /// <summary>
    /// The VXeventInvoker class receives an event from VXelements
    /// and forwards it to the registered handler.
    /// </summary>
    public class VXeventInvoker : MarshalByRefObject
    {
        //*****************************************************************************
        // Constructor/Destructor
        //*****************************************************************************

        public VXeventInvoker (VXeventHandler EventHandler)
        {
            Handler += EventHandler;
        }

        //*****************************************************************************
        /// <summary>
        /// Called when a VXelements event is triggered.
        /// This method receives the event and calls the registered handler.
        /// </summary>
        //*****************************************************************************

        public void op_FunctionCall()
        {
            raise_Handler();
        }

        public override object InitializeLifetimeService()
        {
            return null;
        }

        protected void raise_Handler()
        {
            VXeventHandler NotifyHandler = Handler;
            if (NotifyHandler != null)
            {
                NotifyHandler();
            }
        }
        
        public event VXeventHandler Handler;
    }
}

namespace VXelementsApi.VXprobe
{
    public class MultipleProbingMeasurementsEventInvoker : MarshalByRefObject
    {
        //*************************************************************************
        // Constructor/Destructor
        //*************************************************************************

        public MultipleProbingMeasurementsEventInvoker (MultipleProbingMeasurementsEventHandler EventHandler)
        {
            Handler += EventHandler;
        }

        //*************************************************************************
        // Method: op_FunctionCall
        // This method receives the event and calls the registered
        // event handler using the same data.
        //*************************************************************************
        public void op_FunctionCall(float[,] Position, float[,] Direction, MeasureMode Mode)
        {
            raise_Handler(Position, Direction, Mode);
        }

        public override object InitializeLifetimeService()
        {
            return null;
        }

        protected void raise_Handler(float[,] Position, float[,] Direction, MeasureMode Mode)
        {
            MultipleProbingMeasurementsEventHandler NotifyHandler = Handler;
            if (NotifyHandler != null)
            {
                NotifyHandler(Position, Direction, Mode);
            }
        }
        
        public event MultipleProbingMeasurementsEventHandler Handler;
    }

    public class SingleProbingMeasurementEventInvoker : MarshalByRefObject
    {
        //*************************************************************************
        // Constructor/Destructor
        //*************************************************************************

        public SingleProbingMeasurementEventInvoker (SingleProbingMeasurementEventHandler EventHandler)
        {
            Handler += EventHandler;
        }

        //*************************************************************************
        // Method: op_FunctionCall
        // This method receives the event and calls the registered
        // event handler using the same data.
        //*************************************************************************
        public void op_FunctionCall(Point3dFloat Position, Point3dFloat Direction, MeasureMode Mode)
        {
            raise_Handler(Position, Direction, Mode);
        }

        public override object InitializeLifetimeService()
        {
            return null;
        }

        protected void raise_Handler(Point3dFloat Position, Point3dFloat Direction, MeasureMode Mode)
        {
            SingleProbingMeasurementEventHandler NotifyHandler = Handler;
            if (NotifyHandler != null)
            {
                NotifyHandler(Position, Direction, Mode);
            }
        }
        
        public event SingleProbingMeasurementEventHandler Handler;
    }
}
