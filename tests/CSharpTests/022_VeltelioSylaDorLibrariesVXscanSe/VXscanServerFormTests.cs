/*
 * Drives the server form through its TCP socket on the loopback port, with the scanner program run
 * by the shared VxRig. Each test opens a VxClient, makes sure the server is attached, then sends
 * commands or types console commands on the program and reads the ASCII reply lines and the binary
 * values they announce. The tests share the rig, so Attached and the running program carry from
 * one test to the next. EnsureAttached sends StartVx only when not attached, so only Fresh gives
 * the starting probe list.
 */
using System.Threading;
using Xunit;

namespace VXscanTests
{
    // 022 through its own socket, with the scanner stand-in behind it.
    [Collection("VX")]
    public class VXscanServerFormTests
    {
        readonly VxRig rig;

        public VXscanServerFormTests(VxRig rig)
        {
            this.rig = rig;
        }

        // A fresh scanner program, and 022 attached to it.
        string[] Fresh(VxClient c)
        {
            // Stopping first makes EnsureAttached start a new program and send StartVx, so the
            // returned probes are the program's initial ones.
            if (!rig.Host.HasExited) rig.StopHost(c);
            return rig.EnsureAttached(c);
        }

        [Fact]
        public void StartVx_connects_to_the_scanner_and_sends_its_probes()
        {
            using (VxClient c = new VxClient())
            {
                // The first entry is the joined probe list and the second the active probe, each
                // formatted by Probe as name, float and two booleans.
                Assert.Equal(new[] { "Ruby 6mm 6 False True; Bent 3mm 3 True False", "Ruby 6mm 6 False True" }, Fresh(c));
                c.Send("StartVx");
                // Already attached, the server answers with this single line and sends no probe
                // lists.
                Assert.Equal("Vx Elements already started.", c.Line());
            }
        }

        [Fact]
        public void Probe_commands_change_the_scanner_probes()
        {
            using (VxClient c = new VxClient())
            {
                Fresh(c);
                c.Send("Activate Probe", "Bent 3mm");
                Assert.Equal("Bent 3mm 3 True False", c.Active());
                // The name, float and boolean follow the command line as BinaryWriter values; the
                // reply is the probe list, and the active probe stays Bent 3mm.
                c.Send("Add Probe", "Pen", 2f, false);
                Assert.Equal(new[] { "Ruby 6mm 6 False True", "Bent 3mm 3 True False", "Pen 2 False False" }, c.Probes());
                Assert.Equal("Bent 3mm 3 True False", c.Active());
                c.Send("Rename Probe", "Pen", "Pen 2mm");
                Assert.Equal("Pen 2mm 2 False False", c.Probes()[2]);
                // Rename also sends the active probe, which is read and dropped so the next reply
                // lines up.
                c.Active();
                c.Send("Calibrate Probe");
                // Calibrate sends the list before the active probe; the active probe's last field
                // turns from False to True.
                c.Probes();
                Assert.Equal("Bent 3mm 3 True True", c.Active());
                c.Send("Remove Probe", "Bent 3mm");
                Assert.Equal(new[] { "Ruby 6mm 6 False True", "Pen 2mm 2 False False" }, c.Probes());
                // Removing the active probe leaves none, so Active reads "No Probe" and returns
                // null.
                Assert.Null(c.Active());
            }
        }

        [Fact]
        public void Scan_modes_give_the_points_triangles_and_nodes_of_the_scan()
        {
            using (VxClient c = new VxClient())
            {
                rig.EnsureAttached(c);
                c.Send("Points Mode");
                Assert.Equal("Points Mode Set.", c.Line());
                c.Send("Scan");
                Assert.Equal("Vx Elements is about to scan.", c.Line());
                Thread.Sleep(500); // the server starts the scan after this line
                rig.Type("scan stop");
                Assert.Equal("Scan Data Available.", c.Line());
                c.Send("Get Mode");
                Assert.Equal("Current Mode = Points.", c.Line());
                c.Send("Get Points");
                // Count line, then an Int32 count, then the first point as text, then 30 floats: 5
                // points of X Y Z I J K. Entries 24 to 29 are the fifth point.
                Assert.Equal("Point Count = 5, 5", c.Line());
                Assert.Equal(5, c.Reader.ReadInt32());
                Assert.Equal("Point Data [0] = X 0, Y 0, Z 0, I 0, J 0, K 1", c.Line());
                float[] points = c.Floats(30);
                Assert.Equal(new[] { 5f, 5f, 2f, 0f, 0.6f, 0.8f }, new[] { points[24], points[25], points[26], points[27], points[28], points[29] });
                Assert.Equal("Points Sent!", c.Line());
                c.Send("Get Triangles");
                // In points mode a request for triangles gets no reply at all.
                Assert.True(c.Silent(1000));

                c.Send("Surface Mode");
                Assert.Equal("Surface Mode Set.", c.Line());
                c.Send("Get Triangles");
                Assert.Equal("Triangle Count = 4", c.Line());
                Assert.Equal(4, c.Reader.ReadInt32());
                Assert.Equal("Triangle Data [0] = 0, 1, 4", c.Line());
                // Four triangles of three UInt32 indices give 12 values; each triangle shares
                // vertex 4.
                uint[] t = new uint[12];
                for (int i = 0; i < 12; i++) t[i] = c.Reader.ReadUInt32();
                Assert.Equal(new uint[] { 0, 1, 4, 1, 2, 4, 2, 3, 4, 3, 0, 4 }, t);
                Assert.Equal("Triangles Sent!", c.Line());
                c.Send("Get Nodes");
                Assert.Equal("Node Count = 5, 5", c.Line());
                Assert.Equal(5, c.Reader.ReadInt32());
                Assert.Equal("Node Data [0] = X 0, Y 0, Z 0, I 0, J 0, K 1", c.Line());
                // Float 6 is the X of the second node, 10.
                Assert.Equal(10f, c.Floats(30)[6]);
                Assert.Equal("Nodes Sent!", c.Line());
            }
        }

        [Fact]
        public void Scanner_events_are_pushed_to_the_client()
        {
            using (VxClient c = new VxClient())
            {
                rig.EnsureAttached(c);
                // Waits longer than the 250 ms gap between position events that a later test
                // checks before typing the first one.
                Thread.Sleep(300);
                rig.Type("position 1 2 3 0 0 1");
                Assert.Equal("Position Data = X 1, Y 2, Z 3, I 0, J 0, K 1", c.Line());
                Assert.Equal(new[] { 1f, 2f, 3f, 0f, 0f, 1f }, c.Floats(6));
                rig.Type("measure 4 5 6 0 1 0");
                Assert.Equal("Measure Data = X 4, Y 5, Z 6, I 0, J 1, K 0", c.Line());
                Assert.Equal(new[] { 4f, 5f, 6f, 0f, 1f, 0f }, c.Floats(6));
                Thread.Sleep(300);
                rig.Type("measures 1 1 1 0 0 1 2 2 2 0 0 -1");
                // Same layout as points: count line, Int32 count, first measure as text, then 6
                // floats per measure.
                Assert.Equal("Multiple Measure Count = 2, 2", c.Line());
                Assert.Equal(2, c.Reader.ReadInt32());
                Assert.Equal("Multiple Measure Data [0] = X 1, Y 1, Z 1, I 0, J 0, K 1", c.Line());
                Assert.Equal(new[] { 1f, 1f, 1f, 0f, 0f, 1f, 2f, 2f, 2f, 0f, 0f, -1f }, c.Floats(12));
                Assert.Equal("Multiple Measures Sent!", c.Line());
                // Status, scan started and scan changed send nothing; what follows them still arrives in order.
                rig.Type("ready off");
                rig.Type("scan start");
                rig.Type("scan stop");
                Assert.Equal("Scan Data Available.", c.Line());
                rig.Type("scan start");
                rig.Type("scan cancel");
                Assert.Equal("Scan Cancelled.", c.Line());
                // Each button event gives one line, and they arrive in the order typed.
                rig.Type("ok");
                rig.Type("ok long");
                rig.Type("cancel");
                rig.Type("cancel long");
                Assert.Equal(new[] { "Short OK Button Click", "Long OK Button Click", "Short Cancel Button Click", "Long Cancel Button Click" },
                    new[] { c.Line(), c.Line(), c.Line(), c.Line() });
            }
        }

        [Fact]
        public void Position_events_pass_at_most_every_250_ms_on_each_connection()
        {
            // Two connections in turn show the limit is kept per connection: each new one passes
            // its first position.
            for (int connection = 0; connection < 2; connection++)
            {
                using (VxClient c = new VxClient())
                {
                    rig.EnsureAttached(c);
                    Thread.Sleep(300);
                    rig.Type("position 1 1 1 0 0 1");
                    Assert.StartsWith("Position Data = X 1,", c.Line());
                    c.Floats(6);
                    // This event comes within 250 ms of the last one and is dropped; after 300 ms
                    // the next one passes, so the line read is X 3.
                    rig.Type("position 2 2 2 0 0 1");
                    Thread.Sleep(300);
                    rig.Type("position 3 3 3 0 0 1");
                    Assert.StartsWith("Position Data = X 3,", c.Line());
                    c.Floats(6);
                }
            }
        }

        [Fact]
        public void Unknown_commands_get_no_answer_and_a_failed_start_is_reported()
        {
            using (VxClient c = new VxClient())
            {
                rig.EnsureAttached(c);
                c.Send("Hello");
                Assert.True(c.Silent(1000));
                // Attached, so StopHost reads the detach line from this client.
                rig.StopHost(c);
                c.Send("Get Mode");
                // Detached, the server does not answer Get Mode.
                Assert.True(c.Silent(1000));
                // A failed start shows a message box with this caption; the thread polls open
                // forms for up to 20 seconds to close it, and Join waits for it to finish.
                Thread closer = new Thread(() => VxRig.CloseMessageBox("Failed to connect to VXelementsApi"));
                closer.Start();
                c.Send("StartVx");
                Assert.Equal("Starting Vx Elements...", c.Line());
                Assert.Equal("Failed to start and attach to Vx Elements!", c.Line());
                closer.Join();
            }
        }
    }
}
