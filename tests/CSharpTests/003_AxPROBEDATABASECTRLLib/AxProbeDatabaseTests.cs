/*
 * Tests two probe database wrappers once they are created: a calibration given no entity fails and
 * reports why through its events, and a pick in the selector bar's combo box raises OnChanged from
 * the bar.
 */
using System.ComponentModel;
using System.Windows.Forms;
using Xunit;

namespace AxPROBEDATABASECTRLLib.Tests
{
    public class AxProbeDatabaseTests
    {
        /// <summary>
        /// The BeginInit/EndInit pair creates the control; returning it lets a test create and keep
        /// it in one expression.
        /// </summary>
        private static T Created<T>(T control) where T : Control
        {
            ((ISupportInitialize)control).BeginInit();
            ((ISupportInitialize)control).EndInit();
            return control;
        }

        [Fact]
        public void CalibrationWithoutAnEntityReportsTheErrorThenTheFailedCompletion()
        {
            var calib = Created(new AxpdcTipCalib());
            string error = null;
            PROBEDATABASECTRLLib.pdc_TIP_CALIBRATION_STATUS? status = null;
            calib.OnTipCalibError += (s, e) => error = e.a_error_msg;
            calib.OnCalibrationComplete += (s, e) => status = e.a_complete_status;
            // Null entity: the error text sent through OnTipCalibError must equal ErrorReason, and
            // completion must report a failed calibration.
            Assert.False(calib.Calibrate(null, false, null));
            Assert.Equal(error, calib.ErrorReason);
            Assert.Equal(PROBEDATABASECTRLLib.pdc_TIP_CALIBRATION_STATUS.pdc_CALIBRATION_FAILED, status);
        }

        [Fact]
        public void ASelectionInTheProbeSelectorBarRaisesOnChanged()
        {
            var bar = Created(new AxProbeSelectorBar());
            object sender = null;
            bar.OnChanged += (s, e) => sender = s;
            ((ComboBox)bar.Controls[0].Controls[0]).SelectedIndex = 1;
            Assert.Same(bar, sender);
        }
    }
}
