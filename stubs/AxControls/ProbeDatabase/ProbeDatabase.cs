// Stand-in for the probe-database ActiveX libraries (outside code). PROBEDATABASECTRLLib and PROBEDATABASELib hold
// the interop declarations the 003 wrappers call; the classes below are plain managed controls hosted by
// ManagedAxHost under each wrapper's CLSID. There is no CMM or probe database here: a tip calibration checks its
// inputs and completes at once, the dialogs show the values they were given.
using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using AxControls;

namespace PROBEDATABASELib
{
    public interface probeTip { }

    public interface IMachineCtrl2ComDlg
    {
        bool ManageLiveDatabase { get; set; }
        short VisualAppearance { set; }
        void Show(CMMProtocolLib.CMMProtocol_dummy pProtocol);
    }

    public interface IChangeProbeItemDlg
    {
        void Show(CMMProtocolLib.ISimpleProbeDatabase a_database, ref string a_vcard);
    }

    [Guid("81740007-bb7e-4b06-bccd-cd43aa405256")]
    public class MachineCtrl2ComDlgClass : ManagedOcx, IMachineCtrl2ComDlg
    {
        public bool ManageLiveDatabase { get; set; }
        public short VisualAppearance { set; private get; }

        /// <summary>Shows the protocol's parameters in a modal window.</summary>
        public void Show(CMMProtocolLib.CMMProtocol_dummy pProtocol)
        {
            using (Form f = new Form())
            {
                f.Text = "Machine";
                Label l = new Label { Dock = DockStyle.Fill, Text = pProtocol == null ? "No protocol" : Convert.ToString(pProtocol.CMMParameters) };
                f.Controls.Add(l);
                f.ShowDialog(FindForm());
            }
        }
    }

    [Guid("93f1a083-7197-42c1-9f49-4628d5a34046")]
    public class ChangeProbeItemDlgClass : ManagedOcx, IChangeProbeItemDlg
    {
        /// <summary>Lets the user edit the item's vcard; OK writes it back.</summary>
        public void Show(CMMProtocolLib.ISimpleProbeDatabase a_database, ref string a_vcard)
        {
            using (Form f = new Form())
            {
                TextBox t = new TextBox { Dock = DockStyle.Top, Text = a_vcard };
                Button ok = new Button { Dock = DockStyle.Bottom, Text = "OK", DialogResult = DialogResult.OK };
                f.Text = "Probe Item";
                f.Controls.Add(t);
                f.Controls.Add(ok);
                f.AcceptButton = ok;
                if (f.ShowDialog(FindForm()) == DialogResult.OK)
                    a_vcard = t.Text;
            }
        }
    }
}

namespace PROBEDATABASECTRLLib
{
    public enum pdc_TIP_CALIBRATION_STATUS
    {
        pdc_CALIBRATION_OK = 0,
        pdc_CALIBRATION_FAILED = 1,
        pdc_CALIBRATION_STOPPED = 2
    }

    public interface IpdcTipCalib
    {
        bool Enabled { get; set; }
        string ErrorReason { get; }
        bool Calibrate(PROBEDATABASELib.probeTip a_tip, bool a_check_calib, PWIMATHBOXLib.EntityFromPoints a_entity);
        bool CalibrateWithController(CMMProtocolLib.CMMCNCController a_controller, PROBEDATABASELib.probeTip a_tip, bool a_check_calib, PWIMATHBOXLib.EntityFromPoints a_ent);
        void StopCalibration();
    }

    public interface _IpdcTipCalibEvents
    {
        void OnCalibrationComplete(pdc_TIP_CALIBRATION_STATUS a_complete_status);
        void OnTipCalibError(string a_error_msg);
    }

    public interface IMachineCtrl2 { }
    public interface ICarriageTab { }
    public interface IProbeSelectorBar { }

    public interface _IMachineCtrlEvents
    {
        void OnDisconnectionRequest();
        void OnLoadedUserProbeDatabase();
    }

    public interface _ICarriageTabEvents { }

    public interface _IProbeSelectorBarEvents
    {
        void OnChanged();
    }

    [Guid("56ee6106-8bc0-4e7e-a357-d281d6d9c07d")]
    public class pdcTipCalibClass : ManagedOcx, IpdcTipCalib
    {
        private string errorReason = "";

        public string ErrorReason => errorReason;

        /// <summary>Without a tip or an entity the calibration fails with OnTipCalibError; otherwise it completes.</summary>
        public bool Calibrate(PROBEDATABASELib.probeTip a_tip, bool a_check_calib, PWIMATHBOXLib.EntityFromPoints a_entity)
        {
            errorReason = a_tip == null ? "No probe tip" : a_entity == null ? "No calibration entity" : "";
            if (errorReason.Length > 0)
            {
                Fire<_IpdcTipCalibEvents>(s => s.OnTipCalibError(errorReason));
                Fire<_IpdcTipCalibEvents>(s => s.OnCalibrationComplete(pdc_TIP_CALIBRATION_STATUS.pdc_CALIBRATION_FAILED));
                return false;
            }
            Fire<_IpdcTipCalibEvents>(s => s.OnCalibrationComplete(pdc_TIP_CALIBRATION_STATUS.pdc_CALIBRATION_OK));
            return true;
        }

        public bool CalibrateWithController(CMMProtocolLib.CMMCNCController a_controller, PROBEDATABASELib.probeTip a_tip, bool a_check_calib, PWIMATHBOXLib.EntityFromPoints a_ent)
        {
            if (a_controller == null)
            {
                errorReason = "No controller";
                Fire<_IpdcTipCalibEvents>(s => s.OnTipCalibError(errorReason));
                return false;
            }
            return Calibrate(a_tip, a_check_calib, a_ent);
        }

        public void StopCalibration()
        {
            Fire<_IpdcTipCalibEvents>(s => s.OnCalibrationComplete(pdc_TIP_CALIBRATION_STATUS.pdc_CALIBRATION_STOPPED));
        }
    }

    [Guid("c1d2a7e0-5b43-4f2e-8a61-7d0e3f9b2c11")]
    public class MachineCtrl2Class : ManagedOcx, IMachineCtrl2
    {
        /// <summary>Two buttons raise the control's two events.</summary>
        public MachineCtrl2Class()
        {
            Button disconnect = new Button { Text = "Disconnect", Dock = DockStyle.Left, Width = 100 };
            Button load = new Button { Text = "Load User Database", Dock = DockStyle.Fill };
            disconnect.Click += (o, e) => Fire<_IMachineCtrlEvents>(s => s.OnDisconnectionRequest());
            load.Click += (o, e) => Fire<_IMachineCtrlEvents>(s => s.OnLoadedUserProbeDatabase());
            Controls.Add(load);
            Controls.Add(disconnect);
        }
    }

    [Guid("c1d2a7e1-5b43-4f2e-8a61-7d0e3f9b2c11")]
    public class CarriageTabClass : ManagedOcx, ICarriageTab { }

    [Guid("c1d2a7e2-5b43-4f2e-8a61-7d0e3f9b2c11")]
    public class ProbeSelectorBarClass : ManagedOcx, IProbeSelectorBar
    {
        /// <summary>A selection in the list raises OnChanged.</summary>
        public ProbeSelectorBarClass()
        {
            ComboBox probes = new ComboBox { Dock = DockStyle.Fill, DropDownStyle = ComboBoxStyle.DropDownList };
            probes.Items.AddRange(new object[] { "Tip 1", "Tip 2", "Tip 3" });
            probes.SelectedIndexChanged += (o, e) => Fire<_IProbeSelectorBarEvents>(s => s.OnChanged());
            Controls.Add(probes);
        }
    }
}
