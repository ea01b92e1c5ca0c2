/*
 * Edits the percentage widths of the columns in an HTML column group through a data grid.
 * FillColsTable rebuilds the backing DataTable from the group's child col elements, styles the
 * grid and starts a one-shot timer. The user then edits the width texts, and ApplyChanges
 * validates them and publishes them as ApprovedWidths. The grid shows only the name and width
 * columns, while a hidden number column keeps each row's position; the add and delete handlers
 * work on the same table the grid is bound to.
 */
namespace Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace
{
	using System;
	using System.ComponentModel;
	using System.Data;
	using System.Drawing;
	using System.Windows.Forms;

	public class ColGroupControl : System.Windows.Forms.UserControl
	{
		/// <summary>
		/// The table is named after m_table_id_c so that the grid table style, whose MappingName is
		/// that constant, applies to it.
		/// </summary>
		private System.Data.DataTable	m_cols_table		= new DataTable( m_table_id_c );
		/// <summary>
		/// Row whose width cell the timer opens for editing; -1 means none.
		/// </summary>
		private int						m_insertion_point	= -1;

		private System.ComponentModel.IContainer components;
		private const string	m_num_col_header_c	= "number";
		private const string	m_table_id_c		= "m_cols_table";
		private const string	m_width_col_header_c = "Width, %";
		private const string	m_name_col_header_c = "Column";
		private Panel leftPanel;
		private Button deleteBut;
		private Button addBut;
		private ImageList imageList;
		private Panel panel1;
		private DataGrid m_columns_grid;
		private Timer displayTimer;

		/// <summary>
		/// Set only by a successful ApplyChanges, with one entry per row in table order.
		/// </summary>
		private int[]	m_approved_widths;

		public ColGroupControl()
		{
			InitializeComponent();
		}

		public int[] ApprovedWidths
		{
			get{ return m_approved_widths; }
		}

		/// <summary>
		/// Each width must parse as an integer from 1 to 100, and all widths must sum to exactly
		/// 100. The first failure shows a message and returns false, leaving ApprovedWidths
		/// unchanged. An overflowing number leaves width at -1 and so fails the range check. Widths
		/// 30, 30 and 40 pass and give {30, 30, 40}; widths 50 and 40 fail with the sum message.
		/// </summary>
		public bool ApplyChanges()
		{
			int total_col_width = 0;
			foreach( DataRow row in m_cols_table.Rows )
			{
				int width = -1;
				try
				{
					width = int.Parse( (string)row[m_width_col_header_c] );
				}
				catch( FormatException )
				{
					MessageBox.Show( LS.Lc( "Provided width for column " + row[m_name_col_header_c] + LS.Lc(" has invalid format")) );
					return false;
				}
				catch( OverflowException ){}
				if( width < 1 || width > 100 )
				{
					MessageBox.Show( LS.Lc( "Provided width for column " ) + row[m_name_col_header_c] + LS.Lc(" is out of bounds. It must lay in range 1 - 100 %.") );
					return false;
				}
				total_col_width += width;
			}
			if( total_col_width != 100 )
			{
				MessageBox.Show(
					LS.Lc("The column widths must add up to 100%. Please amend the column width settings.") );
				return false;
			}

			// Parsing again here cannot fail, because every row passed the checks above.
			m_approved_widths	= new int[m_cols_table.Rows.Count];
			for( int i = 0; i < m_cols_table.Rows.Count; i++ )
			{
				m_approved_widths[i] = int.Parse( (string)m_cols_table.Rows[i][m_width_col_header_c] );
			}
			return true;
		}

		public void FillColsTable( mshtml.IHTMLElement colGroup )
		{
			// Unbinds the grid and drops its styles first, because the table's columns are removed
			// and recreated below.
			m_columns_grid.DataSource		= null;
			m_columns_grid.TableStyles.Clear();
			m_cols_table.Clear();
			m_cols_table.Columns.Clear();

			DataColumn numColumn		= new DataColumn();
			numColumn.DataType			= typeof(int);
			numColumn.ColumnName		= m_num_col_header_c;
			numColumn.ReadOnly			= false;
			numColumn.Unique			= false;
			// Hidden from the grid; it stores the 1-based position of each col.
			numColumn.ColumnMapping		= MappingType.Hidden;
			numColumn.AllowDBNull		= true;
			m_cols_table.Columns.Add( numColumn );

			DataColumn nameColumn		= new DataColumn();
			nameColumn.DataType			= typeof(string);
			nameColumn.ColumnName		= m_name_col_header_c;
			nameColumn.ReadOnly			= false;
			nameColumn.Unique			= false;
			m_cols_table.Columns.Add( nameColumn );

			DataColumn widthColumn		= new DataColumn();
			// Width is stored as text, so whatever the user types is kept and is only checked in
			// ApplyChanges.
			widthColumn.DataType		= typeof(string);
			widthColumn.ColumnName		= m_width_col_header_c;
			widthColumn.ReadOnly		= false;
			widthColumn.Unique			= false;
			m_cols_table.Columns.Add( widthColumn );

			DataView view				= new DataView( m_cols_table );
			// Stops the grid from appending new rows.
			view.AllowNew				= false;

			int i = 1;
			// Each child of colGroup is read as a col. Rows are named by position, so the third
			// col becomes row "3", and its width is converted by TableStructure.WidthToInt and
			// stored as text.
			foreach( mshtml.IHTMLTableCol nextColInfo in
				(mshtml.IHTMLElementCollection)colGroup.children )
			{
				string nextWidth = (string)nextColInfo.width;
				AddRow( i, i.ToString(),
					TableStructure.WidthToInt(nextWidth).ToString() );
				i++;
			}

			DataGridTableStyle table_style	= new DataGridTableStyle();
			table_style.ColumnHeadersVisible= true;
			table_style.AllowSorting		= false;
			table_style.BackColor			= Color.White;
			table_style.HeaderForeColor		= SystemColors.ControlText;
			table_style.RowHeadersVisible	= false;
			table_style.MappingName			= m_table_id_c;

			DataGridTextBoxColumn nameStyle	= new DataGridTextBoxColumn();
			nameStyle.MappingName			= m_name_col_header_c;
			nameStyle.HeaderText			= m_name_col_header_c;
			// Names are fixed; only the width column can be edited.
			nameStyle.ReadOnly				= true;

			DataGridTextBoxColumn widthStyle	= new DataGridTextBoxColumn();
			widthStyle.MappingName			= m_width_col_header_c;
			widthStyle.HeaderText			= m_width_col_header_c;

			table_style.GridColumnStyles.Add( nameStyle );
			table_style.GridColumnStyles.Add( widthStyle );

			m_columns_grid.TableStyles.Add( table_style );
			// Called after the style is added, because SetColWidths looks the styles up by name.
			SetColWidths();

			m_columns_grid.DataSource		= view;
			// The 200 ms tick runs after this method has bound the grid.
			displayTimer.Start();
		}

		private void AddRow( int number, string name, string width)
		{
			DataRow newRow				= m_cols_table.NewRow();
			newRow[m_name_col_header_c]	= name;
			newRow[m_width_col_header_c]= width;
			newRow[m_num_col_header_c]	= number;
			m_cols_table.Rows.Add( newRow );
		}

		/// <summary>
		/// The name column gets 60 px and the width column gets the rest of the grid, less the
		/// scrollbar and 6 px. With a 168 px grid and a 17 px scrollbar, the width column is 168 -
		/// 17 - 6 - 60 = 85 px. Nothing is sized until FillColsTable has built the columns.
		/// </summary>
		private void SetColWidths()
		{
			if( m_cols_table.Columns.Count > 1 )
			{
				int fullWidth	= m_columns_grid.Width - SystemInformation.VerticalScrollBarWidth - 6;
				int nameWidth	= 60;
				m_columns_grid.TableStyles[m_table_id_c].GridColumnStyles[m_name_col_header_c].Width
					= nameWidth;
				m_columns_grid.TableStyles[m_table_id_c].GridColumnStyles[m_width_col_header_c].Width
					= fullWidth - nameWidth;
			}
		}

		protected override void Dispose( bool disposing )
		{
			if( disposing && ( components != null ) )
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		}

		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(ColGroupControl));
			this.leftPanel = new System.Windows.Forms.Panel();
			this.deleteBut = new System.Windows.Forms.Button();
			this.imageList = new System.Windows.Forms.ImageList(this.components);
			this.addBut = new System.Windows.Forms.Button();
			this.displayTimer = new System.Windows.Forms.Timer(this.components);
			this.panel1 = new System.Windows.Forms.Panel();
			this.m_columns_grid = new System.Windows.Forms.DataGrid();
			this.leftPanel.SuspendLayout();
			this.panel1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.m_columns_grid)).BeginInit();
			this.SuspendLayout();
			// 
			// leftPanel
			// 
			this.leftPanel.Controls.Add(this.deleteBut);
			this.leftPanel.Controls.Add(this.addBut);
			this.leftPanel.Dock = System.Windows.Forms.DockStyle.Top;
			this.leftPanel.Location = new System.Drawing.Point(0, 0);
			this.leftPanel.Name = "leftPanel";
			this.leftPanel.Size = new System.Drawing.Size(168, 24);
			this.leftPanel.TabIndex = 7;
			// 
			// deleteBut
			// 
			this.deleteBut.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.deleteBut.ImageAlign = System.Drawing.ContentAlignment.BottomRight;
			this.deleteBut.ImageIndex = 1;
			this.deleteBut.ImageList = this.imageList;
			this.deleteBut.Location = new System.Drawing.Point(128, 0);
			this.deleteBut.Name = "deleteBut";
			this.deleteBut.Size = new System.Drawing.Size(26, 26);
			this.deleteBut.TabIndex = 4;
			this.deleteBut.Visible = false;
			this.deleteBut.Click += new System.EventHandler(this.deleteBut_Click);
			// 
			// imageList
			// 
			this.imageList.ImageSize = new System.Drawing.Size(19, 19);
			this.imageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageList.ImageStream")));
			this.imageList.TransparentColor = System.Drawing.Color.Transparent;
			// 
			// addBut
			// 
			this.addBut.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.addBut.ImageAlign = System.Drawing.ContentAlignment.BottomRight;
			this.addBut.ImageIndex = 0;
			this.addBut.ImageList = this.imageList;
			this.addBut.Location = new System.Drawing.Point(88, 0);
			this.addBut.Name = "addBut";
			this.addBut.Size = new System.Drawing.Size(26, 26);
			this.addBut.TabIndex = 2;
			this.addBut.Visible = false;
			this.addBut.Click += new System.EventHandler(this.addBut_Click);
			// 
			// displayTimer
			// 
			this.displayTimer.Interval = 200;
			this.displayTimer.Tick += new System.EventHandler(this.displayTimer_Tick);
			// 
			// panel1
			// 
			this.panel1.AutoScroll = true;
			this.panel1.Controls.Add(this.m_columns_grid);
			this.panel1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.panel1.Location = new System.Drawing.Point(0, 24);
			this.panel1.Name = "panel1";
			this.panel1.Size = new System.Drawing.Size(168, 136);
			this.panel1.TabIndex = 8;
			// 
			// m_columns_grid
			// 
			this.m_columns_grid.AllowSorting = false;
			this.m_columns_grid.BackgroundColor = System.Drawing.Color.White;
			this.m_columns_grid.CaptionVisible = false;
			this.m_columns_grid.DataMember = "";
			this.m_columns_grid.Dock = System.Windows.Forms.DockStyle.Fill;
			this.m_columns_grid.HeaderForeColor = System.Drawing.SystemColors.ControlText;
			this.m_columns_grid.Location = new System.Drawing.Point(0, 0);
			this.m_columns_grid.Name = "m_columns_grid";
			this.m_columns_grid.ParentRowsVisible = false;
			this.m_columns_grid.PreferredColumnWidth = 153;
			this.m_columns_grid.RowHeadersVisible = false;
			this.m_columns_grid.Size = new System.Drawing.Size(168, 136);
			this.m_columns_grid.TabIndex = 9;
			// 
			// ColGroupControl
			// 
			this.Controls.Add(this.panel1);
			this.Controls.Add(this.leftPanel);
			this.Name = "ColGroupControl";
			this.Size = new System.Drawing.Size(168, 160);
			this.leftPanel.ResumeLayout(false);
			this.panel1.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.m_columns_grid)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// Runs once: it opens the width cell of m_insertion_point when one is set, then stops the
		/// timer.
		/// </summary>
		private void displayTimer_Tick(object sender, EventArgs e)
		{
			if( m_insertion_point != -1 )
			{
				m_columns_grid.BeginEdit(
					m_columns_grid.TableStyles[m_table_id_c].GridColumnStyles[m_width_col_header_c],
					m_insertion_point ); 
			}
			displayTimer.Stop();
		}

		/// <summary>
		/// Starts editing the name cell at index Rows.Count, one past the last row.
		/// </summary>
		private void addBut_Click(object sender, EventArgs e)
		{
			m_columns_grid.BeginEdit(
				m_columns_grid.TableStyles[m_table_id_c].GridColumnStyles[m_name_col_header_c],
				m_cols_table.Rows.Count ); 
		}

		private void deleteBut_Click(object sender, EventArgs e)
		{
			// Removes the current row only when the grid's current index points at an existing
			// table row.
			if( m_columns_grid.CurrentRowIndex != -1 && m_columns_grid.CurrentRowIndex < m_cols_table.Rows.Count )
			{
				m_cols_table.Rows.RemoveAt( m_columns_grid.CurrentRowIndex );
			}
		}
	}
}
