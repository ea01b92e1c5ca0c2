/*******************************************************************************\
*                                                                               *
*  CLASS.........: MemoList.cs                                                  *
*                                                                               *
*  DESCRIPTION...: A user control for the style debugger.  This control is      *
*                  responcable for storing each style record and displaying     *
*                  the title bar                                                *
*                                                                               *
\*******************************************************************************/

namespace Veltelio.SylaDor.Products.TemplateEditor.Core_editor {
	using System.Drawing;
	using System.Collections;
	using System.ComponentModel;
	using System.Windows.Forms;

	/// <summary>
	/// Header strip docked at the top, with rows stacked below it by hand: rows are not docked, so
	/// their placement depends entirely on the Top values set when each row is added.
	/// </summary>
	public class MemoList : System.Windows.Forms.UserControl {
		private System.Windows.Forms.Panel m_top_panel;
		private System.Windows.Forms.Label m_name_label;
		private System.Windows.Forms.Label m_content_label;
		private System.Windows.Forms.Label m_cnt_label_head;
		private System.ComponentModel.Container components = null;
		/// <summary>
		/// Rows in the order they were added; the indexer and rec_cnt read from this list, and
		/// nothing here removes entries.
		/// </summary>
		private ArrayList m_records = new ArrayList();

		public MemoList() {
			InitializeComponent();
		}

		/// <summary>
		/// Each row is placed at the control's current Height, and then Height grows by the row's
		/// height. With the 24-pixel header and 72-pixel rows, the first row sits at Top 24 and
		/// Height becomes 96; the next row sits at 96. Setting Top before growing Height is what
		/// keeps the rows from overlapping.
		/// </summary>
		public void add_record(string a_name, string a_content, int a_cnt) {
			MemoRec rec = new MemoRec(a_name, a_content, a_cnt);
			rec.Top = Height;
			Height += rec.Height;
			Controls.Add(rec);
			m_records.Add(rec);
		}

		/// <summary>
		/// An index outside 0 to rec_cnt - 1 makes the ArrayList throw ArgumentOutOfRangeException.
		/// </summary>
		public MemoRec this[int a_idx] {get {return (MemoRec)m_records[a_idx];}}

		public int rec_cnt {get {return m_records.Count;}}

		/// <summary>
		/// Added rows live in Controls, so base.Dispose releases them along with the header.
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
            this.m_top_panel = new System.Windows.Forms.Panel();
            this.m_cnt_label_head = new System.Windows.Forms.Label();
            this.m_content_label = new System.Windows.Forms.Label();
            this.m_name_label = new System.Windows.Forms.Label();
            this.m_top_panel.SuspendLayout();
            this.SuspendLayout();
            // 
            // m_top_panel
            // 
            this.m_top_panel.Controls.Add(this.m_cnt_label_head);
            this.m_top_panel.Controls.Add(this.m_content_label);
            this.m_top_panel.Controls.Add(this.m_name_label);
            this.m_top_panel.Dock = System.Windows.Forms.DockStyle.Top;
            this.m_top_panel.Location = new System.Drawing.Point(0, 0);
            this.m_top_panel.Name = "m_top_panel";
            this.m_top_panel.Size = new System.Drawing.Size(544, 24);
            this.m_top_panel.TabIndex = 1;
            // 
            // m_cnt_label_head
            // 
            this.m_cnt_label_head.Location = new System.Drawing.Point(432, 3);
            this.m_cnt_label_head.Name = "m_cnt_label_head";
            this.m_cnt_label_head.Size = new System.Drawing.Size(112, 23);
            this.m_cnt_label_head.TabIndex = 2;
            this.m_cnt_label_head.Text = "Occurrences";
            // 
            // m_content_label
            // 
            this.m_content_label.Location = new System.Drawing.Point(192, 5);
            this.m_content_label.Name = "m_content_label";
            this.m_content_label.TabIndex = 1;
            this.m_content_label.Text = "Style content";
            // 
            // m_name_label
            // 
            this.m_name_label.Location = new System.Drawing.Point(8, 4);
            this.m_name_label.Name = "m_name_label";
            this.m_name_label.Size = new System.Drawing.Size(112, 16);
            this.m_name_label.TabIndex = 0;
            this.m_name_label.Text = "Style name";
            // 
            // MemoList
            // 
            this.Controls.Add(this.m_top_panel);
            this.Name = "MemoList";
            this.Size = new System.Drawing.Size(544, 24);
            this.m_top_panel.ResumeLayout(false);
            this.ResumeLayout(false);

        }
	}
}
