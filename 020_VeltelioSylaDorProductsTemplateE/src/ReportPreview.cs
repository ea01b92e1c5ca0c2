using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.IO; // for file.delete

using AxReportBrowser;
using PILifeTimeManager;

namespace Veltelio.SylaDor.Products.TemplateEditor
{
	/// <summary>
	/// Fills its area with either the report browser or the warning label; after PrepareDisplay
	/// runs, exactly one of the two is visible.
	/// </summary>
	public class ReportPreview : System.Windows.Forms.UserControl
	{
		private System.Windows.Forms.Label m_warning;
		private AxReportBrowser.AxWebScreen m_report;
		private System.ComponentModel.Container components = null;

		public ReportPreview()
		{
			//
			// Required for Windows Form Designer support
			//
			this.InitializeComponent();
			// kludge: in order for this to be visible to the docking manager, we need
			// to call show once. We follow this by an immediate hide, so the un-desired
			// appearance isn't noticed.

			// Access templates file through the central access template manager
			ReportBrowser.rbTemplatesManager oRbManager = new ReportBrowser.rbTemplatesManagerClass();

			//Assign central access template manager to visual component	
			this.m_report.templatesManager = oRbManager;

			m_report.Editing = false;

			this.PrepareDisplay();		// this can show

			// PrepareDisplay may already have made the report visible; these two lines leave it
			// hidden regardless until the next PrepareDisplay call.
			m_report.Visible = true;	// this is just to register activation (the big kludge)
			m_report.Visible = false;
		}

		public bool AbleToShow
		{
			get
			{
				// A new manager is created on every read, so the result reflects the session at
				// that moment: true only for a running, non-zombie application with an active
				// document.
				PILifeTimeManager.Manager lifetimeManager = new PILifeTimeManager.ManagerClass();
				if (lifetimeManager.IsRunning && !lifetimeManager.IsZombie)
				{
					PILifeTimeManager.IApplication app = lifetimeManager.GetApplication(false);
					if ((app != null) && (app.ActiveDocument != null))
						return true;
				}
				return false;
			}
		}

		public void UpdatePreview(string configFileName)
		{
			// bail useless
			if (!PrepareDisplay())
				return;

			// both calls can be heavy, better to avoid refreshing continuously
			UpdatePIData(false);	// don't refresh
			UpdateTemplate(configFileName);
		}

		public void UpdatePIData(bool updatePreview)
		{
			// On failure the user has already seen a message box, and the browser keeps its
			// previous document and XML.
			MSXML2.DOMDocument xmlDoc = GetPIXmlOutput();
			if (xmlDoc == null)
				return;

			PILifeTimeManager.Manager Manager = new PILifeTimeManager.ManagerClass();
			PILifeTimeManager.IApplication App = Manager.GetApplication(false);
			PILifeTimeManager.IPIDocument pi_document = App.ActiveDocument;

			m_report.PIDocument = pi_document;
			m_report.RegistrySettingsPath = Manager.DefaultRegistryPath;

			// XMLOutput generates a very untidy document object tree which the report browser can't cope with
        	// so save to a file and reload it to clear it up.
			string fileName = Path.GetTempFileName();
			xmlDoc.save(fileName);

			MSXML2.DOMDocument newDoc = new MSXML2.DOMDocumentClass();
			// Synchronous load, so the file is fully read before File.Delete removes it.
			newDoc.async = false;
			newDoc.load(fileName);
			File.Delete(fileName);
			
			// if target is a port then we would probably want the whole envelope or something!
			// here we just want the part under our root element!!
			m_report.PIXmlDocument = newDoc.documentElement;			 

			// can be heavy, let the user decide when to refresh
			if (updatePreview) 
				RefreshPreview();
		}

		public void UpdateTemplate(string configFileName)
		{
			// Access templates file through the central access template manager
			ReportBrowser.rbTemplatesManager oRbManager = new ReportBrowser.rbTemplatesManagerClass();

			//Assign central access template manager to visual component	
			m_report.templatesManager = oRbManager;
			m_report.ReportConfigName = configFileName;
			RefreshPreview();
		}

		private void RefreshPreview()
		{
			// Checked again here because UpdatePIData(true) reaches this without checking
			// availability first.
			if (PrepareDisplay())
			{
				// Prevent Page Loading to Appear only when the template is hosted in the designer
				Application.DoEvents();

				m_report.RefreshReport();
			}
		}

		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
					components.Dispose();
			}
			base.Dispose( disposing );
		}

		#region Component Designer generated code
		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(ReportPreview));
			this.m_warning = new System.Windows.Forms.Label();
			this.m_report = new AxReportBrowser.AxWebScreen();
			((System.ComponentModel.ISupportInitialize)(this.m_report)).BeginInit();
			this.SuspendLayout();
			// 
			// m_warning
			// 
			this.m_warning.Dock = System.Windows.Forms.DockStyle.Fill;
			this.m_warning.Font = new System.Drawing.Font("Tahoma", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(204)));
			this.m_warning.Location = new System.Drawing.Point(0, 0);
			this.m_warning.Name = "m_warning";
			this.m_warning.Size = new System.Drawing.Size(712, 592);
			this.m_warning.TabIndex = 1;
			this.m_warning.Text = "Cannot find an opened inspection session.\r\nPlease make sure that an inspectionse" +
				"ssion is opened and you have at least one document opened.";
			this.m_warning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// m_report
			// 
			this.m_report.Dock = System.Windows.Forms.DockStyle.Fill;
			this.m_report.Enabled = true;
			this.m_report.Location = new System.Drawing.Point(0, 0);
			this.m_report.Name = "m_report";
			this.m_report.Size = new System.Drawing.Size(712, 592);
			this.m_report.TabIndex = 2;
			// 
			// ReportPreview
			// 
			this.Controls.Add(this.m_report);
			this.Controls.Add(this.m_warning);
			this.Name = "ReportPreview";
			this.Size = new System.Drawing.Size(712, 592);
			((System.ComponentModel.ISupportInitialize)(this.m_report)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion
		private MSXML2.DOMDocument GetPIXmlOutput()
		{
			PILifeTimeManager.Manager Manager = new PILifeTimeManager.ManagerClass();
			PILifeTimeManager.IApplication App = Manager.GetApplication(false);
			if (App == null)
			{
				MessageBox.Show("Cannot find an opened inspection session");
				return null;
			}

			PILifeTimeManager.IPIDocument PIDocument = App.ActiveDocument;

			if (PIDocument == null)
			{
				MessageBox.Show("An active document does not exist, please create or open a document");
				return null;
			}

			MSXML2.DOMDocument piXmlDoc = (MSXML2.DOMDocument)App.CreateLocalObject("MSXML2.DOMDocument");
			piXmlDoc.async = false;

			// XMLOutput writes under this temporary root; its first child is then made the
			// document element, so the root itself is not part of the result.
			MSXML2.IXMLDOMElement xmlElement = piXmlDoc.createElement("MyRootNET");
			piXmlDoc.documentElement = xmlElement;

			// Wrapped so the element reaches XMLOutput as IDispatch through the by-ref object
			// parameter.
			object container = new System.Runtime.InteropServices.DispatchWrapper(xmlElement);
			// The two options are combined with a bitwise OR: 1 | 16 gives 17.
			int PIXMLOutputOption0 = 1;
			int PIXMLOutputOption1 = 16;

			// Build SylaDor XML output
			PIDocument.XMLOutput(ref container, (PIXMLOutputOption0 | PIXMLOutputOption1), PIDocument.ActiveMeasure);
			piXmlDoc.documentElement = (MSXML2.IXMLDOMElement)xmlElement.firstChild;			 

			// Associate it with the measurement
			PIDocument.CVRImageKeeper.GenerateImages();

			return piXmlDoc;
		}

		private bool PrepareDisplay()
		{
			// the parent form is null in designer mode (this control is placed inside the template editor)
			if (ParentForm != null)
				Size = ParentForm.Size;

			bool visible = AbleToShow;
			m_report.Visible = visible;
			m_warning.Visible = !visible;

			return visible;
		}
	}
}
