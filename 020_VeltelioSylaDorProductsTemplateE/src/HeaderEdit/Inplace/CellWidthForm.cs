/*
 * Modal dialog that asks how many units, named by the caller's description and capped at a given
 * maximum, a new cell should span, and exposes the choice through Number. While the dialog is
 * open, every change of the counter is forwarded at once to the caller's WidthChanged callback
 * with the vertical flag, so the caller can react before the dialog closes.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace
{
	/// <summary>
	/// Indicates the form for setting the width.
	/// </summary>
	public class CellWidthForm : System.Windows.Forms.Form
	{
		public CellWidthForm()
		{
			InitializeComponent();
		}

		public delegate void WidthChanged(int newWidth, bool vertical);

		public void GetCellWidth(
			int max, string description, bool vertical, WidthChanged widthChanged)
		{
			// A maximum of 1 leaves one choice: Number becomes 1 without showing the dialog or
			// calling the callback.
			if (1 == max)
			{
				m_number = 1;
				return;
			}
			m_vertical = vertical;
			m_width_changed = widthChanged;
			m_col_num_updown.Maximum = max;
			m_query_label.Text = "Enter number of " + description + " in the new cell";
			// Reports the starting count of 1 before the dialog opens.
			if (m_width_changed != null)
				m_width_changed(1, vertical);

			// Blocks until OK or Cancel closes the form; read Number afterwards.
			ShowDialog();
		}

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

		#region Designer code

		/// <summary>
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.m_ok_but = new System.Windows.Forms.Button();
			this.m_cancel_but = new System.Windows.Forms.Button();
			this.bottomPanel = new System.Windows.Forms.Panel();
			this.m_query_label = new System.Windows.Forms.Label();
			this.m_col_num_updown = new System.Windows.Forms.NumericUpDown();
			this.bottomPanel.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.m_col_num_updown)).BeginInit();
			this.SuspendLayout();
			// 
			// m_ok_but
			// 
			this.m_ok_but.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
			this.m_ok_but.Location = new System.Drawing.Point(44, 9);
			this.m_ok_but.Name = "m_ok_but";
			this.m_ok_but.Size = new System.Drawing.Size(96, 27);
			this.m_ok_but.TabIndex = 1;
			this.m_ok_but.Text = "OK";
			this.m_ok_but.Click += new System.EventHandler(this.m_ok_but_Click);
			// 
			// m_cancel_but
			// 
			this.m_cancel_but.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.m_cancel_but.Location = new System.Drawing.Point(196, 9);
			this.m_cancel_but.Name = "m_cancel_but";
			this.m_cancel_but.Size = new System.Drawing.Size(104, 27);
			this.m_cancel_but.TabIndex = 0;
			this.m_cancel_but.Text = "Cancel";
			this.m_cancel_but.Click += new System.EventHandler(this.m_cancel_but_Click);
			// 
			// bottomPanel
			// 
			this.bottomPanel.Controls.Add(this.m_ok_but);
			this.bottomPanel.Controls.Add(this.m_cancel_but);
			this.bottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.bottomPanel.Location = new System.Drawing.Point(0, 42);
			this.bottomPanel.Name = "bottomPanel";
			this.bottomPanel.Size = new System.Drawing.Size(345, 46);
			this.bottomPanel.TabIndex = 3;
			// 
			// m_query_label
			// 
			this.m_query_label.Location = new System.Drawing.Point(10, 12);
			this.m_query_label.Name = "m_query_label";
			this.m_query_label.Size = new System.Drawing.Size(259, 18);
			this.m_query_label.TabIndex = 5;
			this.m_query_label.Text = "Enter number of columns in the new cell";
			// 
			// m_col_num_updown
			// 
			this.m_col_num_updown.Location = new System.Drawing.Point(271, 9);
			this.m_col_num_updown.Minimum = new decimal(new int[] {1, 0, 0, 0});
			this.m_col_num_updown.Name = "m_col_num_updown";
			this.m_col_num_updown.Size = new System.Drawing.Size(67, 22);
			this.m_col_num_updown.TabIndex = 6;
			this.m_col_num_updown.Value = new decimal(new int[] {1, 0, 0, 0});
			this.m_col_num_updown.ValueChanged += new System.EventHandler(this.m_col_num_updown_ValueChanged);
			// 
			// CellWidthForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(6, 15);
			this.ClientSize = new System.Drawing.Size(345, 88);
			this.Controls.Add(this.m_col_num_updown);
			this.Controls.Add(this.m_query_label);
			this.Controls.Add(this.bottomPanel);
			this.Name = "CellWidthForm";
			this.Text = "Cell\'s size";
			this.bottomPanel.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.m_col_num_updown)).EndInit();
			this.ResumeLayout(false);
		}
		#endregion

		private void m_ok_but_Click(object sender, System.EventArgs e)
		{
			m_number = (int)m_col_num_updown.Value;
			Close();
		}

		public int Number
		{
			get { return m_number; }
		}

		private void m_cancel_but_Click(object sender, System.EventArgs e)
		{
			Close();
		}

		/// <summary>
		/// Stays -1 when the dialog closes without OK.
		/// </summary>
		private int m_number = -1;
		private System.Windows.Forms.Button m_ok_but;
		private System.Windows.Forms.Button m_cancel_but;
		private System.Windows.Forms.Panel bottomPanel;
		private System.Windows.Forms.NumericUpDown m_col_num_updown;
		private System.Windows.Forms.Label m_query_label;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;
		private WidthChanged m_width_changed;
		private bool m_vertical;
		/// <summary>
		/// Forwards each counter change together with the vertical flag given to GetCellWidth.
		/// </summary>
		private void m_col_num_updown_ValueChanged(object sender, System.EventArgs e)
		{
			if (m_width_changed != null)
				m_width_changed((int)m_col_num_updown.Value, m_vertical);
		}
	}
}
