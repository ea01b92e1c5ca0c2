// Host stand-in: the CMM driver side of the host (CMMDRIVER3Lib, CMMProtocolLib, CMMPARAMETERLib,
// CMMSIMULATIONLib). No machine is attached: the protocol is the stand-in's own simulator. Its name carries
// no product code; only a test's own call (ApplicationClass.SetProtocolNameForTest) changes it.
// SimulateContactPoint raises ContactPoint as a probe touch would.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace CMMDRIVER3Lib
{
    public enum CNCCOMPLETION
    {
        CNC_COMPLETED = 0,
        CNC_ABORTED = 1,
        CNC_FAILED = 2
    }

    public interface CMMDriver : ICMMDriver
    {
        CMMProtocol ActiveProtocol { get; }
    }

    public interface CMMProtocolManager
    {
        string ProtocolName { get; }
    }

    public delegate void _ICMMProtocolEvents_ContactPointEventHandler(double x, double y, double z, double i, double j, double k);
    public delegate void _ICMMProtocolEvents_OnCompletionEventHandler(CNCCOMPLETION err);

    public interface _ICMMProtocolEvents_Event
    {
        event _ICMMProtocolEvents_ContactPointEventHandler ContactPoint;
        event _ICMMProtocolEvents_OnCompletionEventHandler OnCompletion;
    }

    public interface CMMProtocol : _ICMMProtocolEvents_Event
    {
        bool Connected { get; set; }
    }

    public class CMMDriverClass : CMMDriver, CMMProtocolManager
    {
        internal static string s_protocolName = "Stand-in simulator";
        private readonly CMMProtocolClass m_protocol = new CMMProtocolClass();

        public CMMProtocolManager ActiveProtocolManager => this;
        public CMMProtocol ActiveProtocol => m_protocol;
        public string ProtocolName => s_protocolName;
    }

    public class CMMProtocolClass : CMMProtocol
    {
        private bool m_connected;

        public event _ICMMProtocolEvents_ContactPointEventHandler ContactPoint;
        public event _ICMMProtocolEvents_OnCompletionEventHandler OnCompletion;

        public bool Connected
        {
            get => m_connected;
            set
            {
                if (m_connected == value) return;
                if (SylaDor.ApplicationClass.Instance.RaiseCMMConnectionAboutToChange(value))
                    m_connected = value;
            }
        }

        /// A probe touch at (x, y, z) with the probing direction (i, j, k).
        public void SimulateContactPoint(double x, double y, double z, double i, double j, double k)
        {
            ContactPoint?.Invoke(x, y, z, i, j, k);
        }

        public void SimulateCompletion(CNCCOMPLETION result) { OnCompletion?.Invoke(result); }
    }
}

namespace CMMPARAMETERLib
{
    public interface CMMParameter
    {
        string Name { get; }
        object Value { get; set; }
    }

    public interface CMMParameters : IEnumerable
    {
        CMMParameter this[object name] { get; }
    }

    public class CMMParameterClass : CMMParameter
    {
        public string Name { get; set; }
        public object Value { get; set; }
    }

    /// The machine parameters of the simulated CMM, by name ("SNSET/APPRCH", ...); unknown names read 0.
    public class CMMParametersClass : CMMParameters
    {
        private readonly Dictionary<string, CMMParameterClass> m_values = new Dictionary<string, CMMParameterClass>(StringComparer.OrdinalIgnoreCase);

        public CMMParameter this[object name]
        {
            get
            {
                string key = Convert.ToString(name);
                if (!m_values.TryGetValue(key, out var p))
                    m_values[key] = p = new CMMParameterClass { Name = key, Value = 0.0 };
                return p;
            }
        }

        public IEnumerator GetEnumerator() => m_values.Values.GetEnumerator();
    }
}

namespace CMMSIMULATIONLib
{
    public interface ICMMSimulator
    {
        object CMMProtocol { get; }
    }
}

namespace CMMProtocolLib
{
    public interface ISimpleProbeDatabase { }
    public interface CMMCNCController { }

    public interface CMMProtocol_dummy
    {
        CMMPARAMETERLib.CMMParameters CMMParameters { get; }
    }

    public class CMMProtocol_dummyClass : CMMProtocol_dummy
    {
        public CMMPARAMETERLib.CMMParameters CMMParameters { get; } = new CMMPARAMETERLib.CMMParametersClass();
    }

    public delegate void _ITemperedTrackingPointsEvents_TrackingPointEventHandler(double X, double Y, double Z, double I, double J, double K);

    public interface _ITemperedTrackingPointsEvents_Event
    {
        event _ITemperedTrackingPointsEvents_TrackingPointEventHandler TrackingPoint;
    }

    [ComImport, Guid("5E1E3A61-7C2B-4E57-9C61-3A1B2F0D9A10"), CoClass(typeof(TemperedTrackingPointsClass))]
    public interface TemperedTrackingPoints : _ITemperedTrackingPointsEvents_Event
    {
        object CMMProtocol { get; set; }
    }

    /// Passes each contact point of the protocol it is given on as a tracking point.
    public class TemperedTrackingPointsClass : TemperedTrackingPoints
    {
        private object m_protocol;

        public event _ITemperedTrackingPointsEvents_TrackingPointEventHandler TrackingPoint;

        public object CMMProtocol
        {
            get => m_protocol;
            set
            {
                if (m_protocol is CMMDRIVER3Lib.CMMProtocol old) old.ContactPoint -= OnContact;
                m_protocol = value;
                if (m_protocol is CMMDRIVER3Lib.CMMProtocol p) p.ContactPoint += OnContact;
            }
        }

        private void OnContact(double x, double y, double z, double i, double j, double k)
        {
            TrackingPoint?.Invoke(x, y, z, i, j, k);
        }
    }
}
