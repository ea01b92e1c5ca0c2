/*
 * Builds a fixed dialog entirely in code: a row of three check boxes, eight labelled text fields,
 * a font style list and three buttons, all placed by one running y position. The owner pushes
 * values in through the Set methods and, from inside its event handlers, pulls them back through
 * the Get methods. Text is parsed only when a Get method is called, and every number is written
 * and read with the current culture. However the window closes, the Closed handler calls the
 * parent's ResetSettingsForm.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Globalization;
using System.Windows.Forms;

namespace Veltelio.SylaDor.AddIns.RefMarks
{
    /// <summary>
    /// Settings of the pitch, yaw and roll bars: range, the two tolerance bands and the scale font.
    /// FormPYR fills it from the focused bar and reads it back on the three events: OK raises
    /// ChangedPYRSettings (apply and store), Apply raises AppliedPYRSettings (apply only) and Cancel
    /// raises CanceledPYRSettings (reload from the settings). The check boxes choose the bars that
    /// take the values (indices 0, 1, 2 = pitch, yaw, roll).
    /// </summary>
    public class FormPYRSettings : System.Windows.Forms.Form
    {
        /// <summary>
        /// Used only by the Closed handler, to tell the parent that this instance is gone.
        /// </summary>
        private FormPYR m_parent;
        /// <summary>
        /// Created in the same order as the label array in InitializeComponent; setFocusedControls
        /// and IsFocused both rely on that order.
        /// </summary>
        private CheckBox[] m_checkBars;
        private TextBox textBoxMaxValue;
        private TextBox textBoxMinValue;
        private TextBox textBoxLTol1;
        private TextBox textBoxUTol1;
        private TextBox textBoxLTol2;
        private TextBox textBoxUTol2;
        private TextBox textBoxFontName;
        private TextBox textBoxFontSize;
        private ComboBox comboBoxFontStyle;
        private Button buttonOK;
        private Button buttonApply;
        private Button buttonCancel;

        public event ChangedPYRSettingsEventHandler ChangedPYRSettings;
        public event AppliedPYRSettingsEventHandler AppliedPYRSettings;
        public event CanceledPYRSettingsEventHandler CanceledPYRSettings;

        public FormPYRSettings(FormPYR parent)
        {
            m_parent = parent;
            InitializeComponent();
        }

        /// <summary>
        /// One y cursor lays everything out: the check boxes sit at 12, and the fields start at 42,
        /// each 26 below the last. After the eight fields y is 250, where the style list goes. The
        /// buttons then go at 286, and the client height is 322.
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            int y = 12;
            m_checkBars = new CheckBox[3];
            string[] bars = { LS.Lc("Pitch"), LS.Lc("Yaw"), LS.Lc("Roll") };
            for (int i = 0; i < 3; i++)
            {
                m_checkBars[i] = new CheckBox();
                m_checkBars[i].Text = bars[i];
                m_checkBars[i].Location = new Point(12 + i * 80, y);
                m_checkBars[i].Size = new Size(76, 20);
                this.Controls.Add(m_checkBars[i]);
            }
            y += 30;
            this.textBoxMaxValue = AddField(LS.Lc("Maximum"), ref y);
            this.textBoxMinValue = AddField(LS.Lc("Minimum"), ref y);
            this.textBoxLTol1 = AddField(LS.Lc("Lower Tolerance 1"), ref y);
            this.textBoxUTol1 = AddField(LS.Lc("Upper Tolerance 1"), ref y);
            this.textBoxLTol2 = AddField(LS.Lc("Lower Tolerance 2"), ref y);
            this.textBoxUTol2 = AddField(LS.Lc("Upper Tolerance 2"), ref y);
            this.textBoxFontName = AddField(LS.Lc("Font"), ref y);
            this.textBoxFontSize = AddField(LS.Lc("Font Size"), ref y);
            this.comboBoxFontStyle = new ComboBox();
            this.comboBoxFontStyle.DropDownStyle = ComboBoxStyle.DropDownList;
            // The item index is the FontStyle value: Regular 0, Bold 1, Italic 2, Bold Italic 3.
            this.comboBoxFontStyle.Items.AddRange(new object[] { LS.Lc("Regular"), LS.Lc("Bold"), LS.Lc("Italic"), LS.Lc("Bold Italic") });
            this.comboBoxFontStyle.SelectedIndex = 0;
            this.comboBoxFontStyle.Location = new Point(140, y);
            this.comboBoxFontStyle.Size = new Size(110, 21);
            this.Controls.Add(this.comboBoxFontStyle);
            y += 36;
            this.buttonOK = AddButton(LS.Lc("OK"), 12, y, this.buttonOK_Click);
            this.buttonApply = AddButton(LS.Lc("Apply"), 92, y, this.buttonApply_Click);
            this.buttonCancel = AddButton(LS.Lc("Cancel"), 172, y, this.buttonCancel_Click);
            this.AcceptButton = this.buttonOK;
            this.CancelButton = this.buttonCancel;
            this.ClientSize = new Size(264, y + 36);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.ShowInTaskbar = false;
            this.TopMost = true;
            this.Name = "FormPYRSettings";
            this.Text = LS.Lc("Pitch, Yaw and Roll Settings");
            this.Closed += new EventHandler(this.FormPYRSettings_Closed);
            this.ResumeLayout(false);
        }

        /// <summary>
        /// The label sits 3 pixels below the box so that their text lines up, and the caller's y
        /// moves down by one row of 26.
        /// </summary>
        private TextBox AddField(string label, ref int y)
        {
            Label l = new Label();
            l.Text = label;
            l.Location = new Point(12, y + 3);
            l.Size = new Size(124, 18);
            TextBox t = new TextBox();
            t.Location = new Point(140, y);
            t.Size = new Size(110, 20);
            this.Controls.Add(l);
            this.Controls.Add(t);
            y += 26;
            return t;
        }

        private Button AddButton(string text, int x, int y, EventHandler click)
        {
            Button b = new Button();
            b.Text = text;
            b.Location = new Point(x, y);
            b.Size = new Size(76, 24);
            b.Click += click;
            this.Controls.Add(b);
            return b;
        }

        /// <summary>
        /// Checks the bars that had the focus when the settings were asked for.
        /// </summary>
        public void setFocusedControls(bool bPitch, bool bYaw, bool bRoll)
        {
            // This only presets the boxes: the user may tick more or fewer before pressing a
            // button, and the owner reads the final choice through IsFocused.
            m_checkBars[0].Checked = bPitch;
            m_checkBars[1].Checked = bYaw;
            m_checkBars[2].Checked = bRoll;
        }

        /// <summary>
        /// nIndex must be 0 to 2; any other value throws IndexOutOfRangeException.
        /// </summary>
        public bool IsFocused(int nIndex)
        {
            return m_checkBars[nIndex].Checked;
        }

        private static string Format(double d)
        {
            // Parse reads with the same culture, so the decimal separator shown is the one
            // expected back.
            return d.ToString(CultureInfo.CurrentCulture);
        }

        /// <summary>
        /// A field that does not parse reads as 0.
        /// </summary>
        private static double Parse(TextBox t)
        {
            double d;
            // NumberStyles.Float accepts a sign, a decimal point and an exponent, so "1e2" reads
            // as 100. It does not accept group separators, so "1,000" under an English culture
            // reads as 0.
            double.TryParse(t.Text, NumberStyles.Float, CultureInfo.CurrentCulture, out d);
            return d;
        }

        public void SetMaxValue(double dValue) { textBoxMaxValue.Text = Format(dValue); }
        public double GetMaxValue() { return Parse(textBoxMaxValue); }
        public void SetMinValue(double dValue) { textBoxMinValue.Text = Format(dValue); }
        public double GetMinValue() { return Parse(textBoxMinValue); }

        public void SetToleranceLimits(double dLower1, double dUpper1, double dLower2, double dUpper2)
        {
            textBoxLTol1.Text = Format(dLower1);
            textBoxUTol1.Text = Format(dUpper1);
            textBoxLTol2.Text = Format(dLower2);
            textBoxUTol2.Text = Format(dUpper2);
        }

        /// <summary>
        /// Sets the four references in the same order SetToleranceLimits takes them; nothing here
        /// checks that lower is below upper or that band 1 lies inside band 2.
        /// </summary>
        public void GetToleranceLimits(ref double dLower1, ref double dUpper1, ref double dLower2, ref double dUpper2)
        {
            dLower1 = Parse(textBoxLTol1);
            dUpper1 = Parse(textBoxUTol1);
            dLower2 = Parse(textBoxLTol2);
            dUpper2 = Parse(textBoxUTol2);
        }

        public void SetFontDetails(string fontName, float fontSize, int fontStyle)
        {
            textBoxFontName.Text = fontName;
            textBoxFontSize.Text = fontSize.ToString(CultureInfo.CurrentCulture);
            // Masking with 3 keeps only the Bold (1) and Italic (2) bits, so a stored Bold with
            // Underline (5) shows as Bold (1), and the dropped bits are gone after the next
            // GetFontDetails.
            comboBoxFontStyle.SelectedIndex = fontStyle & 3;
        }

        public void GetFontDetails(ref string fontName, ref float fontSize, ref int fontStyle)
        {
            fontName = textBoxFontName.Text;
            // The size is parsed as a double and narrowed to float.
            fontSize = (float)Parse(textBoxFontSize);
            fontStyle = comboBoxFontStyle.SelectedIndex;
        }

        private void buttonOK_Click(object sender, EventArgs e)
        {
            // With no subscriber, OK only closes the form.
            if (ChangedPYRSettings != null)
                ChangedPYRSettings(this, EventArgs.Empty);
            this.Close();
        }

        /// <summary>
        /// Apply leaves the form open, so the values can be changed and applied again.
        /// </summary>
        private void buttonApply_Click(object sender, EventArgs e)
        {
            if (AppliedPYRSettings != null)
                AppliedPYRSettings(this, EventArgs.Empty);
        }

        private void buttonCancel_Click(object sender, EventArgs e)
        {
            // Esc also reaches this handler, because buttonCancel is the CancelButton. Closing
            // with the title-bar box raises none of the three events.
            if (CanceledPYRSettings != null)
                CanceledPYRSettings(this, EventArgs.Empty);
            this.Close();
        }

        /// <summary>
        /// The parent builds a new settings form on its next Settings click.
        /// </summary>
        private void FormPYRSettings_Closed(object sender, EventArgs e)
        {
            // Runs after every close, whether from OK, Cancel or the title-bar box.
            m_parent.ResetSettingsForm();
        }
    }
}
