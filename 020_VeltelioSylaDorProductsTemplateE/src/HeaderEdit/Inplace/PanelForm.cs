using System.Windows.Forms;

namespace Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace
{
	/// <summary>
	/// Tool window hosting an edit panel.
	/// </summary>
	public class PanelForm : System.Windows.Forms.Form
	{
		/// <summary>
		/// Write-only; this form is added to value's controls.
		/// </summary>
		public Form ParentWin{set{TopLevel=false;value.Controls.Add(this);}}
		public IEditPanelControl PanelControl
		{
			set
			{
				// The previous panel is only removed, not disposed.
				if(panel!=null)
					Controls.Remove(panel.PanelControl);
				panel=value;
				// Fits the client area to the panel; value must not be null.
				ClientSize=new System.Drawing.Size(panel.PanelControl.Width,panel.PanelControl.Height);
				Text=panel.PanelName;
				Controls.Add(panel.PanelControl);
				// Set after ClientSize so the resulting outer size is fixed as both limits.
				MaximumSize=Size;
				MinimumSize=Size;
			}
			// null until the first set.
			get{return panel;}
		}
		IEditPanelControl panel;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public PanelForm()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();
		}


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

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
			AutoScaleBaseSize = new System.Drawing.Size(6, 15);
			ClientSize = new System.Drawing.Size(362, 174);
			FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
			MaximizeBox = false;
			MinimizeBox = false;
			Name = "PanelForm";
			ShowInTaskbar = false;
			StartPosition = System.Windows.Forms.FormStartPosition.Manual;
		}
		#endregion
	}
}
