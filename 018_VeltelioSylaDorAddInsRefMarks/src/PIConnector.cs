/*
 * A COM-visible add-in object that builds the "Reference Marks" toolbar and also implements the
 * automation interface, so toolbar clicks and COM calls both end up on one lazily created
 * FormMultiplePoints held in m_formAddin. Most entry points first replace that form when it is
 * null or disposed, so closing the dialog never leaves the add-in without a target. Some entry
 * points then connect the form to the application, while others only make sure it exists. The
 * constructor records the instance in a static field and loads the PILed executable path from user
 * settings, which Disconnect saves. Exceptions are mostly caught and shown in a message box rather
 * than thrown back to the caller.
 */
using System;
using System.Windows.Forms;
using Veltelio.SylaDor.Libraries.AddInsUtils;

namespace Veltelio.SylaDor.AddIns.RefMarks
{
    /// <summary>
    /// Exposed to COM so automation clients can call the ISylaDorRefMarksAddIn methods, while
    /// the same object also builds the toolbar.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(true)]
    public class PIConnector : PIConnectorCustomBar, ISylaDorRefMarksAddIn
    {
        /// <summary>
        /// The form every call is forwarded to. When it has been disposed, a new instance replaces
        /// it rather than it being reopened.
        /// </summary>
        private FormMultiplePoints m_formAddin;
        /// <summary>
        /// Executable path launched by Start PILed. It is read from settings in the constructor and
        /// written back to settings only after a launch from the file picker succeeds.
        /// </summary>
        private string m_PILedString;
        /// <summary>
        /// Set by each constructor and reset to null in the finalizer. Exposed through the instance
        /// property.
        /// </summary>
        private static PIConnector m_instance = null;

        public PIConnector()
        {
            m_instance = this;
            m_PILedString = Properties.Settings.Default.PILedString;
        }
        ~PIConnector()
        {
            m_instance = null;
        }
        /// <summary>
        /// Buttons get positions 0 through 7 in the order added here, from Move Initial Position at
        /// 0 to Connect at 7. Reordering these calls reorders the toolbar.
        /// </summary>
        protected override void CreateCommandBarButtons()
        {
            int nPosition = 0;
            // Add UI Controls
            string sCaption = Veltelio.SylaDor.Libraries.AddInsUtils.LS.Lc("Move the Initial Position to the Current Datum");
            // The first button reuses its caption as its tooltip. The others get a separate
            // localized tooltip.
            string sTooltip = sCaption;
            base.AddCommandBarButton(sCaption, sTooltip, sTooltip, ButtonMoveInitialPosition_Click, sCaption, nPosition++);
            sCaption = Veltelio.SylaDor.Libraries.AddInsUtils.LS.Lc("Set the Initial Position");
            sTooltip = Veltelio.SylaDor.Libraries.AddInsUtils.LS.Lc("Move the model to the initial position");
            base.AddCommandBarButton(sCaption, sTooltip, sTooltip, ButtonSetInitialPosition_Click, sCaption, nPosition++);
            sCaption = Veltelio.SylaDor.Libraries.AddInsUtils.LS.Lc("Datum Initial Position");
            sTooltip = Veltelio.SylaDor.Libraries.AddInsUtils.LS.Lc("Set the active item as Datum Initial Position");
            base.AddCommandBarButton(sCaption, sTooltip, sTooltip, ButtonDatumInitialPosition_Click, sCaption, nPosition++);
            sCaption = Veltelio.SylaDor.Libraries.AddInsUtils.LS.Lc("Datum Target");
            sTooltip = Veltelio.SylaDor.Libraries.AddInsUtils.LS.Lc("Set the active item as Datum Target");
            base.AddCommandBarButton(sCaption, sTooltip, sTooltip, ButtonDatumTarget_Click, sCaption, nPosition++);
            sCaption = Veltelio.SylaDor.Libraries.AddInsUtils.LS.Lc("Exposure");
            sTooltip = Veltelio.SylaDor.Libraries.AddInsUtils.LS.Lc("Exposure");
            base.AddCommandBarButton(sCaption, sTooltip, sTooltip, ButtonExposure_Click, sCaption, nPosition++);
            sCaption = Veltelio.SylaDor.Libraries.AddInsUtils.LS.Lc("Start PILed");
            sTooltip = Veltelio.SylaDor.Libraries.AddInsUtils.LS.Lc("Start PILed");
            base.AddCommandBarButton(sCaption, sTooltip, sTooltip, ButtonStartPILed_Click, sCaption, nPosition++);
            sCaption = Veltelio.SylaDor.Libraries.AddInsUtils.LS.Lc("Show Dialog");
            sTooltip = Veltelio.SylaDor.Libraries.AddInsUtils.LS.Lc("Show the Settings dialog");
            base.AddCommandBarButton(sCaption, sTooltip, sTooltip, buttonShowDialog_Click, sCaption, nPosition++);
            sCaption = Veltelio.SylaDor.Libraries.AddInsUtils.LS.Lc("Connect");
            sTooltip = Veltelio.SylaDor.Libraries.AddInsUtils.LS.Lc("Connect to the Application");
            base.AddCommandBarButton(sCaption, sTooltip, sTooltip, buttonConnect_Click, sCaption, nPosition++);
        }

        /// <summary>
        /// When the PIConnector is disconnected from the SylaDor 
        /// application the add-in is sent this message.
        /// </summary>
        protected override void Disconnect()
        {
            // Settings are saved before the base disconnect runs, so a PILed path picked in the
            // file dialog persists to the next session.
            Properties.Settings.Default.Save();
            base.Disconnect();
        }

        /// <summary>
        /// Shows the dialog even when ConnectToApplication fails, because its result is not
        /// checked.
        /// </summary>
        public void buttonShowDialog_Click()
        {
            if (m_formAddin == null || m_formAddin.IsDisposed)
            {
                m_formAddin = new FormMultiplePoints();
            }
            if (!m_formAddin.IsConnected())
            {
                m_formAddin.ConnectToApplication();
            }
            m_formAddin.Show();
        }

        /// <summary>
        /// Same recreate-and-connect sequence as Show Dialog, but the form stays hidden.
        /// </summary>
        public void buttonConnect_Click()
        {
            if (m_formAddin == null || m_formAddin.IsDisposed)
            {
                m_formAddin = new FormMultiplePoints();
            }
            if (!m_formAddin.IsConnected())
            {
                m_formAddin.ConnectToApplication();
            }
        }

        /// <summary>
        /// Launches the stored PILed path. On any failure it shows the error and lets the user pick
        /// an executable instead.
        /// </summary>
        public void ButtonStartPILed_Click()
        {
            try
            {
                System.Diagnostics.Process.Start(m_PILedString, "");
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
                OpenFileDialog FileDialog = new OpenFileDialog();
                FileDialog.InitialDirectory = "c:\\";
                FileDialog.Filter = "exe files (*.exe)|*.exe|All files (*.*)|*.*";
                // FilterIndex is 1-based, so 2 preselects "All files (*.*)" rather than the exe
                // filter.
                FileDialog.FilterIndex = 2;
                FileDialog.RestoreDirectory = true;
                if (FileDialog.ShowDialog() == DialogResult.OK)
                {
                    try
                    {
                        m_PILedString = FileDialog.FileName;
                        System.Diagnostics.Process.Start(m_PILedString, "");
                        Properties.Settings.Default.PILedString = m_PILedString;
                    }
                    catch (Exception ex2)
                    {
                        System.Windows.Forms.MessageBox.Show(LS.Lc("Error: Could not read file from disk. Original error: ") + ex2.Message);
                    }
                }
            }
        }

        /// <summary>
        /// Does nothing unless the form is already connected, since no connection attempt is made
        /// here. Each click flips the repeat flag. For example, false becomes true and calls
        /// Expose, then true becomes false and only clears the flag.
        /// </summary>
        public void ButtonExposure_Click()
        {
            if (m_formAddin == null || m_formAddin.IsDisposed)
            {
                m_formAddin = new FormMultiplePoints();
            }
            if (m_formAddin.IsConnected())
            {
                m_formAddin.m_bRepeatExposure = !m_formAddin.m_bRepeatExposure;
                if (m_formAddin.m_bRepeatExposure == true)
                {
                    m_formAddin.Expose();
                }
            }
        }

        /// <summary>
        /// Returns true when the form is already connected or ConnectToApplication reports success.
        /// Any exception while creating or connecting the form is shown to the user and yields
        /// false.
        /// </summary>
        private bool checkConnections()
        {
            bool bRes = false;
            try
            {
                if (m_formAddin == null || m_formAddin.IsDisposed)
                {
                    m_formAddin = new FormMultiplePoints();
                }
                bRes = m_formAddin.IsConnected();
                if (!bRes)
                {
                    bRes = m_formAddin.ConnectToApplication();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
            return bRes;
        }

        /// <summary>
        /// The form is only asked to move the initial position when a connection exists or could be
        /// made.
        /// </summary>
        public void ButtonMoveInitialPosition_Click()
        {
            if (checkConnections())
            {
                m_formAddin.MoveInitialPosition();
            }
        }

        public void ButtonSetInitialPosition_Click()
        {
            if (checkConnections())
            {
                m_formAddin.SetInitialPosition();
            }
        }

        /// <summary>
        /// The toolbar version connects first and passes true. The COM method
        /// SetDatumInitialPosition passes false and does not try to connect.
        /// </summary>
        public void ButtonDatumInitialPosition_Click()
        {
            try
            {
                if (m_formAddin == null || m_formAddin.IsDisposed)
                {
                    m_formAddin = new FormMultiplePoints();
                }
                if (!m_formAddin.IsConnected())
                {
                    m_formAddin.ConnectToApplication();
                }
                // Runs even if ConnectToApplication did not succeed, because its result is
                // ignored.
                m_formAddin.SetDatumInitialPositionUniqueID(true);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Mirrors ButtonDatumInitialPosition_Click for the target datum, passing true where the
        /// COM path passes false.
        /// </summary>
        public void ButtonDatumTarget_Click()
        {
            try
            {
                if (m_formAddin == null || m_formAddin.IsDisposed)
                {
                    m_formAddin = new FormMultiplePoints();
                }
                if (!m_formAddin.IsConnected())
                {
                    m_formAddin.ConnectToApplication();
                }
                m_formAddin.SetDatumTargetUniqueID(true);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Forwards the variant untouched and never connects the form. It returns true whether or
        /// not TestRefMarks threw, so errors reach the user only as a message box, never the COM
        /// caller.
        /// </summary>
        public bool SendRefMarks(object refMarks)
        {
            try
            {
                if (m_formAddin == null || m_formAddin.IsDisposed)
                {
                    m_formAddin = new FormMultiplePoints();
                }
                m_formAddin.TestRefMarks(refMarks);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
            return true;
        }

        /// <summary>
        /// Same pattern as SendRefMarks. All four arguments pass through unchanged, and the result
        /// is true even after an exception.
        /// </summary>
        public bool SendTransformation(int nCadFileIndex, object vectorX, object vectorY, object origin)
        {
            try
            {
                if (m_formAddin == null || m_formAddin.IsDisposed)
                {
                    m_formAddin = new FormMultiplePoints();
                }
                m_formAddin.TestTransformation(nCadFileIndex, vectorX, vectorY, origin);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
            return true;
        }

        /// <summary>
        /// SetFormAddin fails only if the form constructor throws, and even then this still returns
        /// true.
        /// </summary>
        public bool ResetAllLinks()
        {
            if (SetFormAddin() == true)
            {
                m_formAddin.ResetAllLinks();
            }
            return true;
        }

        /// <summary>
        /// Adds a link only when the form could be created. The return value does not reflect
        /// success.
        /// </summary>
        public bool AddLink(int nCadFileIndex, string refMarkName)
        {
            if (SetFormAddin() == true)
            {
                m_formAddin.AddLink(nCadFileIndex, refMarkName);
            }
            return true;
        }

        /// <summary>
        /// Unlike the toolbar handler, it neither connects the form nor passes true. It returns
        /// true regardless of any exception.
        /// </summary>
        public bool SetDatumInitialPosition()
        {
            try
            {
                if (m_formAddin == null || m_formAddin.IsDisposed)
                {
                    m_formAddin = new FormMultiplePoints();
                }
                m_formAddin.SetDatumInitialPositionUniqueID(false);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
            return true;
        }

        /// <summary>
        /// COM counterpart of ButtonDatumTarget_Click, passing false and skipping the connection
        /// attempt.
        /// </summary>
        public bool SetDatumTarget()
        {
            try
            {
                if (m_formAddin == null || m_formAddin.IsDisposed)
                {
                    m_formAddin = new FormMultiplePoints();
                }
                m_formAddin.SetDatumTargetUniqueID(false);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
            return true;
        }

        /// <summary>
        /// Fills the three ref arguments from the form. Returns false and leaves them untouched
        /// only when the form could not be created.
        /// </summary>
        private bool GetLastDistance(ref double dX, ref double dY, ref double dZ)
        {
            bool bRes = SetFormAddin();
            if (bRes == true)
            {
                m_formAddin.GetLastDistance(ref dX, ref dY, ref dZ);
            }
            return bRes;
        }

        /// <summary>
        /// Runs a full three-axis query and keeps only X. The boolean result is ignored, so a
        /// failed form creation yields 0.
        /// </summary>
        public double GetLastDistanceX()
        {
            double dX = 0, dY = 0, dZ = 0;
            GetLastDistance(ref dX, ref dY, ref dZ);
            return dX;
        }

        public double GetLastDistanceY()
        {
            double dX = 0, dY = 0, dZ = 0;
            GetLastDistance(ref dX, ref dY, ref dZ);
            return dY;
        }

        public double GetLastDistanceZ()
        {
            double dX = 0, dY = 0, dZ = 0;
            GetLastDistance(ref dX, ref dY, ref dZ);
            return dZ;
        }

        /// <summary>
        /// Guarantees a live form without connecting it. The result is false only when constructing
        /// FormMultiplePoints throws, after the error has been shown.
        /// </summary>
        private bool SetFormAddin()
        {
            bool bRes = true;
            try
            {
                if (m_formAddin == null || m_formAddin.IsDisposed)
                {
                    m_formAddin = new FormMultiplePoints();
                }
            }
            catch (Exception ex)
            {
                bRes = false;
                MessageBox.Show(ex.Message);
            }
            return bRes;
        }

        /// <summary>
        /// Same pattern as the distance getters but inline. Each axis getter asks for all three
        /// angles and returns one, or 0 if the form could not be created.
        /// </summary>
        public double GetLastRotationX()
        {
            double dX = 0, dY = 0, dZ = 0;
            if (SetFormAddin() == true)
            {
                m_formAddin.GetLastAngles(ref dX, ref dY, ref dZ);
            }
            return dX;
        }
        public double GetLastRotationY()
        {
            double dX = 0, dY = 0, dZ = 0;
            if (SetFormAddin() == true)
            {
                m_formAddin.GetLastAngles(ref dX, ref dY, ref dZ);
            }
            return dY;
        }
        public double GetLastRotationZ()
        {
            double dX = 0, dY = 0, dZ = 0;
            if (SetFormAddin() == true)
            {
                m_formAddin.GetLastAngles(ref dX, ref dY, ref dZ);
            }
            return dZ;
        }
        /// <summary>
        /// True means only that the filename was handed to the form. False arises only when the
        /// form could not be created.
        /// </summary>
        public bool LoggingOn(string filename)
        {
            if (SetFormAddin() == true)
            {
                m_formAddin.LoggingOn(filename);
                return true;
            }
            return false;
        }

        public bool LoggingOff()
        {
            if (SetFormAddin() == true)
            {
                m_formAddin.LoggingOff();
                return true;
            }
            return false;
        }

        /// <summary>
        /// Returns the previous repeatability value, not a success flag. For example, if the flag
        /// was true and false is passed, this returns true. A false result is therefore ambiguous:
        /// it is either the old value or a failed form creation.
        /// </summary>
        public bool SetRepeatability(bool repeatability)
        {
            if (SetFormAddin() == true)
            {
                bool bOld = m_formAddin.BRepeatability;
                m_formAddin.BRepeatability = repeatability;
                return bOld;
            }
            return false;
        }
        /// <summary>
        /// Fixed toolbar name. Unlike the button captions, it does not go through LS.Lc.
        /// </summary>
        protected override string addin_bar_name
        {
            get
            {
                return "Reference Marks";
            }
        }

        /// <summary>
        /// The last constructed connector, or null before any construction or after the finalizer
        /// ran.
        /// </summary>
        public static PIConnector instance
        {
            get
            {
                return m_instance;
            }
        }
    }
}
