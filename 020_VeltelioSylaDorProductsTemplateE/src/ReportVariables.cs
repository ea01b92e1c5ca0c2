using System;
using System.Collections;
using System.Data;
using System.Windows.Forms;
using System.IO;
using System.Xml;
using mshtml;
using Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace;

namespace Veltelio.SylaDor.Products.TemplateEditor
{
	/// <summary>
	/// Manage all variables that can be inserted to the template or changed on the fly.
	/// </summary>
    public class ReportVariables
    {
        /// <summary>
        /// Column and XML attribute name holding the variable UID; also used as a name prefix by
        /// RecordNewVariablesValues to spot UIDs created in the current session.
        /// </summary>
        public const string m_uid_c = "uid";
        /// <summary>
        /// Name of the table object where variables are located.
        /// </summary>
        public const string m_table_id_c = "VariablesTable";
        /// <summary>
        /// Name for a column containing variable names.
        /// </summary> 
        public const string m_name_col_header_c = "Name";
        /// <summary>
        /// Name for a column containing variable values.
        /// </summary>
        public const string m_value_col_header_c = "Default value";
        /// <summary>
        /// Name of the XML attribute that describes variable name
        /// </summary>
        private const string m_xml_name_attr_c = "title";
        /// <summary>
        /// Name of the XML attribute that describes variable values
        /// </summary>
        private const string m_xml_value_attr_c = "defval";

        /// <summary>
        /// HTML id shared by every variable element; elements are told apart by their m_name
        /// attribute, so many elements carry this same id.
        /// </summary>
        public const string m_id_report_var_c = "idReportVariable";

        /// <summary>
        /// Backs the edit table; it stays empty until LoadVariables builds its columns and fills it
        /// from the stored XML.
        /// </summary>
        private DataTable varTable = new DataTable(m_table_id_c);

        /// <summary>
        /// Collections associated with variables in actual report.
        /// </summary>
        public Hashtable m_var_nodes;

        /// <summary>
        /// Report object object is bound to.
        /// </summary>
        ReportObject m_report_object;

        /// <summary>
        /// Bind to the report object and collect the variables it contains.
        /// </summary>
        /// <param name="reportObject">Report object to bind to.</param>
        public ReportVariables(ReportObject reportObject)
        {
            // The report object must be set before mining, because MineAndSaveReportVariables
            // reads its items.
            m_report_object = reportObject;
            // Mining also overwrites the shared static storage, so building a second instance
            // replaces whatever the first one stored.
            m_var_nodes = MineAndSaveReportVariables();
        }

        ///<summary>
        /// Load variables from the report or from the disk storage and insert 
        /// them into {@link varTable}.
        ///
        /// @param readOnly If set report document will be not modified as a
        /// result of method execution.
        ///</summary>
        public void LoadVariables(bool readOnly)
        {
            // Clears rows and rebuilds columns first, so repeated loads never duplicate rows.
            CreateVariablesTable(varTable, readOnly);
            XmlNodeList storedVars = StoredVariables();

            if (storedVars != null)
            {
                foreach (XmlNode node in storedVars)
                {
                    // Assumes every stored node carries uid, title and defval; a missing attribute
                    // throws a NullReferenceException here.
                    AddRow(varTable,
                           node.Attributes[m_uid_c].Value,
                           node.Attributes[m_xml_name_attr_c].Value,
                           node.Attributes[m_xml_value_attr_c].Value);
                }
            }
        }

        /// <summary>
        /// Add all required fields to the {@link DataTable} if variable is not already
        /// in the table. If variable exist in the table it is not added,
        /// because it is unique.
        /// </summary>
        /// <param name="varTable">DataTable to append (if check succeeds).</param>
        /// <param name="uid">UID of the variable to add.</param>
        /// <param name="title">Description of the variable to add (can be empty).</param>
        /// <param name="val">Value of the variable (can be empty).</param>
        public void AddRow(DataTable varTable, string uid, string title, string val)
        {
            // Duplicates are skipped silently; an existing row keeps its first title and value.
            if (RowByUid(varTable, uid) == null)
            {
                DataRow row = varTable.NewRow();
                row[m_name_col_header_c] = title;
                row[m_value_col_header_c] = val;
                row[m_uid_c] = uid;
                varTable.Rows.Add(row);
            }
        }

        /// <summary>
        /// Return the list of {@link IHTMLElement} bound to the variable with
        /// the given name, return null if the variable is not found.
        /// </summary>
        /// <param name="name">Name of the variable to locate.</param>
        /// <returns>
        /// Report variable instances or null, if not found.
        /// </returns>
        public ArrayList ReportVariableByName(string name)
        {
            // Hashtable indexing throws on a null key, so null is handled before the lookup.
            if (name == null || !m_var_nodes.Contains(name))
            {
                return null;
            }
            return (ArrayList)m_var_nodes[name];
        }

        /// <summary>
        /// If specified element is a Report Variable then
        /// return the elements bound to the same variable,
        /// otherwise return null.
        /// </summary>
        /// <param name="element">HTML element to check.</param>
        /// <returns>
        ///	Report variable instances or
        /// null, if the element is not a variable.
        /// </returns>
        public ArrayList ReportVariableByElement(IHTMLElement element)
        {
	        // A non-variable element yields a null UID, which the name lookup turns into a null
	        // result.
	        return ReportVariableByName(ReportVariables.ReportVaribleUID(element));
        }

        /// <summary>
        /// Returns the live key collection; removing variables while enumerating it throws, which
        /// is why callers copy it first.
        /// </summary>
        public System.Collections.ICollection ReportVariableIDs {
	        get { return m_var_nodes.Keys; }
        }

        /// <summary>
        /// Bind the cell with given name to the report variable.
        /// </summary>
        /// <param name="element">
        /// The element (cell) to bind.
        /// </param>
        /// <param name="name">
        /// Id of the variable to bind to.
        /// </param>
        public void BindCellToVariable(IHTMLElement element, string name)
        {
	        // Adding the same element twice is ignored, so binding again is harmless.
	        AddVarToVarsCollection(m_var_nodes, element, name);
        }

        /// <summary>
        /// Mine variables in document and save them in the storage
        /// for further use.
        /// </summary>
        /// <returns>
        /// Collection of the variable elements found in the report, keyed by UID.
        /// </returns>
        private Hashtable MineAndSaveReportVariables()
        {
            // Variables collection for returning
            Hashtable var_values = new Hashtable();

            // Title collection of variables for return
            Hashtable var_titles = new Hashtable();

            // Only var_nodes is kept; the value and title maps exist just to rebuild the stored
            // table.
            Hashtable var_nodes = new Hashtable();
            // Name collection for vars with names

            // Mine all variables in the document
            foreach (string itemName in ReportObject.ReportItemNames)
            {
                IHTMLDOMNode item = (IHTMLDOMNode) m_report_object.ReportItem(itemName);
                // Each item is searched from its root downward; the first value and first title
                // met for a UID win.
                MineReportVariablesRecursive(item, var_values, var_titles, var_nodes);
            }

            // Reconstruct and save in the session storage a new variable storage object
            DataTable mineVarTable = new DataTable();
            // Built as editable, because the rows are written right away.
            CreateVariablesTable(mineVarTable, false);

            foreach (string uid in var_values.Keys)
            {
                // Two passes cover UIDs that have only a value element or only a title element.
                // AddRow skips UIDs already added, so the second pass adds only title-only
                // variables.
                AddRow(mineVarTable,
                       uid,
                       var_titles.ContainsKey(uid) ? var_titles[uid].ToString() : "",
                       var_values[uid].ToString());
            }
            foreach (string uid in var_titles.Keys)
            {
                AddRow(mineVarTable,
                       uid,
                       var_titles[uid].ToString(),
                       var_values.ContainsKey(uid) ? var_values[uid].ToString() : "");
            }
            // Replaces the whole static storage with what was found in the document.
            SaveVariablesOnDisk(mineVarTable);

            return var_nodes;
        }

        /// <summary>
        /// Return DataTable with all variables in report.
        /// </summary>
        /// <value>VarTable property.</value>
        public DataTable VarTable 
        { 
            get
            {
                return varTable;
            }
        }

        /// <summary>
        /// Return all stored variables in XmlNodeList object for
        /// easy access and updating.
        /// </summary>
        /// <returns>
        /// List with all variables or null.
        /// </returns>
        public XmlNodeList StoredVariables()
        {
            // Empty storage means nothing has been saved yet, so there is nothing to load.
            if (var_holder.Length == 0)
                return null;

            StreamReader sr = new StreamReader(var_holder);
            // The position is reset before reading, because SaveVariablesOnDisk leaves it at the
            // end of the data.
            var_holder.Seek(0, SeekOrigin.Begin);
            XmlDocument doc = new XmlDocument();
            string content = sr.ReadToEnd();
            try
            {
                doc.LoadXml(content);
                return doc.SelectNodes("variables/variable");
            }
            catch (XmlException xmle)
            {
                // Malformed storage is reported to the user and treated as having no variables.
                MessageBox.Show(LS.Lc("Can't load variables storage: " + xmle.Message));
            }
            return null;
        }

        /// <summary>
        /// Create new table with strings describing variables and store
        /// it into this.varTable.
        /// 
        /// There are three columns in a new table: variable UID, that is
        /// hidden, its name and its value.
        /// 
        /// </summary>
        /// <param name ="varTable">Table to operate with. Can be empty.</param>
        public static void CreateVariablesTable(DataTable varTable, bool readOnly)
        {
	        // Clear goes before Columns.Clear, so rows are gone before the columns they use are
	        // dropped.
	        varTable.Clear();
	        varTable.Columns.Clear();

	        DataColumn column = new DataColumn();
	        column.DataType = System.Type.GetType("System.String");
            column.ColumnName = m_uid_c;
	        column.ReadOnly = readOnly;
	        column.Unique = false;
	        // Hidden mapping keeps the UID out of the XML that DataSet writes, but it stays
	        // readable in code.
	        column.ColumnMapping = MappingType.Hidden;
	        column.AllowDBNull = true;
	        varTable.Columns.Add(column);

	        column = new DataColumn();
	        column.DataType = System.Type.GetType("System.String");
	        column.ColumnName = m_name_col_header_c;
	        column.ReadOnly = readOnly;
		    column.Unique = false;
	        varTable.Columns.Add(column);

	        column = new DataColumn();
	        column.DataType = System.Type.GetType("System.String");
	        column.ColumnName = m_value_col_header_c;
	        column.ReadOnly = readOnly;
	        column.Unique = false;
	        varTable.Columns.Add(column);

	        // Pumps pending UI messages, so a grid bound to this table can react while it is
	        // rebuilt.
	        Application.DoEvents();
        }

        /// <summary>
        /// Static, so every ReportVariables instance in the process shares one store.
        /// </summary>
        static MemoryStream var_holder = new MemoryStream();

        /// <summary>
        /// Save all variables to the in-memory storage, which is XML
        /// encoded String.
        /// </summary>
        /// <param name="varTable">
        /// Report variables storage to manage.
        /// </param>
        /// <returns>
        /// Result of the saving process.
        /// </returns>
        public static bool SaveVariablesOnDisk(DataTable varTable)
        {
            XmlDocument doc = new XmlDocument();
            // A new XmlDocument has no root yet, so the create branch always runs.
            XmlNode root = doc.SelectSingleNode("variables");
	        if (root == null)
	        {
		        root = doc.CreateElement("variables");
		        doc.AppendChild(root);
	        }
	        else
	        {
		        root.RemoveAll();
            }

            // Traverse the table and build nodes list
            foreach (DataRow row in varTable.Rows)
            {
                // Insert row attributes
		        XmlNode node = doc.CreateElement("variable");
                XmlAttribute uid = doc.CreateAttribute(m_uid_c);
                uid.Value = row[m_uid_c].ToString();
                node.Attributes.Append(uid);
                XmlAttribute title = doc.CreateAttribute(m_xml_name_attr_c);
                title.Value = row[m_name_col_header_c].ToString();
                node.Attributes.Append(title);
                XmlAttribute defVal = doc.CreateAttribute(m_xml_value_attr_c);
                defVal.Value = row[m_value_col_header_c].ToString();
                node.Attributes.Append(defVal);
                root.AppendChild(node);
            }
            // Save all into the variable_holder variable
            var_holder.SetLength(0);
            // The length is set to zero first, so a shorter document leaves no leftover bytes from
            // an earlier save.
            doc.Save(var_holder);
            return true;
        }

        /// <summary>
        /// Delete variables that are in report but were deleted in {@link varTable}
        /// </summary>
        public void DeleteVariablesFromReport()
        {
            ArrayList vars_to_remove = new ArrayList();
            string[] var_uids_stored = new string[varTable.Rows.Count];

            // Collect var_uids_stored
            for (int i = 0; i < varTable.Rows.Count; ++i)
            {
                // A DBNull UID cell would make this cast throw.
                var_uids_stored[i] = (string) varTable.Rows[i][m_uid_c];
            }

            // Union the report variables in var_uids_stored
            string[] var_uids_in_report =
                new string[m_var_nodes.Keys.Count];
            // Keys are copied into an array, so the Hashtable can be changed in the loop below.
            int counter = 0;
            foreach (string uid in m_var_nodes.Keys)
            {
                var_uids_in_report[counter] = uid;
                counter++;
            }
	
            // Remove all unique variables and add them to {@ code vars_to_remove}.
            for (int i = (m_var_nodes.Count - 1); i >= 0; i--)
            {
                string uid = var_uids_in_report[i];
                // Any report UID that no longer has a table row counts as deleted.
                if (-1 == Array.IndexOf(var_uids_stored, uid))
                {
                    // Elements are gathered first and replaced afterwards, so the DOM changes
                    // happen after the key bookkeeping is done.
                    vars_to_remove.AddRange((ArrayList)m_var_nodes[uid]);
                    m_var_nodes.Remove(uid);
                }
            }

            // Traverse all variables _removed from storage_ and remove them from document
            foreach (object element in vars_to_remove)
            {
                // The whole parent cell is replaced with placeholder text, which removes the
                // variable markup.
                ReportObject.GetTableParent((IHTMLElement) element).innerHTML =
                    "<span id=\"idText\"><FONT color=gray>" +
                    "[type your text here]" + "</FONT></span>";
            }
        }

        /// <summary>
        /// Return index of the row which contains uid variable or -1 if uid is not found.
        /// </summary>
        /// <param name="varTable">
        /// DataTbale where UID is searched for.
        /// </param>
        /// <param name="uid">
        /// UID to search for.
        /// </param>
        /// <returns>
        /// Index of the row containing given uid or -1 if it wasn't found.
        /// </returns>
        public static int RowIdxByUid(DataTable varTable, string uid)
        {
	        // Returns -1 both for a missing UID and for a UID found in more than one row.
	        DataRow row = RowByUid(varTable, uid);
	        int i = 0;
	        if (null != row)
	        {
		        while ((i < varTable.Rows.Count) && (varTable.Rows[i] != row))
		        {
			        ++i;
		        }
	        }
	        if ((null == row) || (i == varTable.Rows.Count))
	        {
		        i = -1;
	        }
	        return i;
        }

        /// <summary>
        /// Return Datarow that contains uid variable or null if uid is not found.
        /// </summary>
        /// <param name="varTable">
        /// DataTbale where UID is searched for.
        /// </param>
        /// <param name="uid"></param>
        ///  UID to search for.
        /// <returns>
        /// DataRow wwhere given UID was found
        /// </returns>
        public static DataRow RowByUid(DataTable varTable, string uid)
        {
	        DataRow[] rows = null;
	        // Single quotes are doubled for the DataTable filter syntax, and null is searched as
	        // an empty UID.
	        rows = varTable.Select("uid = '" + (uid ?? "").Replace("'", "''") + "'");
	        // A duplicated UID matches more than once and is treated as not found.
	        if ((null != rows) && (1 == rows.Length))
	        {
		        return rows[0];
	        }
	        return null;
        }

        /// <summary>
        /// Returns the variable with specified UID from the {@link varTable}
        /// as an {@link PIVariable}. If the varialbe with such UID is not found
        /// * null will be returned.
        /// 
        /// </summary>
        /// <param name="uid">UID of the variable to find.</param>
        /// <param name="type">
        /// Type of the variable: Value or Title for displaying or akk (DisplayValueAndTitle).
        /// </param>
        /// <returns>
        /// PIVariable created on the base of a row with speceifed UID.
        /// </returns>
        public PIVariable GetVarByUid(string uid, PIVariable.VariableCaptionType type)
        {
	        // A null result covers both an unknown UID and a duplicated one.
	        DataRow row = RowByUid(varTable, uid);
	        if (null != row)
	        {
				return new PIVariable(uid, 
									  row[m_name_col_header_c].ToString(), 
									  row[m_value_col_header_c].ToString(), 
									  type);
	        }
	        return null;
        }

	    /// <summary>
	    /// This method should be called when PowerREPORT has
	    /// stopped (e.g. layout was closed, replaced) to clean up variables,
	    /// update values and store new that were added in sessions to the
	    /// report's table.
	    /// </summary>
        public void RecordNewVariablesValues()
        {
            try
            {
                // Keys are copied, because the loop removes entries and RecordVariable adds
                // bindings.
                foreach (string uid in new ArrayList(m_var_nodes.Keys))
                {
                    // Reaches the map through the report object, which only matches m_var_nodes
                    // when this instance is the report's own.
                    ArrayList arrayEditableElements = m_report_object.ReportVariables.ReportVariableByName(uid);
                    IHTMLElement[] elements = new IHTMLElement[arrayEditableElements.Count];
                    arrayEditableElements.CopyTo(elements);

                    // Null if the row was deleted or duplicated; such a variable is skipped so the
                    // rest of the pass still runs.
                    DataRow r = RowByUid(varTable, uid);
                    if (null == r)
                    {
                        continue;
                    }

                    // If the variable was just added during this section
                    // we should change its UID (which was just a Name var)
                    if (uid.StartsWith(m_uid_c))
                    {
                        // The temporary UID is replaced by the variable's name, so names have to
                        // be unique to stay addressable.
                        r[m_uid_c] = r[m_name_col_header_c];
                        r.AcceptChanges();
                        // The old key is dropped; RecordVariable below binds the new elements
                        // under the new UID.
                        m_var_nodes.Remove(uid);
                    }

                    foreach (IHTMLElement ve in elements)
                    {
                        bool correct_variable;
                        bool varIsValue = var_is_value(ve, out correct_variable);
                        
                        // Re-record only the elements that are variables
                        if (correct_variable)
                        {
                            // The element leaves the live list before it is recreated, because
                            // RecordVariable replaces it in the DOM.
                            arrayEditableElements.Remove(ve);

                            // Update the variable value or title (can be updated in another place)
                            PIVariable var = new PIVariable(r[m_uid_c].ToString(),
                                                            r[m_name_col_header_c].ToString(),
                                                            r[m_value_col_header_c].ToString(),
                                                           varIsValue
                                                           ? PIVariable.VariableCaptionType.Value
                                                           : PIVariable.VariableCaptionType.Title);
                            // Any exception in this pass is swallowed, leaving the remaining
                            // variables unrecorded.
                            RecordVariable(ve, var);
                        }
                    }
                }
            }
            catch (Exception)
            {
            }
        }

        public static string ReportVaribleUID(IHTMLElement element)
        {
            if (m_id_report_var_c == element.id)
            {
                // Only elements with the shared variable id count; their UID comes from m_name.
                return Utils.GetStrAttr(element, "m_name");
            }
            return null;
        }

        /// <summary>
        /// Creates new variable.
        /// </summary>
        /// <param name="element">Element that must be changed.</param>
        /// <param name="var">Variable that must be inserted inseted inti the element.</param>
        /// <returns>The element bound to the variable, or null if the element has no table parent.</returns>
        public IHTMLElement RecordVariable(IHTMLElement element, PIVariable var)
        {            
            // The cell containing the element is rewritten; a detached element cannot be recorded.
            IHTMLElement tableParent = ReportObject.GetTableParent(element);
            if (null == tableParent)
            {
                return null;
            }

            // Store the style to new element
            string style = "";
            if(element.style != null)
            {
                // Inline CSS is carried over, so formatting survives the rebuild.
                style = " style=\"" + element.style.cssText + "\"";
            }

            // Fill it with a "correct" variable view
            string variable_string;
            if (var.Type == PIVariable.VariableCaptionType.Value)
            {                
                // The UID and value are inserted as they are, without HTML escaping, so markup
                // characters in them become part of the cell.
                variable_string = "<div id=" +
                    m_id_report_var_c +
                    " m_name=\"" + var.Uid + "\" " + style +
                    " m_is_value=" + "\"true\"" + ">" + var.DefaultValue + "</div>";
            }
            else
            {
                    variable_string = "<div id=" +
                    m_id_report_var_c +
                    " m_name=\"" + var.Uid + "\" " + style +
                    " m_is_value=" + "\"false\"" + ">" + var.Name + "</div>";
            }

            // Do not recreate this element
            if (tableParent.innerHTML == variable_string)
            {
                // Nothing is rewritten when the markup already matches; the element is bound again
                // in case the caller unbound it.
                m_report_object.ReportVariables.BindCellToVariable(element, var.Uid);
                return element;
            }

            // Insert bind cannot guarantee total safety: if we're calling Bind first
            // time there can (not must) be a link on this element that must be removed
            // before we insert it to the variables register so if it's a real element we
            // first clean it up and then insert new variable arug.
            UnBindCellFromVariable(element);

            // Setting innerHTML discards the old element, so its COM reference no longer points
            // into the document.
            tableParent.innerHTML = variable_string;

            // Now refetch the element's local copy from the document and bind it to an actual variable
            IHTMLElement newElement =
                ReportObject.FindEditableElement(tableParent);

            // The freshly parsed element replaces the stale one in the map.
            m_report_object.ReportVariables.BindCellToVariable(newElement, var.Uid);

            return newElement;
        }

        /// <summary>
        /// Save all variables in the {@link varTable} and rebuild
        /// the current document / register with UIDs.
        /// </summary>
        public bool SaveVariables()
        {
            // Handle deletion
            DeleteVariablesFromReport();

            // Update values and unique names
            RecordNewVariablesValues();

	        // The variables we have had been updated now. Store them for consequent sessions
            return SaveVariablesOnDisk(varTable);
        }

        /// <summary>
        /// Check element for variable and detect if it is a "data" variable
        /// wo its title.
        /// </summary>
        /// <param name="a_editable_element">Element to check.</param>
        /// <param name="a_correct_variable">Either it is variable or not.</param>
        /// <returns>true if it is a variable that contain data, false otherwise.</returns>
        public static bool var_is_value (IHTMLElement a_editable_element, out bool a_correct_variable)
        {
            // The attribute is read as-is (flag 0); it may come back as null or DBNull when
            // absent.
            object value = a_editable_element.getAttribute("m_is_value", 0);

            // Only elements that carry m_is_value count as variables.
            a_correct_variable = value != null && System.DBNull.Value != value;
            if(!a_correct_variable)
                return false;

            // Values other than true or false, ignoring case, throw a FormatException.
            return bool.Parse(value.ToString());
        }

        /// <summary>
        /// Search all children of {@link node} for variable elements and
        /// collect their values, titles and elements.
        /// </summary>
        /// <param name="a_node">Node that must be analysed.</param>
        /// <param name="a_var_values">Collected variable values, keyed by UID.</param>
        /// <param name="a_var_titles">Collected variable titles, keyed by UID.</param>
        /// <param name="a_var_nodes">Collected variable elements, keyed by UID.</param>
        private void MineReportVariablesRecursive(IHTMLDOMNode a_node, Hashtable a_var_values,
                                                  Hashtable a_var_titles, Hashtable a_var_nodes)
        {
	        // Leaf nodes end the recursion.
	        if(!a_node.hasChildNodes())
	        {
		        return;
	        }
          
	        foreach(IHTMLDOMNode	child in (IHTMLDOMChildrenCollection) a_node.childNodes)
	        {
		        if( (child is IHTMLElement) && 
                    ((IHTMLElement)child).id == ReportVariables.m_id_report_var_c )		// check if we've got a variable
		        {
			        IHTMLElement child_element = (IHTMLElement) child;

			        bool correct_variable;
			        bool value = var_is_value(child_element, out correct_variable);

			        if( correct_variable )
			        {
				        object attr_value = child_element.getAttribute("m_name", 0);
                        // A variable without m_name is not collected.
                        if (attr_value != null)
			            {
				            string tmp_value = "";
				            string uid = attr_value.ToString();

                            // Every element is bound, but only the first value and the first title
                            // per UID are kept.
                            AddVarToVarsCollection(a_var_nodes, child_element, uid);

                            if (child_element.innerText != null)
				            {
					            tmp_value = child_element.innerText;
				            }

				            if( value )
				            {
					            if( !a_var_values.ContainsKey(uid) )
					            {
						            a_var_values.Add(uid, tmp_value);
					            }
				            }
				            else
				            {
					            if( !a_var_titles.Contains(uid)) 
					            {
						            a_var_titles.Add(uid, tmp_value);
					            }
				            }
			            }
			        }
		        }
		        // Matched variables are searched inside too, so nested variables are also found.
		        MineReportVariablesRecursive(child, a_var_values, a_var_titles, a_var_nodes);
	        }
        }

        /// <summary>
        /// Unbind given element of the HTML document from any variable if it is bound.
        /// </summary>
        /// <param name="element">Element to unbind.</param>
        public void UnBindCellFromVariable(IHTMLElement element)
        {
            // Stops after the first list containing the element, because an element is bound to at
            // most one UID.
            foreach (ArrayList elements in m_var_nodes.Values)
            {
                if (elements.Contains(element))
                {
                    elements.Remove(element);
                    break;
                }
            }
        }

        /// <summary>
        /// Helper to add variables to a_var_nodes collection.
        /// </summary>
        /// <param name="a_var_nodes">Collection of variable elements in the report.</param>
        /// <param name="element">Element to insert.</param>
        /// <param name="varName">Variable name to insert into collection.</param>
        private void AddVarToVarsCollection(Hashtable a_var_nodes, IHTMLElement element, string varName)
        {
            // Creates the list on first use, so each UID key always maps to a non-null list.
            ArrayList arrayEditableElements;
            // Add the inserted variables collection
            if (!a_var_nodes.Contains(varName))
            {
                arrayEditableElements = new ArrayList();
                a_var_nodes.Add(varName, arrayEditableElements);
            }
            else
            {
                arrayEditableElements = (ArrayList)a_var_nodes[varName];
            }
            if (!arrayEditableElements.Contains(element))
            {
                arrayEditableElements.Add(element);
            }
        }            
    }
}
