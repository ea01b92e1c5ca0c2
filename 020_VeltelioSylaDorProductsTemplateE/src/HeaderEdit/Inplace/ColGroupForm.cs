/*
 * Dialog that wraps a ColGroupControl with OK and Cancel buttons. OK closes only when ApplyChanges
 * accepts the widths, so the caller can read ColGroup.ApprovedWidths afterwards. Cancel closes
 * without validating anything.
 */
namespace Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace
{
	using System;
	using System.ComponentModel;
	using System.Drawing;
	using System.Windows.Forms;

	public class ColGroupForm : Form
	{
		private Panel panel1;
		private Button m_cancel_but;
		private Button m_ok_but;
		private ColGroupControl		m_col_group_control;
		private System.ComponentModel.IContainer components;

		/// <summary>
		/// For "Report", the title becomes "Report table columns".
		/// </summary>
		public void SetHeader( string description )
		{
			this.Text = description + " table columns";
		}

		public ColGroupForm()
		{
			InitializeComponent();
		}

		public ColGroupControl ColGroup
		{
			get{ return m_col_group_control; }
		}

		protected override void Dispose( bool disposing )
		{
			if( disposing && ( components != null ) )
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		private void InitializeComponent()
		{
			this.panel1 = new System.Windows.Forms.Panel();
			this.m_cancel_but = new System.Windows.Forms.Button();
			this.m_ok_but = new System.Windows.Forms.Button();
			this.m_col_group_control = new ColGroupControl();
			this.panel1.SuspendLayout();
			this.SuspendLayout();
			// 
			// panel1
			// 
			this.panel1.Controls.Add(this.m_cancel_but);
			this.panel1.Controls.Add(this.m_ok_but);
			this.panel1.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.panel1.Location = new System.Drawing.Point(0, 218);
			this.panel1.Name = "panel1";
			this.panel1.Size = new System.Drawing.Size(268, 46);
			this.panel1.TabIndex = 3;
			// 
			// m_cancel_but
			// 
			this.m_cancel_but.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.m_cancel_but.Location = new System.Drawing.Point(144, 9);
			this.m_cancel_but.Name = "m_cancel_but";
			this.m_cancel_but.Size = new System.Drawing.Size(104, 27);
			this.m_cancel_but.TabIndex = 4;
			this.m_cancel_but.Text = "Cancel";
			this.m_cancel_but.Click += new System.EventHandler(this.m_cancel_but_Click);
			// 
			// m_ok_but
			// 
			this.m_ok_but.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
			this.m_ok_but.Location = new System.Drawing.Point(19, 9);
			this.m_ok_but.Name = "m_ok_but";
			this.m_ok_but.Size = new System.Drawing.Size(101, 27);
			this.m_ok_but.TabIndex = 3;
			this.m_ok_but.Text = "OK";
			this.m_ok_but.Click += new System.EventHandler(this.m_ok_but_Click);
			// 
			// m_col_group_control
			// 
			this.m_col_group_control.Dock = System.Windows.Forms.DockStyle.Fill;
			this.m_col_group_control.Location = new System.Drawing.Point(0, 0);
			this.m_col_group_control.Name = "m_col_group_control";
			this.m_col_group_control.Size = new System.Drawing.Size(268, 218);
			this.m_col_group_control.TabIndex = 4;
			// 
			// ColGroupForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(6, 15);
			this.ClientSize = new System.Drawing.Size(268, 264);
			this.Controls.Add(this.m_col_group_control);
			this.Controls.Add(this.panel1);
			this.Name = "ColGroupForm";
			this.Text = "Report table columns";
			this.panel1.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		private void m_ok_but_Click(object sender, EventArgs e)
		{
			// A rejected width leaves the dialog open after the control has shown its message.
			if( m_col_group_control.ApplyChanges() )
			{
				Close();
			}
		}

		private void m_cancel_but_Click(object sender, EventArgs e)
		{
			Close();
		}
	}
}
