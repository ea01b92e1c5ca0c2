/*
 * A WinForms user control that shows report variables in a DataGrid with Name and Default value
 * columns, in one of two modes. LoadVariables binds a view of the shared ReportVariables table and
 * picks the mode: select mode recolours the grid, blocks changes and shows only the edit button,
 * while edit mode allows typing and shows add and delete. As the user moves between cells or
 * types, the control checks names and raises VariableChanged with a PIVariable built from the
 * current row, with a guard against re-entry. DisplayCell queues the opening of a given uid's cell
 * on a timer. Double-clicking a cell raises CellChoosed, and the edit button runs a nested editor
 * through EditVariables.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;
using Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace;

namespace Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace
{
    /// <summary>
    /// Grid column numbers are offset from table column numbers by m_number_of_hidden_columns,
    /// since the table style maps only Name and Default value and the table's leading uid column is
    /// not shown.
    /// </summary>
    public class PIVarDefinitionControl : UserControl
    {
        /// <summary>
        /// changeCell is true when raised because the current cell moved, and false when raised for
        /// text typed into a cell; selectMode passes the control's mode along.
        /// </summary>
        public delegate void VariableChangedHandler(PIVariable variable, bool changeCell, bool selectMode);
        public delegate void CellChoosedEvent();
        /// <summary>
        /// editBut_Click passes the control's VariableChanged subscribers as the argument.
        /// </summary>
        public delegate void EditVariablesEvent(VariableChangedHandler handler);
        public EditVariablesEvent EditVariables;

        /// <summary>
        /// Defers DisplayCell's work to a later tick; its 200 ms interval is set in
        /// InitializeComponent.
        /// </summary>
        private System.Windows.Forms.Timer displayTimer;
        private System.Windows.Forms.ImageList imageList;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Button editBut;
        private System.Windows.Forms.Button addBut;
        private System.Windows.Forms.Button deleteBut;
        private System.Windows.Forms.DataGrid variablesGrid;
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// Set by LoadVariables; its VarTable is the grid's data, and every row lookup here indexes
        /// it directly.
        /// </summary>
        ReportVariables m_report_variables;
        string m_path;
        /// <summary>
        /// Target column and row uid queued by DisplayCell for the next timer tick; m_uid is
        /// cleared once handled.
        /// </summary>
        PIVariable.VariableCaptionType m_goal_to_edit;
        string m_uid;
        /// <summary>
        /// True means choosing without changes, false means editing; LoadVariables sets it.
        /// </summary>
        bool m_select_mode = true;

        /// <summary>
        /// Set while VariableChanged runs, so a handler that moves the current cell does not raise
        /// it again.
        /// </summary>
        bool m_event_is_processed;

        /// <summary>
        /// Number of leading table columns the grid does not show, so the grid's column 0 is table
        /// column 1.
        /// </summary>
        int m_number_of_hidden_columns = 1;

        public PIVarDefinitionControl()
        {
            InitializeComponent();
        }
        /// <summary>
        /// Builds a new PIVariable from the grid's current row, tagged with varType. Returns null
        /// for Undefinite, or when the current row index is at or past the row count, for example 3
        /// in a 3-row table.
        /// </summary>
        public PIVariable CurrentVariable(PIVariable.VariableCaptionType varType)
        {
            if (varType == PIVariable.VariableCaptionType.Undefinite ||
                variablesGrid.CurrentRowIndex >= m_report_variables.VarTable.Rows.Count)
            {
                return null;
            }

            DataRow rw = m_report_variables.VarTable.Rows[variablesGrid.CurrentRowIndex];
            PIVariable variable = new PIVariable
                                    (
                                        rw["uid"].ToString(),
                                        rw["Name"].ToString(),
                                        rw["Default value"].ToString(),
                                        varType
                                    );
            return variable;
        }

        /// <summary>
        /// The current row as a PIVariable whose type follows the current column: Name gives Title,
        /// Default value gives Value, and no mapped column gives null.
        /// </summary>
        public PIVariable SelectedVariable
        {
            get
            {
                PIVariable.VariableCaptionType varType = this.TypeOfEditedCell();
                return CurrentVariable(varType);
            }
        }

        /// <summary>
        /// Splits the width left after the scroll bar and a 6-pixel trim evenly over the shown
        /// columns. With a 320-pixel grid, a 17-pixel scroll bar and 3 table columns less 1 hidden:
        /// (320 - 17 - 6) / 2 = 148 pixels each. Does nothing before LoadVariables, and needs the
        /// VariablesTable style to exist.
        /// </summary>
        void SetColWidths()
        {
            if (m_report_variables == null) { return; }
            if (m_report_variables.VarTable.Columns.Count > 1)
            {
                int trim_width = 6;
                int col_width = (variablesGrid.Width - SystemInformation.VerticalScrollBarWidth - trim_width) / (m_report_variables.VarTable.Columns.Count - m_number_of_hidden_columns);
                variablesGrid.TableStyles["VariablesTable"].GridColumnStyles["Name"].Width = col_width;
                variablesGrid.TableStyles["VariablesTable"].GridColumnStyles["Default value"].Width = col_width;
            }


        }

        /// <summary>
        /// Keeps the column widths matched to the control's width.
        /// </summary>
        private void PIVarDefinitionControl_Resize(object sender, EventArgs e)
        {
            SetColWidths();
        }

        /// <summary>
        /// lastIdx is read before Add, so it is the new row's index. The empty Name fails
        /// ValidateControl until the user types one. The row is added with the grid unbound:
        /// Mono's grid, bound, breaks for good on the first row of an empty table. Unbinding drops
        /// an edit still open, so the text typed so far is committed first.
        /// </summary>
        private void addBut_Click(object sender, EventArgs e)
        {
            // The uid column gets a fresh id; Name and Default value start empty.
            object[] row = { getNewID(), "", "" };
            int lastIdx = m_report_variables.VarTable.Rows.Count;
            variablesGrid.EndEdit(CurrentCol(), variablesGrid.CurrentRowIndex, false);
            object source = variablesGrid.DataSource;
            variablesGrid.DataSource = null;
            m_report_variables.VarTable.Rows.Add(row);
            variablesGrid.DataSource = source;
            DataGridColumnStyle col_style = variablesGrid.TableStyles["VariablesTable"].GridColumnStyles["Name"];
            BeginEdit(col_style, lastIdx);
        }

        /// <summary>
        /// CurrentRowIndex is -1 with no current row, and the bound check keeps RemoveAt inside the
        /// table. The row is removed with the grid unbound, as in addBut_Click: Mono's grid, bound,
        /// keeps a removed last row as its current row.
        /// </summary>
        private void deleteBut_Click(object sender, EventArgs e)
        {
            if (variablesGrid.CurrentRowIndex != -1 && variablesGrid.CurrentRowIndex < m_report_variables.VarTable.Rows.Count)
            {
                int row_idx = variablesGrid.CurrentRowIndex;
                object source = variablesGrid.DataSource;
                variablesGrid.DataSource = null;
                m_report_variables.VarTable.Rows.RemoveAt(row_idx);
                variablesGrid.DataSource = source;
            }
        }

        /// <summary>
        /// Returns one more than the highest number after a "uid" prefix among the rows. With uids
        /// uid3, uid7 and abc it returns uid8, and an empty table gives uid1. A prefixed uid whose
        /// rest does not parse counts as 0.
        /// </summary>
        string getNewID()
        {
            int maxId = 0;
            foreach (object obj in m_report_variables.VarTable.Rows)
            {
                DataRow rw = (DataRow)obj;
                string uid = (string)(rw["uid"]);
                if (uid.StartsWith("uid"))
                {
                    int id = 0;
                    try
                    {
                        id = int.Parse(uid.Replace("uid", ""));
                    }
                    catch
                    {
                    }
                    if (maxId < id)
                    {
                        maxId = id;
                    }
                }
            }
            maxId++;
            return "uid" + maxId.ToString();
        }
        /// <summary>
        /// Binds the grid to a view over the variables table and sets the mode, colours and column
        /// styles; the other members read m_report_variables, so this runs first.
        /// </summary>
        public void LoadVariables(string basePathParam, ReportVariables reportVariables, bool selectMode)
        {
            m_select_mode = selectMode;
            m_path = basePathParam;
            m_report_variables = reportVariables;
            reportVariables.LoadVariables(false);
            DataView dw = new DataView(m_report_variables.VarTable);
            // With AllowNew off the grid shows no append row, so rows come only from addBut_Click.
            // With AllowEdit off in select mode, cells can be entered but not changed.
            dw.AllowNew = false;
            dw.AllowEdit = !selectMode;

            DataGridTableStyle variablesStyle = new DataGridTableStyle();
            variablesStyle.ColumnHeadersVisible = true;
            variablesStyle.AllowSorting = false;
            variablesStyle.BackColor = System.Drawing.Color.White;
            variablesStyle.HeaderForeColor = System.Drawing.SystemColors.ControlText;
            // Only the edit button shows in select mode, and only add and delete in edit mode;
            // edit and add share one position in InitializeComponent.
            editBut.Visible = selectMode;
            addBut.Visible = !selectMode;
            deleteBut.Visible = !selectMode;

            if (selectMode)
            {
                // In select mode every grid colour, the selection text included, is set to the
                // same colour.
                System.Drawing.Color clr = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.InactiveCaptionText);
                variablesStyle.BackColor = clr;
                variablesStyle.AlternatingBackColor = clr;
                variablesGrid.SelectionForeColor = clr;
                variablesGrid.CaptionForeColor = clr;
                variablesGrid.BackColor = clr;
                variablesGrid.AlternatingBackColor = clr;
                variablesGrid.BackgroundColor = clr;

            }
            variablesStyle.RowHeadersVisible = false;
            // The style applies only while this matches the bound table's name, and SetColWidths
            // and the other lookups find the style by this name.
            variablesStyle.MappingName = "VariablesTable";
            DataGridTextBoxColumn nameColStyle = new DataGridTextBoxColumn();
            nameColStyle.MappingName = "Name";
            nameColStyle.HeaderText = "Name";

            DataGridTextBoxColumn valCol_style = new DataGridTextBoxColumn();
            valCol_style.MappingName = "Default value";
            valCol_style.HeaderText = "Default value";

            variablesStyle.GridColumnStyles.Add(nameColStyle);
            variablesStyle.GridColumnStyles.Add(valCol_style);
            // Both column text boxes get the KeyPress handler that undoes Mono's stray Tab edit.
            nameColStyle.TextBox.KeyPress += new KeyPressEventHandler(m_data_grid_box_KeyPress);
            valCol_style.TextBox.KeyPress += new KeyPressEventHandler(m_data_grid_box_KeyPress);
            variablesGrid.TableStyles.Add(variablesStyle);
            // Runs after the style is added, since it looks the style up by name; the data source
            // is set last.
            SetColWidths();

            variablesGrid.DataSource = dw;
        }
        
        /// <summary>
        /// Only records the target and starts the timer. PIVarForm calls this before ShowDialog, so
        /// the row is found and opened on a tick inside the dialog's message loop.
        /// </summary>
        public void DisplayCell(string uid, PIVariable.VariableCaptionType goal)
        {
            m_goal_to_edit = goal;
            m_uid = uid;
            displayTimer.Start();
        }

        /// <summary>
        /// Scans the rows for m_uid and opens Default value for a Value goal, otherwise Name. A
        /// null or empty m_uid just stops the timer. If no row matches, m_uid is cleared and the
        /// timer stopped before throwing, so the tick does not repeat.
        /// </summary>
        private void displayTimer_Tick(object sender, EventArgs e)
        {
            if (m_uid != null && m_uid != "")
            {
                int row_idx = 0;
                while (row_idx < m_report_variables.VarTable.Rows.Count && (string)m_report_variables.VarTable.Rows[row_idx]["uid"] != m_uid)
                {
                    row_idx++;
                }
                if (row_idx == m_report_variables.VarTable.Rows.Count)
                {
                    m_uid = null;
                    displayTimer.Stop();
                    throw new Exception(LS.Lc("Template was not processed properly"));
                }
                if (m_goal_to_edit == PIVariable.VariableCaptionType.Value)
                {
                    BeginEdit(variablesGrid.TableStyles["VariablesTable"].GridColumnStyles["Default value"], row_idx);
                }
                else
                {
                    BeginEdit(variablesGrid.TableStyles["VariablesTable"].GridColumnStyles["Name"], row_idx);
                }
                m_uid = null;
            }
            displayTimer.Stop();
        }

        /// <summary>
        /// Returns the grid's own answer. When an edit starts in select mode the column text box's
        /// caret is hidden, so the unchangeable cell shows no cursor. Every column style is cast to
        /// DataGridTextBoxColumn.
        /// </summary>
        private bool BeginEdit(DataGridColumnStyle gridColumn, int rowNumber)
        {
            // A row the table has not got cannot be edited: Mono's grid breaks where .NET's returns false.
            if (rowNumber >= m_report_variables.VarTable.Rows.Count) { return false; }
            bool begin_edit = variablesGrid.BeginEdit(gridColumn, rowNumber);
            if (begin_edit)
            {
                DataGridTextBox tb = null;
                if (gridColumn != null)
                {
                    tb = (DataGridTextBox)(((DataGridTextBoxColumn)gridColumn).TextBox);
                }
                if (m_select_mode)
                {
                    if (tb != null)
                    {
                        Utils.HideCaret(tb.Handle);
                    }
                }
            }
            return begin_edit;
        }

        /// <summary>
        /// The grid's CurrentCellChanged is subscribed only here. Removing before adding keeps a
        /// single subscription however often layout runs, and leaves the handler detached while
        /// this edit starts, so the move neither validates nor raises VariableChanged. Nothing is
        /// started before LoadVariables adds a table style.
        /// </summary>
        private void PIVarDefinitionControl_Layout(object sender, LayoutEventArgs e)
        {
            variablesGrid.CurrentCellChanged -= new System.EventHandler(variablesGrid_CurrentCellChanged);
            if (variablesGrid.TableStyles.Count != 0)
            {
                System.Windows.Forms.Application.DoEvents();
                BeginEdit(variablesGrid.TableStyles["VariablesTable"].GridColumnStyles["Name"], 1);
            }
            variablesGrid.CurrentCellChanged += new System.EventHandler(variablesGrid_CurrentCellChanged);
        }
        /// <summary>
        /// In edit mode, fails on the first row whose Name is empty or DBNull, or equals another
        /// row's Name; select mode always passes. The message and refocus appear only when
        /// forceShowError is set or the offending row is not current, but false is returned either
        /// way. Example: names a, b, a with row 2 current and no force: row 0 matches row 2,
        /// nothing is shown and false is returned.
        /// </summary>
        public bool ValidateControl(bool forceShowError)
        {
            if (!m_select_mode)
            {
                for (int row_id = 0; row_id < m_report_variables.VarTable.Rows.Count; row_id++)
                {
                    if ("" == m_report_variables.VarTable.Rows[row_id]["Name"].ToString()
                        || DBNull.Value == m_report_variables.VarTable.Rows[row_id]["Name"])
                    {
                        // if cell contained focus then we have to call message
                        // box later, otherwise cell will be hidden by message dialog
                        if (forceShowError || variablesGrid.CurrentRowIndex != row_id)
                        {
                            MessageBox.Show(LS.Lc("You must enter variable's name"), LS.error_c, MessageBoxButtons.OK, MessageBoxIcon.Error);
                            BeginEdit(variablesGrid.TableStyles["VariablesTable"].GridColumnStyles["Name"], row_id);
                        }
                        return false;
                    }

                    // Names are compared as their ToString text with ordinal equality, so names
                    // differing only in case count as distinct.
                    for (int n_row_id = 0; n_row_id < m_report_variables.VarTable.Rows.Count; n_row_id++)
                    {
                        if (row_id != n_row_id &&
                             m_report_variables.VarTable.Rows[row_id]["Name"].ToString() == m_report_variables.VarTable.Rows[n_row_id]["Name"].ToString())
                        {
                            // if cell contained focus then we have to call message
                            // box later, otherwise cell will be hidden by message dialog
                            if (forceShowError || variablesGrid.CurrentRowIndex != row_id && variablesGrid.CurrentRowIndex != n_row_id)
                            {
                                MessageBox.Show(LS.Lc("Variable with this name exists already"), LS.error_c, MessageBoxButtons.OK, MessageBoxIcon.Error);
                                // Focus goes to the duplicate in the current row if it is one of
                                // the pair, otherwise to the row found first.
                                if (variablesGrid.CurrentRowIndex == n_row_id)
                                {
                                    BeginEdit(variablesGrid.TableStyles["VariablesTable"].GridColumnStyles["Name"], n_row_id);
                                }
                                else
                                {
                                    BeginEdit(variablesGrid.TableStyles["VariablesTable"].GridColumnStyles["Name"], row_id);
                                }
                            }
                            return false;
                        }
                    }
                }
            }
            return true;
        }

        public event VariableChangedHandler VariableChanged;

        /// <summary>
        /// Raises VariableChanged unless already inside it; the flag is cleared after the handlers
        /// return.
        /// </summary>
        void IssueVariableChanged(PIVariable variable, bool changeCell, bool selectMode)
        {
            if (!m_event_is_processed && VariableChanged != null)
            {
                m_event_is_processed = true;
                VariableChanged(variable, changeCell, selectMode);
                m_event_is_processed = false;
            }
        }
        /// <summary>
        /// Builds a PIVariable from the current row with the typed text in place of the edited
        /// column: Default value replaces the value, Name replaces the name. Nothing is raised when
        /// no column is current. changeCell is false, so listeners see a text change rather than a
        /// cell move.
        /// </summary>
        void ShowInsertHint(string text)
        {
            PIVariable varChanged = null;
            PIVariable.VariableCaptionType type = this.TypeOfEditedCell();
            if (PIVariable.VariableCaptionType.Value == type)
            {
                varChanged = new PIVariable(SelectedVariable.Uid, SelectedVariable.Name, text, type);
            }
            else if (PIVariable.VariableCaptionType.Title == type)
            {
                varChanged = new PIVariable(SelectedVariable.Uid, text, SelectedVariable.DefaultValue, type);
            }
            if (varChanged != null)
            {
                IssueVariableChanged(varChanged, false, m_select_mode);
            }
        }
        /// <summary>
        /// Maps the grid's current column to a table column name by adding the hidden-column
        /// offset, so grid column 1 gives table column 2. Returns null if the shifted index runs
        /// past the table's columns.
        /// </summary>
        string CurrentColName()
        {
            int col_idx = variablesGrid.CurrentCell.ColumnNumber + m_number_of_hidden_columns;

            if (col_idx >= m_report_variables.VarTable.Columns.Count)
            {
                return null;
            }
            return m_report_variables.VarTable.Columns[col_idx].ColumnName;
        }

        /// <summary>
        /// Looks up the column style by the table column name; null when no table column maps.
        /// </summary>
        DataGridTextBoxColumn CurrentCol()
        {
            string col_name = CurrentColName();
            if (col_name == null)
            {
                return null;
            }
            return (DataGridTextBoxColumn)variablesGrid.TableStyles["VariablesTable"].GridColumnStyles[col_name];
        }

        /// <summary>
        /// Text box of the column last entered. variablesGrid_CurrentCellChanged moves its
        /// TextChanged and DoubleClick handlers from box to box, and editBut_Click drops them.
        /// </summary>
        DataGridTextBox m_data_grid_box;

        /// <summary>
        /// Does what F2 does in the grid's text box: edit mode, caret at the end. SendKeys
        /// cannot send F2 under Mono, where it types a "q".
        /// </summary>
        void PressF2()
        {
            if (m_data_grid_box != null)
            {
                m_data_grid_box.IsInEditOrNavigateMode = false;
                m_data_grid_box.SelectionStart = m_data_grid_box.Text.Length;
            }
        }

        /// <summary>
        /// The hint is raised with the new text first, then PressF2 keeps the box in edit mode with
        /// the caret at the end; in select mode the caret is hidden before and after. Exceptions
        /// are caught and dropped here.
        /// </summary>
        private void m_data_grid_box_TextChanged(object sender, EventArgs e)
        {
            try
            {
                ShowInsertHint(((TextBox)sender).Text);
                if (m_select_mode)
                {
                    Utils.HideCaret(m_data_grid_box.Handle);
                }
                PressF2();
                if (m_select_mode)
                {
                    Utils.HideCaret(m_data_grid_box.Handle);
                }

            }
            catch (Exception)
            {
            }
        }
        /// <summary>
        /// Raised by a double-click that picks a cell; PIVarForm handles it the same as OK.
        /// </summary>
        public event CellChoosedEvent CellChoosed;

        /// <summary>
        /// Mono hands the character of the Tab that moved the grid on to the box just hidden, which
        /// marks that box as edited, and the grid would later commit its text to another row.
        /// </summary>
        private void m_data_grid_box_KeyPress(object sender, KeyPressEventArgs e)
        {
            DataGridTextBox box = (DataGridTextBox)sender;
            if (!box.Visible)
            {
                box.IsInEditOrNavigateMode = true;
            }
        }


        /// <summary>
        /// Fires CellChoosed for a non-empty cell, or for any cell outside the Name column. An
        /// empty Name cell is ignored, so a double-click cannot pick a nameless row.
        /// </summary>
        private void m_data_grid_box_DoubleClick(object sender, EventArgs e)
        {
            if (CellChoosed != null)
            {
                if ("" != ((TextBox)sender).Text || (CurrentColName() != null && CurrentColName() != "Name"))
                {
                    CellChoosed();
                }
            }
        }

        /// <summary>
        /// Runs on every cell move. It validates without forcing messages, raises VariableChanged
        /// with changeCell true, then moves the TextChanged and DoubleClick handlers from the old
        /// box to the new column's box; removing before adding keeps one subscription when the same
        /// box returns. When there is no box or its whole text is selected, PressF2 is queued with
        /// BeginInvoke to run after this handler returns. The box is painted yellow, and exceptions
        /// are dropped.
        /// </summary>
        private void variablesGrid_CurrentCellChanged(object sender, EventArgs e)
        {
            try
            {
                DataGridTextBoxColumn currentCol = CurrentCol();
                ValidateControl(false);
                IssueVariableChanged(SelectedVariable, true, m_select_mode);

                if (m_data_grid_box != null)
                {
                    m_data_grid_box.TextChanged -= new EventHandler(m_data_grid_box_TextChanged);
                    m_data_grid_box.DoubleClick -= new EventHandler(m_data_grid_box_DoubleClick);
                }
                if (currentCol != null)
                {
                    m_data_grid_box = (DataGridTextBox)currentCol.TextBox;
                }

                if (m_data_grid_box == null || (m_data_grid_box.Text.Length == m_data_grid_box.SelectionLength))
                {
                    BeginInvoke(new MethodInvoker(PressF2));
                }
                if (m_data_grid_box != null)
                {
                    m_data_grid_box.BackColor = System.Drawing.Color.Yellow;
                    m_data_grid_box.TextChanged += new EventHandler(m_data_grid_box_TextChanged);
                    m_data_grid_box.DoubleClick += new EventHandler(m_data_grid_box_DoubleClick);
                }

            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// The Name column is Title, any other mapped column is Value, and no mapped column is
        /// Undefinite.
        /// </summary>
        PIVariable.VariableCaptionType TypeOfEditedCell()
        {
            string col_name = CurrentColName();
            if (null == col_name)
                return PIVariable.VariableCaptionType.Undefinite;

            if ("Name" == col_name)
            {
                return PIVariable.VariableCaptionType.Title;
            }
            return PIVariable.VariableCaptionType.Value;
        }

        /// <summary>
        /// The timer and image list belong to components and are disposed with it.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout: the grid fills the control above a 56-pixel button panel docked at the
        /// bottom. editBut and addBut share one location, since LoadVariables shows only one of
        /// them. Resize and Layout are wired here, but the grid's CurrentCellChanged is wired in
        /// the Layout handler.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(PIVarDefinitionControl));
            this.imageList = new System.Windows.Forms.ImageList(this.components);
            this.displayTimer = new System.Windows.Forms.Timer(this.components);
            this.panel1 = new System.Windows.Forms.Panel();
            this.editBut = new System.Windows.Forms.Button();
            this.addBut = new System.Windows.Forms.Button();
            this.deleteBut = new System.Windows.Forms.Button();
            this.variablesGrid = new System.Windows.Forms.DataGrid();
            this.panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.variablesGrid)).BeginInit();
            this.SuspendLayout();
            // 
            // imageList
            // 
            this.imageList.ImageSize = new System.Drawing.Size(19, 19);
            this.imageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageList.ImageStream")));
            this.imageList.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // displayTimer
            // 
            this.displayTimer.Interval = 200;
            this.displayTimer.Tick += new System.EventHandler(this.displayTimer_Tick);
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.editBut);
            this.panel1.Controls.Add(this.addBut);
            this.panel1.Controls.Add(this.deleteBut);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel1.Location = new System.Drawing.Point(0, 248);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(320, 56);
            this.panel1.TabIndex = 7;
            // 
            // editBut
            // 
            this.editBut.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.editBut.ImageAlign = System.Drawing.ContentAlignment.BottomRight;
            this.editBut.ImageIndex = 2;
            this.editBut.ImageList = this.imageList;
            this.editBut.Location = new System.Drawing.Point(8, 16);
            this.editBut.Name = "editBut";
            this.editBut.Size = new System.Drawing.Size(27, 27);
            this.editBut.TabIndex = 5;
            this.editBut.Visible = false;
            this.editBut.Click += new System.EventHandler(this.editBut_Click);
            // 
            // addBut
            // 
            this.addBut.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.addBut.ImageAlign = System.Drawing.ContentAlignment.BottomRight;
            this.addBut.ImageIndex = 0;
            this.addBut.ImageList = this.imageList;
            this.addBut.Location = new System.Drawing.Point(8, 16);
            this.addBut.Name = "addBut";
            this.addBut.Size = new System.Drawing.Size(27, 27);
            this.addBut.TabIndex = 2;
            this.addBut.Click += new System.EventHandler(this.addBut_Click);
            // 
            // deleteBut
            // 
            this.deleteBut.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.deleteBut.ImageAlign = System.Drawing.ContentAlignment.BottomRight;
            this.deleteBut.ImageIndex = 1;
            this.deleteBut.ImageList = this.imageList;
            this.deleteBut.Location = new System.Drawing.Point(48, 16);
            this.deleteBut.Name = "deleteBut";
            this.deleteBut.Size = new System.Drawing.Size(27, 27);
            this.deleteBut.TabIndex = 4;
            this.deleteBut.Click += new System.EventHandler(this.deleteBut_Click);
            // 
            // variablesGrid
            // 
            this.variablesGrid.AllowSorting = false;
            this.variablesGrid.BackgroundColor = System.Drawing.Color.White;
            this.variablesGrid.CaptionVisible = false;
            this.variablesGrid.DataMember = "";
            this.variablesGrid.Dock = System.Windows.Forms.DockStyle.Fill;
            this.variablesGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText;
            this.variablesGrid.Location = new System.Drawing.Point(0, 0);
            this.variablesGrid.Name = "variablesGrid";
            this.variablesGrid.ParentRowsVisible = false;
            this.variablesGrid.PreferredColumnWidth = 153;
            this.variablesGrid.RowHeadersVisible = false;
            this.variablesGrid.Size = new System.Drawing.Size(320, 248);
            this.variablesGrid.TabIndex = 8;
            // 
            // PIVarDefinitionControl
            // 
            this.Controls.Add(this.variablesGrid);
            this.Controls.Add(this.panel1);
            this.Name = "PIVarDefinitionControl";
            this.Size = new System.Drawing.Size(320, 304);
            this.Resize += new System.EventHandler(this.PIVarDefinitionControl_Resize);
            this.Layout += new System.Windows.Forms.LayoutEventHandler(this.PIVarDefinitionControl_Layout);
            this.panel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.variablesGrid)).EndInit();
            this.ResumeLayout(false);
        }

        /// <summary>
        /// The uid and row are read before the nested editor runs, because it may add or delete
        /// rows. Afterwards the row is found again by uid, or else clamped to the last row. The
        /// grid is unbound meanwhile, as in addBut_Click.
        /// </summary>
        private void editBut_Click(object sender, EventArgs e)
        {
            if (m_data_grid_box != null)
            {
                m_data_grid_box.TextChanged -= new EventHandler(m_data_grid_box_TextChanged);
                m_data_grid_box.DoubleClick -= new EventHandler(m_data_grid_box_DoubleClick);
            }
            // Cleared so the next cell change starts with no box to unhook.
            m_data_grid_box = null;

            if (EditVariables != null)
            {
                {
                    string currentRowId = SelectedVariable == null ? null : SelectedVariable.Uid;
                    int last_selected_row = variablesGrid.CurrentRowIndex;
                    DataGridColumnStyle current_col = CurrentCol();
                    object source = variablesGrid.DataSource;
                    variablesGrid.DataSource = null;
                    // Runs the nested editor with the grid unbound, passing it this control's
                    // VariableChanged subscribers.
                    EditVariables(this.VariableChanged);
                    variablesGrid.DataSource = source;
                    // If the lookup gives -1, the old index is kept and clamped below: with 5 rows
                    // and an old index of 6, the edit opens on row 4.
                    int row_found = ReportVariables.RowIdxByUid(m_report_variables.VarTable, currentRowId);
                    if (-1 != row_found)
                    {
                        last_selected_row = row_found;
                    }
                    if (last_selected_row >= m_report_variables.VarTable.Rows.Count)
                    {
                        last_selected_row = m_report_variables.VarTable.Rows.Count - 1;
                    }
                    if (last_selected_row > 0)
                    {
                        BeginEdit(current_col, last_selected_row);
                    }
                }
            }

        }
    }
}
