/*
 * Shows a topmost tracker window listing, for each mark checked in the parent form, how far its
 * actual position lies from its transformed nominal position, coloured against its tolerance. The
 * constructor subscribes to four parent events. The position and datum events rebuild the list,
 * while the opacity and frame events restyle the window and store the new value in Settings.
 * Location, size and opacity are read from Settings on every activation and written back on move
 * and resize. The Distance and XYZ radio buttons only change column widths, hiding the other
 * view's columns by giving them width 0.
 */
using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using System.Resources;
using Veltelio.SylaDor.AddIns.RefMarks.Properties;
using Point3D = PWIMATHBOXLib.Point3D;

namespace Veltelio.SylaDor.AddIns.RefMarks
{
	/// <summary>
	/// Bundles pitch, yaw and roll values with an index into one event payload.
	/// </summary>
	public class PYREventArgs: System.EventArgs {
		public double m_dPitch;
		public double m_dYaw;
		public double m_dRoll;
		public int m_nIndex;
		public PYREventArgs(double dPitch, double dYaw, double dRoll, int index) {
			m_dPitch = dPitch;
			m_dYaw = dYaw;
			m_dRoll = dRoll;
			m_nIndex = index;
		}
	};

	/// <summary>
	/// Payload for the parent's Changed event; ChangedPositions ignores these fields and rereads
	/// the marks from the parent instead.
	/// </summary>
	public class RefMarksEventArgs : System.EventArgs {
		public int m_nRefMarks;
		public double m_totalTime;
		public RefMarksEventArgs(int nRefMarks, double totalTime) { m_totalTime = totalTime; m_nRefMarks = nRefMarks;}
	};

	public class FormTracker : System.Windows.Forms.Form
	{
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;
		/// <summary>
		/// Supplies every value this form shows and raises the four events it listens to; it must
		/// be non-null when the constructor runs.
		/// </summary>
		private FormMultiplePoints m_parent;
		private System.Windows.Forms.RadioButton radioButtonDistance;
		private System.Windows.Forms.RadioButton radioButtonXYZ;
		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.ContextMenuStrip contextMenuStripTrackerForm;
		private System.Windows.Forms.ToolStripMenuItem toolStripMenuItemTrackerForm_Hide;
		private System.Windows.Forms.ToolStripMenuItem toolStripMenuItemTrackerForm_ShowWindow;
		private ListView listViewTracker;
		private ColumnHeader columnHeaderName;
		private ColumnHeader columnHeaderDistance;
		private ColumnHeader columnHeaderX;
		private ColumnHeader columnHeaderY;
		private ColumnHeader columnHeaderZ;
		private ColumnHeader columnHeaderTolerance;
		private ToolStripMenuItem toolStripMenuItemTrackerForm_ShowHeaders;

		public FormTracker(FormMultiplePoints parent)
		{
			InitializeComponent();
			localize();
			// Aligns the menu check with the header style set by InitializeComponent, which is
			// Nonclickable, so the item starts checked.
			toolStripMenuItemTrackerForm_ShowHeaders.Checked = (listViewTracker.HeaderStyle != ColumnHeaderStyle.None);

			m_parent = parent;
			// These four subscriptions must match the four removals in remove_handlers, or the
			// parent keeps calling into this form.
			m_parent.Changed += new ChangedEventHandler(this.ChangedPositions);
			m_parent.ChangedDatums += new ChangedDatumsEventHandler(this.ChangedDatumsPositions);
			m_parent.ChangedXYZOpacity += new ChangedXYZOpacityEventHandler(this.ChangedXYZOpacity);
			m_parent.ChangedXYZWindow += new ChangedXYZWindowEventHandler(this.ChangedXYZWindow);
		}

		~FormTracker() {
			remove_handlers();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
					remove_handlers();
				}
			}
			base.Dispose( disposing );
		}

		/// <summary>
		/// Removing with a new delegate works because delegate removal matches on target and method
		/// rather than on the delegate instance; this runs from Closing, Dispose and the finalizer.
		/// </summary>
		private void remove_handlers() {
			m_parent.Changed -= new ChangedEventHandler(this.ChangedPositions);
			m_parent.ChangedDatums -= new ChangedDatumsEventHandler(this.ChangedDatumsPositions);
			m_parent.ChangedXYZOpacity -= new ChangedXYZOpacityEventHandler(this.ChangedXYZOpacity);
			m_parent.ChangedXYZWindow -= new ChangedXYZWindowEventHandler(this.ChangedXYZWindow);

		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormTracker));
			this.radioButtonDistance = new System.Windows.Forms.RadioButton();
			this.radioButtonXYZ = new System.Windows.Forms.RadioButton();
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.contextMenuStripTrackerForm = new System.Windows.Forms.ContextMenuStrip(this.components);
			this.toolStripMenuItemTrackerForm_Hide = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripMenuItemTrackerForm_ShowWindow = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripMenuItemTrackerForm_ShowHeaders = new System.Windows.Forms.ToolStripMenuItem();
			this.listViewTracker = new System.Windows.Forms.ListView();
			this.columnHeaderName = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader()));
			this.columnHeaderDistance = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader()));
			this.columnHeaderX = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader()));
			this.columnHeaderY = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader()));
			this.columnHeaderZ = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader()));
			this.columnHeaderTolerance = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader()));
			this.groupBox1.SuspendLayout();
			this.contextMenuStripTrackerForm.SuspendLayout();
			this.SuspendLayout();
			// 
			// radioButtonDistance
			// 
			this.radioButtonDistance.Checked = true;
			this.radioButtonDistance.Location = new System.Drawing.Point(6, 11);
			this.radioButtonDistance.Name = "radioButtonDistance";
			this.radioButtonDistance.Size = new System.Drawing.Size(84, 16);
			this.radioButtonDistance.TabIndex = 11;
			this.radioButtonDistance.TabStop = true;
			this.radioButtonDistance.Text = "Distance";
			// 
			// radioButtonXYZ
			// 
			this.radioButtonXYZ.Location = new System.Drawing.Point(108, 11);
			this.radioButtonXYZ.Name = "radioButtonXYZ";
			this.radioButtonXYZ.Size = new System.Drawing.Size(84, 16);
			this.radioButtonXYZ.TabIndex = 12;
			this.radioButtonXYZ.Text = "XYZ";
			this.radioButtonXYZ.CheckedChanged += new System.EventHandler(this.radioButtonXYZ_CheckedChanged);
			// 
			// groupBox1
			// 
			this.groupBox1.Controls.Add(this.radioButtonXYZ);
			this.groupBox1.Controls.Add(this.radioButtonDistance);
			this.groupBox1.Location = new System.Drawing.Point(12, 12);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size(208, 38);
			this.groupBox1.TabIndex = 15;
			this.groupBox1.TabStop = false;
			// 
			// contextMenuStripTrackerForm
			// 
			this.contextMenuStripTrackerForm.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripMenuItemTrackerForm_Hide,
            this.toolStripMenuItemTrackerForm_ShowWindow,
            this.toolStripMenuItemTrackerForm_ShowHeaders});
			this.contextMenuStripTrackerForm.Name = "contextMenuStripTrackerForm";
			this.contextMenuStripTrackerForm.Size = new System.Drawing.Size(155, 70);
			// 
			// toolStripMenuItemTrackerForm_Hide
			// 
			this.toolStripMenuItemTrackerForm_Hide.Name = "toolStripMenuItemTrackerForm_Hide";
			this.toolStripMenuItemTrackerForm_Hide.Size = new System.Drawing.Size(154, 22);
			this.toolStripMenuItemTrackerForm_Hide.Text = "Hide";
			this.toolStripMenuItemTrackerForm_Hide.Click += new System.EventHandler(this.toolStripMenuItemTrackerForm_Hide_Click);
			// 
			// toolStripMenuItemTrackerForm_ShowWindow
			// 
			this.toolStripMenuItemTrackerForm_ShowWindow.AutoToolTip = true;
			this.toolStripMenuItemTrackerForm_ShowWindow.CheckOnClick = true;
			this.toolStripMenuItemTrackerForm_ShowWindow.Name = "toolStripMenuItemTrackerForm_ShowWindow";
			this.toolStripMenuItemTrackerForm_ShowWindow.Size = new System.Drawing.Size(154, 22);
			this.toolStripMenuItemTrackerForm_ShowWindow.Text = "Show Window";
			this.toolStripMenuItemTrackerForm_ShowWindow.ToolTipText = "Show or Hide the Window Frame";
			this.toolStripMenuItemTrackerForm_ShowWindow.Click += new System.EventHandler(this.toolStripMenuItemTrackerForm_ShowWindow_Click);
			// 
			// toolStripMenuItemTrackerForm_ShowHeaders
			// 
			this.toolStripMenuItemTrackerForm_ShowHeaders.AutoToolTip = true;
			this.toolStripMenuItemTrackerForm_ShowHeaders.CheckOnClick = true;
			this.toolStripMenuItemTrackerForm_ShowHeaders.Name = "toolStripMenuItemTrackerForm_ShowHeaders";
			this.toolStripMenuItemTrackerForm_ShowHeaders.Size = new System.Drawing.Size(154, 22);
			this.toolStripMenuItemTrackerForm_ShowHeaders.Text = "Show Headers";
			this.toolStripMenuItemTrackerForm_ShowHeaders.ToolTipText = "Show/Hide  Headers for the List of results";
			this.toolStripMenuItemTrackerForm_ShowHeaders.Click += new System.EventHandler(this.toolStripMenuItemTrackerForm_ShowHeaders_Click);
			// 
			// listViewTracker
			// 
			this.listViewTracker.BackColor = System.Drawing.SystemColors.Control;
			this.listViewTracker.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.listViewTracker.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeaderName,
            this.columnHeaderDistance,
            this.columnHeaderX,
            this.columnHeaderY,
            this.columnHeaderZ,
            this.columnHeaderTolerance});
			this.listViewTracker.Font = new System.Drawing.Font("Microsoft Sans Serif", 20.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.listViewTracker.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
			this.listViewTracker.Location = new System.Drawing.Point(12, 64);
			this.listViewTracker.Name = "listViewTracker";
			this.listViewTracker.Scrollable = false;
			this.listViewTracker.ShowItemToolTips = true;
			this.listViewTracker.Size = new System.Drawing.Size(253, 153);
			this.listViewTracker.TabIndex = 16;
			this.listViewTracker.UseCompatibleStateImageBehavior = false;
			this.listViewTracker.View = System.Windows.Forms.View.Details;
			// 
			// columnHeaderName
			// 
			this.columnHeaderName.Text = "Name";
			// 
			// columnHeaderDistance
			// 
			this.columnHeaderDistance.Text = "Distance";
			this.columnHeaderDistance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			// 
			// columnHeaderX
			// 
			this.columnHeaderX.Text = "X";
			this.columnHeaderX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			// 
			// columnHeaderY
			// 
			this.columnHeaderY.Text = "Y";
			this.columnHeaderY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			this.columnHeaderY.Width = 62;
			// 
			// columnHeaderZ
			// 
			this.columnHeaderZ.Text = "Z";
			this.columnHeaderZ.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			// 
			// columnHeaderTolerance
			// 
			this.columnHeaderTolerance.Text = "Tolerance";
			this.columnHeaderTolerance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			// 
			// FormTracker
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(456, 337);
			this.ContextMenuStrip = this.contextMenuStripTrackerForm;
			this.ControlBox = false;
			this.Controls.Add(this.groupBox1);
			this.Controls.Add(this.listViewTracker);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Name = "FormTracker";
			this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
			this.Text = "Reference Marks Tracker";
			this.TopMost = true;
			this.Load += new System.EventHandler(this.FormTracker_Load);
			this.Activated += new System.EventHandler(this.FormTracker_Activated);
			this.Closing += new System.ComponentModel.CancelEventHandler(this.FormTracker_Closing);
			this.Move += new System.EventHandler(this.FormTracker_Move);
			this.Resize += new System.EventHandler(this.FormTracker_Resize);
			this.groupBox1.ResumeLayout(false);
			this.contextMenuStripTrackerForm.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		private void localize() {
			// Fetched once and shared by the radio button and the Distance column header.
			string distanceText = LS.Lc("Distance");
			radioButtonDistance.Text = distanceText;
			radioButtonXYZ.Text = LS.Lc("XYZ");
			// -
			toolStripMenuItemTrackerForm_Hide.Text = LS.Lc("Hide");
			toolStripMenuItemTrackerForm_ShowWindow.Text = LS.Lc("Show Window");
			toolStripMenuItemTrackerForm_ShowWindow.ToolTipText = LS.Lc("Show or Hide the Window Frame");
			toolStripMenuItemTrackerForm_ShowHeaders.Text = LS.Lc("Show Headers");
			toolStripMenuItemTrackerForm_ShowHeaders.ToolTipText = LS.Lc("Show/Hide  Headers for the List of results");
			// -
			columnHeaderName.Text = LS.Lc("Name");
			columnHeaderDistance.Text = distanceText;
			columnHeaderX.Text = LS.Lc("X");
			columnHeaderY.Text = LS.Lc("Y");
			columnHeaderZ.Text = LS.Lc("Z");
			columnHeaderTolerance.Text = LS.Lc("Tolerance");
			// -
			this.Text = LS.Lc("Reference Marks Tracker");
		}

		private void FormTracker_Load(object sender, System.EventArgs e)
		{
			// Borderless means the Show Window item is unchecked, any frame means checked.
			if (FormBorderStyle == FormBorderStyle.None) {
				toolStripMenuItemTrackerForm_ShowWindow.Checked = false;
				return;
			} 
			toolStripMenuItemTrackerForm_ShowWindow.Checked = true; 
		}

		private void radioButtonXYZ_CheckedChanged(object sender, System.EventArgs e)
		{
			ResizeColumns();
		}

		/// <summary>
		/// Returns the color mapped to a variation
		/// </summary>
		/// <param name="nToleranceColour"></param>
		/// <returns></returns>
		private Color GetColor(int nToleranceColour) {
			// Index 0 means within tolerance, 1 above it and 2 above ten times it; any other value
			// gives black.
			Color colour = System.Drawing.Color.Black;
			switch (nToleranceColour) {
				case 0: colour = System.Drawing.Color.Green; break;
				case 1: colour = System.Drawing.Color.Orange; break;
				case 2: colour = System.Drawing.Color.Red; break;
			}
			return colour;
		}

		/// <summary>
		/// Adds an item to the list view
		/// </summary>
		/// <param name="name"></param>
		/// <param name="dTolerance"></param>
		/// <param name="distance3D"></param>
		private void AddItemInList(string name, double dTolerance, Point3D distance3D) {
			// With tolerance 0.1, a distance of 0.05 stays green, 0.5 turns orange and 1.5 red,
			// because the second test overrides the first; a zero tolerance makes any non-zero
			// distance red.
			double dDistance = distance3D.Magnitude;
			int nToleranceColour = 0;
			if (dDistance > dTolerance) 
				nToleranceColour = 1;
			if (dDistance > dTolerance*10) 
				nToleranceColour = 2;
			// Each value gets four decimals and at least one integer digit, so 0.5 prints as
			// 0.5000, and the tolerance is bracketed; the order must match the six column headers.
			ListViewItem lvi = new System.Windows.Forms.ListViewItem(new string[] {name,
					string.Format("{0:#####0.0000}", dDistance),
					string.Format("{0:#####0.0000}", distance3D.X),
					string.Format("{0:#####0.0000}", distance3D.Y),
					string.Format("{0:#####0.0000}", distance3D.Z),
					string.Format("({0:#####0.0000})", dTolerance)});
			lvi.ForeColor = GetColor(nToleranceColour);
			listViewTracker.Items.Add(lvi);
		}

		private void ChangedPositions(object sender, RefMarksEventArgs e) {
			// The list is rebuilt on every event in the order of the checked names, not of the
			// saved marks; a checked name with no saved mark gets no row.
			ArrayList rgLastSavedRefMarks = new ArrayList();
			m_parent.GetLastRefMarks(ref rgLastSavedRefMarks);
			listViewTracker.Items.Clear();
			ArrayList rgCheckedNames = new ArrayList();
			m_parent.GetCheckedNames(ref rgCheckedNames);
			string name = "";
			for (int i = 0; i < rgCheckedNames.Count; i++) {
				string nameToSearch = rgCheckedNames[i] as string;
				int nIndex = -1;
				int j = 0;
				while (nIndex < 0 && j < rgLastSavedRefMarks.Count) {
					name = (rgLastSavedRefMarks[j] as FeaturePoint).name;
					// Matches when the checked name equals the saved mark's name, so "P1"
					// does not match "P10".
					if (name.Equals(nameToSearch)) {
						nIndex = j;
					} else {
						j++;
					} 
				}
				// After the search, name holds the matched mark's name, which becomes the row
				// label.
				if (nIndex > -1) {
					Point3D nominalPosition = (rgLastSavedRefMarks[nIndex] as FeaturePoint).nominalPosition;
					// Only the nominal position passes through the parent's TransformFrom, in
					// place, before the subtraction; the actual position is used as stored.
					m_parent.TransformFrom(ref nominalPosition);
					Point3D actualPosition = (rgLastSavedRefMarks[nIndex] as FeaturePoint).actualPosition;
					Point3D distance3D = new Point3D();
					// Offset is nominal minus actual on each axis: nominal (10,0,0) and actual
					// (9.5,0,0) give (0.5,0,0), a distance of 0.5.
					distance3D.SetCoordinates(nominalPosition.X - actualPosition.X, nominalPosition.Y - actualPosition.Y, nominalPosition.Z - actualPosition.Z);
					// The tolerance is the width of the band, so upper 0.05 and lower -0.05 give
					// 0.1.
					double dTolerance = (rgLastSavedRefMarks[nIndex] as FeaturePoint).dUpperTolerance - (rgLastSavedRefMarks[nIndex] as FeaturePoint).dLowerTolerance;
					AddItemInList(name, dTolerance, distance3D);
				}
			}
			// Handles pending window messages so the rebuilt list repaints before control returns.
			Application.DoEvents();
		}

		private void ChangedDatumsPositions(object sender, DatumsEventArgs e) {
			// A datum update replaces the whole list with a single row built from the event's
			// offset and tolerance.
			Point3D distance3D = new Point3D();
			distance3D.X = e.m_X; distance3D.Y = e.m_Y; distance3D.Z = e.m_Z;
			double dTolerance = e.m_dTolerance;
			listViewTracker.Items.Clear();
			AddItemInList(e.m_szDatumName, dTolerance, distance3D);
		}

		private void FormTracker_Closing(object sender, System.ComponentModel.CancelEventArgs e)
		{
			remove_handlers();
		}

		private void FormTracker_Activated(object sender, System.EventArgs e)
		{
			// Every activation reapplies the stored location, size and opacity.
			Location = Settings.Default.WndTrackerTLCorner;
			Size = Settings.Default.WndTrackerSize;
			Opacity = Settings.Default.TrackerOpacity;
		}

		private void FormTracker_Move(object sender, System.EventArgs e)
		{
			Settings.Default.WndTrackerTLCorner = Location;
		}

		private void ResizeColumns() {
			int itemCount = listViewTracker.Items.Count;
			// Widths scale so the visible columns fill the list. In Distance mode the base is 100
			// + 2*180 = 460, so a 231-pixel list gives a ratio of 231/462 = 0.5: Name 50, Distance
			// 90 and Tolerance 90. XYZ mode uses 100 + 4*180 = 820.
			int nColumnWidth = 180; double ratioFit = 1.0;
			if (radioButtonDistance.Checked) {
				int width = (100 + nColumnWidth * 2);
				ratioFit = Convert.ToDouble(listViewTracker.Width) / Convert.ToDouble(width + 2);
				columnHeaderName.Width = Convert.ToInt32(100.0 * ratioFit);
				columnHeaderDistance.Width = Convert.ToInt32(nColumnWidth * ratioFit);
				columnHeaderX.Width = 0;
				columnHeaderY.Width = 0;
				columnHeaderZ.Width = 0;
			} else {
				int width = (100 + nColumnWidth * 4);
				ratioFit = Convert.ToDouble(listViewTracker.Width) / Convert.ToDouble(width + 2);
				columnHeaderName.Width = Convert.ToInt32(100.0 * ratioFit);
				columnHeaderDistance.Width = 0;
				columnHeaderX.Width = Convert.ToInt32(nColumnWidth * ratioFit);
				columnHeaderY.Width = Convert.ToInt32(nColumnWidth * ratioFit);
				columnHeaderZ.Width = Convert.ToInt32(nColumnWidth * ratioFit);
			}
			columnHeaderTolerance.Width = Convert.ToInt32(nColumnWidth * ratioFit);
		}

		private void FormTracker_Resize(object sender, System.EventArgs e)
		{
			Size clientSize = this.ClientSize;
			Size listSize = listViewTracker.Size;
			int w=20;
			int h=20;
			// The list keeps its top-left position and fills the client area minus a 20-pixel
			// margin on the right and the bottom.
			listSize.Width = clientSize.Width - w/1;
			listSize.Height = clientSize.Height - listViewTracker.Location.Y - h/1;
			listViewTracker.Size = listSize;
			listViewTracker.Scrollable = false;
			ResizeColumns();
			listViewTracker.Scrollable = false;
			this.Invalidate();
			// Only a framed window's size is stored, so a resize while borderless leaves the saved
			// size unchanged.
			if (FormBorderStyle != FormBorderStyle.None)
				Settings.Default.WndTrackerSize = Size;
		}

		private void ChangedXYZOpacity(object sender, System.EventArgs e) {
			// The sender must be a TrackBar, or the cast throws; its value is read as a
			// percentage, so 75 gives an opacity of 0.75.
			TrackBar trackBarSender = (TrackBar) sender;
			Opacity = trackBarSender.Value / 100.0;
			Settings.Default.TrackerOpacity = Opacity;
		}

		private void ChangedXYZWindow(object sender, System.EventArgs e) {
			CheckBox checkBoxSender = (CheckBox) sender;
			// Borderless mode also makes SystemColors.Control transparent; that is the list's back
			// colour, so the list background shows through and the coloured text remains.
			if (checkBoxSender.Checked == false) {
				FormBorderStyle = FormBorderStyle.None;
				TransparencyKey = System.Drawing.SystemColors.Control;
			} else {
				FormBorderStyle = FormBorderStyle.Sizable;
				TransparencyKey = Color.Empty;
			}
			Settings.Default.WndFrameTracker = checkBoxSender.Checked;

		}

		private void toolStripMenuItemTrackerForm_Hide_Click(object sender, System.EventArgs e)
		{
			m_parent.HideTrackerForm();
		}

		private void toolStripMenuItemTrackerForm_ShowWindow_Click(object sender, System.EventArgs e)
		{
			// The parent handles the frame change; the border is not changed directly here.
			m_parent.ChangeXYZWindowCheckBox();
		}

		private void toolStripMenuItemTrackerForm_ShowHeaders_Click(object sender, System.EventArgs e) {
			// Switches between hidden and non-clickable headers, while CheckOnClick keeps the menu
			// check in step.
			listViewTracker.HeaderStyle = listViewTracker.HeaderStyle != ColumnHeaderStyle.None ? ColumnHeaderStyle.None : ColumnHeaderStyle.Nonclickable;
		}
	}
}
