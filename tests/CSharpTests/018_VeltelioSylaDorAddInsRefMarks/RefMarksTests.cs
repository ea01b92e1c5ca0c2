/*
 * Each test builds a new document of marks and datum points and connects a fresh host with the
 * RefMarks connector. Dispose closes the add-in window, disconnects the host and closes the
 * document. Private windows, lists and timers are reached by reflection, starting from the
 * connector's m_formAddin field. Tests that change Settings.Default put them back before ending,
 * because those values are saved and carry into later tests and runs.
 */
using System;
using System.Collections;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using PSAddinManager;
using SylaDor;
using Veltelio.SylaDor.AddIns.RefMarks;
using Xunit;

namespace RefMarks.Tests
{
    /// <summary>
    /// The add-in as the host loads it (AddInHost), driven through its bar buttons and through
    /// ISylaDorRefMarksAddIn as an outside client calls it, on a document of nominal marks
    /// M1 (0,0,0), M2 (100,0,0), M3 (0,100,0), M4 (100,100,10) and two datum points.
    /// </summary>
    public class RefMarksTests : IDisposable
    {
        private readonly AddInHost m_host;
        private readonly PIConnector m_connector;
        private readonly Document m_doc;

        public RefMarksTests()
        {
            m_doc = new SylaDor.Application().Documents.Add();
            AddPoint("M1", 0, 0, 0);
            AddPoint("M2", 100, 0, 0);
            AddPoint("M3", 0, 100, 0);
            AddPoint("M4", 100, 100, 10);
            AddPoint("DatumInit", 50, 50, 0);
            AddPoint("DatumTarget", 60, 50, 0);
            m_connector = new PIConnector();
            m_host = new AddInHost(m_connector);
            m_host.Connect();
        }

        public void Dispose()
        {
            // The window field stays null until a button or call creates the window.
            FormMultiplePoints form = Form;
            if (form != null && !form.IsDisposed)
                form.Close();
            m_host.Disconnect();
            m_doc.Close();
        }

        private SequenceItem AddPoint(string name, double x, double y, double z)
        {
            // PropertyPoint indices 0, 1 and 2 are x, y and z.
            SequenceItem item = m_doc.SequenceItems.AddGeometricItem(PWI_EntityItemType.pwi_ent_NominalPoint_);
            item.Name = name;
            item.PropertyPoint[0] = x;
            item.PropertyPoint[1] = y;
            item.PropertyPoint[2] = z;
            return item;
        }

        private ISylaDorRefMarksAddIn Client => m_connector;

        private FormMultiplePoints Form => (FormMultiplePoints)typeof(PIConnector).GetField("m_formAddin", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(m_connector);

        private static T Field<T>(object o, string name) => (T)o.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(o);

        /// <summary>The nominal marks turned by degrees about Z and moved by (tx, ty, tz); dz4 lifts M4.</summary>
        private static object[] Marks(double degrees, double tx, double ty, double tz, double dz4)
        {
            // Each mark becomes (cos a·x − sin a·y + tx, sin a·x + cos a·y + ty, z + tz); for
            // example, 90 degrees takes M2 (100,0,0) to (0,100,0).
            double a = degrees * Math.PI / 180;
            double[][] nominal = { new double[] { 0, 0, 0 }, new double[] { 100, 0, 0 }, new double[] { 0, 100, 0 }, new double[] { 100, 100, 10 } };
            // Four entries per mark, in the order name, x, y, z, as SendRefMarks takes them.
            object[] marks = new object[16];
            for (int i = 0; i < 4; i++)
            {
                marks[4 * i] = "M" + (i + 1);
                marks[4 * i + 1] = Math.Cos(a) * nominal[i][0] - Math.Sin(a) * nominal[i][1] + tx;
                marks[4 * i + 2] = Math.Sin(a) * nominal[i][0] + Math.Cos(a) * nominal[i][1] + ty;
                marks[4 * i + 3] = nominal[i][2] + tz + (i == 3 ? dz4 : 0);
            }
            return marks;
        }

        private void SelectAndPress(string itemName, Action press)
        {
            // The datum buttons act on the active item, so it is selected before the press.
            m_doc.ActiveItem = m_doc.SequenceItems[itemName];
            press();
        }

        private ListViewItem[] TrackerRows() =>
            Field<ListView>(Field<FormTracker>(Form, "m_formTracker"), "listViewTracker").Items.Cast<ListViewItem>().ToArray();

        [Fact]
        public void ConnectAddsTheBarOfEightButtonsAndDisconnectSavesTheSettingsAndRemovesIt()
        {
            // Eight buttons make up the bar.
            var bar = AddInHost.CommandBars["Reference Marks"];
            Assert.Equal(8, bar.Controls.Count);
            Assert.NotNull(AddInHost.FindButton("Datum Target"));
            Veltelio.SylaDor.AddIns.RefMarks.Properties.Settings.Default.PILedString = "/opt/piled/piled";
            m_host.Disconnect();
            Assert.Null(AddInHost.CommandBars["Reference Marks"]);
            // Reload reads the saved value back, which proves that Disconnect saved the setting.
            Veltelio.SylaDor.AddIns.RefMarks.Properties.Settings.Default.Reload();
            Assert.Equal("/opt/piled/piled", Veltelio.SylaDor.AddIns.RefMarks.Properties.Settings.Default.PILedString);
            // Cleared and saved again so later runs don't start with this path.
            Veltelio.SylaDor.AddIns.RefMarks.Properties.Settings.Default.PILedString = "";
            Veltelio.SylaDor.AddIns.RefMarks.Properties.Settings.Default.Save();
        }

        [Fact]
        public void DatumsFollowTheModelAndTheInitialPositionResetsAndMovesToTheCurrentDatum()
        {
            SelectAndPress("DatumInit", () => AddInHost.Press("Datum Initial Position"));
            SelectAndPress("DatumTarget", () => AddInHost.Press("Datum Target"));
            // Target x 60 minus initial x 50 gives 10.
            Assert.Equal(10, Client.GetLastDistanceX(), 6);

            // The model turned 90 degrees about the origin: DatumInit (50,50,0) is now at (-50,50,0).
            Client.SendRefMarks(Marks(90, 0, 0, 0, 0));
            // Target x 60 minus the turned initial x −50 gives 110.
            Assert.Equal(110, Client.GetLastDistanceX(), 6);
            Assert.Equal(90, Client.GetLastRotationZ(), 6);

            // The current turn becomes the new reference, so the rotation and distance read as
            // unturned.
            AddInHost.Press("Set the Initial Position");
            Assert.Equal(0, Client.GetLastRotationZ(), 6);
            Assert.Equal(10, Client.GetLastDistanceX(), 6);

            Client.SendRefMarks(Marks(0, 0, 0, 0, 0));
            // The marks go back to nominal, which is −90 from the 90-degree reference.
            Assert.Equal(-90, Client.GetLastRotationZ(), 6);
            AddInHost.Press("Move the Initial Position to the Current Datum");
            // DatumInit turned back by -90 degrees from (50,50,0): a new datum at (50,-50,0).
            SequenceItem current = m_doc.SequenceItems["Current Datum"];
            Assert.Equal(50, current.PropertyPoint[0], 6);
            Assert.Equal(-50, current.PropertyPoint[1], 6);
            Assert.Equal(0, Client.GetLastRotationZ(), 6);
            Assert.Equal(10, Client.GetLastDistanceX(), 6);
            // Target (60,50) minus the new datum (50,−50) gives 10 in x and 100 in y.
            Assert.Equal(100, Client.GetLastDistanceY(), 6);
        }

        [Fact]
        public void WorkingDatumsAreReplacedOrKeptNumberedWithRepeatability()
        {
            SelectAndPress("DatumInit", () => AddInHost.Press("Datum Initial Position"));
            Client.SendRefMarks(Marks(0, 1, 0, 0, 0));
            AddInHost.Press("Move the Initial Position to the Current Datum");
            // The second press replaces the datum instead of adding one.
            AddInHost.Press("Move the Initial Position to the Current Datum");
            string[] names = m_doc.SequenceItems.Cast<SequenceItem>().Select(i => i.Name).ToArray();
            Assert.Single(names, n => n.StartsWith("Current Datum"));

            // The results, false and then true, match the setting each call replaces.
            Assert.False(Client.SetRepeatability(true));
            AddInHost.Press("Move the Initial Position to the Current Datum");
            Assert.True(Client.SetRepeatability(false));
            names = m_doc.SequenceItems.Cast<SequenceItem>().Select(i => i.Name).ToArray();
            // With repeatability on, the next datum is numbered and the earlier one is kept.
            Assert.Contains("Current Datum_1", names);
            Assert.Contains("Current Datum", names);
        }

        [Fact]
        public void MarksShowInTheTrackerColouredAgainstTheToleranceAndTheAnglesInThePYRBars()
        {
            AddInHost.Press("Connect");
            // Turned 2 degrees and moved by (1,2,0.5), with M4 lifted a further 0.5: M4's row
            // shows that 0.5 in orange, and M1's row is green.
            Client.SendRefMarks(Marks(2, 1, 2, 0.5, 0.5));
            ListViewItem[] rows = TrackerRows();
            Assert.Equal(new[] { "M1", "M2", "M3", "M4" }, rows.Select(r => r.Text));
            Assert.Equal("0.5000", rows[3].SubItems[1].Text);
            Assert.Equal(Color.Green, rows[0].ForeColor);
            Assert.Equal(Color.Orange, rows[3].ForeColor);
            // A lift of 2.5 turns M4 red.
            Client.SendRefMarks(Marks(2, 1, 2, 0.5, 2.5));
            Assert.Equal(Color.Red, TrackerRows()[3].ForeColor);

            FormPYR pyr = Field<FormPYR>(Form, "m_formPYR");
            // Yaw shows the 2-degree turn, and pitch stays at zero.
            Assert.Equal(2, Field<AxToleranceBarCTRLLib.AxToleranceBar>(pyr, "axToleranceBarYaw").Value, 6);
            Assert.Equal(0, Field<AxToleranceBarCTRLLib.AxToleranceBar>(pyr, "axToleranceBarPitch").Value, 6);

            // Exposure repeats the evaluation until it is pressed again.
            AddInHost.Press("Exposure");
            Assert.True(Form.m_bRepeatExposure);
            Assert.True(Field<Timer>(Form, "m_timerExposure").Enabled);
            AddInHost.Press("Exposure");
            Assert.False(Form.m_bRepeatExposure);

            // A mark whose name begins with another mark's name has its own row.
            AddPoint("M10", 50, 0, 0);
            // M10 is sent 5 above its nominal, so its row can't share M1's value.
            Client.SendRefMarks(Marks(0, 0, 0, 0, 0).Concat(new object[] { "M10", 50.0, 0.0, 5.0 }).ToArray());
            rows = TrackerRows();
            Assert.Equal("M10", rows[4].Text);
            Assert.NotEqual(rows[0].SubItems[1].Text, rows[4].SubItems[1].Text);
        }

        [Fact]
        public void PYRSettingsOfTheFocusedBarApplyToItAndAreStoredOnOK()
        {
            Client.SendRefMarks(Marks(2, 0, 0, 0, 0));
            FormPYR pyr = Field<FormPYR>(Form, "m_formPYR");
            var yaw = Field<AxToleranceBarCTRLLib.AxToleranceBar>(pyr, "axToleranceBarYaw");
            yaw.Focus();
            Assert.True(yaw.Focused);
            // The handler is private and is invoked by reflection, as the menu item would invoke
            // it.
            typeof(FormPYR).GetMethod("ToolStripMenuItemPYRSettings_Click", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(pyr, new object[] { null, EventArgs.Empty });
            FormPYRSettings settings = Field<FormPYRSettings>(pyr, "m_formPYRSettings");
            // The dialog knows the focused bar is index 1 and starts from the default maximum of
            // 5.
            Assert.True(settings.IsFocused(1));
            Assert.Equal(5, settings.GetMaxValue());
            settings.SetMaxValue(3);
            // The second limit becomes the bar's ToleranceUpperLimit1.
            settings.SetToleranceLimits(-0.5, 0.5, -1, 1);
            Field<Button>(settings, "buttonOK").PerformClick();
            Assert.Equal(3, yaw.MaxValue);
            Assert.Equal(0.5, yaw.ToleranceUpperLimit1);
            Assert.Equal(3, Veltelio.SylaDor.AddIns.RefMarks.Properties.Settings.Default.YawMaxValue);
            // Clicking OK applies the values to the bar, stores the maximum in the settings and
            // drops the dialog.
            Assert.Null(Field<FormPYRSettings>(pyr, "m_formPYRSettings"));
            // Puts the settings back to their defaults for later tests.
            Veltelio.SylaDor.AddIns.RefMarks.Properties.Settings.Default.Reset();
        }

        [Fact]
        public void SendTransformationPlacesItsCadFileFromItsAxesAndOrigin()
        {
            // The axes (c,s,0) and (−s,c,0) describe a 30-degree turn about Z; the origin is
            // (5,6,7).
            double c = Math.Cos(Math.PI / 6), s = Math.Sin(Math.PI / 6);
            Client.SendTransformation(1, new double[] { c, s, 0 }, new double[] { -s, c, 0 }, new double[] { 5, 6, 7 });
            Assert.Equal(30, Client.GetLastRotationZ(), 6);
            Assert.Equal(0, Client.GetLastRotationX(), 6);
            PWIMATHBOXLib.Point3D p = new PWIMATHBOXLib.Point3D();
            p.SetCoordinates(10, 0, 0);
            // (10,0,0) maps to the origin plus 10 times the x axis: (5+10c, 6+10s, 7).
            Form.TransformFrom(ref p);
            Assert.Equal(5 + 10 * c, p.X, 6);
            Assert.Equal(6 + 10 * s, p.Y, 6);
            Assert.Equal(7, p.Z, 6);
        }

        [Fact]
        public void LinksChooseTheMarksThatPlaceTheModelAndLoggingWritesEachEvaluation()
        {
            string log = Path.Combine(Path.GetTempPath(), "refmarks-test.log");
            // The fixed log name is cleared first, so the line count covers this run only.
            File.Delete(log);
            Assert.True(Client.LoggingOn(log));
            Client.SendRefMarks(Marks(0, 0, 0, 0, 0.5));
            // Row 2 is M3, which fits exactly while the links are left at their defaults.
            Assert.Equal("0.0000", TrackerRows()[2].SubItems[1].Text);

            // Placed by M1, M2 and M4, the model tilts to meet the lifted M4: M3 no longer fits.
            Client.AddLink(0, "M1");
            Client.AddLink(0, "M2");
            Client.AddLink(0, "M4");
            Client.SendRefMarks(Marks(0, 0, 0, 0, 0.5));
            Assert.NotEqual("0.0000", TrackerRows()[2].SubItems[1].Text);
            Client.ResetAllLinks();
            Client.SendRefMarks(Marks(0, 0, 0, 0, 0.5));
            Assert.Equal("0.0000", TrackerRows()[2].SubItems[1].Text);
            Assert.True(Client.LoggingOff());

            string[] lines = File.ReadAllLines(log);
            // One line per SendRefMarks while logging is on.
            Assert.Equal(3, lines.Length);
            // M4's 0.5 lift appears as −0.5000 in its last field.
            Assert.EndsWith("M4;0.0000;0.0000;-0.5000", lines[0]);
        }

        [Fact]
        public void ShowDialogConnectsAndShowsTheWindowAndStartPILedStartsTheSavedProgram()
        {
            AddInHost.Press("Show Dialog");
            Assert.True(Form.Visible);
            // Show Dialog connects as well as showing the window.
            Assert.True(Form.IsConnected());

            string script = Path.Combine(Path.GetTempPath(), "piled-test.sh");
            string output = script + ".out";
            File.Delete(output);
            // The script writes a file when it runs; chmod makes it executable, so this test needs
            // sh and chmod.
            File.WriteAllText(script, "#!/bin/sh\necho started > " + output + "\n");
            System.Diagnostics.Process.Start("chmod", "+x " + script).WaitForExit();
            Veltelio.SylaDor.AddIns.RefMarks.Properties.Settings.Default.PILedString = script;
            // The setting is cleared right after this call, so the program path is read when the
            // start is requested.
            new PIConnector().ButtonStartPILed_Click();
            Veltelio.SylaDor.AddIns.RefMarks.Properties.Settings.Default.PILedString = "";
            // Waits up to 50 × 100 ms, five seconds, for the started process to write its file.
            for (int i = 0; i < 50 && !File.Exists(output); i++)
                System.Threading.Thread.Sleep(100);
            Assert.True(File.Exists(output));
        }
    }
}
