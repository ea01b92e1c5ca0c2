/*
 * Drives the Learn Retrace Points add-in through AddInHost and answers its windows from a timer.
 * Connect only succeeds for certain protocol names and otherwise shows a refusal. When it
 * succeeds, one button is added to a bar of the same name. The learning dialog copies measured
 * positions of the chosen group into the nominals and lists the unmeasured points. WhileShown runs
 * the step that opens a window while a Windows Forms timer finds and answers that window.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using PSAddinManager;
using PWICOMMANDBARSLib;
using SylaDor;
using Xunit;

namespace CSharpTests.LearnRetracePointsTests
{
    public class LearnRetracePointsTests
    {
        /// <summary>
        /// Every test starts from a reset application, since the protocol name, documents and bars
        /// persist otherwise.
        /// </summary>
        public LearnRetracePointsTests() { ApplicationClass.ResetForTest(); }

        /// Runs action; each form that it shows is passed once (posted) to onShown; one still open
        /// after 10 s is closed and fails the test, so a modal window never hangs the run; a message box
        /// that fails the step (shown in another window's place) fails it with its text.
        private static void WhileShown(Action action, Action<Form> onShown)
        {
            // Keeps the time each new form was first seen, both to answer it once and to time it
            // out.
            var seen = new Dictionary<Form, DateTime>();
            // Forms that were already open before action are never answered or closed.
            var before = System.Windows.Forms.Application.OpenForms.Cast<Form>().ToList();
            Exception failure = null;
            // A Windows Forms timer ticks on the UI thread's message loop, which keeps running
            // inside a modal dialog opened by action.
            var timer = new Timer { Interval = 100 };
            timer.Tick += (s, e) =>
            {
                foreach (Form f in System.Windows.Forms.Application.OpenForms.Cast<Form>().Where(f => f.Visible && !before.Contains(f)).ToArray())
                {
                    if (!seen.ContainsKey(f))
                    {
                        seen[f] = DateTime.Now;
                        // BeginInvoke defers the answer until Tick has returned, so a dialog that
                        // onShown opens is not nested in the tick; a failing message box is
                        // reported with its own text.
                        f.BeginInvoke((Action)(() => { try { onShown(f); } catch (Exception ex) { failure = f.GetType().Name == "MessageBoxForm" ? new Exception(Message(f), ex) : ex; f.Close(); } }));
                    }
                    else if ((DateTime.Now - seen[f]).TotalSeconds > 10) { failure = new TimeoutException(Message(f) + " stayed open"); f.Close(); }
                }
            };
            timer.Start();
            try { action(); }
            finally
            {
                timer.Stop();
                // The seen forms are disposed even when action throws, so none outlive the test.
                foreach (var f in seen.Keys.Where(f => !f.IsDisposed)) f.Dispose();
            }
            // The failure is thrown only after cleanup.
            if (failure != null) throw failure;
        }

        /// The message of a message box (Mono keeps it in msgbox_text), else the window's caption.
        private static string Message(Form f) => (string)f.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance)?.GetValue(f) ?? f.Text;

        /// <summary>
        /// Searches all nested controls; an absent name throws on the [0] index.
        /// </summary>
        private static T Ctl<T>(Form f, string name) where T : Control => (T)f.Controls.Find(name, true)[0];

        private static AddInHost Host() => new AddInHost(new LearnRetracePoints.PIConnector());

        private static CommandBarClass Bar() => AddInHost.CommandBars.Bars.SingleOrDefault(b => b.Name == "Learn Retrace Points");

        [Fact]
        public void Connect_AddsTheBarWithItsButton_AndDisconnectRemovesThem()
        {
            ApplicationClass.SetProtocolNameForTest("RDS Arm");
            // A first host is connected and never disconnected, yet the bar shows one button and
            // is deleted when the second host disconnects.
            Host().Connect();
            var host = Host();
            Assert.True(host.Connect());
            var bar = Bar();
            Assert.Equal(new[] { "Learn Retrace Points" }, bar.Controls.Cast<CommandBarButtonClass>().Select(c => c.Caption));

            host.Disconnect();
            Assert.True(bar.Deleted);
            Assert.Null(Bar());
        }

        [Fact]
        public void Connect_NeedsRdsAndNoGdsInTheProtocolName_ElseRefusesWithItsMessage()
        {
            var messages = new List<string>();
            // One name lacks RDS; the other holds both rds and gds.
            foreach (string name in new[] { "Stand-in simulator", "rds gds" })
            {
                ApplicationClass.SetProtocolNameForTest(name);
                bool connected = true;
                // Closing the refusal box lets Connect return its false result.
                WhileShown(() => connected = Host().Connect(), f => { messages.Add(f.Text); f.Close(); });
                Assert.False(connected);
            }

            Assert.Equal(new[] { "Unauthorized!", "Unauthorized!" }, messages);
            Assert.Null(Bar());
        }

        [Fact]
        public void LearnRetracePoints_TakesTheMeasuredPositionsOfTheChosenGroupAsNominals_AndSkipsUnmeasuredOnes()
        {
            // A unique temporary name keeps runs from sharing a file.
            string file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".sydoc");
            // Retrace holds R1, measured, and R2, nominal only; Other holds R3, measured, which
            // must stay untouched.
            File.WriteAllLines(file, new[]
            {
                "group pwi_grp_GeometricGroup_ \"Retrace\"",
                "item pwi_ent_Point_RetracePoint_ \"R1\"", "nominal Point 10 10 10", "measured Point 10.5 10.2 9.9",
                "item pwi_ent_Point_RetracePoint_ \"R2\"", "nominal Point 20 10 10", "end",
                "group pwi_grp_GeometricGroup_ \"Other\"",
                "item pwi_ent_Point_RetracePoint_ \"R3\"", "nominal Point 0 0 0", "measured Point 1 1 1", "end",
            });
            var doc = ApplicationClass.Instance.Documents.Open(file);
            ApplicationClass.SetProtocolNameForTest("RDS Arm");
            Assert.True(Host().Connect());
            string result = null, groups = null;

            // The dialog is answered by picking Retrace, learning, reading the result label, then
            // closing.
            WhileShown(() => AddInHost.Press("Learn Retrace Points"), f =>
            {
                var box = Ctl<ComboBox>(f, "cboGroups");
                groups = string.Join("|", box.Items.Cast<string>());
                box.SelectedItem = "Retrace";
                Ctl<Button>(f, "btnLearn").PerformClick();
                result = Ctl<Label>(f, "lblResult").Text;
                Ctl<Button>(f, "btnClose").PerformClick();
            });

            // The list begins with "(All groups)", then the groups in document order.
            Assert.Equal("(All groups)|Retrace|Other", groups);
            Assert.Equal("1 retrace point(s) learned. Not measured: R2", result);
            Point_RetracePoint Point(string group, string name) => (Point_RetracePoint)((SequenceGroup)doc.SequenceItems[group]).SequenceItems[name];
            // Properties[1] holds the nominal point; R2's value of 20 there below confirms this.
            var r1 = (PropertyPoint3D)Point("Retrace", "R1").Properties[1];
            Assert.Equal(new[] { 10.5, 10.2, 9.9 }, new[] { r1[0], r1[1], r1[2] });
            Assert.True(Point("Retrace", "R1").UseNominals);
            Assert.False(Point("Retrace", "R2").UseNominals);
            Assert.Equal(20.0, ((PropertyPoint3D)Point("Retrace", "R2").Properties[1])[0]);
            // R3 keeps its 0 nominal although measured, because only Retrace was chosen.
            Assert.Equal(0.0, ((PropertyPoint3D)Point("Other", "R3").Properties[1])[0]);
        }
    }
}
