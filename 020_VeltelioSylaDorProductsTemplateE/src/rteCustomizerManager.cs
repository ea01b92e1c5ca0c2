using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;

namespace Veltelio.SylaDor.Products.TemplateEditor
{
	/// <summary>
	/// This manager is a hosting container that allows any number of controls to be added, and will overlay them within
	/// itself. Only one control can be visible at any time (obviously), and each control can have other controls under it.
	/// The manager is the control given to the designer, it will display one Name/type/value/description grid at a time.
	///
	/// The class also delegates the "is_template_modified" call to the customizers it manages.
	///
	/// Note that customizer managers must be added in the same order as the template elements, otherwise the
	/// templatre modified query will not return the right answer.
	/// A possible extension is to add a specialized element that overides the "add" to fix the problem.
	/// </summary>
	internal class rteCustomizerManager : System.Windows.Forms.UserControl
	{
		#region private fields
		private System.Windows.Forms.Label m_message;
		private System.Windows.Forms.PropertyGrid m_grid;
		private System.ComponentModel.Container components = null;

		private ArrayList m_customizers = new ArrayList();
		private IElementCustomizer m_active_customizer = null;		// for convenience
		#endregion

		#region construct/destruct
		public rteCustomizerManager()
		{
			InitializeComponent();
		}
		#endregion

		#region modification
		/// <summary>
		/// A customizer with its own UI has it added hidden and sized to the manager's current
		/// size; it shows only when activated. A null customizer returns a default cookie and
		/// stores nothing.
		/// </summary>
		public rteCustomizerManagerCookie add(IElementCustomizer customizer)
		{
			rteCustomizerManagerCookie cookie = new rteCustomizerManagerCookie();
			if (customizer != null)
			{
				// ArrayList.Add returns the new index, which the cookie carries; customizer()
				// converts it back to find the same entry, so entries must keep their positions.
				cookie = (rteCustomizerManagerCookie)m_customizers.Add(customizer);

				// add the UI customized for this tag if there is one
				if (customizer.has_ui)
				{
					UserControl ui_control = customizer.ui;
					ui_control.Visible = false;
					ui_control.Location = new System.Drawing.Point(0, 0);
					ui_control.Size = new System.Drawing.Size(this.Size.Width, this.Size.Height);

					Controls.Add(ui_control);
				}
			}
			return cookie;
		}
		/// <summary>
		/// Stops at the first modified customizer; with none added the template counts as
		/// unmodified.
		/// </summary>
		public bool is_template_modified
		{
			get
			{
				foreach (IElementCustomizer customizer in m_customizers)
				{
					if (customizer.is_modified)
						return true;
				}
				return false;
			}
		}
		public IElementCustomizer customizer(rteCustomizerManagerCookie cookie)
		{
			IElementCustomizer customizer = null;
			// An invalid cookie yields null instead of an index lookup.
			if (cookie.is_valid())
				customizer = (IElementCustomizer)m_customizers[(int)cookie];
			return customizer;
		}
		#endregion

		#region activation
		public void activate(IElementCustomizer customizer)
		{
			activate_control(customizer);
		}
		public IElementCustomizer ActiveCustomizer
		{
			get { return m_active_customizer; }
		}
		#endregion

		#region destruct
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
					components.Dispose();
			}
			base.Dispose( disposing );
		}
		#endregion

		#region private methods
		/// <summary>
		/// Subscribed only while a grid-hosted customizer is active, so only that customizer's
		/// changes refresh the grid.
		/// </summary>
		private void on_property_changed(object sender, System.EventArgs e)
		{
			// if it has a UI, let the UI refresh
			if (m_active_customizer != null && !m_active_customizer.has_ui)
				m_grid.Refresh();
		}
		/// <summary>
		/// The old customizer is hidden and its handler removed before the reference is replaced;
		/// otherwise its changes would keep refreshing the grid after another element is selected.
		/// Passing null hides the current one and shows the message.
		/// </summary>
		private void activate_control(IElementCustomizer customizer)
		{
			// terminate active customization
			if (m_active_customizer != null)
			{
				m_active_customizer.report_section_hide();

				if (m_active_customizer.has_ui)
				{
					m_active_customizer.ui.Visible = false;
				}
				else
				{
					// remove event handlers
					m_active_customizer.properties_changed -= new System.EventHandler(this.on_property_changed);

					// make a pretty 
					m_grid.Visible = false;
					// Cleared so the grid no longer holds the previous properties object.
					m_grid.SelectedObject = null;
				}
			}
			m_active_customizer = customizer;

			// start new customization
			if (m_active_customizer != null)
			{
				m_active_customizer.report_section_show();

				if (m_active_customizer.has_ui)
				{
					m_active_customizer.ui.Visible = true;
					m_message.Visible = false;
				}
				else
				{
					// set up event handlers
					m_active_customizer.properties_changed += new System.EventHandler(this.on_property_changed);

					// attach the declared properties
					object properties = m_active_customizer.customization_properties;
					// Assigned before visibility is decided; a null properties object leaves the
					// grid empty and shows the message instead.
					m_grid.SelectedObject = properties;

					// toggle visibility only if required, to avoid unpretty refreshing
					if (properties != null)
					{
						m_grid.Visible = true;
						m_message.Visible = false;
					}
					else
					{
						m_grid.Visible = false;
						m_message.Visible = true;
					}
				}
			}
			else
				m_message.Visible = true;
		}
		#endregion

		#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.m_message = new System.Windows.Forms.Label();
			this.m_grid = new System.Windows.Forms.PropertyGrid();
			this.SuspendLayout();
			// 
			// m_message
			// 
			this.m_message.Dock = System.Windows.Forms.DockStyle.Fill;
			this.m_message.Name = "m_message";
			this.m_message.Size = new System.Drawing.Size(216, 280);
			this.m_message.TabIndex = 0;
			this.m_message.Text = "The selected element is not customizable yet, sorry.";
			// 
			// m_grid
			// 
			this.m_grid.CommandsVisibleIfAvailable = true;
			this.m_grid.Dock = System.Windows.Forms.DockStyle.Fill;
			this.m_grid.HelpVisible = false;
			this.m_grid.LargeButtons = false;
			this.m_grid.LineColor = System.Drawing.SystemColors.ScrollBar;
			this.m_grid.Name = "m_grid";
			this.m_grid.Size = new System.Drawing.Size(216, 280);
			this.m_grid.TabIndex = 1;
			this.m_grid.Text = "Properties:";
			this.m_grid.ViewBackColor = System.Drawing.SystemColors.Window;
			this.m_grid.ViewForeColor = System.Drawing.SystemColors.WindowText;
			this.m_grid.Visible = false;
			// 
			// rteCustomizerManager
			// 
			this.Controls.AddRange(new System.Windows.Forms.Control[] {this.m_grid, this.m_message});
			this.Name = "rteCustomizerManager";
			this.Size = new System.Drawing.Size(216, 280);
			this.ResumeLayout(false);

		}
		#endregion
	}
}
