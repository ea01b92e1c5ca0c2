/*
 * Sets two key colours on a colour band hosted on a form and reads them back. It then checks which
 * band a point hits, and that a left click at that point requests the colour under it.
 */
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Xunit;

namespace AxToleranceColourBandCTRLLib.Tests
{
    public class AxToleranceColourBandTests
    {
        [Fact]
        public void ColoursAndKeysRoundTripAndAClickRequestsTheColourUnderIt()
        {
            var form = new Form();
            var band = new AxToleranceColourBand();
            ((ISupportInitialize)band).BeginInit();
            // The size and parent are set between BeginInit and EndInit, so the control is created
            // with them.
            band.SetBounds(0, 0, 300, 60);
            form.Controls.Add(band);
            ((ISupportInitialize)band).EndInit();
            uint[] keyColours = { 0x0000FF, 0x00FF00 };
            int[] keyPositions = { 10, 90 };
            // Arrays are passed by reference to their first element, as the COM signature takes
            // them.
            band.put_Variables(ref keyColours[0], ref keyPositions[0], 1, 2);
            band.set_SingleColour(1, 0x00FF8000);
            Assert.Equal(2, band.get_NumberOfKeyColours());
            Assert.Equal(90, band.get_SingleKeyPosition(1));
            Assert.Equal(ColorTranslator.FromOle(0x00FF8000).ToArgb(), band.get_SingleColour(1).ToArgb());

            int id = -1, isKey = -1;
            // x is the first band's width plus the gap plus 6 pixels, so the point lies inside the
            // band with id 1 and is not on a key.
            band.get_ToolTipID(band.BandWidth + band.BandGap + 6, 8, out id, out isKey);
            Assert.Equal(1, id);
            Assert.Equal(0, isKey);

            _IToleranceColourBandEvents_OnRequestColourEvent got = null;
            band.OnRequestColour += (s, e) => got = e;
            var ocx = band.Controls[0];
            // OnMouseDown is protected, so it is invoked by reflection on the hosted control
            // rather than the wrapper.
            typeof(Control).GetMethod("OnMouseDown", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
                .Invoke(ocx, new object[] { new MouseEventArgs(MouseButtons.Left, 1, band.BandWidth + band.BandGap + 6, 8, 0) });
            Assert.Equal(1, got.arID);
            // The request carries the OLE colour set for id 1 above.
            Assert.Equal(0x00FF8000u, got.clr);
            form.Dispose();
        }
    }
}
