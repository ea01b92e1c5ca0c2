/*
 * Combines a colour editor, a size editor and a border-style editor into one CSS border shorthand
 * string, which is read through LineStyle. The IEditPanelControl members let a PanelForm host it
 * as a fixed-size tool window.
 */
using System.Windows.Forms;

namespace Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace
{
	/// <summary>
	/// Summary description for LineStyleControl.
	/// </summary>
	public class LineStyleControl : System.Windows.Forms.UserControl, IEditPanelControl
	{
		public const string panelName="Line style";
		private System.Windows.Forms.Label label3;
		private CssBorderStyle cssBorderStyle1;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label1;
		private CssColorEditor cssColorEditor1;
		private CssSizeEditor cssSizeEditor1;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// This is the same string LineStyle yields with the designer's initial values black,
		/// medium and solid.
		/// </summary>
		public const string DefaultLineStyle="black medium solid";

		public LineStyleControl()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();
		}

		public string LineStyle
		{
			get
			{
				// Joins colour, size and style in that order, so the defaults give "black medium
				// solid". A hidden style is returned alone, without colour or size.
				if(cssBorderStyle1.AttrVal=="hidden")
					return "hidden";
				return cssColorEditor1.AttrVal+" "+cssSizeEditor1.AttrVal+" "+cssBorderStyle1.AttrVal;
			}
		}

        public string PanelName { get { return panelName; } }
        public UserControl PanelControl { get { return this; } } // aditionaly performs cast to user control
        public bool DefaultAtUpperBorder { get { return false; } }
        public bool DefaultAtLeftBorder { get { return true; } }

		#region Overriden methods
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		
		{
            if (disposing)
            {
                if (components != null)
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
			label3 = new System.Windows.Forms.Label();
			cssBorderStyle1 = new CssBorderStyle();
			label2 = new System.Windows.Forms.Label();
			label1 = new System.Windows.Forms.Label();
			cssColorEditor1 = new CssColorEditor();
			cssSizeEditor1 = new CssSizeEditor();
			SuspendLayout();
			// 
			// label3
			// 
			label3.Location = new System.Drawing.Point(224, 50);
			label3.Name = "label3";
			label3.Size = new System.Drawing.Size(63, 16);
			label3.TabIndex = 11;
			label3.Text = "Line";
			// 
			// cssBorderStyle1
			// 
			cssBorderStyle1.AttrVal = "solid";
			cssBorderStyle1.Location = new System.Drawing.Point(224, 72);
			cssBorderStyle1.Name = "cssBorderStyle1";
			cssBorderStyle1.Size = new System.Drawing.Size(76, 24);
			cssBorderStyle1.TabIndex = 10;
			// 
			// label2
			// 
			label2.Location = new System.Drawing.Point(0, 64);
			label2.Name = "label2";
			label2.Size = new System.Drawing.Size(48, 16);
			label2.TabIndex = 9;
			label2.Text = "Color";
			// 
			// label1
			// 
			label1.Location = new System.Drawing.Point(0, 16);
			label1.Name = "label1";
			label1.Size = new System.Drawing.Size(48, 16);
			label1.TabIndex = 8;
			label1.Text = "Width";
			// 
			// cssColorEditor1
			// 
			cssColorEditor1.AttrVal = "black";
			cssColorEditor1.ColorAttr = System.Drawing.Color.Black;
			cssColorEditor1.Location = new System.Drawing.Point(51, 48);
			cssColorEditor1.Name = "cssColorEditor1";
			cssColorEditor1.Size = new System.Drawing.Size(173, 48);
			cssColorEditor1.TabIndex = 7;
			// 
			// cssSizeEditor1
			// 
			cssSizeEditor1.AttrVal = "medium";
			cssSizeEditor1.Location = new System.Drawing.Point(48, 0);
			cssSizeEditor1.Name = "cssSizeEditor1";
			cssSizeEditor1.Size = new System.Drawing.Size(201, 48);
			cssSizeEditor1.TabIndex = 6;
			// 
			// LineStyleControl
			// 
			Controls.Add(label3);
			Controls.Add(cssBorderStyle1);
			Controls.Add(label2);
			Controls.Add(label1);
			Controls.Add(cssColorEditor1);
			Controls.Add(cssSizeEditor1);
			Name = "LineStyleControl";
			Size = new System.Drawing.Size(296, 96);
			ResumeLayout(false);
		}
		#endregion
	}
}
