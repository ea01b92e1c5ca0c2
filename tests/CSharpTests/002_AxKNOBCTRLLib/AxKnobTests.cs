/*
 * Checks that assigning Value on the knob wrapper, once a BeginInit/EndInit pair has created it,
 * raises OnChange with the wrapper as sender and the new value in its arguments.
 */
using System.ComponentModel;
using Xunit;

namespace AxKNOBCTRLLib.Tests
{
    public class AxKnobTests
    {
        [Fact]
        public void SettingValueRaisesOnChangeWithTheWrapperAsSender()
        {
            var knob = new AxKnob();
            ((ISupportInitialize)knob).BeginInit();
            ((ISupportInitialize)knob).EndInit();
            object sender = null;
            double got = -1;
            knob.OnChange += (s, e) => { sender = s; got = e.newValue; };
            knob.Value = 40;
            Assert.Same(knob, sender);
            Assert.Equal(40, got);
            Assert.Equal(40, knob.Value);
        }
    }
}
