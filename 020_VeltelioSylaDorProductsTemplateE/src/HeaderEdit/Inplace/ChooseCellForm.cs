/*
 * Shows a modal list of the table cells in a selection and returns the cell the user picks.
 * ChooseCell fills the list and a matching index-to-element table, then blocks in ShowDialog.
 * While the user moves through the list, each highlighted cell is reported through the caller's
 * callback. OK or a double-click stores the chosen element and closes; Cancel closes without
 * storing a choice.
 */
namespace Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace
{
	using System;
	using System.ComponentModel;
	using System.Drawing;
	using System.Windows.Forms;

	public class ChooseCellForm : Form
	{
		/// <summary>
		/// Maps each list item index to its cell element. It is cleared together with the list so
		/// the indexes stay aligned.
		/// </summary>
		private System.Collections.Hashtable	m_elem_table	= new System.Collections.Hashtable();

		private ListBox			m_cell_list;
		private Panel			bottomPanel;
		private Button			m_cancel_but;
		private Button			m_ok_but;
		private Container		components;
		/// <summary>
		/// Caller callback set by ChooseCell and invoked on every change of the list selection.
		/// </summary>
		private PreliminarySelectedCell m_preliminary_selected_cell;
		private mshtml.IHTMLElement m_selected_element;

		public delegate void PreliminarySelectedCell( mshtml.IHTMLElement cell );

		public ChooseCellForm()
		{
			InitializeComponent();
		}

		protected override void Dispose( bool disposing )
		{
			if( disposing && ( components != null ) )
			{
				components.Dispose();
			}

			base.Dispose( disposing );
		}

		/// <summary>
		/// selRanges[i] gives the first (X) and last (Y) column of row i, and selectedCells[i, k]
		/// holds the cell at offset k from X. Rows without a range are skipped, and null cells get
		/// no entry. Labels join the row and column numbers with no separator, so row 1 at offset 1
		/// reads "Cell 12", followed by the cell text when it is not blank.
		/// </summary>
		public mshtml.IHTMLElement ChooseCell( Point[] selRanges,
			mshtml.IHTMLTableCell[,] selectedCells, PreliminarySelectedCell preliminarySelectedCell )
		{
			m_preliminary_selected_cell = preliminarySelectedCell;
			m_elem_table.Clear();
			m_cell_list.Items.Clear();
			for( int i = 0; i < selectedCells.Length; i++ )
			{
				if( i < selRanges.Length )
				{
					for( int j = selRanges[i].X; j <= selRanges[i].Y; j++ )
					{
						mshtml.IHTMLElement cell = (mshtml.IHTMLElement)selectedCells[i,j-selRanges[i].X];
						if( cell != null )
						{
							string str	= "Cell " + ( i + 1 ).ToString() + ( j - selRanges[i].X + 1 ).ToString();
							if( cell.innerText != null && "" != cell.innerText.Trim() )
							{
								str += ":  " + cell.innerText;
							}
							int index = m_cell_list.Items.Add( str );
							m_elem_table.Add( index, cell );
						}
					}
				}
			}

			ShowDialog();

			return m_selected_element;
		}

		private void ApplySelection()
		{
			// Keeps the dialog open while nothing is selected.
			if( m_cell_list.SelectedItem == null )
			{
				MessageBox.Show( LS.Lc("You must select a cell to continue") );
				return;
			}

			m_selected_element = (mshtml.IHTMLElement)m_elem_table[m_cell_list.SelectedIndex];
			Close();
		}

		private void m_cell_list_DoubleClick(object sender, EventArgs e)
		{
			ApplySelection();
		}

		private void m_ok_but_Click(object sender, EventArgs e)
		{
			ApplySelection();
		}

		private void m_cancel_but_Click(object sender, EventArgs e)
		{
			Close();
		}

		private void InitializeComponent()
		{
			this.m_cell_list = new System.Windows.Forms.ListBox();
			this.bottomPanel = new System.Windows.Forms.Panel();
			this.m_ok_but = new System.Windows.Forms.Button();
			this.m_cancel_but = new System.Windows.Forms.Button();
			this.bottomPanel.SuspendLayout();
			this.SuspendLayout();
			// 
			// m_cell_list
			// 
			this.m_cell_list.Dock = System.Windows.Forms.DockStyle.Fill;
			this.m_cell_list.ItemHeight = 16;
			this.m_cell_list.Location = new System.Drawing.Point(0, 0);
			this.m_cell_list.Name = "m_cell_list";
			this.m_cell_list.Size = new System.Drawing.Size(350, 244);
			this.m_cell_list.TabIndex = 0;
			this.m_cell_list.DoubleClick += new System.EventHandler(this.m_cell_list_DoubleClick);
			this.m_cell_list.SelectedIndexChanged += new System.EventHandler(this.m_cell_list_SelectedIndexChanged);
			// 
			// bottomPanel
			// 
			this.bottomPanel.Controls.Add(this.m_ok_but);
			this.bottomPanel.Controls.Add(this.m_cancel_but);
			this.bottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.bottomPanel.Location = new System.Drawing.Point(0, 199);
			this.bottomPanel.Name = "bottomPanel";
			this.bottomPanel.Size = new System.Drawing.Size(350, 46);
			this.bottomPanel.TabIndex = 1;
			// 
			// m_ok_but
			// 
			this.m_ok_but.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
			this.m_ok_but.Location = new System.Drawing.Point(40, 9);
			this.m_ok_but.Name = "m_ok_but";
			this.m_ok_but.Size = new System.Drawing.Size(96, 27);
			this.m_ok_but.TabIndex = 1;
			this.m_ok_but.Text = "OK";
			this.m_ok_but.Click += new System.EventHandler(this.m_ok_but_Click);
			// 
			// m_cancel_but
			// 
			this.m_cancel_but.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.m_cancel_but.Location = new System.Drawing.Point(208, 9);
			this.m_cancel_but.Name = "m_cancel_but";
			this.m_cancel_but.Size = new System.Drawing.Size(104, 27);
			this.m_cancel_but.TabIndex = 0;
			this.m_cancel_but.Text = "Cancel";
			this.m_cancel_but.Click += new System.EventHandler(this.m_cancel_but_Click);
			// 
			// ChooseCellForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(6, 15);
			this.ClientSize = new System.Drawing.Size(350, 245);
			this.Controls.Add(this.bottomPanel);
			this.Controls.Add(this.m_cell_list);
			this.Name = "ChooseCellForm";
			this.Text = "Choose cell to expand";
			this.bottomPanel.ResumeLayout(false);
			this.ResumeLayout(false);

		}

		private void m_cell_list_SelectedIndexChanged(object sender, EventArgs e)
		{
			if( m_cell_list.SelectedItem != null )
			{
				// Lets the caller preview the highlighted cell before the choice is confirmed.
				m_preliminary_selected_cell( (mshtml.IHTMLElement)m_elem_table[m_cell_list.SelectedIndex] );
			}
		}
	}
}
