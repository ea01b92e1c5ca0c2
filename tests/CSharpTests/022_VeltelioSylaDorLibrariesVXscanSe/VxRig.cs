using System;
using System.Collections.Concurrent;
using System.Diagnostics;
using System.IO;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using Microsoft.Win32;
using Veltelio.SylaDor.Libraries.VXscanServer;
using Xunit;

namespace VXscanTests
{
    // One 022 server (it holds loopback port 2013) and one scanner stand-in for the tests of 021 and 022. The
    // registry the stand-in writes its installation path to is a private one of this test run.
    public class VxRig : IDisposable
    {
        public static readonly string HostDir = Path.GetFullPath(Path.Combine(
            Path.GetDirectoryName(typeof(VxRig).Assembly.Location), "../../../../stubs/VXelementsHost/bin/Debug"));
        public Process Host;
        public bool Attached;
        VXscanServerForm form;
        readonly string registry = Path.Combine(Path.GetTempPath(), "vxrig-registry-" + Process.GetCurrentProcess().Id);

        public VxRig()
        {
            // The port and the scanner program's IPC channel are fixed: another run of these tests at the same time
            // would take them.
            Assert.True(Process.GetProcessesByName("VXelementsApiImplementation").Length == 0, "another scanner stand-in is running");
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", registry);
            // What an installation leaves (the stand-in writes the same when it starts): written here too, because
            // a process keeps the registry store it opened first, which an earlier test may have done.
            using (RegistryKey key = Registry.LocalMachine.CreateSubKey(@"Software\Zennofen\VXelements"))
            {
                key.SetValue("InstallationPath", HostDir);
            }
            ManualResetEvent shown = new ManualResetEvent(false);
            Exception failed = null;
            Thread ui = new Thread(() =>
            {
                try { form = new VXscanServerForm(); }
                catch (SocketException e) { failed = e; shown.Set(); return; }
                form.Shown += (s, e) => shown.Set();
                try { Application.Run(form); }
                catch (InvalidOperationException) { } // Mono's list of open forms, changed by other tests' threads as it closes
            });
            ui.SetApartmentState(ApartmentState.STA);
            ui.IsBackground = true;
            ui.Start();
            Assert.True(shown.WaitOne(20000), "the server form did not show (is DISPLAY set?)");
            Assert.True(failed == null, "port 2013 is taken by another process: " + failed);
            StartHost();
        }

        public void StartHost()
        {
            ProcessStartInfo psi = new ProcessStartInfo(Path.Combine(HostDir, "VXelementsApiImplementation"),
                "\"" + Path.Combine(HostDir, "VXelementsApiImplementation.exe") + "\"");
            psi.UseShellExecute = false;
            psi.RedirectStandardInput = true;
            psi.RedirectStandardOutput = true;
            Host = Process.Start(psi);
            Process p = Host;
            BlockingCollection<string> lines = new BlockingCollection<string>();
            new Thread(() => { string l; while ((l = p.StandardOutput.ReadLine()) != null) lines.Add(l); }) { IsBackground = true }.Start();
            string ready = "";
            while (!ready.Contains("ready")) Assert.True(lines.TryTake(out ready, 20000), "the stand-in did not start");
        }

        // Types a command on the stand-in's console; the stand-in handles them in order.
        public void Type(string command)
        {
            Host.StandardInput.WriteLine(command);
        }

        // The scanner program quits; 022 tells an attached client, so one must be connected then.
        public void StopHost(VxClient client)
        {
            Host.StandardInput.WriteLine("quit");
            Assert.True(Host.WaitForExit(10000));
            if (Attached) Assert.Equal("Vx Elements detached.", client.Line());
            else Thread.Sleep(1000);
            Attached = false;
        }

        // StartVx, unless 022 is attached already; returns the probes and the active probe it sends.
        public string[] EnsureAttached(VxClient client)
        {
            if (Host.HasExited) StartHost();
            if (Attached) return null;
            client.Send("StartVx");
            Assert.Equal("Starting Vx Elements...", client.Line());
            Assert.Equal("Vx Elements started.", client.Line());
            Attached = true;
            return new[] { string.Join("; ", client.Probes()), client.Active() };
        }

        // Closes the message box the server shows, as its operator would.
        public static void CloseMessageBox(string caption)
        {
            for (int i = 0; i < 200; i++)
            {
                Thread.Sleep(100);
                foreach (Form f in Application.OpenForms)
                {
                    if (f.Text == caption)
                    {
                        f.Invoke(new MethodInvoker(f.Close));
                        return;
                    }
                }
            }
        }

        public void Dispose()
        {
            if (form == null) return;
            if (!Host.HasExited)
            {
                using (VxClient c = new VxClient()) StopHost(c);
            }
            form.Invoke(new MethodInvoker(form.Close));
            if (Directory.Exists(registry)) Directory.Delete(registry, true);
        }
    }

    [CollectionDefinition("VX")]
    public class VxCollection : ICollectionFixture<VxRig> { }

    // A client of 022: ASCII lines, and the binary values they announce.
    public class VxClient : IDisposable
    {
        readonly TcpClient tcp;
        public readonly BinaryReader Reader;

        public VxClient()
        {
            for (int i = 0; ; i++)
            {
                try { tcp = new TcpClient("127.0.0.1", 2013); break; }
                catch (SocketException) { if (i == 100) throw; Thread.Sleep(100); }
            }
            tcp.ReceiveTimeout = 15000;
            Reader = new BinaryReader(tcp.GetStream(), Encoding.Unicode);
            Assert.Equal("Connected.", Line());
        }

        public string Line()
        {
            StringBuilder b = new StringBuilder();
            for (byte c; (c = Reader.ReadByte()) != '\n'; ) b.Append((char)c);
            return b.ToString();
        }

        // True when nothing arrives within the time.
        public bool Silent(int ms)
        {
            return !tcp.Client.Poll(ms * 1000, SelectMode.SelectRead);
        }

        // The command line and its binary arguments go out in one write, so they can arrive in one packet.
        public void Send(string command, params object[] args)
        {
            MemoryStream m = new MemoryStream();
            BinaryWriter writer = new BinaryWriter(m, Encoding.Unicode);
            writer.Write(Encoding.ASCII.GetBytes(command + "\n"));
            foreach (object a in args)
            {
                if (a is string) writer.Write((string)a);
                else if (a is float) writer.Write((float)a);
                else writer.Write((bool)a);
            }
            tcp.GetStream().Write(m.ToArray(), 0, (int)m.Length);
        }

        public string Probe()
        {
            return string.Format("{0} {1} {2} {3}", Reader.ReadString(), Reader.ReadSingle(), Reader.ReadBoolean(), Reader.ReadBoolean());
        }

        public string[] Probes()
        {
            Assert.StartsWith("Probe Count = ", Line());
            string[] probes = new string[Reader.ReadInt32()];
            if (probes.Length > 0) Assert.StartsWith("Probe Data [0] = Name: ", Line());
            for (int i = 0; i < probes.Length; i++) probes[i] = Probe();
            Assert.Equal(probes.Length == 0 ? "Probe Updated." : "Probes Updated.", Line());
            return probes;
        }

        public string Active()
        {
            if (Line() == "No Probe")
            {
                Assert.Equal("Probe Updated.", Line());
                return null;
            }
            string probe = Probe();
            Assert.Equal("Probe Updated.", Line());
            return probe;
        }

        public float[] Floats(int n)
        {
            float[] f = new float[n];
            for (int i = 0; i < n; i++) f[i] = Reader.ReadSingle();
            return f;
        }

        public void Dispose()
        {
            tcp.Close();
        }
    }
}
