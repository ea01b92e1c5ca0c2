/*
 * Lets the user take measured positions as the nominals of retrace points. The caller sets mPWI
 * before the form loads. Load fills the list with an all-groups entry and with each top-level
 * geometric group that holds a retrace point. Learn collects the retrace points of the chosen
 * scope with RetracePoints and copies the active measure's results into them.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using SylaDor;

namespace LearnRetracePoints
{
    /// <summary>
    /// Learn Retrace Points: each retrace point of the active document (or of the chosen geometric
    /// group) takes its measured position in the active measure as its nominal.
    /// </summary>
    public partial class frmMain : Form
    {
        /// <summary>
        /// Must be set before the form is shown; Load disables Learn when it or its active document
        /// is null.
        /// </summary>
        public SylaDor.Application mPWI;

        /// <summary>
        /// Sentinel first entry of the list; Learn compares the combo text with it to choose the
        /// whole document.
        /// </summary>
        private const string AllGroups = "(All groups)";

        public frmMain()
        {
            InitializeComponent();
        }

        private void frmMain_Load(object sender, EventArgs e)
        {
            cboGroups.Items.Clear();
            if (mPWI == null || mPWI.ActiveDocument == null)
            {
                lblResult.Text = "No document is open.";
                btnLearn.Enabled = false;
                return;
            }

            cboGroups.Items.Add(AllGroups);
            foreach (SequenceItem item in mPWI.ActiveDocument.SequenceItems)
            {
                // A group nested inside another is not listed itself, but its points count toward
                // its top-level group and are learned with it.
                if (item.ItemType == PWI_EntityItemType.pwi_grp_GeometricGroup_ && RetracePoints(((SequenceGroup)item).SequenceItems).Count > 0)
                {
                    cboGroups.Items.Add(item.Name);
                }
            }

            // Index 0 is always AllGroups here, because the list was cleared and AllGroups was
            // added first.
            cboGroups.SelectedIndex = 0;
        }

        /// <summary>
        /// The retrace points among the items, those inside geometric groups included.
        /// </summary>
        private static List<Point_RetracePoint> RetracePoints(SequenceItems items)
        {
            List<Point_RetracePoint> found = new List<Point_RetracePoint>();
            foreach (SequenceItem item in items)
            {
                if (item.ItemType == PWI_EntityItemType.pwi_ent_Point_RetracePoint_)
                {
                    found.Add((Point_RetracePoint)item);
                }
                else if (item.ItemType == PWI_EntityItemType.pwi_grp_GeometricGroup_)
                {
                    // The recursion descends through any depth of geometric groups. Other item
                    // types are not searched, and neither are their children.
                    found.AddRange(RetracePoints(((SequenceGroup)item).SequenceItems));
                }
            }

            return found;
        }

        private void btnLearn_Click(object sender, EventArgs e)
        {
            Document doc = mPWI.ActiveDocument;
            SequenceItems items = doc.SequenceItems;
            if (cboGroups.Text != AllGroups)
            {
                // The group is looked up by name among the document's top-level items, the same
                // items Load listed.
                items = ((SequenceGroup)doc.SequenceItems[cboGroups.Text]).SequenceItems;
            }

            int learned = 0;
            List<string> notMeasured = new List<string>();
            foreach (Point_RetracePoint point in RetracePoints(items))
            {
                // A point with no measurement in the active measure (measure date 1/1/1900) keeps its
                // nominals.
                if (point.MeasureDate(doc.ActiveMeasure) == new DateTime(1900, 1, 1))
                {
                    notMeasured.Add(point.Name);
                    continue;
                }

                // The nominals are taken from the active measure, and UseNominals makes the point
                // use them.
                point.SetupNominalsFromMeasure(doc.ActiveMeasure);
                point.UseNominals = true;
                learned++;
            }

            // For example, 3 learned points with P4 and P5 unmeasured give "3 retrace point(s)
            // learned. Not measured: P4, P5".
            lblResult.Text = learned + " retrace point(s) learned.";
            if (notMeasured.Count > 0)
            {
                lblResult.Text += " Not measured: " + string.Join(", ", notMeasured);
            }
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            // Pressing Escape also ends here, because btnClose is the form's CancelButton.
            Close();
        }
    }
}
