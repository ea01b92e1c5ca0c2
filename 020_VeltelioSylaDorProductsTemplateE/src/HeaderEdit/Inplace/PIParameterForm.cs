/*
 * Modal dialog for picking one ParamType from ParamType.get_param_types. GetParameter fills the
 * combo, preselects the entry whose id matches, shows the form and returns the choice only if OK
 * closed it. The combo's selection handler shows the chosen entry's desc below it.
 */
using System;
using System.Windows.Forms;

namespace Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace
{
	/// <summary>
	/// Summary description for PIParameterForm.
	/// </summary>
	public class PIParameterForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Panel panel1;
		private System.Windows.Forms.Button okBut;
		private System.Windows.Forms.Button cancelBut;
		private System.Windows.Forms.Label label1;
		protected System.Windows.Forms.Label m_desc_label;
		private System.Windows.Forms.ComboBox paramsCombo;
		private System.Windows.Forms.Label m_desc_caption;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;
		private bool m_commited;

		public ParamType GetParameter(string id)
		{
			// Reset on each call so that an earlier OK does not make a later cancelled dialog
			// return a value.
			m_commited=false;
			
			foreach(ParamType param in ParamType.get_param_types())
			{
				paramsCombo.Items.Add(param);
				// The first item is the fallback selection, and a later id match replaces it, so
				// an unknown or null id leaves the first entry selected. Each assignment raises
				// SelectedIndexChanged, which updates the description.
				if(paramsCombo.SelectedItem==null)
					paramsCombo.SelectedItem=param;
				if(param.id==id)
					paramsCombo.SelectedItem=param;
			}
			
			ShowDialog();
			
			// Cancel or closing the window leaves m_commited false, which gives null.
			if(m_commited)
				return (ParamType)paramsCombo.SelectedItem;
			else
				return null;
		}

		public PIParameterForm()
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
			panel1=new System.Windows.Forms.Panel();
			okBut=new System.Windows.Forms.Button();
			cancelBut=new System.Windows.Forms.Button();
			paramsCombo=new System.Windows.Forms.ComboBox();
			label1=new System.Windows.Forms.Label();
			m_desc_caption=new System.Windows.Forms.Label();
			m_desc_label=new System.Windows.Forms.Label();
			panel1.SuspendLayout();
			this.SuspendLayout();
			// 
			// panel1
			// 
			panel1.Controls.Add(okBut);
			panel1.Controls.Add(cancelBut);
			panel1.Dock=System.Windows.Forms.DockStyle.Bottom;
			panel1.Location=new System.Drawing.Point(0,125);
			panel1.Name="panel1";
			panel1.Size=new System.Drawing.Size(288,46);
			panel1.TabIndex=4;
			// 
			// okBut
			// 
			okBut.Anchor=((System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom|System.Windows.Forms.AnchorStyles.Right));
			okBut.Location=new System.Drawing.Point(40,9);
			okBut.Name="okBut";
			okBut.Size=new System.Drawing.Size(96,27);
			okBut.TabIndex=5;
			okBut.Text="OK";
			okBut.Click+=new System.EventHandler(okBut_Click);
			// 
			// cancelBut
			// 
			cancelBut.Anchor=((System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom|System.Windows.Forms.AnchorStyles.Right));
			cancelBut.Location=new System.Drawing.Point(168,9);
			cancelBut.Name="cancelBut";
			cancelBut.Size=new System.Drawing.Size(104,28);
			cancelBut.TabIndex=4;
			cancelBut.Text="Cancel";
			cancelBut.Click+=new System.EventHandler(cancelBut_Click);
			// 
			// paramsCombo
			// 
			paramsCombo.DropDownStyle=System.Windows.Forms.ComboBoxStyle.DropDownList;
			paramsCombo.Location=new System.Drawing.Point(10,28);
			paramsCombo.Name="paramsCombo";
			paramsCombo.Size=new System.Drawing.Size(249,24);
			paramsCombo.TabIndex=5;
			paramsCombo.SelectedIndexChanged += new EventHandler(paramsCombo_SelectedIndexChanged);
			// 
			// label1
			// 
			label1.Location=new System.Drawing.Point(10,7);
			label1.Name="label1";
			label1.Size=new System.Drawing.Size(262,18);
			label1.TabIndex=6;
			label1.Text="Select parameter's name from list";
			// 
			// m_desc_caption
			// 
			m_desc_caption.Location=new System.Drawing.Point(10,60);
			m_desc_caption.Name="m_desc_caption";
			m_desc_caption.Size=new System.Drawing.Size(120,18);
			m_desc_caption.TabIndex=7;
			m_desc_caption.Text="Description";
			m_desc_caption.Visible=false;
			// 
			// m_desc_label
			// 
			m_desc_label.Font=new System.Drawing.Font("Microsoft Sans Serif",8.25f,System.Drawing.FontStyle.Bold,System.Drawing.GraphicsUnit.Point,((System.Byte)(204)));
			m_desc_label.Location=new System.Drawing.Point(11,81);
			m_desc_label.Name="m_desc_label";
			m_desc_label.Size=new System.Drawing.Size(269,39);
			m_desc_label.TabIndex=8;
			// 
			// PIParameterForm
			// 
			AutoScaleBaseSize=new System.Drawing.Size(6,15);
			ClientSize=new System.Drawing.Size(288,171);
			Controls.Add(m_desc_label);
			Controls.Add(m_desc_caption);
			Controls.Add(label1);
			Controls.Add(paramsCombo);
			Controls.Add(panel1);
			Name="PIParameterForm";
			Text="Parameter selection";
			panel1.ResumeLayout(false);
			this.ResumeLayout(false);
		}
		#endregion
		private void okBut_Click(object sender, EventArgs e)
		{
			// This is reached only with an empty list, since GetParameter preselects an item
			// whenever there is one.
			if(paramsCombo.SelectedItem==null)
			{
			    MessageBox.Show(LS.Lc("You must select variable"),LS.Lc("Alert"),
					MessageBoxButtons.OK,MessageBoxIcon.Error);
				return;
			}

			m_commited=true;
			Close();
		}

		private void cancelBut_Click(object sender, EventArgs e)
		{
			Close();
		}

		private void paramsCombo_SelectedIndexChanged(object sender, EventArgs e)
		{
			m_desc_caption.Visible=paramsCombo.SelectedItem!=null;
			if(paramsCombo.SelectedItem!=null)
			{
				m_desc_label.Text=((ParamType)paramsCombo.SelectedItem).desc;
			}
		}
	}
}
