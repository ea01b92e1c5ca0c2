// Example: puts each ActiveX wrapper (knob, tolerance bar, tolerance colour band, tip calibration, probe selector
// bar) on a form the way designer code does, sets a value through the wrapper and lists the events that come back.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace AxWrappersExample
{
    public class ExampleForm : Form
    {
        public readonly AxKNOBCTRLLib.AxKnob knob = new AxKNOBCTRLLib.AxKnob();
        public readonly AxToleranceBarCTRLLib.AxToleranceBar bar = new AxToleranceBarCTRLLib.AxToleranceBar();
        public readonly AxToleranceColourBandCTRLLib.AxToleranceColourBand band = new AxToleranceColourBandCTRLLib.AxToleranceColourBand();
        public readonly AxPROBEDATABASECTRLLib.AxpdcTipCalib calib = new AxPROBEDATABASECTRLLib.AxpdcTipCalib();
        public readonly AxPROBEDATABASECTRLLib.AxProbeSelectorBar selector = new AxPROBEDATABASECTRLLib.AxProbeSelectorBar();
        public readonly ListBox events = new ListBox();

        public ExampleForm()
        {
            // As in designer code, BeginInit runs on each wrapper before its bounds are set and it
            // is added to the form, and EndInit runs afterwards. In ManagedAxHost, EndInit is
            // where the hosted control gets created.
            Control[] all = { knob, bar, band, calib, selector };
            foreach (ISupportInitialize c in all) c.BeginInit();
            knob.SetBounds(10, 10, 120, 120);
            bar.SetBounds(140, 10, 100, 240);
            band.SetBounds(250, 10, 300, 60);
            selector.SetBounds(250, 80, 150, 24);
            calib.SetBounds(250, 110, 10, 10);
            events.SetBounds(250, 140, 300, 110);
            Button set = new Button { Text = "Set values", Bounds = new Rectangle(10, 140, 120, 30) };
            set.Click += (o, e) => SetValues();
            Controls.AddRange(all);
            Controls.Add(events);
            Controls.Add(set);
            foreach (ISupportInitialize c in all) c.EndInit();
            // The handlers are attached after EndInit, so they only see events raised once the
            // controls exist.
            knob.OnChange += (o, e) => Log("Knob OnChange " + e.newValue);
            bar.OnChange += (o, e) => Log("ToleranceBar OnChange " + e.newValue);
            // X6 prints the raw OLE colour as six hex digits. For example, 0x00FF8000 prints as
            // FF8000.
            band.OnRequestColour += (o, e) => Log("ColourBand OnRequestColour " + e.arID + " " + e.clr.ToString("X6"));
            calib.OnCalibrationComplete += (o, e) => Log("TipCalib OnCalibrationComplete " + e.a_complete_status);
            calib.OnTipCalibError += (o, e) => Log("TipCalib OnTipCalibError " + e.a_error_msg);
            selector.OnChanged += (o, e) => Log("ProbeSelectorBar OnChanged");
            Text = "ActiveX wrappers";
            ClientSize = new Size(560, 260);
        }

        /// <summary>
        /// Each event adds one line to the list box, in the order the events arrive.
        /// </summary>
        private void Log(string s) { events.Items.Add(s); }

        /// <summary>Sets a value through each wrapper; the controls answer with their events.</summary>
        public void SetValues()
        {
            knob.Value = 40;
            // The bounds are set before Value, so 0.3 is given inside the range -1..1.
            bar.MinValue = -1;
            bar.MaxValue = 1;
            bar.Value = 0.3;
            // The number is an OLE colour laid out as 0x00BBGGRR, so 0x00FF8000 means blue FF,
            // green 80 and red 00.
            band.set_SingleColour(2, 0x00FF8000);
            Log("ColourBand colour 2 = " + ColorTranslator.ToHtml(band.get_SingleColour(2)));
            // The result of the calibration shows up in the list through the OnCalibrationComplete
            // or OnTipCalibError handler.
            calib.Calibrate(null, false, null);
        }

        /// <summary>
        /// ActiveX controls and Windows Forms need a single-threaded apartment on the UI thread.
        /// </summary>
        [STAThread]
        public static void Main()
        {
            Application.Run(new ExampleForm());
        }
    }
}
