using System;
using VXelementsApi.Types;

namespace VXelementsApi.VXtrack
{
    /// <summary>
    /// This delegate receives an event when the Detect model Done button is activated.
    /// It returns the new tracking model that was detected.
    /// </summary>
    /// <param name="NewTrackingModel">[in] The new tracking model that was detected.</param>
    public delegate void DetectModelStoppedEventHandler(ITrackingModel NewTrackingModel);

    //*****************************************************************************
    /// <summary>
    /// This class receives the detect model stopped event from VXelements
    /// and forwards it to the registered handler.
    /// </summary>
    //*****************************************************************************
    public class DetectModelStoppedEventInvoker : MarshalByRefObject
    {
        //*****************************************************************************
        // Constructor/Destructor
        //*****************************************************************************

        public DetectModelStoppedEventInvoker (DetectModelStoppedEventHandler EventHandler)
        {
            Handler += EventHandler;
        }

        //*****************************************************************************
        /// <summary>
        /// Called when the VXelements event is triggered.
        /// This method receives the event and calls the registered handler
        /// using the same data.
        /// </summary>
        //*****************************************************************************

        public void op_FunctionCall(ITrackingModel NewTrackingModel)
        {
            raise_Handler(NewTrackingModel);
        }

        public override object InitializeLifetimeService()
        {
            return null;
        }

        protected void raise_Handler(ITrackingModel NewTrackingModel)
        {
            DetectModelStoppedEventHandler NotifyHandler = Handler;
            if (NotifyHandler != null)
            {
                NotifyHandler(NewTrackingModel);
            }
        }
        
        public event DetectModelStoppedEventHandler Handler;
    }
}
