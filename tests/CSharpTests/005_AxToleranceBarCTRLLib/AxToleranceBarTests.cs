/*
 * Tests the tolerance bar wrapper: once created, its properties keep what they were set to and
 * Value raises OnChange; before creation, COM-backed members throw while ambient ones still
 * answer.
 */
using System.ComponentModel;
using System.Drawing;
using Xunit;

namespace AxToleranceBarCTRLLib.Tests
{
    public class AxToleranceBarTests
    {
        /// <summary>
        /// BeginInit then EndInit creates the control so its COM members can be used.
        /// </summary>
        private static AxToleranceBar Created()
        {
            var bar = new AxToleranceBar();
            ((ISupportInitialize)bar).BeginInit();
            ((ISupportInitialize)bar).EndInit();
            return bar;
        }

        [Fact]
        public void SettingValueRaisesOnChangeAndLimitsAndFontRoundTrip()
        {
            var bar = Created();
            double got = double.NaN;
            bar.OnChange += (s, e) => got = e.newValue;
            bar.MaxValue = 2;
            bar.ToleranceUpperLimit1 = 0.25;
            bar.Value = 0.5;
            bar.FontScale = new Font(FontFamily.GenericSansSerif, 11f, FontStyle.Bold);
            Assert.Equal(0.5, got);
            Assert.Equal(2, bar.MaxValue);
            Assert.Equal(0.25, bar.ToleranceUpperLimit1);
            Assert.Equal(11f, bar.FontScale.Size);
            Assert.Equal(FontStyle.Bold, bar.FontScale.Style);
            bar.Tolerance1Colour = Color.FromArgb(255, 10, 20, 30);
            // Colours are compared by ToArgb, because Color equality also compares names and
            // kinds, not only channel values.
            Assert.Equal(Color.FromArgb(255, 10, 20, 30).ToArgb(), bar.Tolerance1Colour.ToArgb());
        }

        [Fact]
        public void BeforeTheControlIsCreatedComMembersThrowAndAmbientOnesFallBack()
        {
            var bar = new AxToleranceBar();
            // No EndInit here, so no control exists yet: Value throws, while the wrapper itself
            // keeps BackColor.
            Assert.Throws<AxHost.InvalidActiveXStateException>(() => bar.Value);
            bar.BackColor = Color.Red;
            Assert.Equal(Color.Red, bar.BackColor);
        }
    }
}
