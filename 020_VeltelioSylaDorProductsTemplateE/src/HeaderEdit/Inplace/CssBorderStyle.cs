/*
 * Combo box for picking a CSS border-style keyword, read and written as text through AttrVal and
 * starting at "solid".
 */
namespace Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace
{
	using System.ComponentModel;
	using System.Drawing;
	using System.Windows.Forms;

	public class CssBorderStyle : UserControl
	{
		public const string	DefaultStyle = "solid";
		/// <summary>
		/// Reads the combo text. Setting null is ignored and keeps the current style.
		/// </summary>
		public string AttrVal
		{
			get{ return styleCombo.Text; }
			set
			{
				if( value == null )
				{
					return;
				}
				styleCombo.Text	= value;
			}
		}

		private ComboBox	styleCombo;
		private System.ComponentModel.Container components = null;

		public CssBorderStyle()
		{
			InitializeComponent();

			// Applied after InitializeComponent, which fills the list that holds this keyword.
			styleCombo.Text	= DefaultStyle;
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
			this.styleCombo = new System.Windows.Forms.ComboBox();
			this.SuspendLayout();
			// 
			// styleCombo
			// 
			this.styleCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.styleCombo.Items.AddRange(new object[] {
															"none",
															"hidden",
															"dotted",
															"dashed",
															"solid",
															"double",
															"groove",
															"ridge",
															"inset",
															"outset"});
			this.styleCombo.Location = new System.Drawing.Point(0, 0);
			this.styleCombo.Name = "styleCombo";
			this.styleCombo.Size = new System.Drawing.Size(72, 24);
			this.styleCombo.TabIndex = 0;
			// 
			// CssBorderStyle
			// 
			this.Controls.Add(this.styleCombo);
			this.Name = "CssBorderStyle";
			this.Size = new System.Drawing.Size(72, 24);
			this.ResumeLayout(false);

		}
	}
}
