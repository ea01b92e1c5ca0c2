/*
 * Edits a CSS color either as RGB text or as a named color from a list, and two radio buttons
 * record which one AttrVal reads. Picking a name writes its hex form into the text box. Applying
 * RGB text selects the matching name when one exists. Each side detaches the other's handler while
 * it writes, so the write does not switch the mode back. Either path raises ColorChanged, child
 * LostFocus events are forwarded as the control's own, and Focused counts focus on any child.
 */
namespace Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace
{
	using System;
	using System.ComponentModel;
	using System.Drawing;
	using System.Drawing.Drawing2D;
	using System.Windows.Forms;

	public class CssColorEditor : UserControl
	{
		public const string DefaultStyle = "black";
		/// <summary>
		/// Parsed color of each list name, used by ApplyRGBColor to find the name that matches the
		/// RGB text.
		/// </summary>
		private System.Drawing.Color[]	m_listed_colors;
		private RadioButton		nameRadio;
		private RadioButton		valueRadio;
		private ComboBox		descCombo;
		private ColorDialog colorDialog1;
		private Button rgbBut;
		private TextBox		rgbText;
		private System.ComponentModel.Container components;

		/// <summary>
		/// Raised after a named or RGB color has been applied.
		/// </summary>
		public EventHandler ColorChanged;

		/// <summary>
		/// Reports focus when the control itself or any direct child has it.
		/// </summary>
		public override bool Focused
		{
			get
			{
				if( base.Focused )
				{
					return true;
				}
				foreach( Control control in Controls )
				{
					if( control.Focused ) return true;
				}
				return false;
			}
		}

		/// <summary>
		/// Value of attribute that is entered to web browser.
		/// </summary>
		public string AttrVal
		{
			// Returns an empty string when neither radio button is checked.
			get
			{
				if( valueRadio.Checked ) return rgbText.Text;
				if( nameRadio.Checked ) return descCombo.Text;
				return "";
			}
			set
			{
				if( value == null ) return;
				// Values containing "#" or "RGB(" in any case go to the text box and anything else
				// to the name list. Setting the text box raises rgbText_TextChanged, which switches
				// to RGB mode when the box lacks focus.
				if( value.IndexOf("#") != -1 || value.IndexOf("RGB(", StringComparison.OrdinalIgnoreCase) != -1 )
				{
					rgbText.Text = value;
					return;
				}
				else
				{
					descCombo.Text = value;
				}
			}
		}

		/// <summary>
		/// Color corresponding to AttrVal.
		/// </summary>
		public Color ColorAttr
		{
			get
			{
				// Text that cannot be parsed yields Black.
				return StringToColor( AttrVal, Color.Black );
			}
			set
			{
				// Writes the hex form, for example #FF0000 for red. While the box is unfocused,
				// this switches to RGB mode through rgbText_TextChanged.
				rgbText.Text	= ColorToString(value);
			}
		}

		private void rgbText_KeyPress( object sender, KeyPressEventArgs e )
		{
			if( e.KeyChar == '\r' )
			{
				ApplyRGBColor();
			}
		}

		private void rgbText_Leave( object sender, EventArgs e )
		{
			ApplyRGBColor();
		}

		/// <summary>
		/// Typing is not applied on each keystroke; the value is applied on Enter or when the box
		/// loses focus. Text set from code while the box is unfocused is applied at once.
		/// </summary>
		private void rgbText_TextChanged( object sender, System.EventArgs e )
		{
			if( rgbText.Focused )
			{
				return;
			}
			ApplyRGBColor();
		}

		private void ApplyRGBColor()
		{
			// Detached so that selecting the matching name does not run
			// descCombo_SelectedIndexChanged, which would rewrite the text and switch to Name
			// mode.
			descCombo.SelectedIndexChanged -= new EventHandler(descCombo_SelectedIndexChanged);
			int index	= Array.IndexOf( m_listed_colors, StringToColor( rgbText.Text, Color.Black ) );
			// When no listed color matches, the list keeps its previous selection.
			if( index != -1 )
			{
				descCombo.SelectedIndex	= index;
			}
			descCombo.SelectedIndexChanged += new EventHandler(descCombo_SelectedIndexChanged);

			valueRadio.Checked	= true;
			nameRadio.Checked	= false;

			if( ColorChanged != null )
			{
				ColorChanged( this, EventArgs.Empty );
			}
		}

		private void descCombo_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			// Detached so that the hex written here does not run ApplyRGBColor and flip back to
			// RGB mode. Choosing "navy" writes "#000080".
			rgbText.TextChanged -= new EventHandler(rgbText_TextChanged);
			rgbText.Text		= ColorToString( StringToColor( descCombo.Text, Color.Black ) );
			rgbText.TextChanged += new EventHandler(rgbText_TextChanged);
			valueRadio.Checked	= false;
			nameRadio.Checked	= true;

			if( ColorChanged != null )
			{
				ColorChanged( this, EventArgs.Empty );
			}
		}

		public CssColorEditor()
		{
			InitializeComponent();

			descCombo.Text	= DefaultStyle;
			rgbBut.LostFocus += new EventHandler(subControl_LostFocus);
			descCombo.LostFocus += new EventHandler(subControl_LostFocus);
			rgbText.LostFocus += new EventHandler(subControl_LostFocus);
			nameRadio.LostFocus += new EventHandler(subControl_LostFocus);
			valueRadio.LostFocus += new EventHandler(subControl_LostFocus);

			m_listed_colors			= new System.Drawing.Color[descCombo.Items.Count];
			for( int i = 0; i < descCombo.Items.Count; i++ )
			{
				// Each name is parsed, turned into hex and parsed again, so its entry is an ARGB
				// color like those parsed from hex text. Color equality also compares named-color
				// state, so without this step Array.IndexOf would find no match.
				m_listed_colors[i]	= StringToColor(
					ColorToString(StringToColor( descCombo.Items[i].ToString(), Color.Black )), Color.Black );
			}
		}

		/// <summary>
		/// Forwards a child's LostFocus as this control's LostFocus.
		/// </summary>
		private void subControl_LostFocus(object sender, EventArgs e)
		{
			OnLostFocus( e );
		}

		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null)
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
			this.nameRadio = new System.Windows.Forms.RadioButton();
			this.valueRadio = new System.Windows.Forms.RadioButton();
			this.descCombo = new System.Windows.Forms.ComboBox();
			this.rgbText = new System.Windows.Forms.TextBox();
			this.colorDialog1 = new System.Windows.Forms.ColorDialog();
			this.rgbBut = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// nameRadio
			// 
			this.nameRadio.Checked = true;
			this.nameRadio.Location = new System.Drawing.Point(4, 24);
			this.nameRadio.Name = "nameRadio";
			this.nameRadio.Size = new System.Drawing.Size(71, 24);
			this.nameRadio.TabIndex = 11;
			this.nameRadio.TabStop = true;
			this.nameRadio.Text = "Name";
			// 
			// valueRadio
			// 
			this.valueRadio.Location = new System.Drawing.Point(4, 0);
			this.valueRadio.Name = "valueRadio";
			this.valueRadio.Size = new System.Drawing.Size(71, 24);
			this.valueRadio.TabIndex = 10;
			this.valueRadio.Text = "RGB";
			// 
			// descCombo
			// 
			this.descCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.descCombo.Items.AddRange(new object[] {
			"aqua",
			"gray",
			"silver",
			"navy",
			"black",
			"green",
			"teal",
			"olive",
			"blue",
			"lime",
			"white",
			"purple",
			"fuchsia",
			"maroon",
			"yellow",
			"red"});
			this.descCombo.Location = new System.Drawing.Point(80, 24);
			this.descCombo.Name = "descCombo";
			this.descCombo.Size = new System.Drawing.Size(88, 24);
			this.descCombo.TabIndex = 9;
			this.descCombo.SelectedIndexChanged += new System.EventHandler(this.descCombo_SelectedIndexChanged);
			// 
			// rgbText
			// 
			this.rgbText.Location = new System.Drawing.Point(79, 2);
			this.rgbText.Name = "rgbText";
			this.rgbText.Size = new System.Drawing.Size(64, 22);
			this.rgbText.TabIndex = 7;
			this.rgbText.Text = "";
			this.rgbText.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.rgbText_KeyPress);
			this.rgbText.TextChanged += new System.EventHandler(this.rgbText_TextChanged);
			this.rgbText.Leave += new System.EventHandler(this.rgbText_Leave);
			this.rgbText.Enter += new System.EventHandler(this.rgbText_Enter);
			// 
			// rgbBut
			// 
			this.rgbBut.Location = new System.Drawing.Point(144, 0);
			this.rgbBut.Name = "rgbBut";
			this.rgbBut.Size = new System.Drawing.Size(24, 23);
			this.rgbBut.TabIndex = 14;
			this.rgbBut.Text = "...";
			this.rgbBut.Click += new System.EventHandler(this.rgbBut_Click);
			this.rgbBut.Enter += new System.EventHandler(this.rgbBut_Enter);
			// 
			// CssColorEditor
			// 
			this.Controls.Add(this.rgbBut);
			this.Controls.Add(this.nameRadio);
			this.Controls.Add(this.valueRadio);
			this.Controls.Add(this.descCombo);
			this.Controls.Add(this.rgbText);
			this.Name = "CssColorEditor";
			this.Size = new System.Drawing.Size(168, 48);
			this.ResumeLayout(false);

		}

		private void rgbBut_Click(object sender, EventArgs e)
		{
			// The picked color goes into the text box and is applied through rgbText_TextChanged
			// while the box is unfocused.
			if( DialogResult.OK == colorDialog1.ShowDialog() )
			{
				rgbText.Text	= ColorToString(colorDialog1.Color);
			}
		}

		/// <summary>
		/// Formats the ARGB value as hex and drops the first two digits (alpha) when the result is
		/// longer than six, so red, FFFF0000, becomes #FF0000. A zero ARGB value formats as "0" and
		/// is padded to #000000.
		/// </summary>
		public static string ColorToString( Color color )
		{
			string value = color.ToArgb().ToString( "X" );
			if( value.Length > 6 )
			{
				value = value.Substring(2);
			}
			if( value == "0" )
			{
				value = "000000";
			}
			return "#" + value;
		}

		/// <summary>
		/// Parses with ColorTranslator.FromHtml, which accepts names and #hex. Null, or text that
		/// makes FromHtml throw, returns a_default_color.
		/// </summary>
		public static Color StringToColor( string a_attr, Color a_default_color )
		{
			if( a_attr != null )
			{
				try
				{
					return ColorTranslator.FromHtml(a_attr);
				}
				catch{}
			}
			return a_default_color;
		}

		/// <summary>
		/// When the text box or the "..." button gains focus, RGB mode is selected.
		/// </summary>
		private void rgbText_Enter(object sender, EventArgs e)
		{
			valueRadio.Checked	= true;
			nameRadio.Checked	= false;
		}

		private void rgbBut_Enter(object sender, EventArgs e)
		{
			valueRadio.Checked	= true;
			nameRadio.Checked	= false;
		}

		private void descCombo_Enter(object sender, EventArgs e)
		{
			valueRadio.Checked	= false;
			nameRadio.Checked	= true;
		}
	}
}
