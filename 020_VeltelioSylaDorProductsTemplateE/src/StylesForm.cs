/*
 * Dialog that lists class names and inline style texts with how often each occurs. It takes
 * frequency tables of the kind CssMshtml.find_styles fills, plus the parsed class styles used to
 * show each class's text.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;
using Veltelio.SylaDor.Products.TemplateEditor.Core_editor;

namespace Veltelio.SylaDor.Products.TemplateEditor
{
	public class StylesForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Panel m_bottom_panel;
		private System.Windows.Forms.Button m_ok_but;
		private System.Windows.Forms.Button m_cancel_but;
		private System.Windows.Forms.Panel panel1;
		private Veltelio.SylaDor.Products.TemplateEditor.Core_editor.MemoList m_memo_list;

		public StylesForm(Hashtable a_style_frequences, Hashtable a_class_frequences, HeaderEdit.CssStyles a_classes)
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
			// Each class gets a row with its name, the style text CssStyles holds for it, and its
			// count, and Hashtable order decides the row order.
			foreach( System.Collections.DictionaryEntry de in a_class_frequences)
			{
				m_memo_list.add_record((string)de.Key, a_classes.class_desc((string)de.Key).style, (int)de.Value);
			}
			// Inline styles follow the classes and have an empty name, since they belong to no
			// class.
			foreach( System.Collections.DictionaryEntry de in a_style_frequences)
			{
				m_memo_list.add_record("", (string)de.Key, (int)de.Value);
			}
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			base.Dispose( disposing );
		}
		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.m_bottom_panel = new System.Windows.Forms.Panel();
			this.m_cancel_but = new System.Windows.Forms.Button();
			this.m_ok_but = new System.Windows.Forms.Button();
			this.panel1 = new System.Windows.Forms.Panel();
			this.m_memo_list = new Veltelio.SylaDor.Products.TemplateEditor.Core_editor.MemoList();
			this.m_bottom_panel.SuspendLayout();
			this.panel1.SuspendLayout();
			this.SuspendLayout();
			// 
			// m_bottom_panel
			// 
			this.m_bottom_panel.Controls.Add(this.m_cancel_but);
			this.m_bottom_panel.Controls.Add(this.m_ok_but);
			this.m_bottom_panel.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.m_bottom_panel.Location = new System.Drawing.Point(0, 218);
			this.m_bottom_panel.Name = "m_bottom_panel";
			this.m_bottom_panel.Size = new System.Drawing.Size(568, 48);
			this.m_bottom_panel.TabIndex = 1;
			// 
			// m_cancel_but
			// 
			this.m_cancel_but.Location = new System.Drawing.Point(312, 16);
			this.m_cancel_but.Name = "m_cancel_but";
			this.m_cancel_but.Size = new System.Drawing.Size(88, 23);
			this.m_cancel_but.TabIndex = 1;
			this.m_cancel_but.Text = "Cancel";
			this.m_cancel_but.Click += new System.EventHandler(this.m_cancel_but_Click);
			// 
			// m_ok_but
			// 
			this.m_ok_but.Location = new System.Drawing.Point(120, 16);
			this.m_ok_but.Name = "m_ok_but";
			this.m_ok_but.Size = new System.Drawing.Size(88, 23);
			this.m_ok_but.TabIndex = 0;
			this.m_ok_but.Text = "OK";
			this.m_ok_but.Click += new System.EventHandler(this.m_ok_but_Click);
			// 
			// panel1
			// 
			this.panel1.AutoScroll = true;
			this.panel1.Controls.Add(this.m_memo_list);
			this.panel1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.panel1.Location = new System.Drawing.Point(0, 0);
			this.panel1.Name = "panel1";
			this.panel1.Size = new System.Drawing.Size(568, 218);
			this.panel1.TabIndex = 2;
			// 
			// m_memo_list
			// 
			this.m_memo_list.Dock = System.Windows.Forms.DockStyle.Top;
			this.m_memo_list.Location = new System.Drawing.Point(0, 0);
			this.m_memo_list.Name = "m_memo_list";
			this.m_memo_list.Size = new System.Drawing.Size(568, 24);
			this.m_memo_list.TabIndex = 0;
			// 
			// StylesForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(568, 266);
			this.Controls.Add(this.panel1);
			this.Controls.Add(this.m_bottom_panel);
			this.Name = "StylesForm";
			this.Text = "StylesForm";
			this.m_bottom_panel.ResumeLayout(false);
			this.panel1.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		private void m_cancel_but_Click(object sender, System.EventArgs e)
		{
			Close();
		}

		/// <summary>
		/// Like Cancel, OK only closes the form, and nothing is read back from the list.
		/// </summary>
		private void m_ok_but_Click(object sender, System.EventArgs e)
		{
			Close();
		}
	}
}
