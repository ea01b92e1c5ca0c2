using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Windows.Forms;
using Veltelio.SylaDor.AddIns.RefMarks.Properties;
using PIApplication = SylaDor.Application;
using ISequenceItem = SylaDor.ISequenceItem;
using ISequenceGroup = SylaDor.ISequenceGroup;
using SequenceItem = SylaDor.SequenceItem;
using PWI_EntityItemType = SylaDor.PWI_EntityItemType;
using Point3D = PWIMATHBOXLib.Point3D;
using Transform = PWIMATHBOXLib.Transform;
using MathToolbox = PWIMATHBOXLib.MathToolbox;

namespace Veltelio.SylaDor.AddIns.RefMarks
{
    /// <summary>
    /// Core window of the add-in. Reference marks measured by an outside program arrive through
    /// TestRefMarks (name, X, Y, Z per mark) and are matched by name with the nominal points of the
    /// active document. The marks linked to a CAD file (AddLink; all marks go to CAD file 0 while
    /// there are no links) place that CAD model: its transformation maps the nominal marks onto the
    /// measured ones, or comes directly from TestTransformation. Pitch, yaw and roll of each model
    /// relative to its initial position go to FormPYR (ChangedPYR); the deviations of the checked
    /// marks go to FormTracker (Changed). The Datum Initial Position is a point of the document
    /// that moves with the model; the Datum Target is where it should go. Their distance is shown
    /// in the datum list and in FormTracker (ChangedDatums).
    /// </summary>
    public class FormMultiplePoints : System.Windows.Forms.Form
    {
        /// <summary>Interval of the repeated exposures, in milliseconds.</summary>
        private const int c_nExposureInterval = 1000;

        private PIApplication m_pwiApplication;
        private FormPYR m_formPYR;
        private FormTracker m_formTracker;
        private WorkingDatums m_workingDatums = new WorkingDatums();
        private ArrayList m_transformationInfos = new ArrayList();
        private Dictionary<int, Transform> m_currentTransforms = new Dictionary<int, Transform>();
        private Dictionary<int, Transform> m_initialTransforms = new Dictionary<int, Transform>();
        private ArrayList m_lastRefMarks = new ArrayList();
        private object m_lastRefMarksSent;
        private int m_nDatumInitialPositionUniqueID = -1;
        private int m_nDatumTargetUniqueID = -1;
        private int m_nCurrentCadFileIndex = 0;
        private int m_nWorkingDatumsSets = 0;
        private double[] m_lastDistance = new double[3];
        private double[] m_lastAngles = new double[3];
        private StreamWriter m_log;
        private Timer m_timerExposure;
        private bool m_bRepeatability;

        public bool m_bRepeatExposure;

        public event ChangedPYREventHandler ChangedPYR;
        public event ChangedPYROpacityEventHandler ChangedPYROpacity;
        public event ChangedPYRWindowEventHandler ChangedPYRWindow;
        public event ChangedEventHandler Changed;
        public event ChangedDatumsEventHandler ChangedDatums;
        public event ChangedXYZOpacityEventHandler ChangedXYZOpacity;
        public event ChangedXYZWindowEventHandler ChangedXYZWindow;

        private Label labelStatus;
        private CheckedListBox checkedListBoxRefMarks;
        private ToolTipListBox listBoxDatums;
        private NumericUpDown numericUpDownTolerance;
        private CheckBox checkBoxShowPYR;
        private CheckBox checkBoxPYRWindow;
        private TrackBar trackBarPYROpacity;
        private CheckBox checkBoxShowTracker;
        private CheckBox checkBoxXYZWindow;
        private TrackBar trackBarXYZOpacity;
        private CheckBox checkBoxRepeatability;

        public FormMultiplePoints()
        {
            InitializeComponent();
            m_timerExposure = new Timer();
            m_timerExposure.Interval = c_nExposureInterval;
            m_timerExposure.Tick += new EventHandler(this.timerExposure_Tick);
            m_formPYR = new FormPYR(this, 0, 0, 0);
            m_formTracker = new FormTracker(this);
            // The satellite windows take their saved frame and opacity now.
            if (ChangedPYRWindow != null) ChangedPYRWindow(checkBoxPYRWindow, EventArgs.Empty);
            if (ChangedXYZWindow != null) ChangedXYZWindow(checkBoxXYZWindow, EventArgs.Empty);
        }

        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.labelStatus = new Label();
            this.labelStatus.SetBounds(12, 8, 400, 18);
            Label labelRefMarks = new Label();
            labelRefMarks.Text = LS.Lc("Reference Marks");
            labelRefMarks.SetBounds(12, 30, 190, 18);
            this.checkedListBoxRefMarks = new CheckedListBox();
            this.checkedListBoxRefMarks.CheckOnClick = true;
            this.checkedListBoxRefMarks.SetBounds(12, 50, 190, 140);
            this.checkedListBoxRefMarks.ItemCheck += new ItemCheckEventHandler(this.checkedListBoxRefMarks_ItemCheck);
            Label labelDatums = new Label();
            labelDatums.Text = LS.Lc("Datums");
            labelDatums.SetBounds(214, 30, 200, 18);
            this.listBoxDatums = new ToolTipListBox();
            this.listBoxDatums.SetBounds(214, 50, 200, 140);
            Label labelTolerance = new Label();
            labelTolerance.Text = LS.Lc("Tolerance");
            labelTolerance.SetBounds(12, 200, 100, 18);
            this.numericUpDownTolerance = new NumericUpDown();
            this.numericUpDownTolerance.DecimalPlaces = 3;
            this.numericUpDownTolerance.Increment = 0.01M;
            this.numericUpDownTolerance.Value = 0.1M;
            this.numericUpDownTolerance.SetBounds(116, 198, 86, 20);
            this.checkBoxRepeatability = new CheckBox();
            this.checkBoxRepeatability.Text = LS.Lc("Repeatability");
            this.checkBoxRepeatability.SetBounds(214, 198, 200, 20);
            this.checkBoxRepeatability.CheckedChanged += new EventHandler(this.checkBoxRepeatability_CheckedChanged);
            this.checkBoxShowPYR = AddCheckBox(LS.Lc("Pitch, Yaw and Roll"), 12, 230, true, this.checkBoxShowPYR_CheckedChanged);
            this.checkBoxPYRWindow = AddCheckBox(LS.Lc("Show Window"), 12, 254, Settings.Default.WndFramePYR, this.checkBoxPYRWindow_CheckedChanged);
            this.trackBarPYROpacity = AddTrackBar(12, 278, Settings.Default.PYROpacity, this.trackBarPYROpacity_Scroll);
            this.checkBoxShowTracker = AddCheckBox(LS.Lc("Reference Marks Tracker"), 214, 230, true, this.checkBoxShowTracker_CheckedChanged);
            this.checkBoxXYZWindow = AddCheckBox(LS.Lc("Show Window"), 214, 254, Settings.Default.WndFrameTracker, this.checkBoxXYZWindow_CheckedChanged);
            this.trackBarXYZOpacity = AddTrackBar(214, 278, Settings.Default.TrackerOpacity, this.trackBarXYZOpacity_Scroll);
            this.Controls.AddRange(new Control[] { this.labelStatus, labelRefMarks, this.checkedListBoxRefMarks, labelDatums, this.listBoxDatums,
                labelTolerance, this.numericUpDownTolerance, this.checkBoxRepeatability });
            this.ClientSize = new Size(426, 330);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.Name = "FormMultiplePoints";
            this.Text = LS.Lc("Reference Marks");
            this.Closed += new EventHandler(this.FormMultiplePoints_Closed);
            this.ResumeLayout(false);
        }

        private CheckBox AddCheckBox(string text, int x, int y, bool bChecked, EventHandler changed)
        {
            CheckBox c = new CheckBox();
            c.Text = text;
            c.Checked = bChecked;
            c.SetBounds(x, y, 200, 20);
            c.CheckedChanged += changed;
            this.Controls.Add(c);
            return c;
        }

        /// <summary>An opacity track bar, 10 to 100 percent.</summary>
        private TrackBar AddTrackBar(int x, int y, double dOpacity, EventHandler scroll)
        {
            TrackBar t = new TrackBar();
            t.Minimum = 10;
            t.Maximum = 100;
            t.TickFrequency = 10;
            t.Value = Math.Max(t.Minimum, Math.Min(t.Maximum, (int)Math.Round(dOpacity * 100)));
            t.SetBounds(x, y, 200, 45);
            t.Scroll += scroll;
            this.Controls.Add(t);
            return t;
        }

        #region Connection
        public bool IsConnected()
        {
            return m_pwiApplication != null && m_pwiApplication.ActiveDocument != null;
        }

        /// <summary>
        /// Connects to the running application; false while it has no active document.
        /// </summary>
        public bool ConnectToApplication()
        {
            m_pwiApplication = new PIApplication();
            bool bConnected = IsConnected();
            labelStatus.Text = bConnected ? LS.Lc("Connected to") + " " + m_pwiApplication.ActiveDocument.Name : LS.Lc("No active document");
            return bConnected;
        }
        #endregion

        #region Reference marks
        /// <summary>
        /// Reads the marks sent by the client: a flat array of name, X, Y, Z per mark, or a
        /// two-dimensional array with one mark (name, X, Y, Z) per row. Each mark whose name is a
        /// nominal point of the document becomes a FeaturePoint; the others are ignored.
        /// </summary>
        public void TestRefMarks(object refMarks)
        {
            m_lastRefMarksSent = refMarks;
            if (!IsConnected())
                ConnectToApplication();
            ProcessRefMarks();
        }

        /// <summary>
        /// One exposure: the last marks received are evaluated again against the document. While
        /// the exposure is repeated, the next one follows after c_nExposureInterval.
        /// </summary>
        public void Expose()
        {
            ProcessRefMarks();
            m_timerExposure.Enabled = m_bRepeatExposure;
        }

        private void timerExposure_Tick(object sender, EventArgs e)
        {
            if (!m_bRepeatExposure || IsDisposed)
            {
                m_timerExposure.Enabled = false;
                return;
            }
            ProcessRefMarks();
        }

        private void ProcessRefMarks()
        {
            if (m_lastRefMarksSent == null || !IsConnected())
                return;
            DateTime start = DateTime.Now;
            Dictionary<string, Point3D> nominals = GetNominalMarks();
            m_lastRefMarks.Clear();
            double dTolerance = (double)numericUpDownTolerance.Value;
            foreach (object[] mark in ReadMarks(m_lastRefMarksSent))
            {
                string name = Convert.ToString(mark[0]);
                Point3D nominal;
                if (!nominals.TryGetValue(name, out nominal))
                    continue;
                Point3D actual = NewPoint(Convert.ToDouble(mark[1], CultureInfo.InvariantCulture), Convert.ToDouble(mark[2], CultureInfo.InvariantCulture), Convert.ToDouble(mark[3], CultureInfo.InvariantCulture));
                m_lastRefMarks.Add(new FeaturePoint(ref name, ref actual, ref nominal, -dTolerance, dTolerance));
                if (!checkedListBoxRefMarks.Items.Contains(name))
                    checkedListBoxRefMarks.Items.Add(name, true);
            }
            // Each CAD file is placed by its linked marks, or by all marks while nothing is linked.
            if (m_transformationInfos.Count == 0)
                FitCadFile(0, null);
            else
                foreach (TransformationInfo ti in m_transformationInfos)
                    FitCadFile(ti.NCadFileIndex, ti.m_RefMarksNames);
            ShowForms();
            if (Changed != null)
                Changed(this, new RefMarksEventArgs(m_lastRefMarks.Count, (DateTime.Now - start).TotalSeconds));
            foreach (int nCadFileIndex in m_currentTransforms.Keys)
                RaisePYR(nCadFileIndex);
            UpdateDatums(false);
            Log();
        }

        private static IEnumerable<object[]> ReadMarks(object refMarks)
        {
            Array marks = refMarks as Array;
            if (marks == null)
                throw new ArgumentException(LS.Lc("The reference marks must be an array of name, X, Y, Z"));
            if (marks.Rank == 2)
            {
                for (int i = marks.GetLowerBound(0); i <= marks.GetUpperBound(0); i++)
                {
                    int j = marks.GetLowerBound(1);
                    yield return new object[] { marks.GetValue(i, j), marks.GetValue(i, j + 1), marks.GetValue(i, j + 2), marks.GetValue(i, j + 3) };
                }
            }
            else
            {
                if (marks.Length % 4 != 0)
                    throw new ArgumentException(LS.Lc("The reference marks must be an array of name, X, Y, Z"));
                for (int i = 0; i < marks.Length; i += 4)
                    yield return new object[] { marks.GetValue(i), marks.GetValue(i + 1), marks.GetValue(i + 2), marks.GetValue(i + 3) };
            }
        }

        /// <summary>
        /// The nominal points of the active document by name, in groups too.
        /// </summary>
        private Dictionary<string, Point3D> GetNominalMarks()
        {
            Dictionary<string, Point3D> nominals = new Dictionary<string, Point3D>();
            AddNominalMarks(m_pwiApplication.ActiveDocument.SequenceItems, nominals);
            return nominals;
        }

        private void AddNominalMarks(IEnumerable items, Dictionary<string, Point3D> nominals)
        {
            foreach (SequenceItem item in items)
            {
                if (item.ItemType == PWI_EntityItemType.pwi_ent_NominalPoint_)
                {
                    if (!nominals.ContainsKey(item.Name))
                        nominals.Add(item.Name, ItemPoint(item));
                }
                else if (item.SequenceItems != null)
                {
                    AddNominalMarks(item.SequenceItems, nominals);
                }
            }
        }

        private static Point3D ItemPoint(SequenceItem item)
        {
            return NewPoint(item.PropertyPoint[0], item.PropertyPoint[1], item.PropertyPoint[2]);
        }

        private static Point3D NewPoint(double x, double y, double z)
        {
            Point3D p = new Point3D();
            p.SetCoordinates(x, y, z);
            return p;
        }

        /// <summary>
        /// Places a CAD file from three of its marks that are not on one line: the frame built on
        /// the nominal marks is carried onto the frame built on the measured marks.
        /// </summary>
        private void FitCadFile(int nCadFileIndex, ArrayList linkedNames)
        {
            List<FeaturePoint> marks = new List<FeaturePoint>();
            foreach (FeaturePoint fp in m_lastRefMarks)
                if (linkedNames == null || linkedNames.Contains(fp.name))
                    marks.Add(fp);
            for (int i = 0; i < marks.Count; i++)
                for (int j = i + 1; j < marks.Count; j++)
                    for (int k = j + 1; k < marks.Count; k++)
                    {
                        Transform nominal = FramePoints(marks[i].nominalPosition, marks[j].nominalPosition, marks[k].nominalPosition);
                        Transform actual = FramePoints(marks[i].actualPosition, marks[j].actualPosition, marks[k].actualPosition);
                        if (nominal == null || actual == null)
                            continue;
                        Transform inverse = new Transform();
                        inverse.CreateInverse(nominal);
                        SetCurrentTransform(nCadFileIndex, new MathToolbox().MultiplyTransform(actual, inverse));
                        m_nCurrentCadFileIndex = nCadFileIndex;
                        return;
                    }
        }

        /// <summary>
        /// The frame with origin p0, X axis towards p1 and Y axis in the plane of the three
        /// points; null when they are on one line.
        /// </summary>
        private static Transform FramePoints(Point3D p0, Point3D p1, Point3D p2)
        {
            double[] x = { p1.X - p0.X, p1.Y - p0.Y, p1.Z - p0.Z };
            double[] v = { p2.X - p0.X, p2.Y - p0.Y, p2.Z - p0.Z };
            double[] z = Cross(x, v);
            if (Norm(z) < 1e-9 * Math.Max(1.0, Norm(x) * Norm(v)))
                return null;
            return Frame(x, Cross(z, x), new double[] { p0.X, p0.Y, p0.Z });
        }

        /// <summary>
        /// The transformation that takes the global axes to the axes X, Y (made square to X) and
        /// the origin: a rotation of X onto vectorX, then about vectorX to bring Y onto vectorY,
        /// then the translation.
        /// </summary>
        private static Transform Frame(double[] vx, double[] vy, double[] origin)
        {
            MathToolbox toolbox = new MathToolbox();
            double[] ex = Unit(vx);
            Transform rotation1 = new Transform();
            double[] axis1 = Cross(new double[] { 1, 0, 0 }, ex);
            double angle1 = Math.Atan2(Norm(axis1), ex[0]) * 180 / Math.PI;
            if (Norm(axis1) < 1e-12)
                axis1 = new double[] { 0, 0, 1 };
            rotation1.CreateRotation(Vector(axis1), angle1);
            PWIMATHBOXLib.Vector3D y1 = (PWIMATHBOXLib.Vector3D)toolbox.Transform(rotation1, Vector(new double[] { 0, 1, 0 }));
            double[] ey = Unit(Cross(Cross(ex, vy), ex));
            double[] y = { y1.I, y1.J, y1.K };
            double angle2 = Math.Atan2(Dot(Cross(y, ey), ex), Dot(y, ey)) * 180 / Math.PI;
            Transform rotation2 = new Transform();
            rotation2.CreateRotation(Vector(ex), angle2);
            Transform translation = new Transform();
            translation.CreateTranslation(Vector(origin));
            return toolbox.MultiplyTransform(translation, toolbox.MultiplyTransform(rotation2, rotation1));
        }

        private static PWIMATHBOXLib.Vector3D Vector(double[] v)
        {
            PWIMATHBOXLib.Vector3D vector = new PWIMATHBOXLib.Vector3D();
            vector.SetCoordinates(v[0], v[1], v[2]);
            return vector;
        }

        private static double[] Cross(double[] a, double[] b)
        {
            return new double[] { a[1] * b[2] - a[2] * b[1], a[2] * b[0] - a[0] * b[2], a[0] * b[1] - a[1] * b[0] };
        }

        private static double Dot(double[] a, double[] b)
        {
            return a[0] * b[0] + a[1] * b[1] + a[2] * b[2];
        }

        private static double Norm(double[] a)
        {
            return Math.Sqrt(Dot(a, a));
        }

        private static double[] Unit(double[] a)
        {
            double n = Norm(a);
            if (n == 0)
                throw new ArgumentException(LS.Lc("A direction of zero length"));
            return new double[] { a[0] / n, a[1] / n, a[2] / n };
        }

        private static double[] ReadVector(object value)
        {
            Array a = value as Array;
            if (a == null || a.Length != 3)
                throw new ArgumentException(LS.Lc("A vector or point must be an array of X, Y, Z"));
            double[] v = new double[3];
            for (int i = 0; i < 3; i++)
                v[i] = Convert.ToDouble(a.GetValue(a.GetLowerBound(0) + i), CultureInfo.InvariantCulture);
            return v;
        }

        /// <summary>
        /// Sets the position of a CAD file directly: its X and Y axes and its origin, each an
        /// array of three numbers.
        /// </summary>
        public void TestTransformation(int nCadFileIndex, object vectorX, object vectorY, object origin)
        {
            SetCurrentTransform(nCadFileIndex, Frame(ReadVector(vectorX), ReadVector(vectorY), ReadVector(origin)));
            // The tracker keeps comparing the marks with the CAD file they placed.
            if (m_lastRefMarks.Count == 0)
                m_nCurrentCadFileIndex = nCadFileIndex;
            if (!IsConnected())
                ConnectToApplication();
            ShowForms();
            RaisePYR(nCadFileIndex);
            if (Changed != null)
                Changed(this, new RefMarksEventArgs(m_lastRefMarks.Count, 0));
            UpdateDatums(false);
            Log();
        }

        /// <summary>
        /// Until SetInitialPosition, the initial position of a CAD file is its nominal position.
        /// </summary>
        private void SetCurrentTransform(int nCadFileIndex, Transform transform)
        {
            m_currentTransforms[nCadFileIndex] = transform;
            if (!m_initialTransforms.ContainsKey(nCadFileIndex))
                m_initialTransforms[nCadFileIndex] = new Transform();
        }

        /// <summary>
        /// The move of a CAD file since its initial position: current x inverse(initial).
        /// </summary>
        private Transform RelativeTransform(int nCadFileIndex)
        {
            Transform current;
            if (!m_currentTransforms.TryGetValue(nCadFileIndex, out current))
                return new Transform();
            Transform inverse = new Transform();
            inverse.CreateInverse(m_initialTransforms[nCadFileIndex]);
            return new MathToolbox().MultiplyTransform(current, inverse);
        }

        /// <summary>
        /// Pitch about Y, yaw about Z and roll about X, in degrees.
        /// </summary>
        private void RaisePYR(int nCadFileIndex)
        {
            Transform relative = RelativeTransform(nCadFileIndex);
            double dRoll = relative.EX * 180 / Math.PI, dPitch = relative.EY * 180 / Math.PI, dYaw = relative.EZ * 180 / Math.PI;
            m_lastAngles = new double[] { dRoll, dPitch, dYaw };
            if (ChangedPYR != null)
                ChangedPYR(this, new PYREventArgs(dPitch, dYaw, dRoll, nCadFileIndex));
        }

        /// <summary>
        /// Copies of the last marks: the caller may move their points (TransformFrom).
        /// </summary>
        public void GetLastRefMarks(ref ArrayList refMarks)
        {
            refMarks = new ArrayList();
            foreach (FeaturePoint fp in m_lastRefMarks)
            {
                string name = fp.name;
                Point3D actual = NewPoint(fp.actualPosition.X, fp.actualPosition.Y, fp.actualPosition.Z);
                Point3D nominal = NewPoint(fp.nominalPosition.X, fp.nominalPosition.Y, fp.nominalPosition.Z);
                refMarks.Add(new FeaturePoint(ref name, ref actual, ref nominal, fp.dLowerTolerance, fp.dUpperTolerance));
            }
        }

        public void GetCheckedNames(ref ArrayList names)
        {
            names = new ArrayList();
            foreach (object name in checkedListBoxRefMarks.CheckedItems)
                names.Add(name);
        }

        /// <summary>
        /// Moves a nominal point to where the CAD file placed by the marks now is: the CAD file
        /// whose link holds the mark at that nominal, else the one placed last.
        /// </summary>
        public void TransformFrom(ref Point3D point)
        {
            Transform current;
            if (m_currentTransforms.TryGetValue(CadFileIndexOf(point), out current))
                current.TransformFrom(point);
        }

        private int CadFileIndexOf(Point3D nominal)
        {
            foreach (FeaturePoint fp in m_lastRefMarks)
                foreach (TransformationInfo ti in m_transformationInfos)
                    if (ti.m_RefMarksNames.Contains(fp.name) && fp.nominalPosition.X == nominal.X && fp.nominalPosition.Y == nominal.Y && fp.nominalPosition.Z == nominal.Z)
                        return ti.NCadFileIndex;
            return m_nCurrentCadFileIndex;
        }

        public void ResetAllLinks()
        {
            m_transformationInfos.Clear();
        }

        public void AddLink(int nCadFileIndex, string refMarkName)
        {
            TransformationInfo info = null;
            foreach (TransformationInfo ti in m_transformationInfos)
                if (ti.NCadFileIndex == nCadFileIndex)
                    info = ti;
            if (info == null)
            {
                string sCadFileName = CadFileName(nCadFileIndex);
                info = new TransformationInfo(ref sCadFileName, nCadFileIndex);
                m_transformationInfos.Add(info);
            }
            if (!info.m_RefMarksNames.Contains(refMarkName))
                info.m_RefMarksNames.Add(refMarkName);
        }

        private string CadFileName(int nCadFileIndex)
        {
            try
            {
                return m_pwiApplication.ActiveDocument.CADFiles[nCadFileIndex + 1].Filename;
            }
            catch (Exception)
            {
                return "";
            }
        }
        #endregion

        #region Initial position and datums
        /// <summary>
        /// The models' current positions become their initial positions.
        /// </summary>
        public void SetInitialPosition()
        {
            foreach (int nCadFileIndex in m_currentTransforms.Keys)
                m_initialTransforms[nCadFileIndex].CreateCopy(m_currentTransforms[nCadFileIndex]);
            foreach (int nCadFileIndex in m_currentTransforms.Keys)
                RaisePYR(nCadFileIndex);
            UpdateDatums(true);
        }

        /// <summary>
        /// Adds a point where the Datum Initial Position now is, moved with the model, and makes it
        /// the Datum Initial Position of the new initial position. The points added before are
        /// deleted, or kept with a numbered name while repeatability is on.
        /// </summary>
        public void MoveInitialPosition()
        {
            SequenceItem datum = FindDatum(m_nDatumInitialPositionUniqueID);
            if (datum == null)
            {
                MessageBox.Show(LS.Lc("Set the Datum Initial Position first"));
                return;
            }
            Point3D current = ItemPoint(datum);
            RelativeTransform(CadFileIndexOf(current)).TransformFrom(current);
            if (m_bRepeatability && m_workingDatums.getCount() > 0)
            {
                m_workingDatums.appendToNames("_" + (++m_nWorkingDatumsSets), m_pwiApplication);
                m_workingDatums.clearUniqueIDs();
            }
            else
            {
                m_workingDatums.deleteDatums(m_pwiApplication);
            }
            SequenceItem point = m_pwiApplication.ActiveDocument.SequenceItems.AddGeometricItem(PWI_EntityItemType.pwi_ent_NominalPoint_);
            point.Name = LS.Lc("Current Datum");
            point.PropertyPoint[0] = current.X;
            point.PropertyPoint[1] = current.Y;
            point.PropertyPoint[2] = current.Z;
            m_workingDatums.addUniqueID(point.UniqueID);
            m_nDatumInitialPositionUniqueID = point.UniqueID;
            SetInitialPosition();
        }

        /// <summary>
        /// Takes the active item as Datum Initial Position. bInteractive tells the user when there
        /// is no active item; a COM client gets no message.
        /// </summary>
        public void SetDatumInitialPositionUniqueID(bool bInteractive)
        {
            int nUniqueID = ActiveItemUniqueID(bInteractive);
            if (nUniqueID >= 0)
            {
                m_nDatumInitialPositionUniqueID = nUniqueID;
                UpdateDatums(true);
            }
        }

        public void SetDatumTargetUniqueID(bool bInteractive)
        {
            int nUniqueID = ActiveItemUniqueID(bInteractive);
            if (nUniqueID >= 0)
            {
                m_nDatumTargetUniqueID = nUniqueID;
                UpdateDatums(true);
            }
        }

        private int ActiveItemUniqueID(bool bInteractive)
        {
            if (!IsConnected())
                ConnectToApplication();
            ISequenceItem item = IsConnected() ? m_pwiApplication.ActiveDocument.ActiveItem : null;
            if (item == null)
            {
                if (bInteractive)
                    MessageBox.Show(LS.Lc("Select an item of the document first"));
                return -1;
            }
            return item.UniqueID;
        }

        private SequenceItem FindDatum(int nUniqueID)
        {
            if (nUniqueID < 0 || !IsConnected())
                return null;
            return m_pwiApplication.ActiveDocument.FindSequenceItemByUniqueID(nUniqueID);
        }

        /// <summary>
        /// The distance from the Datum Initial Position, moved with the model, to the Datum Target.
        /// bRaise shows it in the tracker (ChangedDatums), which then lists the datums alone until
        /// the next marks arrive.
        /// </summary>
        private void UpdateDatums(bool bRaise)
        {
            SequenceItem initial = FindDatum(m_nDatumInitialPositionUniqueID);
            SequenceItem target = FindDatum(m_nDatumTargetUniqueID);
            if (initial == null || target == null)
                return;
            Point3D from = ItemPoint(initial);
            RelativeTransform(CadFileIndexOf(from)).TransformFrom(from);
            Point3D to = ItemPoint(target);
            m_lastDistance = new double[] { to.X - from.X, to.Y - from.Y, to.Z - from.Z };
            double dTolerance = (double)numericUpDownTolerance.Value;
            double dDistance = Norm(m_lastDistance);
            listBoxDatums.Items.Clear();
            listBoxDatums.SetTooltipType(0);
            listBoxDatums.Items.Add(string.Format("{0}: {1:0.0000} ({2:0.0000})", target.Name, dDistance, dTolerance));
            if (bRaise && ChangedDatums != null)
                ChangedDatums(this, new DatumsEventArgs(target.Name, m_lastDistance[0], m_lastDistance[1], m_lastDistance[2], dTolerance));
        }

        public void GetLastDistance(ref double dX, ref double dY, ref double dZ)
        {
            dX = m_lastDistance[0];
            dY = m_lastDistance[1];
            dZ = m_lastDistance[2];
        }

        public void GetLastAngles(ref double dX, ref double dY, ref double dZ)
        {
            dX = m_lastAngles[0];
            dY = m_lastAngles[1];
            dZ = m_lastAngles[2];
        }
        #endregion

        #region Logging and repeatability
        /// <summary>
        /// Appends one line per evaluation to the file: time, then per CAD file its index, pitch,
        /// yaw and roll, then per mark its name and deviation X, Y, Z.
        /// </summary>
        public void LoggingOn(string fileName)
        {
            LoggingOff();
            m_log = new StreamWriter(fileName, true);
        }

        public void LoggingOff()
        {
            if (m_log != null)
            {
                m_log.Close();
                m_log = null;
            }
        }

        private void Log()
        {
            if (m_log == null)
                return;
            List<string> fields = new List<string>();
            fields.Add(DateTime.Now.ToString("s", CultureInfo.InvariantCulture));
            foreach (int nCadFileIndex in m_currentTransforms.Keys)
            {
                Transform relative = RelativeTransform(nCadFileIndex);
                fields.Add(nCadFileIndex.ToString(CultureInfo.InvariantCulture));
                foreach (double d in new double[] { relative.EY, relative.EZ, relative.EX })
                    fields.Add((d * 180 / Math.PI).ToString("0.0000", CultureInfo.InvariantCulture));
            }
            foreach (FeaturePoint fp in m_lastRefMarks)
            {
                Point3D nominal = NewPoint(fp.nominalPosition.X, fp.nominalPosition.Y, fp.nominalPosition.Z);
                TransformFrom(ref nominal);
                fields.Add(fp.name);
                fields.Add((nominal.X - fp.actualPosition.X).ToString("0.0000", CultureInfo.InvariantCulture));
                fields.Add((nominal.Y - fp.actualPosition.Y).ToString("0.0000", CultureInfo.InvariantCulture));
                fields.Add((nominal.Z - fp.actualPosition.Z).ToString("0.0000", CultureInfo.InvariantCulture));
            }
            m_log.WriteLine(string.Join(";", fields.ToArray()));
            m_log.Flush();
        }

        /// <summary>
        /// While on, the points added by MoveInitialPosition are kept, numbered, rather than
        /// replaced.
        /// </summary>
        public bool BRepeatability
        {
            get { return m_bRepeatability; }
            set
            {
                m_bRepeatability = value;
                checkBoxRepeatability.Checked = value;
            }
        }

        private void checkBoxRepeatability_CheckedChanged(object sender, EventArgs e)
        {
            m_bRepeatability = checkBoxRepeatability.Checked;
        }
        #endregion

        #region Satellite windows
        private void ShowForms()
        {
            if (checkBoxShowPYR.Checked && !m_formPYR.IsDisposed && !m_formPYR.Visible)
                m_formPYR.Show();
            if (checkBoxShowTracker.Checked && !m_formTracker.IsDisposed && !m_formTracker.Visible)
                m_formTracker.Show();
        }

        public void HidePYRForm()
        {
            checkBoxShowPYR.Checked = false;
        }

        public void HideTrackerForm()
        {
            checkBoxShowTracker.Checked = false;
        }

        public void ChangePYRCheckBox()
        {
            checkBoxPYRWindow.Checked = !checkBoxPYRWindow.Checked;
        }

        public void ChangeXYZWindowCheckBox()
        {
            checkBoxXYZWindow.Checked = !checkBoxXYZWindow.Checked;
        }

        private void checkBoxShowPYR_CheckedChanged(object sender, EventArgs e)
        {
            if (m_formPYR == null || m_formPYR.IsDisposed)
                return;
            if (checkBoxShowPYR.Checked && m_currentTransforms.Count > 0)
                m_formPYR.Show();
            else
                m_formPYR.Hide();
        }

        private void checkBoxShowTracker_CheckedChanged(object sender, EventArgs e)
        {
            if (m_formTracker == null || m_formTracker.IsDisposed)
                return;
            if (checkBoxShowTracker.Checked && m_lastRefMarks.Count > 0)
                m_formTracker.Show();
            else
                m_formTracker.Hide();
        }

        private void checkBoxPYRWindow_CheckedChanged(object sender, EventArgs e)
        {
            if (ChangedPYRWindow != null)
                ChangedPYRWindow(checkBoxPYRWindow, e);
        }

        private void checkBoxXYZWindow_CheckedChanged(object sender, EventArgs e)
        {
            if (ChangedXYZWindow != null)
                ChangedXYZWindow(checkBoxXYZWindow, e);
        }

        private void trackBarPYROpacity_Scroll(object sender, EventArgs e)
        {
            if (ChangedPYROpacity != null)
                ChangedPYROpacity(trackBarPYROpacity, e);
        }

        private void trackBarXYZOpacity_Scroll(object sender, EventArgs e)
        {
            if (ChangedXYZOpacity != null)
                ChangedXYZOpacity(trackBarXYZOpacity, e);
        }

        /// <summary>
        /// A mark checked or unchecked shows in the tracker at once.
        /// </summary>
        private void checkedListBoxRefMarks_ItemCheck(object sender, ItemCheckEventArgs e)
        {
            if (Changed != null && IsHandleCreated)
                BeginInvoke(new MethodInvoker(delegate { if (Changed != null) Changed(this, new RefMarksEventArgs(m_lastRefMarks.Count, 0)); }));
        }

        private void FormMultiplePoints_Closed(object sender, EventArgs e)
        {
            m_bRepeatExposure = false;
            m_timerExposure.Enabled = false;
            LoggingOff();
            if (!m_formPYR.IsDisposed)
                m_formPYR.Close();
            if (!m_formTracker.IsDisposed)
                m_formTracker.Close();
        }
        #endregion
    }
}
