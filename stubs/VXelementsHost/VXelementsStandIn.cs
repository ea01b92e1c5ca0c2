// Stand-in for the scanner program's API objects (part of the VXelements stand-in, not the real program).
// It keeps the probes, the active probe, the scan types and mode and the last scan; a finished scan returns the
// vertices and triangles of VXelementsData.txt. Tracking and shooting are not supported by this device.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using VXelementsApi;
using VXelementsApi.Types;
using VXelementsApi.VXprobe;
using VXelementsApi.VXscan;

namespace VXelementsHost
{
    abstract class StandIn : MarshalByRefObject
    {
        /// <summary>
        /// Returning null gives each remoted object an unlimited lifetime, unlike
        /// MarshalByRefObject's default, whose lease lets a client's proxy go stale after a spell
        /// with no calls.
        /// </summary>
        public override object InitializeLifetimeService()
        {
            return null;
        }
    }

    class VXelementsStandIn : StandIn, IVXelements
    {
        public readonly VXscanStandIn Scan;
        public readonly VXprobeStandIn Probe;

        public VXelementsStandIn(string dataFile)
        {
            Scan = new VXscanStandIn();
            Probe = new VXprobeStandIn();
            foreach (string raw in File.ReadAllLines(dataFile))
            {
                string[] w = raw.Trim().Split(new[] { ' ', '\t' }, StringSplitOptions.RemoveEmptyEntries);
                if (w.Length == 0 || w[0].StartsWith("#")) continue;
                switch (w[0])
                {
                    case "probe": Probe.Add(string.Join(" ", w, 4, w.Length - 4), Number(w[1]), w[2] == "1", w[3] == "1"); break;
                    case "v": Scan.Vertices.Add(new[] { Number(w[1]), Number(w[2]), Number(w[3]), Number(w[4]), Number(w[5]), Number(w[6]) }); break;
                    case "t": Scan.Triangles.Add(new[] { uint.Parse(w[1]), uint.Parse(w[2]), uint.Parse(w[3]) }); break;
                }
            }
        }

        public static float Number(string s)
        {
            return float.Parse(s, CultureInfo.InvariantCulture);
        }

        public int ExecutingApiVersion { get { return IVXelements.ApiVersion; } }
        public bool IsScanningSupported { get { return true; } }
        public bool IsProbingSupported { get { return true; } }
        public bool IsShootingSupported { get { return false; } }
        public bool IsTrackingSupported { get { return false; } }
        public VXelementsApi.Tracker.ITracker Tracker { get { return null; } }
        public IVXscan VXscan { get { return Scan; } }
        public IVXprobe VXprobe { get { return Probe; } }
        public VXelementsApi.VXshot.IVXshot VXshot { get { return null; } }
        public VXelementsApi.VXtrack.IVXtrack VXtrack { get { return null; } }
        public IVXelements.NavigationMode ViewerNavigationMode { get; set; }

        public void OpenPositioningTargets(string FileName)
        {
            throw new NotSupportedException("This device has no tracking.");
        }
    }

    class VXscanStandIn : StandIn, IVXscan
    {
        public readonly List<float[]> Vertices = new List<float[]>();
        public readonly List<uint[]> Triangles = new List<uint[]>();
        readonly VXeventStandIn started = new VXeventStandIn("ScanStartedEvent");
        readonly VXeventStandIn stopped = new VXeventStandIn("ScanStoppedEvent");
        readonly VXeventStandIn changed = new VXeventStandIn("ScanChangedEvent");
        bool scanning, available;

        public VXevent ScanStartedEvent { get { return started; } }
        public VXevent ScanStoppedEvent { get { return stopped; } }
        public VXevent ScanChangedEvent { get { return changed; } }
        public bool IsReadyToScan { get { return true; } }
        public bool IsScanningStarted { get { return scanning; } }
        public bool IsScanAvailable { get { return available; } }
        public bool IsSurfaceScanSupported { get { return true; } }
        public bool SurfaceScanEnabled { get; set; }
        public bool IsPointScanSupported { get { return true; } }
        public bool PointScanEnabled { get; set; }
        public ScanMode ScanMode { get; set; }

        public void ShowScanWindow(bool StartScanning)
        {
            Console.WriteLine("Scan window shown.");
            if (StartScanning && !scanning)
            {
                scanning = true;
                Console.WriteLine("Scanning started ({0} mode); type 'scan stop' or 'scan cancel'.", ScanMode);
                started.Raise();
            }
        }

        public void ShowScanWindow()
        {
            ShowScanWindow(false);
        }

        // The operator ends the scan: kept, the file's data becomes the scan; cancelled, no scan is left.
        public string Stop(bool keep)
        {
            if (!scanning) return "No scan is running.";
            scanning = false;
            available = keep;
            if (keep) changed.Raise();
            stopped.Raise();
            return keep ? string.Format("Scan stopped: {0} vertices, {1} triangles.", Vertices.Count, Triangles.Count) : "Scan cancelled.";
        }

        float[,] Columns(int from)
        {
            int n = available ? Vertices.Count : 0;
            float[,] a = new float[n, 3];
            for (int i = 0; i < n; i++)
                for (int j = 0; j < 3; j++) a[i, j] = Vertices[i][from + j];
            return a;
        }

        public ITriangleModel TriangleModel
        {
            get
            {
                int n = available ? Triangles.Count : 0;
                uint[,] t = new uint[n, 3];
                for (int i = 0; i < n; i++)
                    for (int j = 0; j < 3; j++) t[i, j] = Triangles[i][j];
                return new TriangleModelStandIn { Vertex = Columns(0), Normal = Columns(3), Triangles = t };
            }
        }

        public IPointsModel PointsModel
        {
            get { return new PointsModelStandIn { Vertex = Columns(0), Normal = Columns(3) }; }
        }

        public void SaveTriangleModel(string FileName, FileFormat FileFormat)
        {
            throw new NotSupportedException("Saving is not served by this stand-in.");
        }
    }

    class PointsModelStandIn : StandIn, IPointsModel
    {
        public float[,] Vertex { get; set; }
        public float[,] Normal { get; set; }
    }

    class TriangleModelStandIn : StandIn, ITriangleModel
    {
        public float[,] Vertex { get; set; }
        public float[,] Normal { get; set; }
        public uint[,] Triangles { get; set; }
    }

    class ProbeStandIn : StandIn, IProbeInformation
    {
        public string Name { get; set; }
        public float Diameter { get; set; }
        public bool IsBent { get; set; }
        public bool IsCalibrated { get; set; }
    }

    class VXprobeStandIn : StandIn, IVXprobe
    {
        readonly List<ProbeStandIn> probes = new List<ProbeStandIn>();
        ProbeStandIn active;
        bool ready = true, visible;
        Point3dFloat position, direction;

        public readonly VXeventStandIn ActiveChanged = new VXeventStandIn("ActiveProbeChangedEvent");
        public readonly VXeventStandIn ListChanged = new VXeventStandIn("ProbesChangedEvent");
        public readonly VXeventStandIn StatusChanged = new VXeventStandIn("StatusChangedEvent");
        public readonly VXeventStandIn PositionChanged = new VXeventStandIn("ProbePositionChangedEvent");
        public readonly SingleMeasurementEventStandIn Single = new SingleMeasurementEventStandIn();
        public readonly MultipleMeasurementsEventStandIn Multiple = new MultipleMeasurementsEventStandIn();
        public readonly VXeventStandIn Validate = new VXeventStandIn("ValidateButtonClickedEvent");
        public readonly VXeventStandIn ValidateLong = new VXeventStandIn("ValidateButtonLongClickedEvent");
        public readonly VXeventStandIn Cancel = new VXeventStandIn("CancelButtonClickedEvent");
        public readonly VXeventStandIn CancelLong = new VXeventStandIn("CancelButtonLongClickedEvent");

        public VXevent ActiveProbeChangedEvent { get { return ActiveChanged; } }
        public VXevent ProbesChangedEvent { get { return ListChanged; } }
        public VXevent StatusChangedEvent { get { return StatusChanged; } }
        public VXevent ProbePositionChangedEvent { get { return PositionChanged; } }
        public SingleProbingMeasurementEvent SingleProbingMeasurementEvent { get { return Single; } }
        public MultipleProbingMeasurementsEvent MultipleProbingMeasurementsEvent { get { return Multiple; } }
        public VXevent ValidateButtonClickedEvent { get { return Validate; } }
        public VXevent ValidateButtonLongClickedEvent { get { return ValidateLong; } }
        public VXevent CancelButtonClickedEvent { get { return Cancel; } }
        public VXevent CancelButtonLongClickedEvent { get { return CancelLong; } }

        public bool IsProbeReady { get { return ready; } }
        public bool IsProbeVisible { get { return visible; } }
        public bool ToggleProbingModeWithProbe { get; set; }
        public Point3dFloat CurrentProbePosition { get { return position; } }
        public Point3dFloat CurrentProbeDirection { get { return direction; } }
        public IProbeInformation ActiveProbe { get { return active; } }
        // An array of the API's interface: an array of this program's class could not be read by a client.
        public IProbeInformation[] Probes { get { lock (probes) return probes.ConvertAll(p => (IProbeInformation)p).ToArray(); } }

        ProbeStandIn Find(string name)
        {
            lock (probes) return probes.Find(p => p.Name == name);
        }

        public void Add(string name, float diameter, bool bent, bool calibrated)
        {
            var p = new ProbeStandIn { Name = name, Diameter = diameter, IsBent = bent, IsCalibrated = calibrated };
            lock (probes) probes.Add(p);
            if (active == null) active = p;
        }

        public void ActivateProbe(string ProbeName)
        {
            ProbeStandIn p = Find(ProbeName);
            Console.WriteLine(p == null ? "No probe named '{0}'." : "Probe '{0}' activated.", ProbeName);
            if (p == null) return;
            active = p;
            ActiveChanged.Raise();
        }

        // The calibration dialog ends with the active probe calibrated.
        public void CalibrateProbe()
        {
            if (active == null) return;
            active.IsCalibrated = true;
            Console.WriteLine("Probe '{0}' calibrated.", active.Name);
            ListChanged.Raise();
        }

        public void AddProbe(string ProbeName, float Diameter, bool IsBent)
        {
            Console.WriteLine(Find(ProbeName) != null ? "Probe '{0}' exists already." : "Probe '{0}' added.", ProbeName);
            if (Find(ProbeName) != null) return;
            Add(ProbeName, Diameter, IsBent, false);
            ListChanged.Raise();
        }

        public void RenameProbe(string CurrentProbeName, string NewProbeName)
        {
            ProbeStandIn p = Find(CurrentProbeName);
            Console.WriteLine(p == null ? "No probe named '{0}'." : "Probe '{0}' renamed.", CurrentProbeName);
            if (p == null) return;
            p.Name = NewProbeName;
            ListChanged.Raise();
        }

        public void RemoveProbe(string ProbeName)
        {
            ProbeStandIn p = Find(ProbeName);
            Console.WriteLine(p == null ? "No probe named '{0}'." : "Probe '{0}' removed.", ProbeName);
            if (p == null) return;
            lock (probes) probes.Remove(p);
            if (active == p) active = null;
            ListChanged.Raise();
        }

        // What the device reports from the console of the stand-in.
        public void Move(Point3dFloat p, Point3dFloat d)
        {
            position = p;
            direction = d;
            visible = true;
            PositionChanged.Raise();
        }

        public void SetReady(bool value)
        {
            ready = value;
            StatusChanged.Raise();
        }
    }
}
