// Stand-in for the scanner program's API server, VXelementsApiImplementation.exe (not the real device host).
// It serves the 021 interfaces over the IPC channel that ApiManager connects to and raises the device's events
// from commands typed on its console (type 'help'); it stops on 'quit' or at the end of its input.
using System;
using System.Collections;
using System.Diagnostics;
using System.IO;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Channels.Ipc;
using System.Runtime.Serialization.Formatters;
using Microsoft.Win32;
using VXelementsApi.Types;
using VXelementsApi.VXprobe;

namespace VXelementsHost
{
    static class Program
    {
        const string ServerName = "VXelementsApiImplementation";

        const string Help = @"position X Y Z I J K        the probe moved (position and direction)
measure X Y Z I J K         a single probing measurement
measures X Y Z I J K ...    several measurements at once (6 numbers each)
ok | ok long | cancel | cancel long   a probe button clicked (short or long)
ready on | ready off        the probe status changes
scan start | scan stop | scan cancel  start a scan, end it with the data file's scan, or cancel it
quit";

        static int Main()
        {
            string dir = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar);

            // Clients look for the server process by name, which Mono takes from the runtime binary: it must run
            // through the copy of the runtime named after it. Started any other way it could never be found.
            if (Path.GetFileNameWithoutExtension(Process.GetCurrentProcess().MainModule.FileName) != ServerName)
            {
                Console.Error.WriteLine("Start the stand-in as: {0} {0}.exe", Path.Combine(dir, ServerName));
                return 1;
            }
            return Serve(dir);
        }

        static int Serve(string dir)
        {
            // What the installer leaves behind: where the API server is.
            using (RegistryKey key = Registry.LocalMachine.CreateSubKey(@"Software\Zennofen\VXelements"))
            {
                key.SetValue("InstallationPath", dir);
            }

            IDictionary properties = new Hashtable();
            properties["name"] = "ipc";
            properties["portName"] = "VXelementsApiChannel";
            BinaryServerFormatterSinkProvider server = new BinaryServerFormatterSinkProvider();
            server.TypeFilterLevel = TypeFilterLevel.Full;
            ChannelServices.RegisterChannel(new IpcChannel(properties, new BinaryClientFormatterSinkProvider(), server), false);

            VXelementsStandIn vx = new VXelementsStandIn(Path.Combine(dir, "VXelementsData.txt"));
            RemotingServices.Marshal(vx, "VXelementsObject");
            Console.WriteLine("VXelements stand-in ready (type 'help').");

            string line;
            while ((line = Console.ReadLine()) != null && line.Trim() != "quit")
            {
                try
                {
                    Console.WriteLine(Run(vx, line.Trim().Split(new[] { ' ', '\t' }, StringSplitOptions.RemoveEmptyEntries)));
                }
                catch (Exception e)
                {
                    Console.WriteLine("Error: " + e.Message);
                }
            }
            return 0;
        }

        static Point3dFloat Point(string[] w, int at)
        {
            return new Point3dFloat(VXelementsStandIn.Number(w[at]), VXelementsStandIn.Number(w[at + 1]), VXelementsStandIn.Number(w[at + 2]));
        }

        static string Run(VXelementsStandIn vx, string[] w)
        {
            string what = w.Length == 0 ? "" : w[0];
            bool second = w.Length > 1;
            switch (what)
            {
                case "position":
                    vx.Probe.Move(Point(w, 1), Point(w, 4));
                    return "Probe moved.";
                case "measure":
                    vx.Probe.Single.Raise(Point(w, 1), Point(w, 4), MeasureMode.SingleShot);
                    return "Measured.";
                case "measures":
                    int n = (w.Length - 1) / 6;
                    float[,] positions = new float[n, 3], directions = new float[n, 3];
                    for (int i = 0; i < n; i++)
                        for (int j = 0; j < 3; j++)
                        {
                            positions[i, j] = VXelementsStandIn.Number(w[1 + 6 * i + j]);
                            directions[i, j] = VXelementsStandIn.Number(w[4 + 6 * i + j]);
                        }
                    vx.Probe.Multiple.Raise(positions, directions, MeasureMode.MultiShot);
                    return n + " measurements.";
                case "ok":
                    (second ? vx.Probe.ValidateLong : vx.Probe.Validate).Raise();
                    return "Validate button clicked.";
                case "cancel":
                    (second ? vx.Probe.CancelLong : vx.Probe.Cancel).Raise();
                    return "Cancel button clicked.";
                case "ready":
                    vx.Probe.SetReady(second && w[1] == "on");
                    return "Probe ready: " + vx.Probe.IsProbeReady;
                case "scan":
                    if (second && w[1] == "start")
                    {
                        vx.Scan.ShowScanWindow(true);
                        return "Scanning: " + vx.Scan.IsScanningStarted;
                    }
                    return vx.Scan.Stop(second && w[1] == "stop");
                default:
                    return Help;
            }
        }
    }
}
