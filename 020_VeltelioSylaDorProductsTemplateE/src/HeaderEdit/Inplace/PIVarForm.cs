/*
 * A modal dialog around PIVarDefinitionControl, used either to edit the report's variables or to
 * pick one for an HTML cell. InsertVariable and EditVariables both go through ShowVariablesEditor.
 * It works out the goal from the cell or the caller, loads the control in select or edit mode and
 * shows the dialog. Afterwards it writes the chosen variable back into the cell, found again from
 * its table parent. Two static flags, shared by every instance, stop a second insert or edit
 * session while one is open; OK and double-click save and close, and Cancel reloads and closes.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;

namespace Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace
{
    public class PIVarForm : Form
    {
        private System.ComponentModel.Container components;

        private PIVariable m_selected_variable;

        PIVariable.VariableCaptionType m_goal;

        /// <summary>
        /// Adds the element being edited to the control's VariableChanged arguments.
        /// </summary>
        public delegate void VariableChangedHandler(PIVariable variable, bool cellChanged, bool selectMode, mshtml.IHTMLElement currentElement);
        private Button cancelBut;
        private Button okBut;
        private PIVarDefinitionControl piVarDefinitionControl1;
        public VariableChangedHandler VariableChanged;

        /// <summary>
        /// Static, so the guards hold across the nested forms that EditVariables creates.
        /// </summary>
        static bool m_select_process_started;
        static bool m_insert_process_started ;
        /// <summary>
        /// Table parent of the edited cell; the editable element is looked up again from it on each
        /// change and after the dialog.
        /// </summary>
        mshtml.IHTMLElement m_current_element_parent;

        ReportVariables m_variables;
        string m_path;

        public PIVarForm()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Relays the control's event, finding the current editable element again under the stored
        /// table parent; with no parent the element passed is null.
        /// </summary>
        private void piVarDefinitionControl1_VariableChanged(PIVariable variable, bool cellChanged, bool selectMode)
        {
            mshtml.IHTMLElement current = null;
            if (null != m_current_element_parent)
            {
                current = ReportObject.FindEditableElement(m_current_element_parent);
            }
            VariableChanged(variable, cellChanged, selectMode, current);
        }

        public PIVariable SelectedVariable
        {
            get
            {
                return m_selected_variable;
            }
        }
        /// <summary>
        /// Runs an edit session with goal Undefinite and no cell, and returns at once if one is
        /// already open in any instance.
        /// </summary>
        internal void EditVariables(ReportVariables variables, string path)
        {
            if (m_select_process_started)
            {
                return;
            }
            m_select_process_started = true;

            mshtml.IHTMLElement el = null;
            ShowVariablesEditor(variables, path, PIVariable.VariableCaptionType.Undefinite, ref el, false);

            m_select_process_started = false;
        }
        /// <summary>
        /// Returns true without showing anything if an insert is already running. Otherwise it
        /// returns ShowVariablesEditor's result, which is false only when retrieveType is set and
        /// the cell's variable is not recognized.
        /// </summary>
        internal bool InsertVariable(ReportVariables variables, string path, PIVariable.VariableCaptionType a_goal, ref mshtml.IHTMLElement currentElement, bool retrieveType)
        {
            if (m_insert_process_started)
            {
                return true;
            }
            m_insert_process_started = true;

            bool ret = ShowVariablesEditor(variables, path, a_goal, ref currentElement, retrieveType);
            
            m_insert_process_started = false;
            return ret;
        }
        /// <summary>
        /// A cell is recognized when it carries a uid and var_is_value can tell value from name,
        /// which gives Value or Title. With retrieveType set that type becomes the goal, and an
        /// unrecognized cell returns false before any dialog opens; otherwise a_goal is used. The
        /// cell is unbound from its variable before the dialog and bound again afterwards.
        /// </summary>
        bool ShowVariablesEditor(ReportVariables variables, string path, PIVariable.VariableCaptionType a_goal, ref mshtml.IHTMLElement currentElement, bool retrieveType)
        {
            if (currentElement != null)
            {
                m_current_element_parent = ReportObject.GetTableParent(currentElement);
            }

            m_path = path;
            m_variables = variables;

            m_selected_variable = null;
             
            PIVariable.VariableCaptionType uid_type = PIVariable.VariableCaptionType.Undefinite;
            bool recognized = true;

            string current_uid = null;
            if (currentElement != null)
            {
                current_uid = ReportVariables.ReportVaribleUID(currentElement);
                recognized = (current_uid != null);
                if (recognized)
                {
                    bool bool_val = ReportVariables.var_is_value(currentElement, out recognized);
                    if (recognized)
                    {
                        uid_type = bool_val ? PIVariable.VariableCaptionType.Value : PIVariable.VariableCaptionType.Title;
                    }
                }
                if (!recognized & retrieveType)
                {
                    return false;
                }
            }

            if (retrieveType)
            {
                m_goal = uid_type;
            }
            else
            {
                m_goal = a_goal;
            }
            // Value and Title open the control in select mode; Undefinite opens it in edit mode.
            switch (m_goal)
            {
                case PIVariable.VariableCaptionType.Value:
                    piVarDefinitionControl1.LoadVariables(path, m_variables, true);
                    this.Text = "Insert variable";
                    break;
                case PIVariable.VariableCaptionType.Title:
                    piVarDefinitionControl1.LoadVariables(path, m_variables, true);
                    this.Text = "Insert variable";
                    break;
                case PIVariable.VariableCaptionType.Undefinite:
                    piVarDefinitionControl1.LoadVariables(path, m_variables, false);
                    this.Text = "Report variables";
                    break;
            }

            piVarDefinitionControl1.EditVariables += new PIVarDefinitionControl.EditVariablesEvent(this.EditVariables);
            if (currentElement != null)
            {
                piVarDefinitionControl1.CellChoosed += new PIVarDefinitionControl.CellChoosedEvent(this.piVarDefinitionControl1_CellChoosed);
                // Queued on the control's timer, so it runs once ShowDialog has started the
                // message loop.
                piVarDefinitionControl1.DisplayCell(current_uid, m_goal);
                variables.UnBindCellFromVariable(currentElement);
            }
            ShowDialog();
            if (currentElement != null)
            {
                // The cell is found again from its table parent, and the element RecordVariable
                // returns goes back to the caller through currentElement.
                currentElement = ReportObject.FindEditableElement(m_current_element_parent);
                PIVariable current;
                if (m_selected_variable != null)
                {
                    current = m_selected_variable;
                }
                else
                {
                    // Without an accepted choice, as after Cancel, the cell's original variable is
                    // looked up by its uid and type.
                    current = m_variables.GetVarByUid(current_uid, uid_type);
                }
                if (current != null)
                {
                    currentElement = m_variables.RecordVariable(currentElement, current);
                }
            }
            return true;
        }

        /// <summary>
        /// Opens a new edit-mode PIVarForm that shares this form's listeners, table parent,
        /// variables and path.
        /// </summary>
        public void EditVariables(PIVarDefinitionControl.VariableChangedHandler handler)
        {
            PIVarForm form = new PIVarForm();
            form.VariableChanged += this.VariableChanged;
            form.m_current_element_parent = m_current_element_parent;
            form.EditVariables(m_variables, m_path);
        }

        private void piVarDefinitionControl1_CellChoosed()
        {
            OnUserAppliedVar();
        }
        /// <summary>
        /// Validation messages are forced into view, and insert modes also need a selected row. If
        /// SaveVariables returns false the dialog stays open. Exceptions are dropped, which also
        /// leaves it open.
        /// </summary>
        void OnUserAppliedVar()
        {
            try
            {
                if (!piVarDefinitionControl1.ValidateControl(true))
                {
                    return;
                }
                PIVariable variable = piVarDefinitionControl1.SelectedVariable;

                if ((PIVariable.VariableCaptionType.Undefinite != m_goal) && (variable == null))
                {
                    MessageBox.Show(LS.Lc("You must select variable"), LS.Lc("Alert"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return;
                }

                if (m_variables.SaveVariables() == false)
                {
                    return;
                }
                m_selected_variable = piVarDefinitionControl1.SelectedVariable;
                Close();
            }
            catch (Exception)
            {
            }
        }

        private void okBut_Click(object sender, EventArgs e)
        {
            OnUserAppliedVar();
        }

        /// <summary>
        /// Reloads with LoadVariables(true) and calls RecordNewVariablesValues before closing.
        /// m_selected_variable stays null, so ShowVariablesEditor restores the cell's original
        /// variable.
        /// </summary>
        private void cancelBut_Click(object sender, EventArgs e)
        {
            m_variables.LoadVariables(true);
            m_variables.RecordNewVariablesValues();
            Close();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// The control fills the form; OK and Cancel are anchored bottom-right and added before it,
        /// so they are drawn above it.
        /// </summary>
        private void InitializeComponent()
        {
            this.okBut = new System.Windows.Forms.Button();
            this.cancelBut = new System.Windows.Forms.Button();
            this.piVarDefinitionControl1 = new PIVarDefinitionControl();
            this.SuspendLayout();
            // 
            // okBut
            // 
            this.okBut.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.okBut.Location = new System.Drawing.Point(240, 304);
            this.okBut.Name = "okBut";
            this.okBut.Size = new System.Drawing.Size(87, 24);
            this.okBut.TabIndex = 5;
            this.okBut.Text = "OK";
            this.okBut.Click += new System.EventHandler(this.okBut_Click);
            // 
            // cancelBut
            // 
            this.cancelBut.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.cancelBut.Location = new System.Drawing.Point(352, 304);
            this.cancelBut.Name = "cancelBut";
            this.cancelBut.Size = new System.Drawing.Size(87, 24);
            this.cancelBut.TabIndex = 4;
            this.cancelBut.Text = "Cancel";
            this.cancelBut.Click += new System.EventHandler(this.cancelBut_Click);
            // 
            // piVarDefinitionControl1
            // 
            this.piVarDefinitionControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.piVarDefinitionControl1.Location = new System.Drawing.Point(0, 0);
            this.piVarDefinitionControl1.Name = "piVarDefinitionControl1";
            this.piVarDefinitionControl1.Size = new System.Drawing.Size(448, 341);
            this.piVarDefinitionControl1.TabIndex = 5;
            this.piVarDefinitionControl1.VariableChanged += new PIVarDefinitionControl.VariableChangedHandler(this.piVarDefinitionControl1_VariableChanged);
            // 
            // PIVarForm
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(448, 341);
            this.Controls.Add(this.okBut);
            this.Controls.Add(this.cancelBut);
            this.Controls.Add(this.piVarDefinitionControl1);
            this.Name = "PIVarForm";
            this.ResumeLayout(false);
        }
    }
}
