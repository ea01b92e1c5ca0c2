/*
 * An MDI child form that hosts a template design editor on one tab and a report preview on the
 * other. The Template property must be set before the form is shown: it checks that the config
 * file exists, fills the status bar and title, and gets the template manager that the preview
 * handlers later read from. Editor events update the area label, content-type combo and Edit
 * button. Menu, toolbar and combo actions go back to the editor. Closing asks to save unsaved
 * changes, except when an invalid-template report closes the window through a timer.
 */
using System;
using System.Linq;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.IO;
using System.Runtime.InteropServices;
using Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace;


namespace Veltelio.SylaDor.Products.TemplateEditor
{
	[ComVisible(false)]
	class EditorWindow : System.Windows.Forms.Form
	{
		#region Win Forms Stuff

		#region Private Members

		private MenuItem m_edit_menu;
		private ToolBar m_toolbar;
		private ToolBarButton m_style_but;
		private ToolBarButton m_edit_but;
		private MenuItem m_styles_menu_item;
		private ComboBox m_content_type_combo;
		private ToolBarButton m_borders_but;
		private ImageList m_img_list;
		private Label m_area_name_label;
		private MenuItem m_col_editor;
		private ReportPreview m_report_preview;
		private TabPage m_rep_design_tab;
		private TabPage m_rep_preview_tab;
		private Label m_content_type_label;
		private Label m_area_name_tag_label;
		private ReportTemplateEditor m_report_editor;
		private MenuItem m_report_vars_menu;

		/// <summary>
		/// Set to true in Load; after that the Template setter throws, so the template can only be
		/// assigned before the form is shown.
		/// </summary>
		private bool m_is_displayed;

		private StatusBar m_status_bar;
		private StatusBarPanel m_sbp_report_path;
		private MainMenu m_main_menu;
		private MenuItem m_menu_file;
		private MenuItem m_menu_file_close;
		private MenuItem m_menu_file_sep1;
		private MenuItem m_menu_file_save;
		private MenuItem m_menu_file_saveAs;
		private MenuItem m_menu_report;
		private MenuItem m_menu_update_pi;
		private MenuItem m_menu_reload_template;
		private TabControl m_main_tabs;

		private System.ComponentModel.IContainer components;
		#endregion

		/// <summary>
		/// Created on each invalid-template report so the error message and close run on a later
		/// tick, not inside the editor's event.
		/// </summary>
		private Timer m_close_timer;
		private int m_close_timer_interv = 200;//milliseconds

		/// <summary>
		/// Holds the error text from InvalidTemplate until the close timer shows it.
		/// </summary>
		private string m_error_in_template_structure;
		/// <summary>
		/// Null until Template is set; the preview and reload handlers read Info.config_file from
		/// it.
		/// </summary>
		private TemplateManager m_template_manager;

		#region Constructors
		public EditorWindow()
		{  
			m_is_displayed = false;
			InitializeComponent();
		}

		#endregion

		#region Public Properties

		public TemplateInfo Template
		{
			set
			{
				if (!m_is_displayed)
				{
					TemplateInfo template = value;

					// The configured file must already exist; if not, the message asks the user to
					// rename the specified template file to the config file's name.
					if (!File.Exists(template.config_file))
					{
						throw new InvalidOperationException(
							LS.Lc("Please, rename file ") + Path.GetFileName(template.specified_template_path) +
							LS.Lc(" to ") + Path.GetFileName(template.config_file) + LS.Lc("."));
					}

					m_sbp_report_path.Text= template.base_path;
					this.Text = template.template_name;

					m_template_manager = m_report_editor.InitializeAndGetTemplateManager(template);

				}
				else
				{
					throw new InvalidOperationException("Property not available when editor is displayed.");
				}
			}
		}

		public new Form MdiParent
		{
			get
			{
				return base.MdiParent;
			}
			set
			{
				base.MdiParent = value;
				// The parent must be an EditorMain or null, otherwise this cast throws after
				// base.MdiParent is already set.
				m_report_editor.PanelHolder = (EditorMain)value;
			}
		}

		#endregion

		#region Public Methods

		public void set_window_active_and_focused()
		{
			m_report_editor.SetWindowActiveAndFocused();
		}

		/// <inheritdoc/>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}

			base.Dispose(disposing);
		}

		private void on_editor_exit(object sender, EventArgs e)
		{
			this.Close();
		}

		#endregion

		#region Private Callbacks

		private void EditorWindow_Closing(object sender, CancelEventArgs e)
		{
			// An unmodified template closes with no prompt.
			if (m_report_editor.TemplateIsModified())
			{
				DialogResult result;

				result = MessageBox.Show(LS.Lc("Do you want to save template before closing?") + "\n\n", LS.Lc(""), MessageBoxButtons.YesNoCancel);
				if (DialogResult.Yes == result)
				{
					// Yes closes only if the save succeeds; a failed save keeps the window open.
					if (m_report_editor.SaveTemplateEditedInplace())
						e.Cancel = false;
					else
						e.Cancel = true;
				}
				else if (DialogResult.Cancel == result)
				{
					e.Cancel = true;
				}
				else if (DialogResult.No == result)
				{
					e.Cancel = false;
				}
			}
		}

		private void
		m_menu_file_new_click(object sender,
			System.EventArgs e)
		{
		}

		private void
		m_menu_file_open_click(object sender,
			System.EventArgs e)
		{
		}

		private void m_menu_update_pi_click(object sender, EventArgs e)
		{
			
			m_report_preview.UpdatePIData(true);
		}

		private void m_menu_reload_template_Click(object sender, EventArgs e)
		{
			m_report_preview.UpdateTemplate(m_template_manager.Info.config_file);
		}

		private void m_col_editor_Click(object sender, EventArgs e)
		{   
			m_report_editor.DisplayColGroupDialog();
		}

		private void
		m_menu_file_close_click(object sender,
			System.EventArgs e) 
		{
			this.Close();
		}

		private void m_main_tabs_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			// Editor panels are hidden first, whether or not a preview is built.
			if (m_main_tabs.SelectedTab == m_rep_preview_tab)
			{
				m_report_editor.HidePanels();

				if (m_report_preview.AbleToShow)
				{
					if (m_report_editor.TemplateIsModified())
					{
						DialogResult result = MessageBox.Show(LS.Lc("The template has been modified.\nWould you like to save it before switching to preview?"), 
							LS.Lc("TemplateEditor"), 
							MessageBoxButtons.YesNoCancel);

						// Yes saves then refreshes, No refreshes without saving, and Cancel skips
						// the refresh while the Preview tab stays selected.
						if (System.Windows.Forms.DialogResult.Cancel != result)
						{
							if (System.Windows.Forms.DialogResult.Yes == result)
							{
								m_report_editor.SaveTemplateEditedInplace();
							}
							m_report_preview.UpdatePreview(m_template_manager.Info.config_file);
						}
					}
					else
					{
						m_report_preview.UpdatePreview(m_template_manager.Info.config_file);
					}
				}

				// The Preview menu is enabled only while the preview tab is selected, even when
				// AbleToShow is false.
				m_menu_report.Enabled = true;
			}
			else
			{
				m_menu_report.Enabled = false;
			}
		}

		private void m_menu_file_save_Click(object sender, System.EventArgs e)
		{
			m_report_editor.SaveTemplateEditedInplace();
		}

		private void EditorWindow_Closed(object sender, System.EventArgs e)
		{
			m_report_editor.SetWindowClosed();
		}

		private void m_styles_menu_item_Click(object sender, System.EventArgs e)
		{
		}

		
		private void m_toolbar_ButtonClick(object sender, System.Windows.Forms.ToolBarButtonClickEventArgs e)
		{
			// Buttons are matched by comparing hash codes; a click on the style button does
			// nothing.
			int button_code = e.Button.GetHashCode();

			if (m_style_but.GetHashCode() != button_code)
			{
				if (m_edit_but.GetHashCode() == button_code)
				{
					m_report_editor.EditElement();
				}
				else if (m_borders_but.GetHashCode() == button_code)
				{
					m_report_editor.ShowBordersPanel();
				}
			}
		}

		private void m_report_editor_ActiveAreaChanged(string activeAreaName)
		{
			m_area_name_label.Text = activeAreaName;
		}

		private void m_report_editor_InvalidTemplate(string error)
		{
			m_error_in_template_structure = error;

			m_close_timer = new Timer();
			m_close_timer.Interval = m_close_timer_interv;
			m_close_timer.Tick += new EventHandler(m_close_timer_Tick);
			m_close_timer.Start();
		}

		private void m_report_editor_SelectedCellTypeChanged(ReportTemplateEditor.CellContentType type)
		{
			// None leaves the combo unchanged. The handler is detached during the assignment so
			// this programmatic change is not sent back to ChangeCellContentType.
			if (type != ReportTemplateEditor.CellContentType.None)
			{
				m_content_type_combo.SelectedIndexChanged -= new EventHandler(m_content_type_combo_SelectedIndexChanged);
				// The enum's integer value is used as the combo index, so the enum order must
				// match the item order (Image, Text, and so on).
				m_content_type_combo.SelectedIndex = (int)type;
				m_content_type_combo.SelectedIndexChanged += new EventHandler(m_content_type_combo_SelectedIndexChanged);
			}
		}

		private void m_report_editor_StateChanged()
		{
			// The combo is enabled only when exactly one element is selected; the Edit button
			// follows the editor's own rule.
			m_content_type_combo.Enabled = m_report_editor.SelectedSingleElement();
			m_edit_but.Enabled = m_report_editor.AllowEditCurrentCell();
		}

		private void m_report_editor_MouseDown(object sender, MouseEventArgs e)
		{
			this.Activate();
		}


		private void m_close_timer_Tick(object sender, EventArgs e)
		{
			// Stopped first so the 200 ms tick does not fire again while the message box is open.
			m_close_timer.Stop();

			MessageBox.Show(LS.Lc("Template has improper structure. ") + m_error_in_template_structure + LS.Lc("\n\nTemplate will be closed."),
						LS.error_c, MessageBoxButtons.OK, MessageBoxIcon.Error);
			Application.DoEvents();

			// The save prompt handler is removed so this close cannot be cancelled by the question
			// about unsaved changes.
			Closing -= EditorWindow_Closing;  //to allow simple closing withou user confurmation
			this.Close();
			Application.DoEvents();
		}


		private void m_content_type_combo_SelectedIndexChanged(object sender, EventArgs e)
		{
			// Casts the index back to the enum, relying on the same order as in the selected-type
			// handler.
			m_report_editor.ChangeCellContentType((ReportTemplateEditor.CellContentType)m_content_type_combo.SelectedIndex);
		}

		private void m_report_vars_menu_Click(object sender, System.EventArgs e)
		{
			m_report_editor.EditReportVariables();
		}

		private void EditorWindow_Activated(object sender, EventArgs e)
		{
			// Each activation refreshes the editor state before giving it focus.
			m_report_editor.UpdateState();
			m_report_editor.SetWindowActiveAndFocused();
		}

		private void EditorWindow_Load(object sender, EventArgs e)
		{
			// From here on the Template setter throws.
			m_is_displayed = true;
			m_report_editor.LoadDefaultDocument();
		}

		/// <summary>
		/// Builds the menus, tabs, toolbar and status bar and wires every event handler used above;
		/// the combo item order here must match CellContentType.
		/// </summary>
		private void InitializeComponent()
		{
			components = new System.ComponentModel.Container();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(EditorWindow));
			this.m_sbp_report_path = new System.Windows.Forms.StatusBarPanel();
			this.m_status_bar = new System.Windows.Forms.StatusBar();
			this.m_main_menu = new System.Windows.Forms.MainMenu();
			this.m_menu_file = new System.Windows.Forms.MenuItem();
			this.m_menu_file_close = new System.Windows.Forms.MenuItem();
			this.m_menu_file_sep1 = new System.Windows.Forms.MenuItem();
			this.m_menu_file_save = new System.Windows.Forms.MenuItem();
			this.m_menu_file_saveAs = new System.Windows.Forms.MenuItem();
			this.m_edit_menu = new System.Windows.Forms.MenuItem();
			this.m_styles_menu_item = new System.Windows.Forms.MenuItem();
			this.m_col_editor = new System.Windows.Forms.MenuItem();
			this.m_report_vars_menu = new System.Windows.Forms.MenuItem();
			this.m_menu_report = new System.Windows.Forms.MenuItem();
			this.m_menu_update_pi = new System.Windows.Forms.MenuItem();
			this.m_menu_reload_template = new System.Windows.Forms.MenuItem();
			this.m_main_tabs = new System.Windows.Forms.TabControl();
			this.m_rep_design_tab = new System.Windows.Forms.TabPage();
			this.m_report_editor = new Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace.ReportTemplateEditor();
			this.m_area_name_label = new System.Windows.Forms.Label();
			this.m_area_name_tag_label = new System.Windows.Forms.Label();
			this.m_content_type_label = new System.Windows.Forms.Label();
			this.m_content_type_combo = new System.Windows.Forms.ComboBox();
			this.m_toolbar = new System.Windows.Forms.ToolBar();
			this.m_style_but = new System.Windows.Forms.ToolBarButton();
			this.m_edit_but = new System.Windows.Forms.ToolBarButton();
			this.m_borders_but = new System.Windows.Forms.ToolBarButton();
			this.m_img_list = new System.Windows.Forms.ImageList(this.components);
			this.m_rep_preview_tab = new System.Windows.Forms.TabPage();
			this.m_report_preview = new Veltelio.SylaDor.Products.TemplateEditor.ReportPreview();
			((System.ComponentModel.ISupportInitialize)(this.m_sbp_report_path)).BeginInit();
			this.m_main_tabs.SuspendLayout();
			this.m_rep_design_tab.SuspendLayout();
			this.m_rep_preview_tab.SuspendLayout();
			this.SuspendLayout();
			// 
			// m_sbp_report_path
			// 
			this.m_sbp_report_path.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring;
			this.m_sbp_report_path.Text = "Here it my text";
			this.m_sbp_report_path.Width = 791;
			// 
			// m_status_bar
			// 
			this.m_status_bar.Location = new System.Drawing.Point(0, 532);
			this.m_status_bar.Name = "m_status_bar";
			this.m_status_bar.Panels.AddRange(new System.Windows.Forms.StatusBarPanel[] {
            this.m_sbp_report_path});
			this.m_status_bar.ShowPanels = true;
			this.m_status_bar.Size = new System.Drawing.Size(807, 24);
			this.m_status_bar.TabIndex = 3;
			this.m_status_bar.Text = "statusBar1";
			// 
			// m_main_menu
			// 
			this.m_main_menu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            this.m_menu_file,
            this.m_edit_menu,
            this.m_menu_report});
			// 
			// m_menu_file
			// 
			this.m_menu_file.Index = 0;
			this.m_menu_file.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            this.m_menu_file_close,
            this.m_menu_file_sep1,
            this.m_menu_file_save,
            this.m_menu_file_saveAs});
			this.m_menu_file.MergeType = System.Windows.Forms.MenuMerge.MergeItems;
			this.m_menu_file.Text = "&File";
			// 
			// m_menu_file_close
			// 
			this.m_menu_file_close.Index = 0;
			this.m_menu_file_close.MergeOrder = 1;
			this.m_menu_file_close.Text = "&Close";
			this.m_menu_file_close.Click += new System.EventHandler(this.m_menu_file_close_click);
			// 
			// m_menu_file_sep1
			// 
			this.m_menu_file_sep1.Index = 1;
			this.m_menu_file_sep1.MergeOrder = 2;
			this.m_menu_file_sep1.Text = "-";
			// 
			// m_menu_file_save
			// 
			this.m_menu_file_save.Index = 2;
			this.m_menu_file_save.MergeOrder = 3;
			this.m_menu_file_save.Text = "&Save";
			this.m_menu_file_save.Click += new System.EventHandler(this.m_menu_file_save_Click);
			// 
			// m_menu_file_saveAs
			// 
			this.m_menu_file_saveAs.Enabled = false;
			this.m_menu_file_saveAs.Index = 3;
			this.m_menu_file_saveAs.MergeOrder = 4;
			this.m_menu_file_saveAs.Text = "Save &As...";
			// 
			// m_edit_menu
			// 
			this.m_edit_menu.Index = 1;
			this.m_edit_menu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            this.m_styles_menu_item,
            this.m_col_editor,
            this.m_report_vars_menu});
			this.m_edit_menu.Text = "Edit";
			// 
			// m_styles_menu_item
			// 
			this.m_styles_menu_item.Enabled = false;
			this.m_styles_menu_item.Index = 0;
			this.m_styles_menu_item.Text = "Styles";
			this.m_styles_menu_item.Visible = false;
			this.m_styles_menu_item.Click += new System.EventHandler(this.m_styles_menu_item_Click);
			// 
			// m_col_editor
			// 
			this.m_col_editor.Index = 1;
			this.m_col_editor.Text = "Columns editor";
			this.m_col_editor.Click += new System.EventHandler(this.m_col_editor_Click);
			// 
			// m_report_vars_menu
			// 
			this.m_report_vars_menu.Index = 2;
			this.m_report_vars_menu.Text = "Report variables";
			this.m_report_vars_menu.Click += new System.EventHandler(this.m_report_vars_menu_Click);
			// 
			// m_menu_report
			// 
			this.m_menu_report.Enabled = false;
			this.m_menu_report.Index = 2;
			this.m_menu_report.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            this.m_menu_update_pi,
            this.m_menu_reload_template});
			this.m_menu_report.Text = "Preview";
			// 
			// m_menu_update_pi
			// 
			this.m_menu_update_pi.Index = 0;
			this.m_menu_update_pi.Text = "Update from an inspection session";
			this.m_menu_update_pi.Click += new System.EventHandler(this.m_menu_update_pi_click);
			// 
			// m_menu_reload_template
			// 
			this.m_menu_reload_template.Index = 1;
			this.m_menu_reload_template.Text = "Reload HTML Template";
			this.m_menu_reload_template.Click += new System.EventHandler(this.m_menu_reload_template_Click);
			// 
			// m_main_tabs
			// 
			this.m_main_tabs.Alignment = System.Windows.Forms.TabAlignment.Bottom;
			this.m_main_tabs.Controls.Add(this.m_rep_design_tab);
			this.m_main_tabs.Controls.Add(this.m_rep_preview_tab);
			this.m_main_tabs.Dock = System.Windows.Forms.DockStyle.Fill;
			this.m_main_tabs.Location = new System.Drawing.Point(0, 0);
			this.m_main_tabs.Name = "m_main_tabs";
			this.m_main_tabs.SelectedIndex = 0;
			this.m_main_tabs.Size = new System.Drawing.Size(807, 532);
			this.m_main_tabs.TabIndex = 4;
			this.m_main_tabs.SelectedIndexChanged += new System.EventHandler(this.m_main_tabs_SelectedIndexChanged);
			// 
			// m_rep_design_tab
			// 
			this.m_rep_design_tab.Controls.Add(this.m_report_editor);
			this.m_rep_design_tab.Controls.Add(this.m_area_name_label);
			this.m_rep_design_tab.Controls.Add(this.m_area_name_tag_label);
			this.m_rep_design_tab.Controls.Add(this.m_content_type_label);
			this.m_rep_design_tab.Controls.Add(this.m_content_type_combo);
			this.m_rep_design_tab.Controls.Add(this.m_toolbar);
			this.m_rep_design_tab.Location = new System.Drawing.Point(4, 4);
			this.m_rep_design_tab.Name = "m_rep_design_tab";
			this.m_rep_design_tab.Size = new System.Drawing.Size(799, 506);
			this.m_rep_design_tab.TabIndex = 0;
			this.m_rep_design_tab.Text = "Design";
			// 
			// m_report_editor
			// 
			this.m_report_editor.Dock = System.Windows.Forms.DockStyle.Fill;
			this.m_report_editor.Location = new System.Drawing.Point(0, 45);
			this.m_report_editor.Name = "m_report_editor";
			this.m_report_editor.Size = new System.Drawing.Size(799, 461);
			this.m_report_editor.TabIndex = 14;
			this.m_report_editor.ActiveAreaChanged += new Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace.ReportTemplateEditor.ActiveAreaChangedEvent(this.m_report_editor_ActiveAreaChanged);
			this.m_report_editor.SelectedCellTypeChanged += new Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace.ReportTemplateEditor.SelectedCellTypeChangedEvent(this.m_report_editor_SelectedCellTypeChanged);
			this.m_report_editor.InvalidTemplate += new Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace.ReportTemplateEditor.InvalidTemplateEvent(this.m_report_editor_InvalidTemplate);
			this.m_report_editor.StateChanged += new Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace.ReportTemplateEditor.StateChangedEvent(this.m_report_editor_StateChanged);
			this.m_report_editor.MouseDown += new System.Windows.Forms.MouseEventHandler(this.m_report_editor_MouseDown);
			// 
			// m_area_name_label
			// 
			this.m_area_name_label.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(204)));
			this.m_area_name_label.Location = new System.Drawing.Point(587, 13);
			this.m_area_name_label.Name = "m_area_name_label";
			this.m_area_name_label.Size = new System.Drawing.Size(133, 16);
			this.m_area_name_label.TabIndex = 12;
			this.m_area_name_label.Text = "Header";
			this.m_area_name_label.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// m_area_name_tag_label
			// 
			this.m_area_name_tag_label.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(204)));
			this.m_area_name_tag_label.Location = new System.Drawing.Point(432, 13);
			this.m_area_name_tag_label.Name = "m_area_name_tag_label";
			this.m_area_name_tag_label.Size = new System.Drawing.Size(144, 16);
			this.m_area_name_tag_label.TabIndex = 11;
			this.m_area_name_tag_label.Text = "Currently editing area :";
			this.m_area_name_tag_label.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// m_content_type_label
			// 
			this.m_content_type_label.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(204)));
			this.m_content_type_label.Location = new System.Drawing.Point(89, 14);
			this.m_content_type_label.Name = "m_content_type_label";
			this.m_content_type_label.Size = new System.Drawing.Size(104, 16);
			this.m_content_type_label.TabIndex = 9;
			this.m_content_type_label.Text = "Content type:";
			this.m_content_type_label.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// m_content_type_combo
			// 
			this.m_content_type_combo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.m_content_type_combo.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(204)));
			this.m_content_type_combo.Items.AddRange(new object[] {
            "Image",
            "Text",
            "Report Variable Title",
            "Report Variable Value",
            "Report Parameter"});
			this.m_content_type_combo.Location = new System.Drawing.Point(210, 10);
			this.m_content_type_combo.Name = "m_content_type_combo";
			this.m_content_type_combo.Size = new System.Drawing.Size(187, 21);
			this.m_content_type_combo.TabIndex = 8;
			this.m_content_type_combo.SelectedIndexChanged += new System.EventHandler(this.m_content_type_combo_SelectedIndexChanged);
			// 
			// m_toolbar
			// 
			this.m_toolbar.Buttons.AddRange(new System.Windows.Forms.ToolBarButton[] {
            this.m_style_but,
            this.m_edit_but,
            this.m_borders_but});
			this.m_toolbar.ButtonSize = new System.Drawing.Size(39, 39);
			this.m_toolbar.DropDownArrows = true;
			this.m_toolbar.ImageList = this.m_img_list;
			this.m_toolbar.Location = new System.Drawing.Point(0, 0);
			this.m_toolbar.Name = "m_toolbar";
			this.m_toolbar.ShowToolTips = true;
			this.m_toolbar.Size = new System.Drawing.Size(799, 45);
			this.m_toolbar.TabIndex = 5;
			this.m_toolbar.ButtonClick += new System.Windows.Forms.ToolBarButtonClickEventHandler(this.m_toolbar_ButtonClick);
			// 
			// m_style_but
			// 
			this.m_style_but.Enabled = false;
			this.m_style_but.ImageIndex = 0;
			this.m_style_but.Text = "Style";
			this.m_style_but.Visible = false;
			// 
			// m_edit_but
			// 
			this.m_edit_but.ImageIndex = 1;
			this.m_edit_but.ToolTipText = "Edit";
			// 
			// m_borders_but
			// 
			this.m_borders_but.ImageIndex = 2;
			this.m_borders_but.ToolTipText = "Border";
			// 
			// m_img_list
			// 
			this.m_img_list.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit;
			this.m_img_list.ImageSize = new System.Drawing.Size(32, 32);
			this.m_img_list.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("m_img_list.ImageStream")));
			this.m_img_list.TransparentColor = System.Drawing.Color.Silver;
			// 
			// m_rep_preview_tab
			// 
			this.m_rep_preview_tab.Controls.Add(this.m_report_preview);
			this.m_rep_preview_tab.Location = new System.Drawing.Point(4, 4);
			this.m_rep_preview_tab.Name = "m_rep_preview_tab";
			this.m_rep_preview_tab.Size = new System.Drawing.Size(799, 506);
			this.m_rep_preview_tab.TabIndex = 4;
			this.m_rep_preview_tab.Text = "Preview";
			// 
			// m_report_preview
			// 
			this.m_report_preview.Dock = System.Windows.Forms.DockStyle.Fill;
			this.m_report_preview.Location = new System.Drawing.Point(0, 0);
			this.m_report_preview.Name = "m_report_preview";
			this.m_report_preview.Size = new System.Drawing.Size(799, 506);
			this.m_report_preview.TabIndex = 0;
			// 
			// EditorWindow
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(807, 556);
			this.Controls.Add(this.m_main_tabs);
			this.Controls.Add(this.m_status_bar);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Menu = this.m_main_menu;
			this.Name = "EditorWindow";
			this.Text = "EditorWindow";
			this.Closing += new System.ComponentModel.CancelEventHandler(this.EditorWindow_Closing);
			this.Load += new System.EventHandler(this.EditorWindow_Load);
			this.Closed += new System.EventHandler(this.EditorWindow_Closed);
			this.Activated += new System.EventHandler(this.EditorWindow_Activated);
			((System.ComponentModel.ISupportInitialize)(this.m_sbp_report_path)).EndInit();
			this.m_main_tabs.ResumeLayout(false);
			this.m_rep_design_tab.ResumeLayout(false);
			this.m_rep_preview_tab.ResumeLayout(false);
			this.ResumeLayout(false);

		}

		#endregion
		#endregion
	}
}
