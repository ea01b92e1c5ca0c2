/*
 * Edits an HTML image element in place: its alt text, its src, and the width and height held in
 * its inline style. Initialize stores the element, its style and the template manager, and then
 * DisplayState copies those values into the text boxes, unit combos and check boxes while the
 * change handlers are detached. After that, each edit runs CheckChangesMade, which enables the
 * apply button when the controls differ from the element, and ApplyChanges writes the values back.
 * Some paths write at once instead: alt on every text change, a dimension on Enter or when its
 * check box toggles, and src on Enter or after browsing.
 */
using System;
using System.Windows.Forms;
using System.Web;
using mshtml;

#pragma warning disable 108, 114, RCS1213

namespace Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace
{
	/// <summary>
	/// Panel for editing image options.
	/// </summary>
	public class ImageControl : UserControl, IEditPanelControl
	{
		TextBox altText;
		ComboBox widthUnitsCombo;
		TextBox widthText;
		Label srcTagLabel;
		Label hintLabel;
		TextBox heightText;
		Button browseBut;
		TextBox sourceText;
		ComboBox heightUnitsCombo;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;
		CheckBox widthCheckBox;
		CheckBox heightCheckBox;
		public const string panelName="Image options";
		/// <summary>
		/// tag being edited
		/// </summary>
		IHTMLImgElement editedElement;
		/// <summary>
		/// style of edited element
		/// </summary>
		IHTMLStyle style;
		Button m_apply_but;
		/// <summary>
		/// These are positions in both unit combos and match the item order "pixel", "%" set in
		/// InitializeComponent, so reordering those items breaks DisplayState.
		/// </summary>
		private const int pixelIdx=0;
		private const int percentIdx=1;

		public ImageControl()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();
        }

        /// <summary>
        /// These are the IEditPanelControl members; PanelForm uses PanelName as its caption and
        /// sizes itself to PanelControl.
        /// </summary>
        public string PanelName { get { return panelName; } }
        public UserControl PanelControl { get { return this; } } // aditionaly performs cast to user control
        public bool DefaultAtUpperBorder { get { return false; } }
        public bool DefaultAtLeftBorder { get { return true; } }

		/// <summary>
		/// display state according to editedElement
		/// </summary>
		private void DisplayState()
		{
			// disable event handlers
			altText.TextChanged-=new EventHandler(altText_TextChanged);
			// The handlers are detached before the controls are filled because assigning Text or
			// SelectedIndex raises the change events: altText_TextChanged would write alt back
			// into the element, and CheckChangesMade would run against a half-filled panel.
			widthUnitsCombo.SelectedIndexChanged-=new EventHandler(widthUnitsCombo_SelectedIndexChanged);
			widthText.TextChanged-=new EventHandler(widthText_TextChanged);
			heightText.TextChanged-=new EventHandler(heightText_TextChanged);
			sourceText.TextChanged-=new EventHandler(sourceText_TextChanged);
			heightUnitsCombo.SelectedIndexChanged-=new EventHandler(heightUnitsCombo_SelectedIndexChanged);
			
			// alt
			altText.Text=editedElement.alt==null?"":editedElement.alt;
			// Set whenever style carries a value for the dimension, including an unsupported unit,
			// in which case the combo keeps what it showed before and the text box shows the raw
			// value.
			bool widthUnitSpecified=false;
			bool heightUnitSpecified=false;
			// width
			if(style!=null && style.width!=null)
			{
				string s=(string)style.width;
				// Only the suffix picks the unit: "120px" shows 120 with pixel, and "50%" shows 50
				// with %.
				if(s.EndsWith("%"))
				{
					widthText.Text=((string)style.width).Substring(0,((string)style.width).Length-1);
					widthUnitsCombo.SelectedIndex=percentIdx;
				}
				else if(s.EndsWith("px"))
				{
					widthText.Text=((string)style.width).Substring(0,((string)style.width).Length-2);
					widthUnitsCombo.SelectedIndex=pixelIdx;
				}
				else
				{
					MessageBox.Show("Only px and % units are supported now for image width. So value "+s+" is invalid. Image editing is disabled");
					widthText.Text=s;
				}
				widthUnitSpecified=true;
			}
			else
			{
				// With no style width, the element's own width property is shown in pixels, so an
				// image 200 wide shows 200 pixel, and its check box ends up cleared below.
				widthText.Text=editedElement.width.ToString();
				widthUnitsCombo.SelectedIndex=pixelIdx;
			}

			if(style!=null && style.height!=null)
			{
				string s=(string)style.height;
				if(s.EndsWith("%"))
				{
					heightText.Text=((string)style.height).Substring(0,((string)style.height).Length-1);
					heightUnitsCombo.SelectedIndex=percentIdx;
				}
				else if(s.EndsWith("px"))
				{
					heightText.Text=((string)style.height).Substring(0,((string)style.height).Length-2);
					heightUnitsCombo.SelectedIndex=pixelIdx;
				}
				else
				{
					MessageBox.Show("Only px and % units are supported now for image height. So value "+s+" is invalid. Image editing is disabled");
					heightText.Text=s;
				}
				heightUnitSpecified=true;
			}
			else
			{
				heightText.Text=editedElement.height.ToString();
				heightUnitsCombo.SelectedIndex=pixelIdx;
			}
			
			// check boxes
			heightCheckBox.CheckedChanged-=new EventHandler(heightCheckBox_CheckedChanged);
			widthCheckBox.CheckedChanged-=new EventHandler(widthCheckBox_CheckedChanged);
			// Each check box ends up checked exactly when its own dimension came from the style.
			// With only width set, width gets true and height gets !true || false, which is false;
			// with both set, both are true.
			if(heightUnitSpecified || widthUnitSpecified)
			{
				widthCheckBox.Checked=!heightUnitSpecified || widthUnitSpecified;
				heightCheckBox.Checked=!widthUnitSpecified || heightUnitSpecified;
			}
			else
			{
				widthCheckBox.Checked=false;
				heightCheckBox.Checked=false;
			}
			// These run with the CheckedChanged handlers detached but still write to style. A
			// cleared box yields "" and removes that dimension, a checked box writes back the
			// value just shown, such as "120px", and an unsupported raw value gives null and
			// leaves the style alone.
			ShowHeightCheckBoxState();
			ShowWidthCheckBoxState();
			// The handlers are reattached only after the boxes are set, so the assignments above
			// do not run ShowHeightCheckBoxState, ShowWidthCheckBoxState and CheckChangesMade a
			// second time.
			heightCheckBox.CheckedChanged+=new EventHandler(heightCheckBox_CheckedChanged);
			widthCheckBox.CheckedChanged+=new EventHandler(widthCheckBox_CheckedChanged);

			// src
			sourceText.Text=BeautufiedSrc();

			// restore event handlers
			altText.TextChanged+=new EventHandler(altText_TextChanged);
			widthUnitsCombo.SelectedIndexChanged+=new EventHandler(widthUnitsCombo_SelectedIndexChanged);
			widthText.TextChanged+=new EventHandler(widthText_TextChanged);
			heightText.TextChanged+=new EventHandler(heightText_TextChanged);
			sourceText.TextChanged+=new EventHandler(sourceText_TextChanged);
			heightUnitsCombo.SelectedIndexChanged+=new EventHandler(heightUnitsCombo_SelectedIndexChanged);
		}

		#region edit attributes
		TemplateManager m_tm;
		ReportObject m_report_object;
		/// <summary>
		/// This must run before the panel is used, because every handler reads editedElement, style
		/// and m_tm. The style is taken from the element's IHTMLElement view and kept for all later
		/// width and height reads and writes.
		/// </summary>
		internal void Initialize(IHTMLImgElement editedElementParam, ReportObject reportObject, TemplateManager tm)
		{
			m_tm=tm;
			m_report_object=reportObject;
			editedElement=editedElementParam;
			style=((IHTMLElement)editedElement).style;
			DisplayState();
		}
		#endregion
		#region Overriden methods
			/// <summary>
			/// Clean up any resources being used.
			/// </summary>
			protected override void Dispose( bool disposing )
		
			{
				if( disposing )
				{
					if(components != null)
					{
						components.Dispose();
					}
				}
				base.Dispose( disposing );
			}

		#endregion

		#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			altText = new TextBox();
			hintLabel = new Label();
			widthUnitsCombo = new ComboBox();
			widthText = new TextBox();
			srcTagLabel = new Label();
			widthCheckBox = new CheckBox();
			heightText = new TextBox();
			browseBut = new Button();
			sourceText = new TextBox();
			heightUnitsCombo = new ComboBox();
			heightCheckBox = new CheckBox();
			m_apply_but = new Button();
			SuspendLayout();
			// 
			// altText
			// 
			altText.Location = new System.Drawing.Point(94, 6);
			altText.Name = "altText";
			altText.Size = new System.Drawing.Size(176, 20);
			altText.TabIndex = 0;
			altText.Text = "";
			altText.KeyPress += new KeyPressEventHandler(altText_KeyPress);
			altText.TextChanged += new EventHandler(altText_TextChanged);
			// 
			// hintLabel
			// 
			hintLabel.Location = new System.Drawing.Point(7, 8);
			hintLabel.Name = "hintLabel";
			hintLabel.Size = new System.Drawing.Size(73, 16);
			hintLabel.TabIndex = 1;
			hintLabel.Text = "Hint text";
			// 
			// widthUnitsCombo
			// 
			widthUnitsCombo.DropDownStyle = ComboBoxStyle.DropDownList;
			widthUnitsCombo.Items.AddRange(new object[] {
															"pixel",
															"%"});
			widthUnitsCombo.Location = new System.Drawing.Point(132, 53);
			widthUnitsCombo.Name = "widthUnitsCombo";
			widthUnitsCombo.Size = new System.Drawing.Size(48, 21);
			widthUnitsCombo.TabIndex = 3;
			widthUnitsCombo.SelectedIndexChanged += new EventHandler(widthUnitsCombo_SelectedIndexChanged);
			// 
			// widthText
			// 
			widthText.Location = new System.Drawing.Point(80, 53);
			widthText.Name = "widthText";
			widthText.Size = new System.Drawing.Size(48, 20);
			widthText.TabIndex = 4;
			widthText.Text = "";
			widthText.KeyPress += new KeyPressEventHandler(widthText_KeyPress);
			widthText.TextChanged += new EventHandler(widthText_TextChanged);
			// 
			// srcTagLabel
			// 
			srcTagLabel.Location = new System.Drawing.Point(6, 32);
			srcTagLabel.Name = "srcTagLabel";
			srcTagLabel.Size = new System.Drawing.Size(74, 16);
			srcTagLabel.TabIndex = 5;
			srcTagLabel.Text = "Source";
			// 
			// widthCheckBox
			// 
			widthCheckBox.Checked = true;
			widthCheckBox.CheckState = CheckState.Checked;
			widthCheckBox.Location = new System.Drawing.Point(8, 56);
			widthCheckBox.Name = "widthCheckBox";
			widthCheckBox.Size = new System.Drawing.Size(64, 24);
			widthCheckBox.TabIndex = 7;
			widthCheckBox.Text = "Width";
			widthCheckBox.CheckedChanged += new EventHandler(widthCheckBox_CheckedChanged);
			// 
			// heightText
			// 
			heightText.Location = new System.Drawing.Point(80, 77);
			heightText.Name = "heightText";
			heightText.Size = new System.Drawing.Size(48, 20);
			heightText.TabIndex = 10;
			heightText.Text = "";
			heightText.KeyPress += new KeyPressEventHandler(heightText_KeyPress);
			heightText.TextChanged += new EventHandler(heightText_TextChanged);
			// 
			// browseBut
			// 
			browseBut.Location = new System.Drawing.Point(246, 28);
			browseBut.Name = "browseBut";
			browseBut.Size = new System.Drawing.Size(24, 23);
			browseBut.TabIndex = 11;
			browseBut.Text = "...";
			browseBut.Click += new EventHandler(browseBut_Click);
			// 
			// sourceText
			// 
			sourceText.Location = new System.Drawing.Point(94, 30);
			sourceText.Name = "sourceText";
			sourceText.Size = new System.Drawing.Size(146, 20);
			sourceText.TabIndex = 12;
			sourceText.Text = "";
			sourceText.KeyPress += new KeyPressEventHandler(sourceText_KeyPress);
			sourceText.TextChanged += new EventHandler(sourceText_TextChanged);
			// 
			// heightUnitsCombo
			// 
			heightUnitsCombo.DropDownStyle = ComboBoxStyle.DropDownList;
			heightUnitsCombo.Items.AddRange(new object[] {
															 "pixel",
															 "%"});
			heightUnitsCombo.Location = new System.Drawing.Point(132, 77);
			heightUnitsCombo.Name = "heightUnitsCombo";
			heightUnitsCombo.Size = new System.Drawing.Size(48, 21);
			heightUnitsCombo.TabIndex = 13;
			heightUnitsCombo.SelectedIndexChanged += new EventHandler(heightUnitsCombo_SelectedIndexChanged);
			// 
			// heightCheckBox
			// 
			heightCheckBox.Checked = true;
			heightCheckBox.CheckState = CheckState.Checked;
			heightCheckBox.Location = new System.Drawing.Point(8, 82);
			heightCheckBox.Name = "heightCheckBox";
			heightCheckBox.Size = new System.Drawing.Size(72, 20);
			heightCheckBox.TabIndex = 14;
			heightCheckBox.Text = "Height";
			heightCheckBox.CheckedChanged += new EventHandler(heightCheckBox_CheckedChanged);
			// 
			// m_apply_but
			// 
			m_apply_but.Enabled = false;
			m_apply_but.Location = new System.Drawing.Point(184, 53);
			m_apply_but.Name = "m_apply_but";
			m_apply_but.Size = new System.Drawing.Size(88, 48);
			m_apply_but.TabIndex = 15;
			m_apply_but.Text = "Apply path  and size";
			m_apply_but.Click += new EventHandler(m_apply_but_Click);
			// 
			// ImageControl
			// 
			Controls.Add(m_apply_but);
			Controls.Add(heightCheckBox);
			Controls.Add(heightUnitsCombo);
			Controls.Add(sourceText);
			Controls.Add(browseBut);
			Controls.Add(heightText);
			Controls.Add(widthCheckBox);
			Controls.Add(srcTagLabel);
			Controls.Add(widthText);
			Controls.Add(widthUnitsCombo);
			Controls.Add(hintLabel);
			Controls.Add(altText);
			Name = "ImageControl";
			Size = new System.Drawing.Size(272, 104);
			ResumeLayout(false);
		}
		#endregion
		private void widthUnitsCombo_SelectedIndexChanged(object sender, EventArgs e)
		{
			CheckChangesMade();
		}

		private void heightUnitsCombo_SelectedIndexChanged(object sender, EventArgs e)
		{
			CheckChangesMade();
		}

		/// <summary>
		/// converts src of the image to somewhat human readable form
		/// </summary>
		/// <returns></returns>
		private string BeautufiedSrc()
		{
            // delete base path from url & unescape %xx symbols
            return HttpUtility.UrlDecode(m_report_object.FixedHref(editedElement.src, m_tm).Replace(m_tm.Info.ie_base_path, ""));
        }

		/// <summary>
		/// Asks ImagePathUtil for a path and stores it as src after path_to_image converts it; a
		/// false return or an empty converted path leaves src unchanged.
		/// </summary>
		internal static void edit_image(IHTMLImgElement a_image, TemplateManager a_tm)
		{
			string path;
			if (ImagePathUtil.get_path(out path))
			{
				path = ImagePathUtil.path_to_image(path, a_tm);

                if ("" != path)
                {
                    a_image.src = path;
                }
            }
        }

		private void browseBut_Click(object sender, EventArgs e)
		{
			edit_image(editedElement, m_tm); 
            // Setting the text raises TextChanged, and its CheckChangesMade can enable the apply
            // button; the button is disabled only afterwards because src is already applied.
            sourceText.Text = BeautufiedSrc();
            
            m_apply_but.Enabled = false;
		}

		// updates element according to setings in this control
		private void ApplyChanges()
		{
			// Alt and src are written unconditionally, with src resolved through LocateFile from
			// the shown text. Each size is written only when it is valid: "" clears it, while null
			// (a non-integer) reports an error and keeps the old style value.
			editedElement.alt=altText.Text;
            editedElement.src = m_tm.LocateFile(sourceText.Text);
			
			// The button is disabled before the size checks, so a rejected width or height still
			// leaves it off until the next edit.
			m_apply_but.Enabled=false;
			
			if(SelectedWidth()!=null)
			{
				style.width=SelectedWidth();
			}
			else
				MessageBox.Show(LS.Lc("Can't set size. Invalid width specified"),LS.error_c,MessageBoxButtons.OK,MessageBoxIcon.Error);

			if(SelectedHeight()!=null)
			{
				style.height=SelectedHeight();
			}
			else
				MessageBox.Show(LS.Lc("Can't set size. Invalid height specified"),LS.error_c,MessageBoxButtons.OK,MessageBoxIcon.Error);
		}

		// checks whether changes has been made through this control
		private void CheckChangesMade()
		{
			// Compares each control with the element, src in its beautified form and the sizes as
			// style strings. A null size counts as "", so typing "12x" over a stored "120px"
			// enables the button, while clearing a box whose style has no value keeps it off.
			m_apply_but.Enabled=
				altText.Text!=(editedElement.alt==null?"":editedElement.alt)
				|| BeautufiedSrc()!=sourceText.Text
				|| (SelectedWidth()==null?"":SelectedWidth()) != ( style.width == null ? "" : (string)style.width)
				|| (SelectedHeight()==null?"":SelectedHeight())  != ( style.height == null ? "" : (string)style.height);
		}

		// based on height units and height
		private string SelectedHeight()
		{
			// HANDLE HEIGHT IGNORING HERE
			if(!heightCheckBox.Checked)
				return "";
			// Returns "" for a cleared box or empty text, null for text that is not an integer,
			// and otherwise the number plus a unit: "50" with % gives "50%", and any other combo
			// item, or none, gives "px".
			if(heightText.Text=="")
				return "";

			if((string)heightUnitsCombo.SelectedItem=="%")
			{
				if(!ValidNumber(heightText.Text))
					return null;
				return heightText.Text+"%";
			}
			else
			{
				if(!ValidNumber(heightText.Text))
					return null;
				return heightText.Text+"px";
			}
		}

		// based on width units and width
		private string SelectedWidth()
		{
			// HANDLE WIDTH IGNORING HERE
			if(!widthCheckBox.Checked)
				return "";
			if(widthText.Text=="")
				return "";

			if((string)widthUnitsCombo.SelectedItem=="%")
			{
				if(!ValidNumber(widthText.Text))
					return null;
				return widthText.Text+"%";
			}
			else
			{
				if(!ValidNumber(widthText.Text))
					return null;
				return widthText.Text+"px";
			}
		}

		// checks input in window box
		private bool ValidNumber(string stringizedNumber)
		{
			try
			{
				// Int32.Parse with default settings accepts surrounding spaces and a sign, so " -5
				// " passes and becomes " -5 px"; decimals such as "1.5" and values beyond the
				// Int32 range fail.
				Int32.Parse(stringizedNumber);
				return true;
			}
			catch
			{
				return false;
			}
		}

		private void m_apply_but_Click(object sender, EventArgs e)
		{
			ApplyChanges();
		}

		private void altText_KeyPress(object sender, KeyPressEventArgs e)
		{
			// Enter writes alt at once, and the TextChanged handler also writes it on every
			// change.
			if(e.KeyChar=='\r')
				editedElement.alt=altText.Text;
		}

		private void altText_TextChanged(object sender, EventArgs e)
		{
			editedElement.alt=altText.Text;
		}

		private void widthText_KeyPress(object sender, KeyPressEventArgs e)
		{
			// Enter writes the width immediately, bypassing the apply button. KeyPress fires
			// before the text changes, so this check sees the old text, and TextChanged runs it
			// again afterwards.
			if(e.KeyChar=='\r')
				style.width=SelectedWidth();
			CheckChangesMade();
		}

		private void heightText_KeyPress(object sender, KeyPressEventArgs e)
		{
			if(e.KeyChar=='\r')
				style.height=SelectedHeight();
			CheckChangesMade();
		}

		private void sourceText_KeyPress(object sender, KeyPressEventArgs e)
		{
            // does not check whether file exists
            // which is OK
            if (e.KeyChar=='\r')
                editedElement.src=m_tm.LocateFile(sourceText.Text);
        }

		/// <summary>
		/// disables/enables state of height/width textfields and untis combo
		/// depending on state of ingnore height/width checkbox
		/// </summary>
		private void ShowWidthCheckBoxState()
		{
			// Besides enabling the inputs, this writes the width to style: a cleared box yields ""
			// and removes it, and an invalid number (null) leaves the style as it was.
			if(SelectedWidth()!=null)
				style.width=SelectedWidth();
			widthText.Enabled=widthCheckBox.Checked; 
			widthUnitsCombo.Enabled=widthCheckBox.Checked;
		}

		/// <summary>
		/// disables/enables state of height/width textfields and untis combo
		/// depending on state of ingnore height/width checkbox
		/// </summary>
		private void ShowHeightCheckBoxState()
		{
			if(SelectedHeight()!=null)
				style.height=SelectedHeight();
			heightText.Enabled=heightCheckBox.Checked; 
			heightUnitsCombo.Enabled=heightCheckBox.Checked;
		}

		private void widthCheckBox_CheckedChanged(object sender, EventArgs e)
		{
			ShowWidthCheckBoxState();
			CheckChangesMade();
		}

		private void heightCheckBox_CheckedChanged(object sender, EventArgs e)
		{
			ShowHeightCheckBoxState();
			CheckChangesMade();
		}

		private void sourceText_TextChanged(object sender, EventArgs e)
		{
			CheckChangesMade();
		}

		private void widthText_TextChanged(object sender, EventArgs e)
		{
			CheckChangesMade();
		}

		private void heightText_TextChanged(object sender, EventArgs e)
		{
			CheckChangesMade();
		}
	}
}
