/*
 * Provides an editing panel for how an HTML element or cell looks: font name, size, bold, italic,
 * underline, fore and back colors, and horizontal and vertical alignment. A caller loads values
 * with set_font. Each user edit marks its part in definedFontPart, rebuilds userFont if needed,
 * and then calls UpdateControlsState, which refreshes the widgets and reports the whole state to
 * the FontDisplayed callback. Static helpers convert between System.Drawing fonts and CSS:
 * StyleToFont parses a CssStyle, FontToStyle writes the chosen parts into MSHTML styles, and
 * FontToStyleObject writes a font back into a CssStyle. Two HashDual tables, shared by all
 * instances, map graphics units to CSS suffixes and to scale factors.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Drawing.Text;
using System.Globalization;
using System.Windows.Forms;
using Veltelio.SylaDor.Libraries.csharptools;
using mshtml;

namespace Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace
{
	public class FontControl : System.Windows.Forms.UserControl, IEditPanelControl
	{
		/// <summary>
		/// Callback signature that receives the complete edited state, with definedFontPart telling
		/// the receiver which of the values were actually set rather than left at defaults.
		/// </summary>
		public delegate void FontDisplayed(Font newFont, Color newForecolor, Color newBackcolor, AlignmentControl.AlignmentType newAlignment, AlignmentControl.ValignType newValign, FontPart definedFontPart);
		private CssColorEditor foreColorEditor;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label3;
		private CssColorEditor backColorEditor;
		private AlignmentControl alignmentControl;

		/// <summary>
		/// Each member is a distinct bit, so parts combine with | and are tested with &amp;; All is
		/// the union of every part.
		/// </summary>
		public enum FontPart
		{
			None		= 0, 
			Name		= 1,
			Size		= 2,
			Bold		= 4,
			Italic		= 16,
			Underline	= 8,
			Strikeout	= 32,
			ForeColor	= 64,
			BackColor	= 128,
			Alignment	= 256,
            Valign      = 512,
			All			= Name | Size | Bold | Italic | Underline | Strikeout | ForeColor | BackColor | Alignment | Valign
		}

		/// <summary>
		/// Bits for the parts the caller supplied or the user touched; only these are shown as set
		/// in the widgets and written out by FontToStyle.
		/// </summary>
		private FontPart definedFontPart = FontPart.None;
        private System.Windows.Forms.ComboBox comboBoxFontName;
        private System.Windows.Forms.Button boldBut;
        private System.Windows.Forms.Button italicBut;
        private System.Windows.Forms.Button underlineBut;
        private System.Windows.Forms.ComboBox sizeCombo;

		private FontDisplayed fontDisplayed;
        /// <summary>
        /// Working font that the buttons and combos rebuild; it is replaced by a new Font on each
        /// change rather than modified.
        /// </summary>
        private Font userFont;

		/// <summary>
		/// Maps GraphicsUnit to a CSS unit suffix and back; it is also used by StyleToFont to
		/// recognise suffixes.
		/// </summary>
		static private HashDual m_font_size_units = get_font_size_units_field();
		/// <summary>
		/// Per-unit factors that css_font_size applies before it appends the suffix.
		/// </summary>
		static private HashDual m_font_size_mults = get_font_size_mults();
        /// <summary>
        /// Besides being the default size in points, this is the base that StyleToFont scales em
        /// and % sizes against.
        /// </summary>
        private const int m_default_font_size = 11;
        /// <summary>
        /// Digit characters used as split separators, so that splitting a font-size such as "12px"
        /// leaves the unit suffix as the last piece.
        /// </summary>
        private static char[] m_numeric_delim = new char[]{'0','1','2','3','4','5','6','7','8','9'};

        private const string m_font_size_c	    = "font-size";
        private const string m_font_weight_c    = "font-weight";
        private const string m_font_family_c    = "font-family";
        private const string m_font_style_c     = "font-style";
        private const string m_text_decoration_c = "text-decoration";

		private System.ComponentModel.Container components = null;
        public const string panelName = "Font";

        public string PanelName { get { return panelName; } }

        public System.Windows.Forms.UserControl PanelControl { get { return this; } }

        public bool DefaultAtUpperBorder { get { return true; } }

        public bool DefaultAtLeftBorder { get { return false; } }
		#region Methods
		/// <summary>
		/// Shows a toggle button as pressed by switching it to Popup flat style with the selection
		/// color, and restores the standard look otherwise.
		/// </summary>
		public static void SetButtonPressedState(Button button, bool pressed)
		{
			if(pressed)
			{ 
				button.FlatStyle = FlatStyle.Popup;
				button.BackColor = BordersControl.selectColor;
			}
			else
			{
				button.FlatStyle = FlatStyle.Standard;
				button.BackColor = Color.FromKnownColor(KnownColor.Control);
			}
		}

		// Compare fonts and return compared flags
		public static FontPart CompareFonts(Font font1, Font font2)
		{
			// Starts from All and clears the bit of each font property that differs, so color and
			// alignment bits always stay set because they are not compared; for example, fonts
			// that differ only in boldness give All & ~Bold.
			FontPart resultCompare = FontPart.All;
			if(font1.Italic != font2.Italic)
			{
				resultCompare &= ~FontPart.Italic;
			}
			if(font1.Bold != font2.Bold)
			{
				resultCompare &= ~FontPart.Bold;
			}
			if(font1.Underline != font2.Underline)
			{
				resultCompare &= ~FontPart.Underline;
			}
			if(font1.Name != font2.Name)
			{
				resultCompare &= ~FontPart.Name;
			}
			if(font1.Size != font2.Size)
			{
				resultCompare &= ~FontPart.Size;
			}
			if(font1.Strikeout != font2.Strikeout)
			{
				resultCompare &= ~FontPart.Strikeout;
			}

			return resultCompare;
		}

		/// <summary>
		/// Checks only this control and its direct children, so focus on a control nested deeper
		/// inside a child is not seen here.
		/// </summary>
		new public bool has_focus 
        { 
            get 
            { 
                if(this.Focused)
                {
                    return true;
                }
                foreach(object obj in this.Controls)
                {
                    if(((Control)obj).Focused)
                    {
                        return true;
                    }
                }
                return false;
            }
        }

        public void RemoveHandler()
        {
            // Drops the callback so that later edits in the panel no longer notify anyone.
            this.fontDisplayed = null;
        }

        /// <summary>
        /// The setter replaces any previous callback instead of adding to it, so only one receiver
        /// is held at a time.
        /// </summary>
        public FontDisplayed OnFontDisplayed
        {
            get 
            { 
                return this.fontDisplayed; 
            }
            set
            {
                this.fontDisplayed = value;
            }
        }

        /// <summary>
        /// Builds a new Tahoma font of the default size on each read; the Font constructor's
        /// default unit makes it points, and the caller owns the returned object.
        /// </summary>
        public static Font DefaultTextFont
        {
            get 
            {
                return new Font("Tahoma", m_default_font_size); 
            }
        }

        public void set_font(Font font, Color foreColor, Color backColor, AlignmentControl.AlignmentType alignment,
                                AlignmentControl.ValignType valign, FontPart fontParts)
        {
            // The given parts replace the previous ones entirely, so edits marked earlier are
            // forgotten.
            definedFontPart = fontParts;

            if(font == null)
            {
                // A null font falls back to the control default so that later style toggles and
                // size changes always have a font to rebuild from.
                userFont = Control.DefaultFont;
            }
            else
            {
                userFont = font;
            }
            // The handler is detached while the color is set in code, so loading a value does not
            // mark ForeColor as defined or fire the callback.
            foreColorEditor.ColorChanged -= new EventHandler(OnForeColorChanged);
            if((fontParts & FontPart.ForeColor) != 0)
            {
                foreColorEditor.ColorAttr = foreColor;
            }
            else
            {
                // Without a defined fore color, the editor shows black as a neutral value.
                foreColorEditor.ColorAttr = Color.Black;
            }
            foreColorEditor.ColorChanged += new EventHandler(OnForeColorChanged);

            // The alignment handler is likewise detached so that loading alignment does not mark
            // Alignment and Valign as defined.
            alignmentControl.StateChangeEvent -= new AlignmentControl.AlignChanged(OnAlignChanged);
            alignmentControl.CurrentAlignmentType = alignment;
            alignmentControl.CurrentValignType = valign;
            alignmentControl.StateChangeEvent += new AlignmentControl.AlignChanged(OnAlignChanged);
            
            backColorEditor.ColorChanged -= new EventHandler(OnBackColorChanged);
            if((fontParts & FontPart.BackColor) != 0)
            {
                backColorEditor.ColorAttr = backColor;
            }
            else
            {
                // Without a defined background, the editor shows white.
                backColorEditor.ColorAttr = Color.White;
            }
            backColorEditor.ColorChanged += new EventHandler(OnBackColorChanged);

            // Passing false refreshes the widgets from the new state without calling fontDisplayed
            // back.
            UpdateControlsState(false);
		}

		public FontControl()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

            // Get valid font size values and place them to combo
			for(float valuesIndex = 8; valuesIndex <= 72; valuesIndex++)
			{
				// Offers whole sizes from 8 to 72 as text; ApplySize still accepts any number
				// typed in.
				sizeCombo.Items.Add(valuesIndex.ToString());
			}

            // Get list of all the fonts
            comboBoxFontName.Items.Clear();
            InstalledFontCollection fonts = new InstalledFontCollection();
            foreach(FontFamily fontFamily in fonts.Families)
            {
                // Lists each installed family under its name for language identifier 0, the
                // neutral language.
                comboBoxFontName.Items.Add(fontFamily.GetName(0)); 
            }

            // LostFocus event handler for embeded controls
            EventHandler lostFocusHandler = new EventHandler(subControl_LostFocus);
            // Each child's LostFocus is forwarded to this control's own LostFocus, so owners can
            // watch the panel as one unit.
            this.alignmentControl.LostFocus += lostFocusHandler;
			this.comboBoxFontName.LostFocus += lostFocusHandler;
			this.boldBut.LostFocus += lostFocusHandler;
			this.italicBut.LostFocus += lostFocusHandler;
			this.underlineBut.LostFocus += lostFocusHandler;
			this.sizeCombo.LostFocus += lostFocusHandler;
			this.foreColorEditor.LostFocus += lostFocusHandler;
			this.backColorEditor.LostFocus += lostFocusHandler;

            // Any existing subscribers are cleared before our handler is attached, so the editor
            // ends with exactly one subscription.
            if(foreColorEditor.ColorChanged != null)
            {
                foreColorEditor.ColorChanged -= new EventHandler(OnForeColorChanged);
                foreColorEditor.ColorChanged =  null;
            }
            foreColorEditor.ColorChanged += new EventHandler(OnForeColorChanged);

            if(backColorEditor.ColorChanged != null)
            {
                backColorEditor.ColorChanged -= new EventHandler(OnBackColorChanged);
                backColorEditor.ColorChanged = null;
            }
            backColorEditor.ColorChanged += new EventHandler(OnBackColorChanged);

            if(alignmentControl.StateChangeEvent != null)
            {
                alignmentControl.StateChangeEvent -= new AlignmentControl.AlignChanged(this.OnAlignChanged);
                alignmentControl.StateChangeEvent = null;
            }
            alignmentControl.StateChangeEvent += new AlignmentControl.AlignChanged(this.OnAlignChanged);

		}

        /// <summary>
        /// A color change by the user marks the part as defined and pushes the new state out.
        /// </summary>
        private void OnForeColorChanged(object sender, EventArgs e)
        {
            definedFontPart |= FontPart.ForeColor;
            UpdateControlsState(true);
        }

        private void OnBackColorChanged(object sender, EventArgs e)
        {
            definedFontPart |= FontPart.BackColor;
            UpdateControlsState(true);
        }

        private void OnAlignChanged(AlignmentControl.AlignmentType alignment, AlignmentControl.ValignType valign)
        {
            // Both alignment bits are marked together because the alignment control reports both
            // values in one event.
            this.definedFontPart |= FontPart.Alignment;
            this.definedFontPart |= FontPart.Valign;
            UpdateControlsState(true);
        }

        public static System.Drawing.Font FontOfHtmlElement(CssStyles a_styles, mshtml.IHTMLElement a_element, out CssStyle a_style)
        {
            // The resolved style is returned through a_style as well, so the caller can reuse it
            // beyond the font built from it.
            a_style = CssMshtml.get_full_style(a_element, a_styles);

            return StyleToFont(a_style);
        }

        public static System.Drawing.Font StyleToFont(CssStyle a_style_desc)
        {
            float font_size = m_default_font_size;
            GraphicsUnit font_unit = GraphicsUnit.Point;
            if(a_style_desc[m_font_size_c] != null)
            {
                // Splitting the lowercased value on digits isolates the suffix: "12px" gives "",
                // "", "px", and "1.5em" gives "", ".", "em".
                string[] parts = a_style_desc[m_font_size_c].ToLower().Trim().Split(m_numeric_delim);
                string units = parts[parts.Length - 1];
                // With no suffix, the whole value is the number; otherwise the suffix is removed,
                // so "12px" leaves "12" and "1.5em" leaves "1.5".
                string size_str = units == "" ? a_style_desc[m_font_size_c] : a_style_desc[m_font_size_c].Replace(parts[parts.Length - 1], "");
                if(size_str != "")
                {
                    // Parsing uses the invariant culture, because CSS always writes decimals with
                    // a point.
                    font_size = float.Parse(size_str, CultureInfo.InvariantCulture);
                }
                if(m_font_size_units.ContainsValue(units)) 
                {
                    // Known suffixes select their GraphicsUnit; "in" is stored for Inch, Display
                    // and Document alike.
                    font_unit = (System.Drawing.GraphicsUnit)m_font_size_units.KeyByVal(units);
                }
                else
                {
                    switch(units)
                    {
                        // Relative sizes are scaled against the default size in points: "1.5em"
                        // gives 1.5 * 11 = 16.5 pt, and "150%" gives 150 * 11 / 100 = 16.5 pt.
                        case "em":
                            font_size *= m_default_font_size;
                            font_unit = GraphicsUnit.Point;
                            break;
                        case "%":
                            font_size *= m_default_font_size / 100f;
                            font_unit = GraphicsUnit.Point;
                            // A suffix that is neither known nor em or % keeps its number and the
                            // Point unit, so "12ex" becomes 12 pt.
                            break;
                    }
                }
            }

            System.Drawing.FontStyle font_style = System.Drawing.FontStyle.Regular;
            if(a_style_desc[m_font_weight_c] != null)
            {
                // Named bold values match exactly; other values fall through to the numeric test.
                if(a_style_desc[m_font_weight_c] == "bold" || a_style_desc[m_font_weight_c] == "bolder")
                {
                    font_style |= FontStyle.Bold;
                }
                else try
                {
                    // Numeric weights above 400 count as bold, so 700 is bold and 400 is not;
                    // non-numeric values such as "normal" throw here and are ignored, which leaves
                    // the font regular.
                    if(int.Parse(a_style_desc[m_font_weight_c]) > 400)
                    {
                        font_style |= FontStyle.Bold;
                    }
                }
                catch { }
            }
            // When no family is given, the current menu font's family is used.
            string font_family = SystemInformation.MenuFont.Name;
            if(a_style_desc[m_font_family_c] != null)
            {
                // Only the first entry of a family list is taken.
                font_family = a_style_desc[m_font_family_c].Split(CssStyle.css_attr_spliter)[0];
            }
            if(a_style_desc[m_text_decoration_c] != null)
            {
                // Substring tests let a decoration value carry both underline and line-through at
                // once.
                if(a_style_desc[m_text_decoration_c].IndexOf("underline") != -1)
                {
                    font_style |= FontStyle.Underline;
                }
                if(a_style_desc[m_text_decoration_c].IndexOf("line-through") != -1)
                {
                    font_style |= FontStyle.Strikeout;
                }
            }
            if(a_style_desc[m_font_style_c] != null)
            {
                if(a_style_desc[m_font_style_c].IndexOf("italic") != -1)
                {
                    font_style |= FontStyle.Italic;
                }
            }

            return new System.Drawing.Font(font_family, font_size, font_style, font_unit);
        }

        public static void FontToStyle(Font font, Color a_new_forecolor, Color a_new_backcolor, AlignmentControl.AlignmentType alignment, 
                                AlignmentControl.ValignType valign, FontPart a_defined_parts,
                                IHTMLStyle a_element_style, IHTMLStyle a_cell_style)
        {
			// Only the parts flagged in a_defined_parts are written, so undefined parts keep
			// whatever the element already had.
			if((a_defined_parts & FontPart.Name) != 0)
            {
                // This and the other font writes dereference a_element_style with no null check,
                // unlike the alignment and background writes below, so a null element style works
                // only when these bits are clear.
                a_element_style.fontFamily = font.FontFamily.Name;
            }

			if((a_defined_parts & FontPart.Size) != 0)
            {
                // Writes the raw size followed by the unit suffix, so 12 points becomes "12pt"; no
                // scale factor is applied here.
                a_element_style.fontSize = font.Size.ToString() + m_font_size_units[font.Unit].ToString();
            }

			if((a_defined_parts & FontPart.Italic) != 0)
            {
                if(font.Italic)
                {
                    a_element_style.fontStyle = "italic";
                }
                else
                {
                    a_element_style.fontStyle = "normal";
                }
            }

			if((a_defined_parts & FontPart.Bold) != 0)
            {
                if(font.Bold)
                {
                    a_element_style.fontWeight = "bold";
                }
                else
                {
                    a_element_style.fontWeight = "normal";
                }
            }

			if((a_defined_parts & FontPart.Strikeout) != 0)
            {
                // Strikeout and underline are set through MSHTML's boolean decoration properties
                // instead of a text-decoration string.
                a_element_style.textDecorationLineThrough = font.Strikeout;
            }

			if((a_defined_parts & FontPart.Underline) != 0)
            {
                a_element_style.textDecorationUnderline = font.Underline;
            }

            if((a_defined_parts & FontPart.Alignment) != 0)
            {
                // Alignment always goes to the cell style, and it is copied to the element only
                // when an element style exists.
                a_cell_style.textAlign = AlignmentControl.CssAlignmentAttribute(alignment);
                if(a_element_style != null)
                {
                    a_element_style.textAlign = a_cell_style.textAlign;
                }
            }
            if((a_defined_parts & FontPart.Valign) != 0)
            {
                a_cell_style.verticalAlign = AlignmentControl.CssValignAttribute(valign);
                if(a_element_style != null)
                {
                    a_element_style.verticalAlign = a_cell_style.verticalAlign;
                }
            }

            // Setting a color can fail inside MSHTML with a COMException; it is shown to the user,
            // and the method goes on to the background.
            try
            {
			    if((a_defined_parts & FontPart.ForeColor) != 0)
                {
                    a_element_style.color = CssColorEditor.ColorToString(a_new_forecolor);
                }
            }
            catch(System.Runtime.InteropServices.COMException e)
            {
                MessageBox.Show(LS.Lc("Can not set foreground color: ") + e.Message, LS.error_c, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }

            try
            {
			    if((a_defined_parts & FontPart.BackColor) != 0)
                {
                    // Background is likewise written to the cell and then copied to the element
                    // when present.
                    a_cell_style.backgroundColor = CssColorEditor.ColorToString(a_new_backcolor);
                    if(a_element_style != null)
                    {
                        a_element_style.backgroundColor = a_cell_style.backgroundColor;
                    }
                }
            }
            catch(System.Runtime.InteropServices.COMException e)
            {
                MessageBox.Show(LS.Lc("Can not set background color: ") + e.Message, LS.error_c, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        public static void FontToStyleObject(Font a_font, CssStyle a_style_desc)
        {
            // The size goes through css_font_size, which scales Display and Document units to
            // inches before adding the suffix.
            a_style_desc[m_font_size_c] = css_font_size(a_font);
            if(a_font.Bold)
            {
                a_style_desc[m_font_weight_c] = "bold";
            }
            else
            {
                // Bold, italic and family are set or removed so that the style reflects the font
                // exactly, with no stale attribute left behind.
                a_style_desc.remove_attr(m_font_weight_c);
            }
            string style = "";
            if((a_font.Style & FontStyle.Italic) != 0)
            {
                style = "italic";
            }
            a_style_desc[m_font_family_c] = a_font.FontFamily.Name;
            if(style != "")
            {
                a_style_desc[m_font_style_c] = style;
            }
            else
            {
                a_style_desc.remove_attr(m_font_style_c);
            }
            string deco = "";
            if((a_font.Style & FontStyle.Underline) != 0)
            {
                deco = "underline";
            }
            // Both decorations join as "underline, line-through"; with neither, an empty string is
            // stored instead of removing the attribute.
            if((a_font.Style & FontStyle.Strikeout) != 0)
            {
                if(deco != "")
                {
                    deco += ", ";
                }
                deco += "line-through";
            }
            a_style_desc[m_text_decoration_c] = deco;
        }
		#endregion

		#region Component Designer generated code
		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Only managed components are released when disposing is true; base disposal runs in
			// every case.
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.comboBoxFontName = new System.Windows.Forms.ComboBox();
			this.boldBut = new System.Windows.Forms.Button();
			this.italicBut = new System.Windows.Forms.Button();
			this.underlineBut = new System.Windows.Forms.Button();
			this.sizeCombo = new System.Windows.Forms.ComboBox();
			this.foreColorEditor = new CssColorEditor();
			this.backColorEditor = new CssColorEditor();
			this.label1 = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.alignmentControl = new AlignmentControl();
            this.SuspendLayout();
			// 
			// comboBoxFontName
			// 
            this.comboBoxFontName.Location = new System.Drawing.Point(1, m_default_font_size);
			this.comboBoxFontName.Name = "comboBoxFontName";
            this.comboBoxFontName.Size = new System.Drawing.Size(143, 21);
			this.comboBoxFontName.TabIndex = 3;
			this.comboBoxFontName.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.comboBoxFontName_KeyPress);
			this.comboBoxFontName.SelectedIndexChanged += new System.EventHandler(this.comboBoxFontName_SelectedIndexChanged);
			// 
			// boldBut
			// 
			this.boldBut.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(204)));
			this.boldBut.Location = new System.Drawing.Point(120, 37);
			this.boldBut.Name = "boldBut";
			this.boldBut.Size = new System.Drawing.Size(24, 24);
			this.boldBut.TabIndex = 4;
			this.boldBut.Text = "B";
			this.boldBut.Click += new System.EventHandler(this.boldBut_Click);
			// 
			// italicBut
			// 
			this.italicBut.Font = new System.Drawing.Font("Times New Roman", 8.25F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((System.Byte)(204)));
			this.italicBut.Location = new System.Drawing.Point(91, 37);
			this.italicBut.Name = "italicBut";
			this.italicBut.Size = new System.Drawing.Size(24, 24);
			this.italicBut.TabIndex = 5;
			this.italicBut.Text = "I ";
			this.italicBut.Click += new System.EventHandler(this.italicBut_Click);
			// 
			// underlineBut
			// 
			this.underlineBut.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, ((System.Byte)(204)));
			this.underlineBut.Location = new System.Drawing.Point(61, 37);
			this.underlineBut.Name = "underlineBut";
			this.underlineBut.Size = new System.Drawing.Size(24, 24);
			this.underlineBut.TabIndex = 6;
			this.underlineBut.Text = "U";
			this.underlineBut.Click += new System.EventHandler(this.underlineBut_Click);
			// 
			// sizeCombo
			// 
			this.sizeCombo.CausesValidation = false;
			this.sizeCombo.Location = new System.Drawing.Point(2, 38);
			this.sizeCombo.MaxDropDownItems = 12;
			this.sizeCombo.Name = "sizeCombo";
			this.sizeCombo.Size = new System.Drawing.Size(56, 21);
			this.sizeCombo.TabIndex = 9;
			this.sizeCombo.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.sizeCombo_KeyPress);
			this.sizeCombo.SelectedIndexChanged += new System.EventHandler(this.sizeCombo_SelectedIndexChanged);
			// 
			// foreColorEditor
			// 
			this.foreColorEditor.AttrVal = "black";
			this.foreColorEditor.ColorAttr = System.Drawing.Color.Black;
			this.foreColorEditor.Location = new System.Drawing.Point(248, 22);
			this.foreColorEditor.Name = "foreColorEditor";
			this.foreColorEditor.Size = new System.Drawing.Size(168, 48);
			this.foreColorEditor.TabIndex = 10;
			// 
			// backColorEditor
			// 
			this.backColorEditor.AttrVal = "black";
			this.backColorEditor.ColorAttr = System.Drawing.Color.Black;
			this.backColorEditor.Location = new System.Drawing.Point(424, 22);
			this.backColorEditor.Name = "backColorEditor";
			this.backColorEditor.Size = new System.Drawing.Size(168, 48);
            this.backColorEditor.TabIndex = m_default_font_size;
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(272, -2);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(104, 22);
            this.label1.TabIndex = 12;
			this.label1.Text = "Foreground";
			this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// label3
			// 
			this.label3.Location = new System.Drawing.Point(456, 2);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(96, 16);
            this.label3.TabIndex = 13;
			this.label3.Text = "Background";
			this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// alignmentControl
			// 
			this.alignmentControl.Location = new System.Drawing.Point(149, m_default_font_size);
			this.alignmentControl.Name = "alignmentControl";
			this.alignmentControl.Size = new System.Drawing.Size(98, 52);
			this.alignmentControl.StateChangeEvent = null;
            this.alignmentControl.TabIndex = 14;
			this.alignmentControl.CurrentAlignmentType = AlignmentControl.AlignmentType.Left;
			this.alignmentControl.CurrentValignType = AlignmentControl.ValignType.Middle;
			// 
			// FontControl
			// 
			this.Controls.Add(this.alignmentControl);
			this.Controls.Add(this.label3);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.backColorEditor);
			this.Controls.Add(this.foreColorEditor);
			this.Controls.Add(this.sizeCombo);
			this.Controls.Add(this.underlineBut);
			this.Controls.Add(this.italicBut);
			this.Controls.Add(this.boldBut);
			this.Controls.Add(this.comboBoxFontName);
			this.Name = "FontControl";
			this.Size = new System.Drawing.Size(592, 72);
			this.ResumeLayout(false);
		}
		#endregion

		#region Private methods
		private static HashDual get_font_size_units_field()
		{
			// Display and Document share "in" with Inch because css_font_size converts them to
			// inches first.
			return new HashDual
				{
					{ GraphicsUnit.Pixel,		"px" },
					{ GraphicsUnit.Point,		"pt" },
					{ GraphicsUnit.Millimeter,	"mm" },
					{ GraphicsUnit.Inch,		"in" },
					{ GraphicsUnit.Display,		"in" },
					{ GraphicsUnit.Document,	"in" }
				};
		}
        /// <summary>
        /// Exposes the shared unit table to other code in the assembly.
        /// </summary>
        internal static HashDual FontSizeUnits { get { return m_font_size_units; } }

		private static HashDual get_font_size_mults()
		{
			// Display is 1/75 inch and Document 1/300 inch, so these factors turn such sizes into
			// inches; the other units pass through unchanged.
			return new HashDual
				{
					{ GraphicsUnit.Pixel,		1.0f },
					{ GraphicsUnit.Point,		1.0f },
					{ GraphicsUnit.Millimeter,	1.0f },
					{ GraphicsUnit.Inch,		1.0f },
					{ GraphicsUnit.Display,		1.0f / 75f },
					{ GraphicsUnit.Document,	1.0f / 300f }
				};
		}

        private static string css_font_size(Font a_font)
        {
            // Example: a 600 Document-unit font gives 600 * 1/300 = 2 and the suffix "in", so
            // "2in"; a 12 pt font gives "12pt".
            return (a_font.Size * (float)m_font_size_mults[a_font.Unit]).ToString(CultureInfo.InvariantCulture) + 
                                        (string)( m_font_size_units)[a_font.Unit];
        }


        /// <summary>
        /// Flips one style flag by building a new Font; a null font is left as it is.
        /// </summary>
        private void SwitchFontStyleProperty(ref Font font, FontStyle prop)
        {
            if(font != null)
            {
                if((font.Style & prop) != 0)
                {
                    font = new Font(font, font.Style & ~prop);
                }
                else
                {
                    font = new Font(font, font.Style | prop);
                }
            }
        }

        private void boldBut_Click(object sender, System.EventArgs e)
		{
            // The part is marked as defined before toggling, so the button shows pressed exactly
            // when the new font has the style.
            this.definedFontPart |= FontPart.Bold;
            SwitchFontStyleProperty(ref userFont, FontStyle.Bold);
            UpdateControlsState(true);
		}

		private void italicBut_Click(object sender, System.EventArgs e)
		{
            this.definedFontPart |= FontPart.Italic;
            SwitchFontStyleProperty(ref userFont, FontStyle.Italic);
            UpdateControlsState(true);
		}

		private void underlineBut_Click(object sender, System.EventArgs e)
		{
            this.definedFontPart |= FontPart.Underline;
            SwitchFontStyleProperty(ref userFont, FontStyle.Underline);
            UpdateControlsState(true);
		}

		private void subControl_LostFocus(object sender, EventArgs e)
		{
			// Raising this control's own LostFocus lets handlers attached to the panel see focus
			// leaving any child.
			this.OnLostFocus(e);
		}

		// Apply changes to the font 
		private void ApplyFont()
		{
			// An empty name box means that no name is chosen, so nothing changes.
			if(comboBoxFontName.Text == "")
			{
				return;
			}

			try
			{
                // The Font constructor throws ArgumentException for an unknown family; in that
                // case Name is not marked and userFont stays as it was.
                userFont = new Font(comboBoxFontName.Text, userFont.Size, userFont.Style, userFont.Unit);
                definedFontPart |= FontPart.Name;
			}
			catch (ArgumentException ex)
			{
				MessageBox.Show(ex.Message, LS.error_c, MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
            // The refresh runs even after a failure, which resets the name box to the current
            // font's name when Name is defined, or clears it when Name is not.
            UpdateControlsState(true);
		}

		private void comboBoxFontName_KeyPress(object sender, KeyPressEventArgs e)
		{
			// Character 13 is Enter, so typed names apply only on Enter or when an item is picked
			// from the list.
			if(e.KeyChar == 13)
			{
				ApplyFont();
			}
		}

		private void comboBoxFontName_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			ApplyFont();
		}

		// Apply changes to the size 
        private void ApplySize()
		{
			if(sizeCombo.Text == "")
			{
				return;
			}
			
			try
            {
                // This parse only validates the text with the current culture; on failure the
                // error is shown and the method returns before any state changes.
                float.Parse(sizeCombo.Text);
                definedFontPart |= FontPart.Size;
			}
			catch(Exception ex)
			{
				MessageBox.Show(ex.Message, LS.error_c, MessageBoxButtons.OK, MessageBoxIcon.Error);
				return;
			}

            // Family, style and unit are kept, and only the size is replaced with the parsed
            // value.
            userFont = new Font(userFont.FontFamily, float.Parse(sizeCombo.Text), userFont.Style, userFont.Unit);
            UpdateControlsState(true);
		}

		private void sizeCombo_KeyPress(object sender, KeyPressEventArgs e)
		{
			if(e.KeyChar == 13)
			{
				ApplySize();
			}
		}

        private void UpdateControlsState(bool a_update_html)
        {
            // A button shows as pressed only when its part is defined and the font has that style,
            // so undefined parts look unpressed.
            SetButtonPressedState(underlineBut, (definedFontPart & FontPart.Underline) != 0 && userFont.Underline);
            SetButtonPressedState(boldBut, (definedFontPart & FontPart.Bold) != 0 && userFont.Bold);
            SetButtonPressedState(italicBut, (definedFontPart & FontPart.Italic) != 0 && userFont.Italic);
            // Selection handlers are detached while the texts are set in code; otherwise setting
            // Text could re-enter ApplySize or ApplyFont.
            sizeCombo.SelectedIndexChanged -= new EventHandler(this.sizeCombo_SelectedIndexChanged);
            if((definedFontPart & FontPart.Size) != 0)
            {
                sizeCombo.Text = userFont.Size.ToString();
            }
            else
            {
                sizeCombo.Text = "";
            }
            sizeCombo.SelectedIndexChanged += new EventHandler(this.sizeCombo_SelectedIndexChanged);
            comboBoxFontName.SelectedIndexChanged -= new EventHandler(this.comboBoxFontName_SelectedIndexChanged);
            if((definedFontPart & FontPart.Name) != 0)
            {
                comboBoxFontName.Text = userFont.Name;
            }
            else
            {
                comboBoxFontName.Text = "";
            }
            comboBoxFontName.SelectedIndexChanged += new EventHandler(this.comboBoxFontName_SelectedIndexChanged);
            // Color and alignment handlers are detached around the callback, so editor changes
            // made while it runs do not re-enter this method.
            foreColorEditor.ColorChanged -= new System.EventHandler(this.OnForeColorChanged);
            backColorEditor.ColorChanged -= new System.EventHandler(this.OnBackColorChanged);
            alignmentControl.StateChangeEvent -= new AlignmentControl.AlignChanged(OnAlignChanged);

            // Edits by the user pass true; set_font passes false so that loading values does not
            // trigger a redraw.
            if(a_update_html && fontDisplayed != null) // Redraw ghost cell
            {
                fontDisplayed(userFont, foreColorEditor.ColorAttr, backColorEditor.ColorAttr, 
                                        alignmentControl.CurrentAlignmentType, alignmentControl.CurrentValignType,
                                        definedFontPart);
            }

            foreColorEditor.ColorChanged += new System.EventHandler(this.OnForeColorChanged);
            backColorEditor.ColorChanged += new System.EventHandler(this.OnBackColorChanged);
            alignmentControl.StateChangeEvent += new AlignmentControl.AlignChanged(OnAlignChanged);
        }

		private void sizeCombo_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			// Picking a size from the list applies it at once, like pressing Enter in the box.
			ApplySize();
		}

		#endregion
	}
}
