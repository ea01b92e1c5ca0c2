/*******************************************************************************\
*                                                                               *
*  CLASS.........: MemoRec.cs                                                   *
*                                                                               *
*  DESCRIPTION...: A user control for a single record in the style debugger.    *
*                  This control displays the name and occurence count of style  *
*                  in addition to an example of the style effects               *
*                                                                               *
\*******************************************************************************/

namespace Veltelio.SylaDor.Products.TemplateEditor {
	using System;
	using System.Drawing;
	using System.ComponentModel;
	using System.Windows.Forms;

	/// <summary>
	/// One row, laid out left to right by Dock Left in this order: name box, example browser,
	/// content box. The count label sits at a fixed position at the right.
	/// </summary>
	public class MemoRec : System.Windows.Forms.UserControl {
		private System.Windows.Forms.Panel m_rec_panel;
		private System.Windows.Forms.Label m_cnt_label;
		private System.Windows.Forms.Panel m_left_panel;
		private System.Windows.Forms.TextBox m_style_name;
		private System.Windows.Forms.TextBox m_style_content;
		private AxSHDocVw.AxWebBrowser m_example_browser;
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// The {0} placeholder fills the table's style attribute and {1} fills the font's style
		/// attribute; style_content fills one and leaves the other empty.
		/// </summary>
		private string m_example_doc_c =
			"<table style=\"{0}\"><tr><td><font style=\"{1}\">Example</font></td></tr></table>";

		public MemoRec(string a_name, string a_content, int a_cnt) {
			// This must run first, because the property setters below write into the controls it
			// creates, and setting style_content also renders the browser.
			InitializeComponent();

			style_name = a_name;
			style_content = a_content;
			cnt_label = a_cnt;
		}
		
		public string style_name {
			get { return m_style_name.Text; }
			set { m_style_name.Text = value; }
		}

		/// <summary>
		/// The getter returns the text box contents, which the user may have edited since the last
		/// set.
		/// </summary>
		public string style_content {
			get { return m_style_content.Text; }
			set { 
				m_style_content.Text = value; 
				// When StatementType reports Border, the value is placed on the table so the
				// border is drawn around the sample cell; any other statement is placed on the
				// font around the word "Example". Every set re-renders the browser.
				if (Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.CssStatement.StatementType(value) == HeaderEdit.CssStatement.CssStatementType.Border) {
					Utils.browser_show_html(m_example_browser, String.Format(m_example_doc_c, value, ""));
				}
				else {
					Utils.browser_show_html(m_example_browser, String.Format(m_example_doc_c, "", value));
				}
			}
		}

		public int cnt_label {
			// The count exists only as label text and is parsed back on every read. Text that is
			// not an integer, such as the empty text before the first set, makes int.Parse throw
			// FormatException.
			get { return int.Parse(m_cnt_label.Text); }
			set { m_cnt_label.Text = value.ToString(); }
		}

		/// <summary>
		/// Child controls, including the ActiveX browser, are released through base.Dispose.
		/// </summary>
		protected override void Dispose(bool disposing) {
			if(disposing && (components != null)) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent() {
            System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(MemoRec));
            this.m_rec_panel = new System.Windows.Forms.Panel();
            this.m_style_content = new System.Windows.Forms.TextBox();
            this.m_example_browser = new AxSHDocVw.AxWebBrowser();
            this.m_cnt_label = new System.Windows.Forms.Label();
            this.m_left_panel = new System.Windows.Forms.Panel();
            this.m_style_name = new System.Windows.Forms.TextBox();
            this.m_rec_panel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_example_browser)).BeginInit();
            this.m_left_panel.SuspendLayout();
            this.SuspendLayout();
            // 
            // m_rec_panel
            // 
            this.m_rec_panel.Controls.Add(this.m_style_content);
            this.m_rec_panel.Controls.Add(this.m_example_browser);
            this.m_rec_panel.Controls.Add(this.m_cnt_label);
            this.m_rec_panel.Controls.Add(this.m_left_panel);
            this.m_rec_panel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_rec_panel.Location = new System.Drawing.Point(0, 0);
            this.m_rec_panel.Name = "m_rec_panel";
            this.m_rec_panel.Size = new System.Drawing.Size(544, 72);
            this.m_rec_panel.TabIndex = 1;
            // 
            // m_style_content
            // 
            this.m_style_content.Dock = System.Windows.Forms.DockStyle.Left;
            this.m_style_content.Location = new System.Drawing.Point(280, 0);
            this.m_style_content.Multiline = true;
            this.m_style_content.Name = "m_style_content";
            this.m_style_content.Size = new System.Drawing.Size(168, 72);
            this.m_style_content.TabIndex = 6;
            this.m_style_content.Text = "";
            // 
            // m_example_browser
            // 
            this.m_example_browser.ContainingControl = this;
            this.m_example_browser.Dock = System.Windows.Forms.DockStyle.Left;
            this.m_example_browser.Enabled = true;
            this.m_example_browser.Location = new System.Drawing.Point(112, 0);
            this.m_example_browser.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("m_example_browser.OcxState")));
            this.m_example_browser.Size = new System.Drawing.Size(168, 72);
            this.m_example_browser.TabIndex = 5;
            // 
            // m_cnt_label
            // 
            this.m_cnt_label.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(204)));
            this.m_cnt_label.Location = new System.Drawing.Point(472, 0);
            this.m_cnt_label.Name = "m_cnt_label";
            this.m_cnt_label.Size = new System.Drawing.Size(72, 23);
            this.m_cnt_label.TabIndex = 4;
            this.m_cnt_label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // m_left_panel
            // 
            this.m_left_panel.Controls.Add(this.m_style_name);
            this.m_left_panel.Dock = System.Windows.Forms.DockStyle.Left;
            this.m_left_panel.Location = new System.Drawing.Point(0, 0);
            this.m_left_panel.Name = "m_left_panel";
            this.m_left_panel.Size = new System.Drawing.Size(112, 72);
            this.m_left_panel.TabIndex = 2;
            // 
            // m_style_name
            // 
            this.m_style_name.Dock = System.Windows.Forms.DockStyle.Left;
            this.m_style_name.Location = new System.Drawing.Point(0, 0);
            this.m_style_name.Name = "m_style_name";
            this.m_style_name.Size = new System.Drawing.Size(112, 20);
            this.m_style_name.TabIndex = 2;
            this.m_style_name.Text = "";
            // 
            // MemoRec
            // 
            this.Controls.Add(this.m_rec_panel);
            this.Name = "MemoRec";
            this.Size = new System.Drawing.Size(544, 72);
            this.m_rec_panel.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.m_example_browser)).EndInit();
            this.m_left_panel.ResumeLayout(false);
            this.ResumeLayout(false);

        }
	}
}
