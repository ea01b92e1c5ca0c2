/*
 * Hosts an embedded report browser in editing mode so a user can change a report template's tables
 * in place. The user selects cell ranges with the mouse, edits rows, columns and merges from a
 * context menu, drags column borders to resize them, and changes fonts, borders, images, variables
 * and parameters through side panels. Mouse events set m_sel_start and m_sel_finish, which every
 * command, panel query and style change reads, and DisplaySelection redraws the selection overlay
 * after each change. InitializeAndGetTemplateManager must run before the report finishes loading,
 * because ReportCompleted builds the report object from the template manager. SetXmlSource or
 * LoadDefaultDocument then starts the timer that refreshes the report, and
 * SaveTemplateEditedInplace writes each area back.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using mshtml;
using MSXML2;

using AxReportBrowser;
using Veltelio.SylaDor.Products.TemplateEditor.TemplateFormatters;
using ReportBrowser;

namespace Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace
{
	/// <summary>
	/// The selection is a pair of DOM elements, not a rectangle. Most DOM work goes through
	/// ReportObject and TableStructure, while this control keeps the selection, the active area,
	/// the column drag state and the overlay drawing.
	/// </summary>
	public class ReportTemplateEditor : UserControl
	{
		public delegate void ActiveAreaChangedEvent(string activeAreaName);
		public delegate void InvalidTemplateEvent(string error);
		public delegate void SelectedCellTypeChangedEvent(CellContentType type);
		public delegate void StateChangedEvent();

		/// <summary>
		/// Raised by BeginSelection when a mouse press lands inside a report area, with that area's
		/// name, even if the area did not change.
		/// </summary>
		public event ActiveAreaChangedEvent ActiveAreaChanged = null;
		/// <summary>
		/// Raised from ReportCompleted with the error text of the first report area whose cell
		/// matrix could not be built.
		/// </summary>
		public event InvalidTemplateEvent InvalidTemplate = null;
		/// <summary>
		/// Raised by UpdateState before the side panels are refreshed, so listeners see the state
		/// after a mouse release, a column resize or a variable change.
		/// </summary>
		public event StateChangedEvent StateChanged = null;
		/// <summary>
		/// Raised by DisplayCellType with the content type of the editable element under the
		/// selection start, or None when there is none.
		/// </summary>
		public event SelectedCellTypeChangedEvent SelectedCellTypeChanged = null;

		private System.ComponentModel.IContainer components;
		private MenuItem m_del_row;
		private ContextMenu m_popup_menu;
		private MenuItem m_ins_row_above;
		private MenuItem m_ins_row_below;
		private MenuItem m_ins_col_left;
		private MenuItem m_ins_col_right;
		private MenuItem m_del_col;
		private MenuItem m_unite_cells;
		private MenuItem m_split_cell_vert;
		private MenuItem m_split_cell_horiz;
		private Timer m_startup_timer;
		private Timer m_html_timer;
		/// <summary>
		/// Name of the report area that selection, menu commands and style changes act on. It
		/// starts as "Header" and BeginSelection replaces it with the first area that contains a
		/// clicked element.
		/// </summary>
		private string m_active_area_name = "Header";
		private CssStyles m_styles;
		private IrbDHTMLBridge m_bridge;
		private System.Resources.ResourceManager m_rm;
		private CaptionEdit m_textBox;
		private Report m_report_formatter;
		/// <summary>
		/// Anchor of the selection, set on mouse press to the editable element found for the
		/// clicked node. It stays null until the first press inside an area, and the context menu
		/// disables every item while it is null.
		/// </summary>
		private IHTMLElement m_sel_start;
		/// <summary>
		/// Other end of the selection, set on mouse release inside the active area. When it equals
		/// m_sel_start a single element is selected, which merge, split, edit and variable
		/// highlighting check.
		/// </summary>
		private IHTMLElement m_sel_finish;
		/// <summary>
		/// Last non-empty selection bounds, in document coordinates. DrawRectOnBrowser subtracts
		/// the scroll offsets before drawing and draws nothing while this is still empty.
		/// </summary>
		private Rectangle m_selection = Rectangle.Empty;
		private ReportObject m_report_object;
		/// <summary>
		/// Bit masks for the button field of the browser's mouse event object: left is 1, right is
		/// 2 and middle is 4. For example, a value of 3 means left and right are both down.
		/// </summary>
		private const int m_right_but_pressed = 0x02;
		private const int m_left_but_pressed = 0x01;
		private const int m_middle_but_pressed = 0x04;
		/// <summary>
		/// Loops over Border.Btype start at Start and continue while the integer value is below
		/// this count, so the four sides must have consecutive values ending below it.
		/// </summary>
		private const int m_border_types_count = 4;
		/// <summary>
		/// Index of the column whose border is being dragged, or -1 when no drag is in progress. It
		/// is set on mouse press in a resize area, used by mouse move to resize live, and reset to
		/// -1 on mouse release.
		/// </summary>
		private int m_moved_column_idx = -1;
		/// <summary>
		/// Element under the last right click, or the result of a content type change. Split
		/// commands and CheckSplitEnabled use it instead of the selection, so splits act on the
		/// cell that was right-clicked.
		/// </summary>
		private IHTMLElement m_last_clicked_element;
        private TemplateManager m_template_manager = null;
        private EditorMain m_panel_holder;
        private AxWebScreen m_reporter;

        /// <summary>
        /// Pens are static, so every editor instance shares them; none of them are disposed here.
        /// </summary>
        private static Pen m_resize_column_pen = new Pen(Brushes.Green, 2.0F);

		/// <summary>
		/// Red one-pixel pen for the current selection, and a thick blue pen that OnVariableChanged
		/// uses to mark the chosen variable occurrence.
		/// </summary>
		private static Pen m_selection_pen = new Pen(Color.Red, 1.0F);
		private static Pen m_main_highlight_pen = new Pen(Color.Blue, 3.0F);

		/// <summary>
		/// Dashed green pen for secondary highlights: other occurrences of a variable, candidate
		/// cells while merging, and split previews.
		/// </summary>
		private static Pen m_highlight_pen = GetDashedHighlightPen();
        /// <summary>
        /// DashPattern lengths are multiples of the pen width. With width 2 and a pattern of {5,
        /// 5}, each dash and each gap is 10 pixels long.
        /// </summary>
        private static Pen GetDashedHighlightPen()
        {
            Pen res = new Pen(Color.Green, 2.0F);
            res.DashCap = System.Drawing.Drawing2D.DashCap.Flat;
            res.DashStyle = DashStyle.Dash;
            res.DashOffset = 30;
            float[] dashValues = { 5, 5 };
            res.DashPattern = dashValues;
            return res;
        }

		/// <summary>
		/// None is -1, so the explicit values run Img 0, Text 1, PiVarName 2, PiVarValue 3 and
		/// PiParam 4.
		/// </summary>
		public enum CellContentType { None=-1, Img, Text, PiVarName, PiVarValue, PiParam}

        /// <summary>
        /// Set by SetWindowClosed so that a startup timer tick that arrives late does not refresh a
        /// report whose window is gone.
        /// </summary>
        private bool m_editor_window_already_closed = false;

        /// <summary>
        /// Multicast callback that gets the border state of the selection. It stays null until
        /// ShowBordersPanel subscribes the borders panel, and UpdateReportEditor calls it only when
        /// it is set.
        /// </summary>
        private BordersControl.SelectionChanged m_notify_selected_borders_change = null;

        public ReportTemplateEditor()
        {
            InitializeComponent();
            // The template is assigned before the control is shown, so what it needs is made here, not on Load.
            ReportTemplateEditor_Load(this, EventArgs.Empty);
        }

        protected override void Dispose( bool disposing )
        {
            if( disposing && components != null )
                components.Dispose();
            base.Dispose( disposing );
        }

        #region Component Designer generated code

        /// <summary>
        /// Builds the nine-item context menu, indexed 0 to 8 in the order shown, and the docked
        /// browser control, and attaches every menu and browser handler. The browser's saved
        /// control state is read from the resources under "m_reporter.OcxState". m_startup_timer is
        /// not created here but in ReportTemplateEditor_Load.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(ReportTemplateEditor));
            this.m_popup_menu = new System.Windows.Forms.ContextMenu();
            this.m_ins_row_above = new System.Windows.Forms.MenuItem();
            this.m_ins_row_below = new System.Windows.Forms.MenuItem();
            this.m_del_row = new System.Windows.Forms.MenuItem();
            this.m_ins_col_left = new System.Windows.Forms.MenuItem();
            this.m_ins_col_right = new System.Windows.Forms.MenuItem();
            this.m_del_col = new System.Windows.Forms.MenuItem();
            this.m_unite_cells = new System.Windows.Forms.MenuItem();
            this.m_split_cell_vert = new System.Windows.Forms.MenuItem();
            this.m_split_cell_horiz = new System.Windows.Forms.MenuItem();
            this.m_html_timer = new System.Windows.Forms.Timer(this.components);
            this.m_reporter = new AxReportBrowser.AxWebScreen();
            ((System.ComponentModel.ISupportInitialize)(this.m_reporter)).BeginInit();
            this.SuspendLayout();
            // 
            // m_popup_menu
            // 
            this.m_popup_menu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
                this.m_ins_row_above,
                this.m_ins_row_below,
                this.m_del_row,
                this.m_ins_col_left,
                this.m_ins_col_right,
                this.m_del_col,
                this.m_unite_cells,
                this.m_split_cell_vert,
                this.m_split_cell_horiz});
            this.m_popup_menu.Popup += new System.EventHandler(this.m_popup_menu_Popup);
            // 
            // m_ins_row_above
            // 
            this.m_ins_row_above.Index = 0;
            this.m_ins_row_above.Text = "Insert row above";
            this.m_ins_row_above.Click += new System.EventHandler(this.m_ins_row_above_Click);
            // 
            // m_ins_row_below
            // 
            this.m_ins_row_below.Index = 1;
            this.m_ins_row_below.Text = "Insert row below";
            this.m_ins_row_below.Click += new System.EventHandler(this.m_ins_row_below_Click);
            // 
            // m_del_row
            // 
            this.m_del_row.Index = 2;
            this.m_del_row.Text = "Delete rows";
            this.m_del_row.Click += new System.EventHandler(this.m_del_row_Click);
            // 
            // m_ins_col_left
            // 
            this.m_ins_col_left.Index = 3;
            this.m_ins_col_left.Text = "Insert column to the left";
            this.m_ins_col_left.Click += new System.EventHandler(this.m_ins_col_left_Click);
            // 
            // m_ins_col_right
            // 
            this.m_ins_col_right.Index = 4;
            this.m_ins_col_right.Text = "Insert column to the right";
            this.m_ins_col_right.Click += new System.EventHandler(this.m_ins_col_right_Click);
            // 
            // m_del_col
            // 
            this.m_del_col.Index = 5;
            this.m_del_col.Text = "Delete columns";
            this.m_del_col.Click += new System.EventHandler(this.m_del_col_Click);
            // 
            // m_unite_cells
            // 
            this.m_unite_cells.Index = 6;
            this.m_unite_cells.Text = "Merge cells";
            this.m_unite_cells.Click += new System.EventHandler(this.m_unite_cells_Click);
            // 
            // m_split_cell_vert
            // 
            this.m_split_cell_vert.Index = 7;
            this.m_split_cell_vert.Text = "Split cell vertically";
            this.m_split_cell_vert.Click += new System.EventHandler(this.m_split_cell_vert_Click);
            // 
            // m_split_cell_horiz
            // 
            this.m_split_cell_horiz.Index = 8;
            this.m_split_cell_horiz.Text = "Split cell horizontally";
            this.m_split_cell_horiz.Click += new System.EventHandler(this.m_split_cell_horiz_Click);
            // 
            // m_html_timer
            // 
            this.m_html_timer.Tick += new System.EventHandler(this.m_html_timer_Tick);
            // 
            // m_reporter
            // 
            this.m_reporter.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_reporter.Enabled = true;
            this.m_reporter.Location = new System.Drawing.Point(0, 0);
            this.m_reporter.Name = "m_reporter";
            this.m_reporter.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("m_reporter.OcxState")));
            this.m_reporter.Size = new System.Drawing.Size(336, 224);
            this.m_reporter.TabIndex = 0;
            this.m_reporter.OnMouseDown += new AxReportBrowser._IWebScreenEvents_OnMouseDownEventHandler(this.m_reporter_OnMouseDown);
            this.m_reporter.OnScroll += new AxReportBrowser._IWebScreenEvents_OnScrollEventHandler(this.m_reporter_OnScroll);
            this.m_reporter.ReportCompleted += new System.EventHandler(this.m_reporter_ReportCompleted);
            this.m_reporter.OnMouseMove += new AxReportBrowser._IWebScreenEvents_OnMouseMoveEventHandler(this.m_reporter_OnMouseMove);
            this.m_reporter.OnResize += new AxReportBrowser._IWebScreenEvents_OnResizeEventHandler(this.m_reporter_OnResize);
            this.m_reporter.Validated += new System.EventHandler(this.m_reporter_Validated);
            this.m_reporter.OnMouseOver += new AxReportBrowser._IWebScreenEvents_OnMouseOverEventHandler(this.m_reporter_OnMouseOver);
            this.m_reporter.OnDoubleClick += new AxReportBrowser._IWebScreenEvents_OnDoubleClickEventHandler(this.m_reporter_OnDoubleClick);
            this.m_reporter.OnMouseLClick += new AxReportBrowser._IWebScreenEvents_OnMouseLClickEventHandler(this.m_reporter_OnMouseLClick);
            this.m_reporter.OnMouseRClick += new AxReportBrowser._IWebScreenEvents_OnMouseRClickEventHandler(this.m_reporter_OnMouseRClick);
            this.m_reporter.OnMouseUp += new AxReportBrowser._IWebScreenEvents_OnMouseUpEventHandler(this.m_reporter_OnMouseUp);
            // 
            // ReportTemplateEditor
            // 
            this.Controls.Add(this.m_reporter);
            this.Name = "ReportTemplateEditor";
            this.Size = new System.Drawing.Size(336, 224);
            ((System.ComponentModel.ISupportInitialize)(this.m_reporter)).EndInit();
            this.ResumeLayout(false);
        }

        #endregion

        /// <summary>
        /// Write-only. Panel methods dereference the holder without checking for null, so it must
        /// be assigned before any selection or panel call.
        /// </summary>
        public EditorMain PanelHolder
        {
            set { m_panel_holder = value; }
        }

		/// <summary>
		/// Returns false until the first ReportCompleted has created the report object, and false
		/// again after a successful save or a fresh load.
		/// </summary>
		public bool TemplateIsModified()
		{
			return ( m_report_object != null && m_report_object.TemplateIsModified );
        }

        /// <summary>
        /// One-shot redraw of the selection, started by OnResize. It stops itself after the first
        /// tick, which comes after the default timer interval, by which point the browser has
        /// usually finished repainting.
        /// </summary>
        private void m_html_timer_Tick(object sender, EventArgs e)
        {
            DrawRectOnBrowser( m_selection_pen, m_selection );
            m_html_timer.Stop();
        }

		/// <summary>
		/// Runs from the constructor rather than on Load. It creates the COM templates manager and
		/// switches the browser into editing mode. It also watches the browser's child controls so
		/// it can tell when a caption editor ends, and keeps the DHTML bridge that
		/// InitializeAndGetTemplateManager passes on.
		/// </summary>
		private void ReportTemplateEditor_Load(object sender, EventArgs e)
		{
			rbTemplatesManager templatesManager = new rbTemplatesManagerClass(); 
			m_reporter.templatesManager = templatesManager; 
			m_reporter.Editing = true;

			m_reporter.ControlRemoved += new ControlEventHandler(CaptionEditorRemoved);
			m_bridge = m_reporter.DHTMLBridge;

			m_report_formatter = new Report();
            //grab the resource manager(pass in our containing assembly and namespace)
            System.Reflection.Assembly ass = System.Reflection.Assembly.GetAssembly( this.GetType() );
			// Resource set that LoadDefaultDocument reads the sample XML output from.
			m_rm = new System.Resources.ResourceManager("Veltelio.SylaDor.Products.TemplateEditor.source.XMLResources", ass);

			// A 100 ms one-shot timer. It is only started by SetXmlSource, so the report refresh
			// waits until after the new XML source is set.
			m_startup_timer = new Timer();
			m_startup_timer.Interval = 100;
			m_startup_timer.Tick += new System.EventHandler(this.OnStartupTimer);
		}

		#region Working with selection in table

		/// <summary>
		/// Every item is disabled when there is no selection. Otherwise merge is enabled only for a
		/// range, where start and finish differ, and the split items stay enabled because their
		/// click handlers check the spans themselves.
		/// </summary>
		private void m_popup_menu_Popup(object sender, EventArgs e)
		{
			foreach(MenuItem item in m_popup_menu.MenuItems) 
				item.Enabled = ( m_sel_start != null );

			if( m_sel_start == null )
				return;

			bool v_enabled, h_enabled;
			CheckSplitEnabled( out v_enabled, out h_enabled );

			m_unite_cells.Enabled = ( m_sel_start != m_sel_finish );
		}


        /// <summary>
        /// Both outputs are false unless a single element is selected and the last right-clicked
        /// element has a table-cell parent. In that case a horizontal split needs rowSpan greater
        /// than 1 and a vertical split needs colSpan greater than 1. For example, a cell with
        /// colSpan 3 and rowSpan 1 gives vertical true and horizontal false.
        /// </summary>
        private void CheckSplitEnabled( out bool a_vert_split_enabled, out bool a_horiz_split_enabled )
        {
            IHTMLTableCell cell = ReportObject.GetTableParent( m_last_clicked_element ) as IHTMLTableCell;

            a_vert_split_enabled = ( m_sel_finish == m_sel_start && cell != null );
            a_horiz_split_enabled = a_vert_split_enabled;
            
            // The rowSpan and colSpan checks run only in this branch, where cell is known to be
            // non-null; otherwise both outputs keep the false value just assigned.
            if( a_vert_split_enabled ) 
            {
                a_horiz_split_enabled = ( cell.rowSpan > 1 );
                a_vert_split_enabled = ( cell.colSpan > 1 );
            }
        }

        /// <summary>
        /// The selection ends are passed by reference so that UniteCells can replace them with the
        /// merged cell. HighlightCell lets the cell chooser preview each candidate on the browser.
        /// </summary>
        private void m_unite_cells_Click(object sender, EventArgs e)
        {
            TableStructure.UniteCells( ref m_sel_start, ref m_sel_finish, m_report_object, 
                                       m_active_area_name,
                                       new ChooseCellForm.PreliminarySelectedCell( HighlightCell ) );
            DisplaySelection( true );
        }

		/// <summary>
		/// A horizontal split divides a cell's row span. A cell with rowSpan 1 shows an error and
		/// is left unchanged; otherwise SplitCell runs with false as its first argument and
		/// previews the widths through OnWidthChanged.
		/// </summary>
		private void m_split_cell_horiz_Click(object sender, EventArgs e) 
		{ 
            bool v_enabled, h_enabled;
            CheckSplitEnabled( out v_enabled, out h_enabled );

            if( !h_enabled )
            {
			    System.Windows.Forms.MessageBox.Show(LS.Lc("This cell contains only one row and cannot be split horizontally..\n") + 
                                                     LS.Lc("To create a new cell beneath this cell, insert a new row, ") + 
                                                     LS.Lc("beneath it and then merge the required cells."), 
                                                     LS.error_c, 
                                                     MessageBoxButtons.OK, 
                                                     MessageBoxIcon.Error);
                return;
            }
            else
                TableStructure.SplitCell( false, m_last_clicked_element, m_report_object, m_active_area_name, 
                                          m_styles,
                                          new CellWidthForm.WidthChanged( OnWidthChanged ) );
            DisplaySelection( true );
		}

        /// <summary>
        /// Preview callback for the split width dialog. It refreshes the browser to erase older
        /// overlays, redraws the selection and then draws the dashed outline of the part that would
        /// be separated. Drawing before the refresh would be painted over.
        /// </summary>
        void OnWidthChanged( int a_width, bool a_vertical )
        {
            Rectangle area = TableStructure.GetSeparatedCellBorders( m_last_clicked_element, a_width, a_vertical,
                                                                     m_report_object, m_active_area_name );
            m_reporter.Refresh();
            DisplaySelection( true );
            DrawRectOnBrowser( m_highlight_pen, area );
        }

		/// <summary>
		/// A vertical split divides a cell's column span, so a cell with colSpan 1 is refused with
		/// an error message.
		/// </summary>
		private void m_split_cell_vert_Click(object sender, EventArgs e) 
		{ 
			bool v_enabled, h_enabled;
			CheckSplitEnabled( out v_enabled, out h_enabled );
			
			if( !v_enabled )
			{
				System.Windows.Forms.MessageBox.Show(LS.Lc("This cell contains only one column and cannot be split vertically. .\n") + 
                                                     LS.Lc("To create a new cell to the right of this column, insert a new ")+
                                                     LS.Lc("column to the right of it and then merge the required cells."),
                                                     LS.error_c,
                                                     MessageBoxButtons.OK,
                                                     MessageBoxIcon.Error);
				return;
			}
            else
                TableStructure.SplitCell( true, m_last_clicked_element, m_report_object, m_active_area_name, 
                                            m_styles, new CellWidthForm.WidthChanged( OnWidthChanged ) );
			DisplaySelection( true );
		}

		/// <summary>
		/// A column inserted to the left is placed next to the selection start, and one inserted to
		/// the right next to the selection finish. Row insertion below follows the same rule, so
		/// new lines land outside the selected range.
		/// </summary>
		private void m_ins_col_left_Click(object sender, EventArgs e)
		{
            TableStructure.AddCol( true, m_sel_start, m_report_object, m_active_area_name );
			DisplaySelection( true );
		}

		private void m_ins_col_right_Click(object sender, EventArgs e)
		{
            TableStructure.AddCol( false, m_sel_finish, m_report_object, m_active_area_name );
			DisplaySelection( true );
        }

		private void m_ins_row_above_Click(object sender, EventArgs e)
		{
            TableStructure.AddRow( true, m_sel_start );
			DisplaySelection( true );
		}

		private void m_ins_row_below_Click(object sender, EventArgs e)
		{
            TableStructure.AddRow( false, m_sel_finish );
			DisplaySelection( true );
		}

		/// <summary>
		/// Deletion covers every row or column between the two selection ends.
		/// DisplaySelection(true) then refreshes the browser and recomputes the overlay from the
		/// same element references.
		/// </summary>
		private void m_del_row_Click(object sender, EventArgs e)
		{
            TableStructure.RemoveRows( m_sel_start, m_sel_finish, m_report_object, m_active_area_name );
			DisplaySelection( true );
		}

		private void m_del_col_Click(object sender, EventArgs e)
		{
            TableStructure.RemoveCols( m_sel_start, m_sel_finish, m_report_object, m_active_area_name );
			DisplaySelection( true );
        }

        /// <summary>
        /// Does nothing when the active area has no colgroup element. A null ApprovedWidths after
        /// the dialog closes leaves the colgroup unchanged; otherwise its columns are replaced with
        /// the approved widths.
        /// </summary>
        public void DisplayColGroupDialog()
        {
            ColGroupForm form = new ColGroupForm();
            form.SetHeader( m_active_area_name );
            IHTMLElement colgroup_elem =  m_report_object.ColGroup( m_active_area_name );
            if (colgroup_elem != null)
            {
                form.ColGroup.FillColsTable( colgroup_elem );
                form.ShowDialog();
                int[] widths = form.ColGroup.ApprovedWidths;
                if (widths != null)
                    m_report_object.ReplaceColCroup(colgroup_elem, widths);
            }
        }

		/// <summary>
		/// Bounding box of two elements in document coordinates, or Rectangle.Empty if either
		/// element has no borders. For example, (10,10,50,20) and (60,30,40,20) give left 10, top
		/// 10, right 100 and bottom 50, which is the rectangle (10,10,90,40).
		/// </summary>
		Rectangle GetCellsRect(IHTMLElement a_cell_start, IHTMLElement a_cell_finish)
		{
			Rectangle r2 = ReportObject.GetBorders(a_cell_finish);
			Rectangle r1 = ReportObject.GetBorders(a_cell_start);
			
			if( Rectangle.Empty != r1 && Rectangle.Empty != r2 )
			{
				int min_left = Math.Min( r2.Left, r1.Left);
				int min_top = Math.Min( r2.Top, r1.Top);
				return new Rectangle( min_left, min_top, 
									  Math.Max( r2.Right, r1.Right ) - min_left, 
									  Math.Max( r2.Bottom, r1.Bottom ) - min_top );
			}
			else
				return Rectangle.Empty;
		}

		/// <summary>
		/// Recomputes the selection bounds, refreshes the browser when asked or when the bounds
		/// moved, and then draws the overlay. When the new bounds are empty the previous
		/// m_selection is kept and nothing is drawn.
		/// </summary>
		void DisplaySelection( bool a_refresh )
		{
			Rectangle prev_selection = m_selection;
			Rectangle new_selection = GetCellsRect( m_sel_start, m_sel_finish );

			if( new_selection != Rectangle.Empty )
            {
                m_selection = new_selection;
                if (a_refresh || Rectangle.Empty != prev_selection && prev_selection != m_selection)
                {
                    // The browser's own text selection is cleared before the refresh so that only
                    // the drawn overlay shows which cells are selected.
                    if( null != m_report_object.Document.selection )
                        m_report_object.Document.selection.empty();
                    m_reporter.Refresh();
                }

                // Lets the browser finish repainting after the refresh; the overlay drawn next
                // would otherwise be painted over.
                Application.DoEvents();

				DrawRectOnBrowser( m_selection_pen, m_selection );
                // For a single selected variable name or value, every other element bound to the
                // same variable also gets the dashed outline, so all occurrences can be seen
                // together.
                if (m_sel_start == m_sel_finish)
                {
                    CellContentType type = CellType(m_sel_start);
                    if (type == CellContentType.PiVarName || type == CellContentType.PiVarValue)
                    {
                        ArrayList variable_placeholders = m_report_object.ReportVariables.ReportVariableByElement(m_sel_start);
                        if (variable_placeholders != null)
                            foreach (IHTMLElement ie in variable_placeholders)
                            {
                                if (ie != m_sel_start)
                                    DrawRectOnBrowser(m_highlight_pen, GetCellsRect(ie, ie));
                            }
                    }
                }
            }
		}


        /// <summary>
        /// The area name is the first entry of ReportObject.ReportItemNames whose item contains the
        /// element, or "" when none does. The editable element is resolved either way.
        /// </summary>
        private void GetSelectedAreaAndElement( IHTMLElement a_element, out string a_area_name, out IHTMLElement a_selected_element )
        {
            a_area_name = "";
            foreach( string ar_name in ReportObject.ReportItemNames )
            {
                if (ReportObject.IsNodeInArea( a_element, m_report_object.ReportItem(ar_name) ))
                {
                    a_area_name = ar_name;
                    break;
                }
            }

            a_selected_element = ReportObject.FindEditableElement(a_element);
        }


        /// <summary>
        /// Ignored until the report has loaded. A press outside every area leaves the current
        /// selection as it was; a press inside one collapses the selection onto the clicked element
        /// and makes that area active.
        /// </summary>
        private void BeginSelection(IHTMLElement a_clicked_element)
		{
			if( m_report_object == null )
				return;

            string area_name;
            IHTMLElement sel_element;
            GetSelectedAreaAndElement( a_clicked_element, out area_name, out sel_element );
            if( area_name != "" )
            {
                m_active_area_name = area_name;
                if (ActiveAreaChanged != null)
                    ActiveAreaChanged( m_active_area_name );
                
                m_sel_finish = m_sel_start = sel_element;
                // Passing false avoids a browser refresh unless the bounds differ from the
                // previous selection.
                DisplaySelection( false );
			}
		}
		#endregion

        #region Report browser events

		/// <summary>
		/// Converts the browser's mouse event into a WinForms MouseEventArgs. The click count is
		/// always 1, and the wheel delta is 0 when the event object does not expose IHTMLEventObj4.
		/// For example, a button value of 5 maps to Left plus Middle.
		/// </summary>
		private MouseEventArgs MouseEventMshtmlToDotNet(_IWebScreenEvents_OnMouseDownEvent e)
		{
			IHTMLEventObj2 eventObj = e.a_event as IHTMLEventObj2;
			IHTMLEventObj4 wheelEvent = e.a_event as IHTMLEventObj4;
			MouseButtons buttons = MouseButtons.None;

			//Mouse buttons combination
			if((eventObj.button & m_right_but_pressed) != 0)    
				buttons |= MouseButtons.Right;
			if((eventObj.button & m_left_but_pressed ) != 0)    
				buttons |= MouseButtons.Left;
			if((eventObj.button & m_middle_but_pressed) != 0)    
				buttons |= MouseButtons.Middle;

			MouseEventArgs retVal = new MouseEventArgs(buttons, 1,
				eventObj.clientX, eventObj.clientY,
				wheelEvent == null ? 0 : wheelEvent.wheelDelta);

			return retVal;
		}

        /// <summary>
        /// Returns false for elements in another area. Otherwise it climbs to the element's table
        /// parent and looks for it among the cells that ReportObject lists for the current
        /// selection range.
        /// </summary>
        private bool SelectionIncludesCell(IHTMLElement a_cell)
        {
            string area_name;
            IHTMLElement sel_element;
            GetSelectedAreaAndElement( a_cell, out area_name, out sel_element );
            if( area_name == m_active_area_name )
            {
                sel_element = ReportObject.GetTableParent( sel_element );
                return m_report_object.SelectedCellsCollection( m_sel_start, m_sel_finish,
                                                                m_active_area_name ).IndexOf( sel_element ) != -1;
            }
            else
                return false;
        }

        /// <summary>
        /// Mouse presses are first forwarded to this control's own MouseDown listeners. A press
        /// without the left button on an already selected cell returns early, so a right click
        /// keeps the range that the context menu will act on.
        /// </summary>
        private void m_reporter_OnMouseDown(object sender, _IWebScreenEvents_OnMouseDownEvent e)
        {
            this.OnMouseDown( MouseEventMshtmlToDotNet( e ) );

            if( (((IHTMLEventObj2)e.a_event).button & m_left_but_pressed) == 0 &&  // Not left
                SelectionIncludesCell( ((IHTMLEventObj2)e.a_event).srcElement ) ) // and Cell is selected
                return;

            // A press on a column border starts a drag and clears the browser's text selection;
            // any other press starts a new selection.
            m_moved_column_idx = TableStructure.ClickInColumnResizeArea( ( IHTMLEventObj2 )e.a_event, 
                                                                          m_active_area_name, m_report_object );
            if( -1 != m_moved_column_idx )
                m_report_object.Document.selection.empty();
            else 
                BeginSelection( ((IHTMLEventObj2)e.a_event).srcElement ); // Begin select new cell or cell area
        }

        /// <summary>
        /// Records the clicked element for the split commands. The menu opens only when that
        /// element's bounds overlap the selection bounds, so right clicks elsewhere show nothing.
        /// </summary>
        private void m_reporter_OnMouseRClick(object sender, _IWebScreenEvents_OnMouseRClickEvent e) // popup menu
        {
            IHTMLEventObj2 evt = (IHTMLEventObj2)e.a_event;
            IHTMLElement src_elem = evt.srcElement;
            m_last_clicked_element = src_elem;
            if (m_sel_start != null && m_last_clicked_element != null)
            {
                Rectangle rc = ReportObject.GetBorders(src_elem);
                Rectangle sel_rc = GetCellsRect(m_sel_start, m_sel_finish);
                if (sel_rc.IntersectsWith(rc))
                    m_popup_menu.Show(this, new Point(evt.clientX - 0, evt.clientY - 0));
            }
        }

        /// <summary>
        /// The event gives client coordinates, while element bounds are in document coordinates, so
        /// the scroll offsets are added before testing. Editing starts only when the double click
        /// lands inside the selection finish.
        /// </summary>
        private void m_reporter_OnDoubleClick(object sender, _IWebScreenEvents_OnDoubleClickEvent e)
        {
            Point p = new Point(((IHTMLEventObj2)e.a_event).clientX + m_report_object.scroll_left,
                                ((IHTMLEventObj2)e.a_event).clientY + m_report_object.scroll_top);
            if (ReportObject.GetBorders(m_sel_finish).Contains(p))
                EditElement();
        }


        /// <summary>
        /// Redraws at once and again on the next m_html_timer tick, because layout after a resize
        /// can repaint over the first overlay.
        /// </summary>
        private void m_reporter_OnResize(object sender, _IWebScreenEvents_OnResizeEvent e)
        {
            DisplaySelection(false);
            m_html_timer.Start();
        }

        /// <summary>
        /// There are three cases. Ending a column drag applies the final width and clears the drag
        /// index. A release without the right button inside the active area extends the selection
        /// to the element under the pointer. A right-button release only refreshes state.
        /// </summary>
        private void m_reporter_OnMouseUp(object sender, _IWebScreenEvents_OnMouseUpEvent e)
        {
            IHTMLEventObj2 evt = (IHTMLEventObj2)e.a_event;

            if (m_report_object == null)
                return;

            if (-1 != m_moved_column_idx) // column border is being moved
            {
                TableStructure.ApplyColumnResize( m_moved_column_idx, evt, m_active_area_name, m_report_object );
                m_moved_column_idx = -1;
                UpdateState();
            }
            else if ( ( evt.button & m_right_but_pressed ) == 0 )
            {
                IHTMLElement src_elem = evt.srcElement;
                if ( ReportObject.IsNodeInArea(src_elem, m_report_object.ReportItem(m_active_area_name)) )
                {
                    m_sel_finish = ReportObject.FindEditableElement(src_elem);
                    UpdateState();
                    DisplaySelection(false);
                }
            }
            else
                UpdateState();
        }

        /// <summary>
        /// Notifies listeners first, then resyncs the font, border and image panels and the
        /// reported cell type with the current selection.
        /// </summary>
        public void UpdateState()
        {
            if (StateChanged != null)
                StateChanged();

            UpdateReportEditor();
        }

        /// <summary>
        /// During a column drag a click can leave a text selection in the browser, and this clears
        /// it.
        /// </summary>
        private void m_reporter_OnMouseLClick(object sender, _IWebScreenEvents_OnMouseLClickEvent e)
        {
            IHTMLEventObj2 evt = (IHTMLEventObj2)e.a_event;
            IHTMLElement src_elem = evt.srcElement;
            if(-1 != m_moved_column_idx)
                m_report_object.Document.selection.empty();
        }

        private void m_reporter_OnScroll(object sender, _IWebScreenEvents_OnScrollEvent e)
        {
            DisplaySelection(false);
        }

        /// <summary>
        /// When no drag is active, it only switches the cursor over column borders. During a drag
        /// each move is validated: an invalid width shows the No cursor, and a valid one is applied
        /// immediately so the column follows the mouse.
        /// </summary>
        private void m_reporter_OnMouseMove(object sender, _IWebScreenEvents_OnMouseMoveEvent e)
        {
            if (m_report_object != null)
            {
                IHTMLEventObj2 evt = (IHTMLEventObj2)e.a_event;
                if( -1 == m_moved_column_idx )
                {
                    // The modified flag is saved and restored around the resize-area test, so that
                    // hovering never changes whether the template counts as modified.
                    bool tmp = m_report_object.TemplateIsModified;
                    if ( -1 != TableStructure.ClickInColumnResizeArea( evt, m_active_area_name, m_report_object ) )
                        this.Cursor = Cursors.SizeWE;
                    else if (this.Cursor != Cursors.Default)
                        this.Cursor = Cursors.Default;
                    m_report_object.TemplateIsModified = tmp;
                }
                else
                {
                    int new_value;
                    if (!TableStructure.ValidateColumnResize( m_moved_column_idx, evt, out new_value, m_active_area_name, m_report_object ))
                        this.Cursor = Cursors.No;
                    else
                    {
                        TableStructure.ApplyColumnResize( m_moved_column_idx, evt, m_active_area_name, m_report_object );
                        this.Cursor = Cursors.SizeWE;
                    }
                }
            }
        }

        private void m_reporter_OnMouseOver(object sender, _IWebScreenEvents_OnMouseOverEvent e)
        {
        }

        private void m_reporter_Validated(object sender, EventArgs e)
        {
            DisplaySelection(false);
        }

        #endregion


        /// <summary>
        /// Starts a caption editor only if none is editing this element already. The gray "[type
        /// your text here]" placeholder markup is removed first, and any other open editor is ended
        /// with false.
        /// </summary>
        private void EditText(IHTMLElement a_src_element)
        {
            if (m_textBox == null || !m_textBox.caption_is_edited(a_src_element) )
            {
                if( a_src_element.innerHTML == "<FONT color=gray>[type your text here]</FONT>" )
                    a_src_element.innerHTML = "";
                if(null != m_textBox)
                    m_textBox.end_editing( false );
                FontControl fp = GetFontPanel( true );
                // The editor is given the browser's child control collection. CaptionEditorRemoved
                // later clears m_textBox and removes the font panel once the editor is no longer
                // in that collection.
                m_textBox = new CaptionEdit(m_reporter.Controls, m_styles,
                                            a_src_element, m_report_object, fp);
                m_textBox.Focus();
            }
        }


        /// <summary>
        /// callback handler for the Control.ControlRemoved event
        /// satisfies the signature of the ControlEventHandler, and checks to see if 
        /// the control being removed was a caption edit instance, if it was we know 
        /// that the editing session ended, so we clear our reference to the instance
        /// </summary>
        private void CaptionEditorRemoved(object sender, ControlEventArgs e)
        {
            // ControlRemoved fires for any child control, so the reference is cleared only after
            // checking that the editor itself is gone.
            if (!m_reporter.Controls.Contains(m_textBox))
            {
                m_textBox = null;
                m_panel_holder.RemovePanel( "Font" );
            }
        }

        #region Common

        /// <summary>
        /// Walks the offsetParent chain from the element and returns the first table cell, or null
        /// when the chain ends without one.
        /// </summary>
        private IHTMLTableCell FindSelectedCell(IHTMLElement a_element)
        {
            IHTMLElement par = a_element;
            while( par != null && !(par is IHTMLTableCell) )
                par = par.offsetParent;
            return par as IHTMLTableCell;
        }

        /// <summary>
        /// Applies the font panel's values to every selected cell. rows[i] holds the first and last
        /// column of row i, and the matrix column is j minus that first column; for example, a row
        /// with X=2 and Y=4 uses matrix columns 0 to 2. The style goes to the editable element and
        /// the cell, and cells without an editable element are skipped.
        /// </summary>
        private void OnFontChanged(System.Drawing.Font newFont, Color newForecolor, Color newBackcolor, AlignmentControl.AlignmentType alignment, 
                                   AlignmentControl.ValignType valign, FontControl.FontPart definedParts)
        {
            Point[] rows;
            int start_row_in_table;
            IHTMLTableCell[,] tables_cells = m_report_object.GetSelectedTableCells( m_sel_start, m_sel_finish, out rows, out start_row_in_table, m_active_area_name );

            if (null != rows)
            {
                for( int i = 0; i <= tables_cells.GetUpperBound( 0 ); ++i)
                {
                    if( i < rows.Length )
                    {
                        for( int j = rows[ i ].X; j <= rows[ i ].Y; ++j )
                        {
                            IHTMLElement cell = (IHTMLElement)tables_cells[i, j - rows[ i ].X];
                            IHTMLElement ed_el = ReportObject.FindEditableElement( cell );
                            if( null != ed_el )
                                FontControl.FontToStyle( newFont, newForecolor, newBackcolor, alignment, valign, 
                                                         definedParts, ed_el.style, cell.style );
                        }
                    }
                }
            }

            DisplaySelection( false );
        }

        /// <summary>
        /// Builds the font panel state for the selection. Every part starts as defined, and a part
        /// is cleared when any cell lacks it or disagrees with the first cell that had it. For
        /// example, cells colored red and blue clear ForeColor while forecolor stays red. When a
        /// selection start exists but no cell is found, the result is FontPart.None.
        /// </summary>
        private void GetSelectionFontInfo( out System.Drawing.Font common_font, 
                                           out System.Drawing.Color forecolor, out System.Drawing.Color backcolor,
                                           out AlignmentControl.AlignmentType alignment, out AlignmentControl.ValignType valign,
                                           out FontControl.FontPart defined_parts )
        {
            defined_parts = FontControl.FontPart.All;

            common_font = null;

            forecolor = Color.Empty;
            bool forecolor_enabled = false;

            backcolor = Color.Empty;
            bool backcolor_enabled = false;

            alignment = AlignmentControl.AlignmentType.Left;
            bool alignment_enabled = false;

            valign = AlignmentControl.ValignType.Middle;
            bool valign_enabled = false;

            bool empty = true;
            if( m_sel_start != null )
            {
                Point[] rows;
                int start_row_in_table; 
                IHTMLTableCell[,] tables_cells = m_report_object.GetSelectedTableCells( m_sel_start, m_sel_finish, 
                                                                                        out rows, out start_row_in_table, 
                                                                                        m_active_area_name );

                if( null != tables_cells )
                {
                    for( int i = 0; i <= tables_cells.GetUpperBound( 0 ); ++i)
                    {
                        if( i < rows.Length )
                        {
                            for( int j = rows[ i ].X; j <= rows[ i ].Y; ++j )
                            {
                                IHTMLElement cell = (IHTMLElement)tables_cells[i, j - rows[ i ].X];
                                if (cell != null)
                                {
                                    empty = false;
                                    cell = ReportObject.FindEditableElement(cell);
                                    if (cell == null)
                                        continue;

                                    CssStyle f;
                                    Font font = FontControl.FontOfHtmlElement( m_styles, cell, out f);
                                    // A cell without an inline style counts as black text, and an
                                    // unreadable background color string falls back to white.
                                    Color color = ( null == cell.style ) ? Color.Black : CssColorEditor.StringToColor((string) cell.style.color, Color.Black );

                                    if(null == cell.style || cell.style.color == null )
                                        defined_parts &= ~FontControl.FontPart.ForeColor;
                                    else
                                    {
                                        if(! forecolor_enabled)
                                        {
                                            forecolor = color;
                                            forecolor_enabled = true;
                                        }
                                        else if( forecolor != color)
                                            defined_parts &= ~FontControl.FontPart.ForeColor;
                                    }

                                    if(null == cell.style || cell.style.backgroundColor == null )
                                        defined_parts &= ~FontControl.FontPart.BackColor;
                                    else
                                    {
                                        color = CssColorEditor.StringToColor((string) cell.style.backgroundColor, Color.White );

                                        if(!backcolor_enabled)
                                        {
                                            backcolor = color;
                                            backcolor_enabled = true;
                                        }
                                        else if( backcolor != color )
                                            defined_parts &= ~FontControl.FontPart.BackColor;
                                    }

                                    // Alignment is read through the style sheet classes as well as
                                    // the inline style, but a cell whose inline style object is
                                    // null still counts as having no alignment.
                                    if(null == cell.style || 
                                        CssMshtml.GetStyleAttr( cell, CssStatement.AttrPair.Align, m_styles ) == null )
                                        defined_parts &= ~FontControl.FontPart.Alignment;
                                    else
                                    {
                                        AlignmentControl.AlignmentType alig = AlignmentControl.GetAlignmentType( cell, m_styles );
                                        if(! alignment_enabled)
                                        {
                                            alignment = alig;
                                            alignment_enabled = true;
                                        }
                                        else if( alignment != alig)
                                            defined_parts &= ~FontControl.FontPart.Alignment;
                                    }
                                
                                    if(null == cell.style || 
                                        CssMshtml.GetStyleAttr( cell, CssStatement.AttrPair.Valign, m_styles ) == null )
                                        defined_parts &= ~FontControl.FontPart.Valign;
                                    else
                                    {
                                        AlignmentControl.ValignType valig = AlignmentControl.GetValignType( cell, m_styles );
                                        if(! valign_enabled)
                                        {
                                            valign = valig;
                                            valign_enabled = true;
                                        }
                                        else if( valign != valig)
                                            defined_parts &= ~FontControl.FontPart.Valign;
                                    }

                                    if( common_font == null )
                                        common_font = font;

                                    // The first cell compares its font with itself, and later
                                    // cells clear whichever font parts differ from the first font.
                                    defined_parts &= FontControl.CompareFonts(font, common_font);
                                }
                            }
                        }
                    }
                }
                if (empty)
                    defined_parts = FontControl.FontPart.None;
            }
        }

        /// <summary>
        /// Returns null when no cells are selected. A side stays on only if every selected cell has
        /// a border there, or one of its neighbours across that side has the opposite border. The
        /// style becomes the first non-empty cssText found, or "undefined_style" once two cells
        /// differ.
        /// </summary>
        private Borders GetSelectionBordersInfo()
        {
            Borders res = null;

            Point[] rows;
            int start_row_in_table; 
            IHTMLTableCell[,] borders_cells = m_report_object.GetSelectedTableCells( m_sel_start, m_sel_finish, 
                                                                                     out rows, out start_row_in_table, 
                                                                                     m_active_area_name );

            if( null != borders_cells )
            {
                res = new Borders();
                for( Border.Btype type = Border.Btype.Start; (int)type < m_border_types_count; type++ )
                    res.GetBorder(type).On = true;

                for( int i = 0; i < borders_cells.Length; ++i )
                {
                    if( i < rows.Length )
                    {
                        for( int j = rows[ i ].X; j <= rows[ i ].Y ; ++j )
                        {
                            IHTMLElement cell = (IHTMLElement)borders_cells[i, j - rows[ i ].X];

                            if( cell != null )
                                for( Border.Btype type = Border.Btype.Start; (int)type < m_border_types_count; type++ )
                                {
                                    bool show_border = ElementHasBorder( cell, type );

                                    ArrayList neigbours = m_report_object.ElementNeigbours( j, i + start_row_in_table, type,
                                                                                            m_active_area_name );
                                    bool show_neigb_border = false;
                                    // The scan stops at the first neighbour with a matching
                                    // border, because one is enough to show the shared edge.
                                    for( int k = 0; k < neigbours.Count && !show_neigb_border; ++k )
                                        if( neigbours[k] != null )
                                            show_neigb_border = ElementHasBorder((IHTMLElement)neigbours[k], 
                                                                                    Border.OppositeSide( type ) );
                                    res.GetBorder(type).On = res.GetBorder(type).On && (show_border || show_neigb_border);

                                    if( null != cell.style && null != cell.style.cssText && "" != cell.style.cssText )
                                    {
                                        if( "" == res.GetBorder( type ).Style )
                                            res.GetBorder(type).Style = cell.style.cssText;
                                        else if( cell.style.cssText != res.GetBorder( type ).Style )
                                            res.GetBorder(type).Style = "undefined_style";
                                    }
                                }
                        }
                    }
                }
            }
            return res;
        }

        /// <summary>
        /// Resolves the element's full style, including classes from m_styles. A "border" shorthand
        /// other than "none" counts for every side; otherwise the side's own attribute must exist
        /// and not contain "none". For example, "1px solid black" is a border and "none" is not.
        /// </summary>
        private bool ElementHasBorder(IHTMLElement a_element, Border.Btype a_border_type)
        {
            if( a_element == null )
                return false;

            CssStyle style = CssMshtml.get_full_style( a_element, m_styles );

            string all_borders = style[ CssStatement.BorderAttrName( CssStatement.BorderAttr.Border ) ];
            bool has_all_borders_style = all_borders != null && all_borders != "none";

            string border_sub_attr = style[ CssStatement.BorderAttrName( CssStatement.CssBindingToBorderType( a_border_type ) ) ];

            return has_all_borders_style || ( border_sub_attr != null && border_sub_attr.IndexOf( "none" ) == -1 );
        }

        /// <summary>
        /// The panel is created only when the selection has a common font; without one, any
        /// existing panel is removed. GetFontPanel calls RemoveHandler on the panel before
        /// OnFontChanged is subscribed again on each update.
        /// </summary>
        private void UpdateFontPanelState()
        {
            FontControl.FontPart def_parts;
            Font current_font = null;
            Color color, backcolor;
            AlignmentControl.AlignmentType align;
            AlignmentControl.ValignType valign;
            GetSelectionFontInfo( out current_font, out color, out backcolor, out align, out valign, out def_parts );
            FontControl fp = GetFontPanel(current_font != null);
            if (fp != null)
            {
                if (current_font != null)
                {
                    fp.set_font(current_font, color, backcolor, align, valign, def_parts);
                    fp.OnFontDisplayed += new FontControl.FontDisplayed(OnFontChanged);
                    m_panel_holder.ShowPanel( fp );
                }
                else if (fp != null)
                    m_panel_holder.RemovePanel( fp.PanelName );
            }
        }

		/// <summary>
		/// Checks run in a fixed order: image element, known parameter id, then the
		/// "idReportVariable" id. A variable element that var_is_value does not confirm as a
		/// variable, and anything else, counts as Text.
		/// </summary>
		CellContentType CellType(IHTMLElement editable_element)
		{
		    if (editable_element == null)
		        return CellContentType.None;
		    else if (editable_element is IHTMLImgElement)
		        return CellContentType.Img;
		    else if (ParamType.param_by_id(editable_element.id) != null)
		        return CellContentType.PiParam;
		    else if (editable_element.id == "idReportVariable")
		    {
		        bool is_variable;
		        bool is_value = ReportVariables.var_is_value(editable_element, out is_variable);
		        if (!is_variable)
		            return CellContentType.Text;
		        return is_value ? CellContentType.PiVarValue : CellContentType.PiVarName;
		    }
		    return CellContentType.Text;
        }

		/// <summary>
		/// The border callback runs only after ShowBordersPanel has subscribed a panel. The cell
		/// type comes from the selection start, not the finish.
		/// </summary>
		private void UpdateReportEditor()
		{
			UpdateFontPanelState();
			if( m_notify_selected_borders_change != null )
				 m_notify_selected_borders_change( GetSelectionBordersInfo() );
			IHTMLElement editable_element = ReportObject.FindEditableElement(m_sel_start);
			DisplayCellType(editable_element);
        }

        #endregion

        public bool SelectedSingleElement()
        {
            return m_sel_start == m_sel_finish;
        }

        /// <summary>
        /// Editing needs a single selected element that resolves to an editable element.
        /// </summary>
        public bool AllowEditCurrentCell()
        {
            IHTMLElement editable_element = ReportObject.FindEditableElement(m_sel_start);
            return SelectedSingleElement() && editable_element != null;
        }

        /// <summary>
        /// The image panel is shown and re-initialised for images and removed for every other type,
        /// then listeners get the type.
        /// </summary>
        private void DisplayCellType(IHTMLElement a_editable_element)
		{
            CellContentType cur_cell_content_type = CellType( a_editable_element );
            if( cur_cell_content_type == CellContentType.Img )
                ShowImagePanel( (IHTMLImgElement)a_editable_element );
            else
                m_panel_holder.RemovePanel( "Image options" );

            if( SelectedCellTypeChanged != null )
                SelectedCellTypeChanged( cur_cell_content_type );
		}

        #region Incapsualted panels operations

        /// <summary>
        /// Returns null when no font panel exists and a_create is false; a new panel is added to
        /// the holder before RemoveHandler is called on it.
        /// </summary>
        private FontControl GetFontPanel( bool a_create )
        {
            FontControl res = (FontControl)m_panel_holder.GetPanel("Font");
            if(a_create && res == null)
            {
                res = new FontControl();
                m_panel_holder.ShowPanel( res );
            }
            if(res != null)
                res.RemoveHandler();
            return res;
        }

        /// <summary>
        /// Creates the borders panel only once. On creation it subscribes the panel to selection
        /// changes and sends it the current selection's borders at once.
        /// </summary>
        public void ShowBordersPanel()
        {
            BordersControl bp = (BordersControl)m_panel_holder.GetPanel("Borders");
			if( bp == null )
			{
				bp = new BordersControl();
				m_panel_holder.ShowPanel( bp );
				bp.initialize( new BordersControl.BorderChanged( OnBorderChanged ), m_panel_holder );
				m_notify_selected_borders_change += new BordersControl.SelectionChanged( bp.OnSelectionChanged );
				m_notify_selected_borders_change( GetSelectionBordersInfo() );
			}
		}

        /// <summary>
        /// An existing image options panel is reused, but it is always re-initialised with the
        /// given element and template manager.
        /// </summary>
        private void ShowImagePanel(IHTMLImgElement a_element)
        {
            ImageControl ip = (ImageControl)m_panel_holder.GetPanel( "Image options" );
            if( ip == null )
            {
                ip = new ImageControl();
                m_panel_holder.ShowPanel( ip );
            }
            ip.Initialize( a_element, m_report_object, m_template_manager );
        }

		/// <summary>
		/// Works only on a single selection whose element lies in the active area. It dispatches on
		/// the content type, and afterwards selects the element that was returned, because variable
		/// and parameter insertion can replace it.
		/// </summary>
		public void EditElement()
		{
			if (m_sel_start != m_sel_finish) 
				return;
			IHTMLElement l_element = m_sel_finish;
			if ( l_element != null && !ReportObject.IsNodeInArea(l_element, m_report_object.ReportItem(m_active_area_name)) )
				return;
            l_element = ReportObject.FindEditableElement(l_element);
            CellContentType cell_type = CellType( l_element );
            switch( cell_type )
			{
				// After the image is edited, an open image panel is re-initialised so that it
				// shows the new image.
				case CellContentType.Img: 
                    ImageControl.edit_image((IHTMLImgElement)l_element, m_template_manager);
                    ImageControl ip = (ImageControl)m_panel_holder.GetPanel("Image options");
                    if (ip != null)
                        ip.Initialize( (IHTMLImgElement)l_element, m_report_object, m_template_manager );
				    break;
				case CellContentType.PiVarName:
				case CellContentType.PiVarValue: 
					InsertVariable(ref l_element, PIVariable.VariableCaptionType.Undefinite, true);
					DisplayCellType(l_element);
					break;
				case CellContentType.PiParam: 
					InsertParameter(ref l_element, l_element.id);
					break;
				case CellContentType.Text:
					EditText(l_element);
					break;
			}
			// Both ends point at the element that may have been replaced, and the refresh redraws
			// around its new bounds.
			m_sel_start = m_sel_finish = l_element;
			DisplaySelection( true );
		}
		#endregion

		/// <summary>
		/// Callback for the merge cell chooser. It redraws the selection with a refresh and then
		/// outlines the candidate cell with the dashed pen.
		/// </summary>
		private void HighlightCell( IHTMLElement cell )
		{
			DisplaySelection( true ); 
			DrawRectOnBrowser( m_highlight_pen, GetCellsRect( cell, cell ) );
		}

		/// <summary>
		/// Draws straight onto the browser window, converting document coordinates to client ones
		/// by subtracting the scroll offsets. The browser's child controls, such as an open caption
		/// editor, are then refreshed so they stay above the drawing; the cast requires each of
		/// them to implement IRefreshable.
		/// </summary>
		private void DrawRectOnBrowser( Pen pen, Rectangle rect )
		{
            Application.DoEvents();
			Graphics l_grap = m_reporter.CreateGraphics();
			if( Rectangle.Empty != m_selection )
				l_grap.DrawRectangle( pen, rect.Left - m_report_object.scroll_left,
									  rect.Top - m_report_object.scroll_top, rect.Width, rect.Height );

			if( m_reporter.Controls.Count > 0 )
			{
				for( int i = 0; i < m_reporter.Controls.Count; ++i )
					( (IRefreshable)m_reporter.Controls[i] ).Refresh();
			}
		}

		/// <summary>
		/// Each completed load replaces the report object with a fresh one from the template
		/// manager. Every area's cell matrix is then built, and the first failure raises
		/// InvalidTemplate and stops the checks. Loading must not count as a change, so the
		/// modified flag is cleared at the end.
		/// </summary>
		private void m_reporter_ReportCompleted(object sender, EventArgs e)
		{
			m_report_object = m_template_manager.CreateReportObject();

            IHTMLTableCell[,] cell_matrix;
            string error_text;
            foreach ( string item in ReportObject.ReportItemNames  )
                if( !m_report_object.GetCellsMatrix( out cell_matrix, item, out error_text ) )
                {
                    if (InvalidTemplate != null) 
                        InvalidTemplate( error_text );
                    break;
                }

			m_report_object.TemplateIsModified = false;
		}

        /// <summary>
        /// Needs a table cell around the selection finish and shows an error otherwise. Image and
        /// Text write new markup into the cell, but Text rewrites only when the cell holds another
        /// type, then opens the text editor. Variables and parameters go through dialogs that may
        /// replace m_sel_finish.
        /// </summary>
        public void ChangeCellContentType( CellContentType new_type )
        {
            IHTMLElement cell = ReportObject.GetTableParent( m_sel_finish );
            bool single_selection = ( m_sel_start == m_sel_finish );
            CellContentType cur_type = CellType( m_sel_finish );
            if( cell == null )
            {
                System.Windows.Forms.MessageBox.Show( LS.Lc( "Can't change content type" ),
                                                      LS.error_c,
                                                      MessageBoxButtons.OK,
                                                      MessageBoxIcon.Error );
                return;
            }

            switch( new_type )
            {
                case CellContentType.Img:
                    string image_path;
                    if( ImagePathUtil.get_path( out image_path ) )
                    {
                        cell.innerHTML = "<img src=\"" + image_path + "\" >";
                        m_sel_finish = ReportObject.FindEditableElement( cell );
                    }
                    break;
                case CellContentType.Text:
                    if( cur_type != CellContentType.Text )
                    {
                        cell.innerHTML = "<div id=\"idText\"></div>";
                        m_sel_finish = ReportObject.FindEditableElement( cell );
                    }
                    EditElement();
                    break;
                case CellContentType.PiVarName:
                    InsertVariable( ref m_sel_finish, PIVariable.VariableCaptionType.Title, false );
                    break;
                case CellContentType.PiVarValue:
                    InsertVariable( ref m_sel_finish, PIVariable.VariableCaptionType.Value, false );
                    break;
                case CellContentType.PiParam:
                    InsertParameter( ref m_sel_finish, m_sel_finish.id );
                    break;
            }

            // For a single selection the start and the last clicked element follow the possibly
            // replaced finish; for a range they are left as they were.
            if( single_selection )
                m_last_clicked_element = m_sel_start = m_sel_finish;
            DisplayCellType( m_last_clicked_element );
            DisplaySelection( true );
            Application.DoEvents();
        }

		/// <summary>
		/// Applies one border side to the selected cells, choosing cells by whether that side lies
		/// on the outer edge of the selection. Each changed cell's neighbours across the side get
		/// the opposite side set to the same style, but only neighbours with a colSpan no wider
		/// than the cell's.
		/// </summary>
		private void OnBorderChanged( Border a_border, Border.Btype a_type, bool a_external, bool a_internal )
		{
			Point[] rows;
			int start_row_in_table; 
			IHTMLTableCell[,] border_cells = m_report_object.GetSelectedTableCells( m_sel_start, m_sel_finish, out rows, 
			                                                                        out start_row_in_table, m_active_area_name );

			if( rows != null )
			{
				for( int i = 0; i <= border_cells.GetUpperBound( 0 ); ++i)
				{
					if( i < rows.Length )
					{
						for( int j = rows[ i ].X; j <= rows[ i ].Y; ++j )
						{
						    IHTMLTableCell the_cell = border_cells[i, j - rows[ i ].X];
							if (the_cell != null)
							{
							    // A side is external at the first column for Left, the last column
							    // for Start, the first matrix row for Upper, or where the row span
							    // reaches the last matrix row for Lower. For example, with rows 0
							    // to 2, a cell in row 1 with rowSpan 2 gives 1+2-1=2, so its Lower
							    // side is external.
							    bool is_ext = ( j == rows[i].X )  && a_type == Border.Btype.Left;
								is_ext |= ( j == rows[i].Y && a_type == Border.Btype.Start );
								is_ext |= ( i == 0 && a_type == Border.Btype.Upper );
								is_ext |= ( ( i + the_cell.rowSpan - 1 ) == border_cells.GetUpperBound(0) ) && a_type == Border.Btype.Lower;

								if( ( a_internal && !is_ext ) || ( a_external && is_ext ) ) 
								{
									// A border that is switched off is written as "none", so it
									// overrides any border inherited from a class.
									string new_style = a_border.On ? a_border.Style : "none";
									if( null != the_cell )
										SetBorderAttrVal( a_type, ((IHTMLElement)the_cell).style, new_style );
									ArrayList neigbours = m_report_object.ElementNeigbours( j, i + start_row_in_table, a_type,
                                                                                            m_active_area_name );
									if( null != neigbours )
									{
										for( int k = 0; k < neigbours.Count; ++k )
											if( neigbours[k] != null && 
												( (IHTMLTableCell)neigbours[k] ).colSpan <= the_cell.colSpan )
												SetBorderAttrVal( Border.OppositeSide( a_type ), 
																  ( (IHTMLElement)neigbours[k] ).style, new_style );
									}
								}
							}
						}
					}
				}
			}
			DisplaySelection( false );
		}

		/// <summary>
		/// Maps each side to its CSS property, where Start means the right border. An exception
		/// from the style object is shown in a message box rather than passed on.
		/// </summary>
		private void SetBorderAttrVal( Border.Btype a_border_type, IHTMLStyle a_style, string a_border_attr_val )
		{
			if( a_style != null )
			{
				try
				{
					switch( a_border_type )
					{
						case Border.Btype.Left: a_style.borderLeft = a_border_attr_val; break;
						case Border.Btype.Lower: a_style.borderBottom = a_border_attr_val; break;
						case Border.Btype.Upper: a_style.borderTop = a_border_attr_val; break;
						case Border.Btype.Start: a_style.borderRight = a_border_attr_val; break;
					}
				}
				catch( Exception e ) { System.Windows.Forms.MessageBox.Show( LS.Lc( "Can't set border style. " ) + e.Message ); }
			}
		}

		public void SetWindowActiveAndFocused()
		{
			if( !m_reporter.Focused )
				m_reporter.Focus();
		}

		public void SetWindowClosed()
		{
			m_editor_window_already_closed = true;
		}

		/// <summary>
		/// Image paths are rewritten before saving and restored afterwards, on both the failure and
		/// the success path. Saving stops at the first area that fails, and the areas already saved
		/// stay saved.
		/// </summary>
		public bool SaveTemplateEditedInplace()
		{
			m_report_object.ProcessImgPathsBeforeSave( m_template_manager.Info );

			string error;
			foreach( string item in ReportObject.ReportItemNames )
			{
				bool saved = m_template_manager.SaveTemplate( item, m_report_object.ReportItem(item).outerHTML, out error );
				if( !saved )
				{
					System.Windows.Forms.MessageBox.Show( this, error );
					m_report_object.ProcessImgPathsAfterSave( m_template_manager );
					return false;
				}
			}
			// The flag is cleared only once every area has been saved.
			m_report_object.TemplateIsModified = false;
			m_report_object.ProcessImgPathsAfterSave( m_template_manager );
			return true;
		}

		/// <summary>
		/// The timer is stopped first, so each SetXmlSource gives exactly one refresh. An error
		/// during the refresh is shown in a message box and not rethrown.
		/// </summary>
		void OnStartupTimer( Object myObject, EventArgs myEventArgs )
		{
			m_startup_timer.Stop();
			try
			{
				if( !m_editor_window_already_closed )
					m_reporter.RefreshReport();
			}
			catch( Exception e )
			{
				MessageBox.Show( this, "An error occurred when refreshing the report\n" + e.Message );
			}
		}

		/// <summary>
		/// The refresh is deferred to the startup timer, which is why it happens about 100 ms after
		/// the XML node is assigned.
		/// </summary>
		public void SetXmlSource(IXMLDOMNode node)
		{
			m_reporter.PIXmlDocument = node;
			m_startup_timer.Start();
		}

        /// <summary>
        /// Writes the current formatter settings to the config file named by the template info.
        /// </summary>
        internal void SaveTemplateConfig(TemplateInfo templateInfo)
		{
			m_report_formatter.save(templateInfo.config_file);
		}

        /// <summary>
        /// Order matters: the template manager must exist before the style classes are parsed from
        /// it, and the browser is pointed at the config file that the formatter loads.
        /// </summary>
        internal TemplateManager InitializeAndGetTemplateManager(TemplateInfo templateInfo)
        {
            m_template_manager = new TemplateManager(m_bridge, templateInfo);
            m_reporter.ReportConfigName = templateInfo.config_file;
            m_report_formatter.load(templateInfo.config_file);
            m_styles = new CssStyles();
            CssMshtml.parse_classes(m_template_manager, m_styles);
            return m_template_manager;
        }

        /// <summary>
        /// The variables dialog reports each change through OnVariableChanged, and the overlay is
        /// redrawn without a refresh once it returns.
        /// </summary>
        public void EditReportVariables()
        {
            PIVarForm vf = new PIVarForm();
            vf.VariableChanged += new PIVarForm.VariableChangedHandler(OnVariableChanged);
            vf.EditVariables(m_report_object.ReportVariables, m_template_manager.Info.base_path);

            DisplaySelection(false);
        }

        /// <summary>
        /// The occurrences for the variable's id are looked up before anything changes. The
        /// selection then moves to currentElement. In select mode the variable is recorded into
        /// that element, and the selection becomes the element returned.
        /// </summary>
        private void OnVariableChanged(PIVariable a_variable, bool a_change_cell, bool a_select_mode, IHTMLElement currentElement)
        {
            ArrayList vars_cells = m_report_object.ReportVariables.ReportVariableByName(a_variable.Uid);
            if (a_change_cell)
                m_reporter.Refresh();

            m_sel_finish = m_sel_start = currentElement;
            if (a_select_mode)
            {
                PIVariable v = new PIVariable(a_variable.Uid, a_variable.Name, a_variable.DefaultValue,
                                              CellType(m_sel_start) == CellContentType.PiVarValue
                                                  ? PIVariable.VariableCaptionType.Value
                                                  : PIVariable.VariableCaptionType.Title);

                m_sel_finish = m_sel_start = m_report_object.ReportVariables.RecordVariable(m_sel_start, a_variable);
            }


            // Other occurrences are rewritten only when their caption kind, name or value, matches
            // the changed variable's type. The list is copied to an array before RecordVariable
            // runs on its elements.
            if (vars_cells != null)
            {
                IHTMLElement[] elems = new IHTMLElement[vars_cells.Count];
                vars_cells.CopyTo(elems);
                foreach (IHTMLElement e in elems)
                {
                    if (!a_select_mode || m_sel_start != e)
                    {
                        PIVariable v = new PIVariable(a_variable.Uid, a_variable.Name, a_variable.DefaultValue,
                                                      CellType(e) == CellContentType.PiVarValue
                                                          ? PIVariable.VariableCaptionType.Value
                                                          : PIVariable.VariableCaptionType.Title);
                        if (v.Type == a_variable.Type)
                            m_report_object.ReportVariables.RecordVariable(e, a_variable);
                    }
                }
            }

            // Every occurrence gets a dashed outline. In select mode the chosen element is drawn
            // in thick blue; otherwise the ordinary selection overlay is redrawn.
            if (vars_cells != null)
            {
                foreach (IHTMLElement e in vars_cells)
                    DrawRectOnBrowser(m_highlight_pen, GetCellsRect(e, e));

                if (a_select_mode)
                    DrawRectOnBrowser(m_main_highlight_pen, GetCellsRect(m_sel_start, m_sel_start));
                else
                    DisplaySelection(false);
            }
            UpdateState();
        }


        /// <summary>
        /// A null result from the parameter dialog leaves the element unchanged. Otherwise the
        /// cell's content becomes a div whose id is the parameter id, which CellType later
        /// recognises through param_by_id.
        /// </summary>
        private void InsertParameter( ref IHTMLElement a_element, string a_id )
        {
            PIParameterForm pf = new PIParameterForm();
            ParamType pt = pf.GetParameter(a_id);
            if (pt != null)
            {
                IHTMLElement tbl = ReportObject.GetTableParent(a_element);
                tbl.innerHTML = "<div id=\"" + pt.id + "\">" + pt.name + "</div>";
                a_element = ReportObject.FindEditableElement(tbl);
            }
        }

        /// <summary>
        /// The element is passed by reference so the dialog can replace it, and an error is shown
        /// when the dialog reports that nothing was inserted.
        /// </summary>
        private void InsertVariable(ref IHTMLElement a_element, PIVariable.VariableCaptionType a_goal, bool retrieveType)
        {
            PIVarForm vf = new PIVarForm();

            vf.VariableChanged += new PIVarForm.VariableChangedHandler(OnVariableChanged);
            bool var_was_modified = vf.InsertVariable(m_report_object.ReportVariables, m_template_manager.Info.base_path,
                                                      a_goal, ref a_element, retrieveType);
            if (!var_was_modified)
                System.Windows.Forms.MessageBox.Show(LS.Lc("Incorrect variable occurrence"),
                                                     LS.error_c,
                                                     MessageBoxButtons.OK,
                                                     MessageBoxIcon.Error);
        }

        /// <summary>
        /// Loads the sample XML output embedded in the assembly resources and feeds its root node
        /// to SetXmlSource.
        /// </summary>
        public void LoadDefaultDocument()
        {
            string text = m_rm.GetString( "XMLOutputSample" );

            DOMDocument doc = new DOMDocument();
            doc.loadXML( text );
            this.SetXmlSource( doc.documentElement );
        }

        /// <summary>
        /// Setting async to false makes load finish before documentElement is read.
        /// </summary>
        private void LoadXmlFile()
        {
            OpenFileDialog op_dlg = new OpenFileDialog();
            op_dlg.Filter = "XML Output result (*.xml)|*.xml";
            op_dlg.RestoreDirectory = true;
            op_dlg.CheckFileExists = true;
            op_dlg.Title = "Select an XML file that contains XMLOutput from the inspection session";

            if( DialogResult.OK == op_dlg.ShowDialog() )
            {
                DOMDocument res = new DOMDocument();
                res.async = false;
                res.load( op_dlg.FileName );

                this.SetXmlSource(res.documentElement);
            }
        }

        private void SaveXmlOutput()
        {
        }
        /// <summary>
        /// Does nothing when no panel holder has been assigned.
        /// </summary>
        public void HidePanels()
        {
            if( m_panel_holder != null )
                m_panel_holder.HidePanels();
        }
    }
}
