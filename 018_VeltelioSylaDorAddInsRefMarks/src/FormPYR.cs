/*
 * Shows pitch, yaw and roll readings on three ActiveX tolerance bars in a top-most window that is
 * driven by its parent form. The parent raises events that carry new angle values, opacity changes
 * and frame on/off changes, and this form keeps its handlers subscribed from construction until
 * closing. Each angle event is tagged with an index, and the combo box decides which index's
 * values reach the bars. A context menu opens a single reused settings form, whose change, apply
 * and cancel events copy range, tolerance and font values between the focused bar and the
 * application settings. Window position, size, opacity and frame state are also recorded in those
 * settings.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using Veltelio.SylaDor.AddIns.RefMarks.Properties;
using ToleranceBar = AxToleranceBarCTRLLib.AxToleranceBar;

namespace Veltelio.SylaDor.AddIns.RefMarks
{
    /// <summary>
    /// The parent is passed to every constructor, because add_handlers subscribes to its events at
    /// once and the menu handlers call back into it.
    /// </summary>
    public class FormPYR : System.Windows.Forms.Form
    {
        private System.ComponentModel.IContainer components;
        /// <summary>
        /// Raises the angle, opacity and frame events handled here, and hides or toggles this form
        /// from its own methods.
        /// </summary>
        private FormMultiplePoints m_parent;
        /// <summary>
        /// Last pitch received for the selected index. FormPYR_Load copies this and the two angles
        /// below onto the bars, so the values passed to the second constructor appear on first
        /// show.
        /// </summary>
        private double m_dPitch;
        private double m_dYaw;
        private double m_dRoll;
        /// <summary>
        /// Created on the first Settings click and reused afterwards. It is null again only after
        /// ResetSettingsForm runs.
        /// </summary>
        private FormPYRSettings m_formPYRSettings;
        private AxToleranceBarCTRLLib.AxToleranceBar axToleranceBarPitch;
        private AxToleranceBarCTRLLib.AxToleranceBar axToleranceBarYaw;
        private AxToleranceBarCTRLLib.AxToleranceBar axToleranceBarRoll;
        private ContextMenuStrip contextMenuStripPYRForm;
        private ToolStripMenuItem toolStripMenuItemPYRForm_Hide;
        private ToolStripMenuItem toolStripMenuItemPYRForm_ShowWindow;
        private ToolStripMenuItem ToolStripMenuItemPYRSettings;
        private System.Windows.Forms.ComboBox comboBoxCADFiles;

        public FormPYR(FormMultiplePoints parent)
        {
            //
            // Required for Windows Form Designer support
            //
            this.InitializeComponent();
            // Runs after InitializeComponent so the localized texts replace the designer's literal
            // strings.
            localize();

            m_parent = parent;
            // Subscribes before any value is set, so an angle event raised while the constructor
            // is still running would already reach PYRProcessed.
            add_handlers();
            
            m_dPitch = 0;
            m_dYaw = 0;
            m_dRoll = 0;
            // Clears the designer's placeholder text. PYRProcessed treats an empty Text as
            // "nothing selected yet" and fills it with the first index that arrives.
            comboBoxCADFiles.Items.Clear();
            comboBoxCADFiles.Text = "";
            m_formPYRSettings = null;
        }

        /// <summary>
        /// Same as the first constructor, except that the starting angles come from the caller
        /// instead of being zero.
        /// </summary>
        public FormPYR(FormMultiplePoints parent, double dPitch, double dYaw, double dRoll)
        {
            //
            // Required for Windows Form Designer support
            //
            this.InitializeComponent();
            localize();

            m_parent = parent;
            add_handlers();
            
            m_dPitch = dPitch;
            m_dYaw = dYaw;
            m_dRoll = dRoll;

            comboBoxCADFiles.Items.Clear();
            comboBoxCADFiles.Text = "";
            m_formPYRSettings = null;
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            // Disposes the container, and with it the context menu created on it, only on an
            // explicit Dispose, not during finalization.
            if( disposing )
            {
                if(components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose( disposing );
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormPYR));
            this.comboBoxCADFiles = new System.Windows.Forms.ComboBox();
            this.contextMenuStripPYRForm = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.toolStripMenuItemPYRForm_Hide = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItemPYRForm_ShowWindow = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolStripMenuItemPYRSettings = new System.Windows.Forms.ToolStripMenuItem();
            this.axToleranceBarPitch = new AxToleranceBarCTRLLib.AxToleranceBar();
            this.axToleranceBarYaw = new AxToleranceBarCTRLLib.AxToleranceBar();
            this.axToleranceBarRoll = new AxToleranceBarCTRLLib.AxToleranceBar();
            this.contextMenuStripPYRForm.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.axToleranceBarPitch)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.axToleranceBarYaw)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.axToleranceBarRoll)).BeginInit();
            this.SuspendLayout();
            // 
            // comboBoxCADFiles
            // 
            this.comboBoxCADFiles.Location = new System.Drawing.Point(158, 12);
            this.comboBoxCADFiles.Name = "comboBoxCADFiles";
            this.comboBoxCADFiles.Size = new System.Drawing.Size(280, 21);
            this.comboBoxCADFiles.TabIndex = 0;
            this.comboBoxCADFiles.Text = "comboBoxCADFiles";
            // 
            // contextMenuStripPYRForm
            // 
            this.contextMenuStripPYRForm.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripMenuItemPYRForm_Hide,
            this.toolStripMenuItemPYRForm_ShowWindow,
            this.ToolStripMenuItemPYRSettings});
            this.contextMenuStripPYRForm.Name = "contextMenuStripPYRForm";
            this.contextMenuStripPYRForm.Size = new System.Drawing.Size(153, 70);
            this.contextMenuStripPYRForm.Opening += new System.ComponentModel.CancelEventHandler(this.contextMenuStripPYRForm_Opening);
            // 
            // toolStripMenuItemPYRForm_Hide
            // 
            this.toolStripMenuItemPYRForm_Hide.Name = "toolStripMenuItemPYRForm_Hide";
            this.toolStripMenuItemPYRForm_Hide.Size = new System.Drawing.Size(152, 22);
            this.toolStripMenuItemPYRForm_Hide.Text = "Hide";
            this.toolStripMenuItemPYRForm_Hide.Click += new System.EventHandler(this.toolStripMenuItemPYRForm_Hide_Click);
            // 
            // toolStripMenuItemPYRForm_ShowWindow
            // 
            this.toolStripMenuItemPYRForm_ShowWindow.AutoToolTip = true;
            this.toolStripMenuItemPYRForm_ShowWindow.CheckOnClick = true;
            this.toolStripMenuItemPYRForm_ShowWindow.Name = "toolStripMenuItemPYRForm_ShowWindow";
            this.toolStripMenuItemPYRForm_ShowWindow.Size = new System.Drawing.Size(152, 22);
            this.toolStripMenuItemPYRForm_ShowWindow.Text = "Show Window";
            this.toolStripMenuItemPYRForm_ShowWindow.ToolTipText = "Show or Hide the Window Frame";
            this.toolStripMenuItemPYRForm_ShowWindow.Click += new System.EventHandler(this.toolStripMenuItemPYRForm_ShowWindow_Click);
            // 
            // ToolStripMenuItemPYRSettings
            // 
            this.ToolStripMenuItemPYRSettings.Name = "ToolStripMenuItemPYRSettings";
            this.ToolStripMenuItemPYRSettings.Size = new System.Drawing.Size(152, 22);
            this.ToolStripMenuItemPYRSettings.Text = "Settings";
            this.ToolStripMenuItemPYRSettings.Click += new System.EventHandler(this.ToolStripMenuItemPYRSettings_Click);
            // 
            // axToleranceBarPitch
            // 
            this.axToleranceBarPitch.Location = new System.Drawing.Point(48, 48);
            this.axToleranceBarPitch.Name = "axToleranceBarPitch";
            this.axToleranceBarPitch.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("axToleranceBarPitch.OcxState")));
            this.axToleranceBarPitch.Size = new System.Drawing.Size(64, 192);
            this.axToleranceBarPitch.TabIndex = 1;
            // 
            // axToleranceBarYaw
            // 
            this.axToleranceBarYaw.Location = new System.Drawing.Point(168, 48);
            this.axToleranceBarYaw.Name = "axToleranceBarYaw";
            this.axToleranceBarYaw.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("axToleranceBarYaw.OcxState")));
            this.axToleranceBarYaw.Size = new System.Drawing.Size(64, 192);
            this.axToleranceBarYaw.TabIndex = 2;
            // 
            // axToleranceBarRoll
            // 
            this.axToleranceBarRoll.Location = new System.Drawing.Point(280, 56);
            this.axToleranceBarRoll.Name = "axToleranceBarRoll";
            this.axToleranceBarRoll.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("axToleranceBarRoll.OcxState")));
            this.axToleranceBarRoll.Size = new System.Drawing.Size(136, 232);
            this.axToleranceBarRoll.TabIndex = 3;
            // 
            // FormPYR
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.BackColor = System.Drawing.SystemColors.Control;
            this.ClientSize = new System.Drawing.Size(440, 310);
            this.ContextMenuStrip = this.contextMenuStripPYRForm;
            this.ControlBox = false;
            this.Controls.Add(this.axToleranceBarPitch);
            this.Controls.Add(this.axToleranceBarYaw);
            this.Controls.Add(this.axToleranceBarRoll);
            this.Controls.Add(this.comboBoxCADFiles);
            this.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FormPYR";
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Text = "Pitch, Yaw and Roll";
            this.TopMost = true;
            this.Resize += new System.EventHandler(this.FormPYR_Resize);
            this.Move += new System.EventHandler(this.FormPYR_Move);
            this.Closing += new System.ComponentModel.CancelEventHandler(this.FormPYR_Closing);
            this.Load += new System.EventHandler(this.FormPYR_Load);
            this.contextMenuStripPYRForm.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.axToleranceBarPitch)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.axToleranceBarYaw)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.axToleranceBarRoll)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion

        /// <summary>
        /// Each menu text and the caption are passed through LS.Lc, keyed by their English wording.
        /// </summary>
        private void localize()
        {
            this.toolStripMenuItemPYRForm_Hide.Text = LS.Lc("Hide");
            this.toolStripMenuItemPYRForm_ShowWindow.Text = LS.Lc("Show Window");
            this.ToolStripMenuItemPYRSettings.Text = LS.Lc("Settings");
            this.Text = LS.Lc("Pitch, Yaw and Roll");
        }

        protected override void OnPaint(PaintEventArgs pe)
        {
            base.OnPaint (pe);
        }

        /// <summary>
        /// Records the top-left corner on every move. FormPYR_Load reads it back as the start
        /// position, which works because StartPosition is Manual.
        /// </summary>
        private void FormPYR_Move(object sender, EventArgs e)
        {
            Settings.Default.WndPYRTLCorner = this.Location;
        }
        #region Parent events handlers
        /// <summary>
        /// Each of the three subscriptions made here must be matched by the removal in
        /// FormPYR_Closing, or the parent keeps calling into a closed form.
        /// </summary>
        private void add_handlers()
        {
            m_parent.ChangedPYR += new ChangedPYREventHandler(this.PYRProcessed);
            m_parent.ChangedPYROpacity += new ChangedPYROpacityEventHandler(this.ChangedPYROpacity);
            m_parent.ChangedPYRWindow += new ChangedPYRWindowEventHandler(this.ChangedPYRWindow);
        }
        #endregion
        #region PYR Form events handlers
        /// <summary>
        /// Lays the three bars side by side in equal thirds below the combo box. Example: for a
        /// 440x310 client area with the combo at Y 12 and 21 high, the top offset is 33, each bar
        /// is 146x277, and the bars start at X 0, 146 and 292.
        /// </summary>
        private void FormPYR_Resize(object sender, EventArgs e)
        {
            int maxHeight = comboBoxCADFiles.Size.Height + comboBoxCADFiles.Location.Y;
            System.Drawing.Size maxSize = this.ClientSize;
            maxSize.Height -= maxHeight;
            // Integer division drops the remainder, so up to two pixels stay empty on the right.
            maxSize.Width /= 3;

            this.axToleranceBarPitch.Size = maxSize;
            this.axToleranceBarYaw.Size = maxSize;
            this.axToleranceBarRoll.Size = maxSize;

            this.axToleranceBarPitch.Location = new System.Drawing.Point(0, maxHeight);
            this.axToleranceBarYaw.Location = new System.Drawing.Point(this.axToleranceBarPitch.Location.X + this.axToleranceBarPitch.Size.Width,
                                                                       maxHeight);
            this.axToleranceBarRoll.Location = new System.Drawing.Point(this.axToleranceBarYaw.Location.X + this.axToleranceBarYaw.Size.Width,
                                                                       maxHeight);
            this.Invalidate();

            // A borderless size is not recorded, so the stored size always comes from the framed
            // window.
            if (this.FormBorderStyle != FormBorderStyle.None)
                Settings.Default.WndPYRSize = this.Size;
        }

        /// <summary>
        /// Adds each new index to the combo box and updates the bars only for the index currently
        /// shown. Example: the first event with index 3 adds 3, sets Text to "3" and hides the
        /// combo. A later index 5 adds 5 and shows the combo, but its angles are ignored while "3"
        /// stays selected.
        /// </summary>
        private void PYRProcessed(object sender, PYREventArgs e)
        {
            try
            {
                // if the CAD file is not in the combo box, add it there
                int index = e.m_nIndex;
                // Items holds boxed ints. Contains compares them with Equals, so the same index is
                // never added twice.
                if (!this.comboBoxCADFiles.Items.Contains(index))
                {
                    comboBoxCADFiles.Items.Add(index);
                    // Only the first index that arrives while nothing is selected becomes the
                    // selection, and later indexes never replace it.
                    if (comboBoxCADFiles.Text == "")
                        comboBoxCADFiles.Text = Convert.ToString(index);
                }
                // A single source needs no chooser, so the combo stays hidden until a second index
                // shows up.
                if (this.comboBoxCADFiles.Items.Count <= 1)
                    this.comboBoxCADFiles.Hide();
                else
                    this.comboBoxCADFiles.Show();

                // if the CAD file is selected in the combo box, add the PYR values
                int inCombo = Convert.ToInt32(comboBoxCADFiles.Text);
                // Text that does not parse as an int makes Convert.ToInt32 throw. The catch below
                // then leaves the stored values and the bars as they were.
                if (index == inCombo)
                {
                    m_dPitch = Convert.ToDouble(e.m_dPitch);
                    m_dYaw = Convert.ToDouble(e.m_dYaw);
                    m_dRoll = Convert.ToDouble(e.m_dRoll);
                    axToleranceBarPitch.Value = m_dPitch;
                    axToleranceBarYaw.Value = m_dYaw;
                    axToleranceBarRoll.Value = m_dRoll;
                    // Values are always stored on the bars, but a redraw is forced only while the
                    // form is visible.
                    if(Visible)
                    {
                        axToleranceBarPitch.Refresh();
                        axToleranceBarYaw.Refresh();
                        axToleranceBarRoll.Refresh();
                    }
                }
            }
            catch(Exception ex)
            {
                // Any failure in this handler is swallowed. The message is read into a local and
                // not used further.
                string str = ex.Message;
            }
        }
        private void FormPYR_Load(object sender, EventArgs e)
        {
            // set tolerance bar controls
            int maxHeight = comboBoxCADFiles.Size.Height + comboBoxCADFiles.Location.Y;
            // Repeats the layout from FormPYR_Resize for the designer's client size. The Size
            // assignment further down raises Resize, which lays the bars out again for the
            // restored size.
            System.Drawing.Size maxSize = this.ClientSize;
            maxSize.Height -= maxHeight;
            maxSize.Width /= 3;

            this.axToleranceBarPitch.Size   = maxSize;
            this.axToleranceBarYaw.Size     = maxSize;
            this.axToleranceBarRoll.Size    = maxSize;

            this.axToleranceBarPitch.Location   = new System.Drawing.Point(0,maxHeight);
            this.axToleranceBarYaw.Location     = new System.Drawing.Point(this.axToleranceBarPitch.Location.X + this.axToleranceBarPitch.Size.Width,
                                                                            maxHeight);
            this.axToleranceBarRoll.Location    = new System.Drawing.Point(this.axToleranceBarYaw.Location.X + this.axToleranceBarYaw.Size.Width,
                                                                            maxHeight);
            // Pushes the angles given to the constructor onto the bars. PYRProcessed replaces them
            // later.
            this.axToleranceBarPitch.Value = m_dPitch;
            this.axToleranceBarYaw.Value = m_dYaw;
            this.axToleranceBarRoll.Value = m_dRoll;

            // Makes the menu check mark match whether the form currently has a frame.
            if (FormBorderStyle == FormBorderStyle.None)
                this.toolStripMenuItemPYRForm_ShowWindow.Checked = false;
            else
                this.toolStripMenuItemPYRForm_ShowWindow.Checked = true;

            // Restores the stored position, size and opacity, then the stored ranges, tolerances
            // and fonts of all three bars.
            Location = Settings.Default.WndPYRTLCorner;
            Size = Settings.Default.WndPYRSize;
            Opacity = Settings.Default.PYROpacity;

            // load settings
            this.RetrievePitchValues();
            this.RetrieveYawValues();
            this.RetrieveRollValues();
        }
        /// <summary>
        /// Uses -= with newly built delegates. This works because C# delegates compare equal when
        /// their target and method match.
        /// </summary>
        private void FormPYR_Closing(object sender, CancelEventArgs e)
        {
            m_parent.ChangedPYR -= new ChangedPYREventHandler(this.PYRProcessed);
            m_parent.ChangedPYROpacity -= new ChangedPYROpacityEventHandler(this.ChangedPYROpacity);
            m_parent.ChangedPYRWindow -= new ChangedPYRWindowEventHandler(this.ChangedPYRWindow);
        }
        #endregion
        #region Form parent events' handlers
        /// <summary>
        /// Expects the sender to be a TrackBar whose value is a percentage, for example 75 becomes
        /// an opacity of 0.75. Any other sender type makes the cast throw.
        /// </summary>
        private void ChangedPYROpacity(object sender, EventArgs e)
        {
            TrackBar track = (TrackBar)sender;
            this.Opacity = (double)track.Value/100;
            Settings.Default.PYROpacity = this.Opacity;
        }
        /// <summary>
        /// Expects the sender to be a CheckBox. Unchecked removes the frame, and checked restores a
        /// sizable frame.
        /// </summary>
        private void ChangedPYRWindow(object sender, EventArgs e)
        {
            CheckBox check = (CheckBox)sender;
            if (!check.Checked)
            {
                this.FormBorderStyle = FormBorderStyle.None;
                // The form's BackColor is SystemColors.Control, so making that color transparent
                // leaves only the bars and combo box visible without the frame.
                this.TransparencyKey = SystemColors.Control;
            }
            else
            {
                this.FormBorderStyle = FormBorderStyle.Sizable;
                this.TransparencyKey = Color.Empty;
            }
            Settings.Default.WndFramePYR = check.Checked;
        }
        #endregion
        #region PYR Form's context menu handlers
        /// <summary>
        /// Does nothing and never cancels, so the menu always opens.
        /// </summary>
        private void contextMenuStripPYRForm_Opening(object sender, CancelEventArgs e)
        {
        }

        /// <summary>
        /// Hiding goes through the parent, so the parent can keep its own state in step with this
        /// form.
        /// </summary>
        private void toolStripMenuItemPYRForm_Hide_Click(object sender, EventArgs e)
        {
            m_parent.HidePYRForm();
        }

        /// <summary>
        /// Asks the parent to toggle its check box, whose change event comes back here through
        /// ChangedPYRWindow. The frame change is therefore made in one place only.
        /// </summary>
        private void toolStripMenuItemPYRForm_ShowWindow_Click(object sender, EventArgs e)
        {
            m_parent.ChangePYRCheckBox();
        }
        #endregion
        #region Settings form implementation
        /// <summary>
        /// Creates the settings form once and subscribes to its three events, then loads it from
        /// whichever bar has focus and shows it centered on screen.
        /// </summary>
        private void ToolStripMenuItemPYRSettings_Click(object sender, EventArgs e)
        {
            if (m_formPYRSettings == null)
            {
                this.m_formPYRSettings = new FormPYRSettings(this);
                this.m_formPYRSettings.ChangedPYRSettings += new ChangedPYRSettingsEventHandler(this.PYRSettingsChanged);
                this.m_formPYRSettings.AppliedPYRSettings += new AppliedPYRSettingsEventHandler(this.PYRSettingsApplied);
                this.m_formPYRSettings.CanceledPYRSettings += new CanceledPYRSettingsEventHandler(this.PYRSettingsCanceled);
            }

            // Records which bars have focus. The settings event handlers below read it back
            // through IsFocused(0), (1) and (2) for pitch, yaw and roll.
            this.m_formPYRSettings.setFocusedControls(this.axToleranceBarPitch.Focused, this.axToleranceBarYaw.Focused, this.axToleranceBarRoll.Focused);

            // If no bar has focus, nothing is loaded into the settings form before it is shown.
            if (this.axToleranceBarPitch.Focused)
                this.setSettingsForm(ref this.axToleranceBarPitch);
            else if (this.axToleranceBarYaw.Focused)
                this.setSettingsForm(ref this.axToleranceBarYaw);
            else if (this.axToleranceBarRoll.Focused)
                this.setSettingsForm(ref this.axToleranceBarRoll);

            m_formPYRSettings.BringToFront();
            m_formPYRSettings.WindowState = FormWindowState.Normal;
            m_formPYRSettings.StartPosition = FormStartPosition.CenterScreen;
            m_formPYRSettings.Show();
        }
        /// <summary>
        /// Copies the bar's range, its two pairs of tolerance limits and its font as name, size and
        /// style into the settings form.
        /// </summary>
        private void setSettingsForm(ref ToleranceBar control)
        {
            float size              = control.FontScale.Size;
            string fontName         = control.FontScale.Name;
            int fontStyle           = (int)control.FontScale.Style;
            this.m_formPYRSettings.SetMaxValue(control.MaxValue);
            this.m_formPYRSettings.SetMinValue(control.MinValue);
            this.m_formPYRSettings.SetToleranceLimits(control.ToleranceLowerLimit1, control.ToleranceUpperLimit1, 
                                                      control.ToleranceLowerLimit2, control.ToleranceUpperLimit2);
            this.m_formPYRSettings.SetFontDetails(fontName, size, fontStyle);
        }
        /// <summary>
        /// Writes range, tolerances and font from the settings form back onto the given bar. Max is
        /// set before min, and lower and upper limits are set one at a time, with no check that
        /// they stay in order.
        /// </summary>
        private void ControlSettingsChanged(ref ToleranceBar control)
        {
			control.MaxValue            = this.m_formPYRSettings.GetMaxValue();
            control.MinValue            = this.m_formPYRSettings.GetMinValue();
            double lowerTol1            = 0;
            double upperTol1            = 0;
            double lowerTol2            = 0;
            double upperTol2            = 0;
            // The four limits come back through ref arguments, so the zeros set above remain
            // whenever GetToleranceLimits leaves one unset.
            this.m_formPYRSettings.GetToleranceLimits(ref lowerTol1, ref upperTol1, ref lowerTol2, ref upperTol2);
            control.ToleranceLowerLimit1 = lowerTol1;
            control.ToleranceUpperLimit1 = upperTol1;
            control.ToleranceLowerLimit2 = lowerTol2;
            control.ToleranceUpperLimit2 = upperTol2;
            Font previousFont            = control.FontScale;
            string fontName             = "";
            float fontSize              = 0;
            int fontStyle               = 0;
            this.m_formPYRSettings.GetFontDetails(ref fontName, ref fontSize, ref fontStyle);
            // The old font is disposed before the new one is built. Any exception here is ignored,
            // and the range and tolerances set above stay applied.
            try
            {
                control.FontScale.Dispose();
                control.FontScale = new Font(fontName, fontSize, (FontStyle)fontStyle, GraphicsUnit.Point, 0);
            }
            catch(Exception)
            {
            }
        }
        /// <summary>
        /// Stores every pitch setting that ControlSettingsChanged can change. RetrievePitchValues
        /// and the cancel path read these settings back.
        /// </summary>
        private void PersistPitchValues()
        {
			Settings.Default.PitchMaxValue	        = this.axToleranceBarPitch.MaxValue;
            Settings.Default.PitchMinValue          = this.axToleranceBarPitch.MinValue;
            Settings.Default.PitchLTol1             = this.axToleranceBarPitch.ToleranceLowerLimit1;
            Settings.Default.PitchUTol1             = this.axToleranceBarPitch.ToleranceUpperLimit1;
            Settings.Default.PitchLTol2             = this.axToleranceBarPitch.ToleranceLowerLimit2;
            Settings.Default.PitchUTol2             = this.axToleranceBarPitch.ToleranceUpperLimit2;
            Settings.Default.PitchFontSize          = this.axToleranceBarPitch.FontScale.Size;
            Settings.Default.PitchFontName          = this.axToleranceBarPitch.FontScale.Name;
            Settings.Default.PitchFontStyle         = (int)this.axToleranceBarPitch.FontScale.Style;
        }
        private void PersistYawValues()
        {
			Settings.Default.YawMaxValue	        = this.axToleranceBarYaw.MaxValue;
            Settings.Default.YawMinValue            = this.axToleranceBarYaw.MinValue;
            Settings.Default.YawLTol1               = this.axToleranceBarYaw.ToleranceLowerLimit1;
            Settings.Default.YawUTol1               = this.axToleranceBarYaw.ToleranceUpperLimit1;
            Settings.Default.YawLTol2               = this.axToleranceBarYaw.ToleranceLowerLimit2;
            Settings.Default.YawUTol2               = this.axToleranceBarYaw.ToleranceUpperLimit2;
            Settings.Default.YawFontSize            = this.axToleranceBarYaw.FontScale.Size;
            Settings.Default.YawFontName            = this.axToleranceBarYaw.FontScale.Name;
            Settings.Default.YawFontStyle           = (int)this.axToleranceBarYaw.FontScale.Style;
        }
        private void PersistRollValues()
        {
			Settings.Default.RollMaxValue           = this.axToleranceBarRoll.MaxValue;
            Settings.Default.RollMinValue           = this.axToleranceBarRoll.MinValue;
            Settings.Default.RollLTol1              = this.axToleranceBarRoll.ToleranceLowerLimit1;
            Settings.Default.RollUTol1              = this.axToleranceBarRoll.ToleranceUpperLimit1;
            Settings.Default.RollLTol2              = this.axToleranceBarRoll.ToleranceLowerLimit2;
            Settings.Default.RollUTol2              = this.axToleranceBarRoll.ToleranceUpperLimit2;
            Settings.Default.RollFontSize           = this.axToleranceBarRoll.FontScale.Size;
            Settings.Default.RollFontName           = this.axToleranceBarRoll.FontScale.Name;
            Settings.Default.RollFontStyle          = (int)this.axToleranceBarRoll.FontScale.Style;
        }
        /// <summary>
        /// Loads the stored pitch range, tolerances and font onto the pitch bar. Any exception is
        /// caught here, so a bad stored value stops the rest of the pitch settings but not yaw or
        /// roll.
        /// </summary>
        private void RetrievePitchValues()
        {
            try
            {
				this.axToleranceBarPitch.MaxValue               = Settings.Default.PitchMaxValue;
                this.axToleranceBarPitch.MinValue               = Settings.Default.PitchMinValue;

                this.axToleranceBarPitch.ToleranceLowerLimit1   = Settings.Default.PitchLTol1;
                this.axToleranceBarPitch.ToleranceUpperLimit1   = Settings.Default.PitchUTol1;
                this.axToleranceBarPitch.ToleranceLowerLimit2   = Settings.Default.PitchLTol2;
                this.axToleranceBarPitch.ToleranceUpperLimit2   = Settings.Default.PitchUTol2;

                float fontSize  = Settings.Default.PitchFontSize;
                string fontName = Settings.Default.PitchFontName;
                int fontStyle   = Settings.Default.PitchFontStyle;
                // Only the size is compared, so a stored font name or style is applied only when
                // the stored size also differs from the current one.
                if(this.axToleranceBarPitch.FontScale.Size != fontSize)
                {
                    this.axToleranceBarPitch.FontScale.Dispose();
                    this.axToleranceBarPitch.FontScale = new Font(fontName, fontSize, (FontStyle)fontStyle, GraphicsUnit.Point, 0);
                }
            }
            catch(Exception)
            {
            }
        }
        /// <summary>
        /// Works like RetrievePitchValues, but without a try block, so an exception here reaches
        /// the caller. In FormPYR_Load that also skips RetrieveRollValues.
        /// </summary>
        private void RetrieveYawValues()
        {
			this.axToleranceBarYaw.MaxValue             = Settings.Default.YawMaxValue;
            this.axToleranceBarYaw.MinValue             = Settings.Default.YawMinValue;

            this.axToleranceBarYaw.ToleranceLowerLimit1 = Settings.Default.YawLTol1;
            this.axToleranceBarYaw.ToleranceUpperLimit1 = Settings.Default.YawUTol1;
            this.axToleranceBarYaw.ToleranceLowerLimit2 = Settings.Default.YawLTol2;
            this.axToleranceBarYaw.ToleranceUpperLimit2 = Settings.Default.YawUTol2;

            float fontSize  = Settings.Default.YawFontSize;
            string fontName = Settings.Default.YawFontName;
            int fontStyle   = Settings.Default.YawFontStyle;
            if(this.axToleranceBarYaw.FontScale.Size != fontSize)
            {
                this.axToleranceBarYaw.FontScale.Dispose();
                this.axToleranceBarYaw.FontScale = new Font(fontName, fontSize, (FontStyle)fontStyle, GraphicsUnit.Point, 0);
            }
        }
        /// <summary>
        /// Same steps as RetrieveYawValues, applied to the roll bar.
        /// </summary>
        void RetrieveRollValues()
        {
			this.axToleranceBarRoll.MaxValue             = Settings.Default.RollMaxValue;
            this.axToleranceBarRoll.MinValue             = Settings.Default.RollMinValue;
            
            this.axToleranceBarRoll.ToleranceLowerLimit1 = Settings.Default.RollLTol1;
            this.axToleranceBarRoll.ToleranceUpperLimit1 = Settings.Default.RollUTol1;
            this.axToleranceBarRoll.ToleranceLowerLimit2 = Settings.Default.RollLTol2;
            this.axToleranceBarRoll.ToleranceUpperLimit2 = Settings.Default.RollUTol2;

            float fontSize  = Settings.Default.RollFontSize;
            string fontName = Settings.Default.RollFontName;
            int fontStyle   = Settings.Default.RollFontStyle;
            if(this.axToleranceBarRoll.FontScale.Size != fontSize)
            {
                this.axToleranceBarRoll.FontScale.Dispose();
                this.axToleranceBarRoll.FontScale = new Font(fontName, fontSize, (FontStyle)fontStyle, GraphicsUnit.Point, 0);
            }
        }
        #region Events handlers
        /// <summary>
        /// Applies the settings to each bar marked as focused and records them in Settings, so a
        /// later cancel restores these values.
        /// </summary>
        private void PYRSettingsChanged(object sender, EventArgs e)
        {
            if (m_formPYRSettings != null)
            {
                if (this.m_formPYRSettings.IsFocused(0))
                {
                    this.ControlSettingsChanged(ref this.axToleranceBarPitch);
                    this.PersistPitchValues();
                }
                if (this.m_formPYRSettings.IsFocused(1))
                {
                    this.ControlSettingsChanged(ref this.axToleranceBarYaw);
                    this.PersistYawValues();
                }
                if (this.m_formPYRSettings.IsFocused(2))
                {
                    this.ControlSettingsChanged(ref this.axToleranceBarRoll);
                    this.PersistRollValues();
                }
            }
        }
        /// <summary>
        /// Applies to the focused bars without recording anything, so a following cancel reverts to
        /// the last recorded values.
        /// </summary>
        private void PYRSettingsApplied(object sender, EventArgs e)
        {
            if (m_formPYRSettings != null)
            {
                if (this.m_formPYRSettings.IsFocused(0))
                    this.ControlSettingsChanged(ref this.axToleranceBarPitch);
                if (this.m_formPYRSettings.IsFocused(1))
                    this.ControlSettingsChanged(ref this.axToleranceBarYaw);
                if (this.m_formPYRSettings.IsFocused(2))
                    this.ControlSettingsChanged(ref this.axToleranceBarRoll);
            }
        }
        /// <summary>
        /// Reloads all three bars from Settings, undoing every change since the last
        /// PYRSettingsChanged. An exception in yaw prevents the roll reload.
        /// </summary>
        private void PYRSettingsCanceled(object sender, EventArgs e)
        {
            this.RetrievePitchValues();
            this.RetrieveYawValues();
            this.RetrieveRollValues();
        }
        #endregion
        /// <summary>
        /// Drops the cached settings form so the next Settings click builds and subscribes a new
        /// one.
        /// </summary>
        public void ResetSettingsForm()
        {
            this.m_formPYRSettings = null;
        }
        #endregion
    }
}
