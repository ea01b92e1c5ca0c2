/*
 * Main MDI window of the HTML report template editor. It opens .pxm files into maximized
 * EditorWindow children and keeps a recent-files menu through RecentFiles, under a registry key
 * built from PILifeTimeManager. It also manages floating tool panels: each is a PanelForm owned by
 * this form and tracked in m_floating_panels. ShowPanel places a panel at its position saved in
 * the registry or at a default corner, and panel_Disposed writes the position back when the panel
 * goes away. When the last editor child closes, every panel is closed. The Help menu opens a CHM
 * file through the hh viewer.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace;
using Veltelio.SylaDor.Libraries.csharptools;
using PILifeTimeManager;
using Microsoft.Win32;

namespace Veltelio.SylaDor.Products.TemplateEditor
{
    public class EditorMain : Form
    {
        private MainMenu mainMenu;
        private MenuItem menuItem1;
        private MenuItem menuItem7;
        private MenuItem menuItem9;
        private MenuItem m_menu_file_exit;
        private System.ComponentModel.Container components;
        private MenuItem m_menu_file_open;
        private MenuItem m_recent_files;
        /// <summary>
        /// Every element is treated as a PanelForm by the casts in GetPanel, HidePanels and
        /// ShowPanel, so nothing else may be added.
        /// </summary>
        private ArrayList m_floating_panels = new ArrayList();
        private MenuItem m_menu_help;
        private MenuItem m_menu_contents;

        /// <summary>
        /// Appended directly to the executable's directory, so the leading backslash supplies the
        /// path separator.
        /// </summary>
        private const string m_application_help_path = @"\..\..\lib\help\English\TemplateEditorHelp.chm";
        private const string m_hh_viewer_c = "hh";

        private RecentFiles		m_recent_paths = null;
		private const int		m_max_file_names_in_mru = 5;

        /// <summary>
        /// Separates X and Y in a stored panel position, for example "120x45".
        /// </summary>
        private static char[] m_reg_separator = new char[] { 'x' };
        /// <summary>
        /// Returned by the registry read when a panel has no stored position.
        /// </summary>
        private const string m_def_value = "none";
		private string			m_program_registry_path = null;
		private string			m_path_to_recent_files = null;

		public void panel_Disposed(object sender, System.EventArgs e)
		{
            // Saves the panel's Location as "XxY" under the panel's name, creating the program key
            // if it does not exist yet.
            Registry.CurrentUser.CreateSubKey(m_program_registry_path)
                .SetValue(((PanelForm)sender).PanelControl.PanelName,
                    ((PanelForm)sender).Location.X.ToString() + m_reg_separator[0] +
                    ((PanelForm)sender).Location.Y.ToString());
            
            // After removal GetPanel no longer finds this panel; once the list is empty, the main
            // form takes activation back.
            m_floating_panels.Remove(sender);

            if(0 == m_floating_panels.Count)
                Activate();
		}
        public void RemovePanel(string panelName)
        {
            IEditPanelControl panelControl = GetPanel(panelName);
            if(null != panelControl)
            {
                Form panelForm = panelControl.PanelControl.FindForm();
                if(null != panelForm)
                {
                    // Closing the form disposes it, which runs panel_Disposed and removes it from
                    // the list; the second Remove then finds nothing and does nothing.
                    panelForm.Close();
                    m_floating_panels.Remove(panelForm);
                }
            }
        }
        public IEditPanelControl GetPanel(string panelName)
        {
            // Linear search that returns the first panel with a matching name, or null.
            foreach(PanelForm wnd in m_floating_panels)
            {
                if(wnd.PanelControl.PanelName == panelName)
                    return wnd.PanelControl;
            }

            return null;
        }
        public void HidePanels()
        {
            // Walks backwards because each RemovePanel shrinks the list during the loop.
            for(int i = m_floating_panels.Count - 1; i >= 0 ; i--)
                RemovePanel(((PanelForm) m_floating_panels[i]).PanelControl.PanelName);
        }
        public void ShowPanel(IEditPanelControl panelControl)
        {
            // Captured first and later cast to EditorWindow, so an EditorWindow must be the active
            // MDI child when a panel is shown.
            Form currentForm = this.ActiveMdiChild;
            IEditPanelControl existingPanel = this.GetPanel(panelControl.PanelName);
            if(null != existingPanel)
            {
                Form panelForm = existingPanel.PanelControl.FindForm();
                // Reuses an existing panel only when its form is found and is not focused;
                // otherwise a new form is built below.
                if((null != panelForm) && !panelForm.Focused)
                {
                    panelForm.Visible = true;
					BringToFront();
					((EditorWindow) currentForm).set_window_active_and_focused();
                    return;
                }
            }

            PanelForm form = new PanelForm();

            // Kept hidden until its final location is computed.
            form.Visible = false;

            form.FormBorderStyle = FormBorderStyle.FixedToolWindow;
            form.Owner = this;

            form.WindowState = FormWindowState.Normal;
            // Disposal is what persists the panel position and updates the list.
            form.Disposed += new System.EventHandler(this.panel_Disposed);

            m_floating_panels.Add(form);
            form.PanelControl = panelControl;

            // Yields m_def_value when this panel has never stored a position.
            String regStr = (String)Registry.CurrentUser.CreateSubKey(m_program_registry_path).GetValue(panelControl.PanelName, m_def_value);

            String[] regStrSplit = null;

            if(regStr != m_def_value)
                regStrSplit = regStr.Split(m_reg_separator); 

            Point newLoc = Point.Empty;

            // A position is used only when the stored value splits into exactly two parts;
            // Int32.Parse throws on non-numeric parts.
            if(null != regStrSplit && 2 == regStrSplit.Length)
                newLoc = new Point(Int32.Parse(regStrSplit[0]), Int32.Parse(regStrSplit[1]));

            // Falls back to a default corner when there is no saved point (a saved 0,0 counts as
            // none), or when its top-left or bottom-right corner lies outside the client area.
            // Example: client 921x535, a 200x150 panel, right side and upper border give X =
            // 921-200-30 = 691, Y = 30.
            if(Point.Empty == newLoc ||
                !ClientRectangle.Contains(newLoc) || 
                !ClientRectangle.Contains(new Point(newLoc.X + form.Width, newLoc.Y + form.Height)))
            {
                newLoc.X = panelControl.DefaultAtLeftBorder ? 30 : 
                    (ClientSize.Width - form.Width - 30);
                newLoc.Y = panelControl.DefaultAtUpperBorder ? 30 : 
                    (ClientSize.Height - form.Height - 30);

                // Shifts the default point by the client rectangle's origin.
                newLoc.X += ClientRectangle.Left;
                newLoc.Y += ClientRectangle.Top;
            }

            // Single pass in list order that moves the point away from each other panel it
            // overlaps. The test rectangle is moved left by that panel's width. If its right edge
            // then exceeds the client width, the point moves up by the panel's height; otherwise
            // it moves right by the panel's width. Example: point 691, other panel 200 wide, test
            // right edge 691 is within 921, so X becomes 891.
            foreach(PanelForm wnd in m_floating_panels)
            {
                // Rebuilt each iteration so every check uses the point as shifted so far.
                Rectangle rect = new Rectangle(newLoc, form.Size);
                if(wnd.PanelControl.PanelName != panelControl.PanelName)
                {
                    if(wnd.Bounds.IntersectsWith(rect))
                    {
                        rect = new Rectangle(
                            newLoc.X - wnd.Width, newLoc.Y, form.Width, form.Height);
                        if(rect.Right > ClientSize.Width)
                            newLoc.Offset(0, -wnd.Height);
                        else
                            newLoc.Offset(wnd.Width, 0);
                    }
                }
            }

            form.Location = newLoc;
            form.Visible = true;
            BringToFront();
			((EditorWindow) currentForm).set_window_active_and_focused();
        }

		private void RecentFileClick(object sender, System.EventArgs e)
		{
			LoadTemplate(((MenuItem) sender).Text);
		}

        public EditorMain()
        {
            InitializeComponent();

            // Registry layout: DefaultRegistryPath\TemplateEditor\ for panel positions, with a
            // RecentFiles\ subkey for the recent-file list.
            PILifeTimeManager.Manager pm_manager = new PILifeTimeManager.ManagerClass();
            m_program_registry_path = pm_manager.DefaultRegistryPath + "\\TemplateEditor" + "\\";
			m_path_to_recent_files = m_program_registry_path + "RecentFiles" + "\\";

            this.TopMost = false;

            // recent file
            m_recent_paths = new RecentFiles(m_path_to_recent_files, m_recent_files, m_recent_files, true,
                new System.EventHandler(RecentFileClick), m_max_file_names_in_mru);
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            if( disposing && (components != null) )
            {
                components.Dispose();
            }
            base.Dispose( disposing );
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// This method holds all windows form fields, belongs to windows form creator
        /// designer and may be created or regenerated by it.
        /// </summary>
        private void InitializeComponent()
        {
            System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(EditorMain));
            m_menu_help = new System.Windows.Forms.MenuItem();
            m_menu_contents = new System.Windows.Forms.MenuItem();
            mainMenu = new System.Windows.Forms.MainMenu();
            menuItem1 = new System.Windows.Forms.MenuItem();
            m_menu_file_open = new System.Windows.Forms.MenuItem();
            menuItem7 = new System.Windows.Forms.MenuItem();
            m_recent_files = new System.Windows.Forms.MenuItem();
            m_menu_file_exit = new System.Windows.Forms.MenuItem();
            menuItem9 = new System.Windows.Forms.MenuItem();

            mainMenu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            menuItem1,
            menuItem9,
            this.m_menu_help});

            menuItem1.Index = 0;
            menuItem1.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            m_menu_file_open,
            menuItem7,
            m_recent_files,
            m_menu_file_exit});
            menuItem1.MergeType = System.Windows.Forms.MenuMerge.MergeItems;
            menuItem1.Text = "&File";

            m_menu_file_open.Index = 0;
            m_menu_file_open.Text = "&Open";
            m_menu_file_open.Click += new System.EventHandler(this.on_file_open);

            menuItem7.Index = 1;
            menuItem7.MergeOrder = 5;
            menuItem7.Text = "-";

            m_recent_files.Index = 2;
            m_recent_files.MergeOrder = 6;
            m_recent_files.Text = "Recent files";

            m_menu_file_exit.Index = 3;
            m_menu_file_exit.MergeOrder = 6;
            m_menu_file_exit.Text = "&Exit";
            m_menu_file_exit.Click += new System.EventHandler(this.on_file_exit);

            menuItem9.Index = 1;
            menuItem9.MdiList = true;
            menuItem9.MergeOrder = 1;
            menuItem9.Text = "&Window";

            m_menu_help.Index = 1;
            m_menu_help.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            m_menu_contents});
            m_menu_help.MergeOrder = 15;
            m_menu_help.Text = "Help";

            m_menu_contents.Index = 0;
            m_menu_contents.Text = "Contents...";
            m_menu_contents.Click += new System.EventHandler(this.m_menu_contents_Click);

            this.AutoScaleBaseSize = new System.Drawing.Size(6, 15);
            this.ClientSize = new System.Drawing.Size(921, 535);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.IsMdiContainer = true;
            this.Menu = mainMenu;
            this.Name = "EditorMain";
            this.Text = "HTML Report Template Editor";
            this.Closed += new System.EventHandler(this.EditorMain_Closed);

        }
        #endregion


        private void on_file_open(object sender, System.EventArgs e)
        {
            OpenFileDialog dlg = new OpenFileDialog();

            dlg.Filter = "HTML Report configuration (*.pxm)|*.pxm";
            // Restores the working directory after the dialog closes.
            dlg.RestoreDirectory = true;
            dlg.CheckFileExists = true;
            dlg.Title = "Select an HTML Report configuration you would like to edit.";

            if(DialogResult.OK == dlg.ShowDialog())
            {
                LoadTemplate(dlg.FileName);
            }
        }

        private void LoadTemplate(string name)
        {
            TemplateInfo template = new TemplateInfo(name);

            EditorWindow form = new EditorWindow();

            try
            {
                // Assigning the template is where loading failures surface; on failure the method
                // returns before the path reaches the recent list or a window is shown.
                form.Template = template;
            }
            catch(Exception ex)
            {
                MessageBox.Show(LS.Lc("Can't load template. ") + ex.Message, 
                    LS.error_c, MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return;
            }

            // recent file
			m_recent_paths.AddNewPath(name);

			// Only a successfully loaded file is recorded and shown as a maximized MDI child.
			form.MdiParent = this;
            form.WindowState = FormWindowState.Maximized;

            form.Closed += new System.EventHandler(this.child_Closed);
            form.Show();
        }

        private void child_Closed(object sender, System.EventArgs e)
        {
            // The closing child is still listed in MdiChildren here, so a single entry equal to
            // sender means the last editor is closing.
            if((1 == MdiChildren.Length) && (MdiChildren[0] == sender))
            {
                HidePanels();
            }
        }

        private void on_file_exit(object sender, System.EventArgs e)
        {
            Close();
        }

        private void EditorMain_Closed(object sender, System.EventArgs e)
        {
            // recent file
             m_recent_paths.SavePathsToRegistry();
        }
        // Shell a process and optionally wait until it ends
        internal static System.Diagnostics.Process Shell(string exePath, string arguments, bool synchro)
        {
            // Starts exePath with the given arguments in a maximized window; with synchro true the
            // caller blocks until the process exits.
            System.Diagnostics.Process vProc = new System.Diagnostics.Process();
            vProc.EnableRaisingEvents = false;
            vProc.StartInfo.WindowStyle = System.Diagnostics.ProcessWindowStyle.Maximized;
            vProc.StartInfo.FileName = exePath;
            vProc.StartInfo.Arguments = arguments;
            vProc.Start();

            if (synchro)
                vProc.WaitForExit();

            return vProc;
        }

        internal static bool DisplayChm(string path)
        {
            // Returns false only when the file is missing; a failure to start hh raises an
            // exception instead.
            if (File.Exists(path))
            {
                Shell(m_hh_viewer_c, path, false);
                return true;
            }

            return false;
        }

        private void m_menu_contents_Click(object sender, System.EventArgs e)
        {
            // Resolves the help file relative to the executable's folder and reports an error when
            // it is absent.
            if (!DisplayChm(Path.GetDirectoryName(Application.ExecutablePath) + m_application_help_path))
            {
                MessageBox.Show(LS.Lc("The compiled HTML help file of Template Editor was not found"), LS.error_c, MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
        }

    }
}
