/*
 * Creates a host command bar for an add-in and raises OnClick when one of its buttons is clicked.
 * The constructor keeps the add-in manager and cookie and sets defaults for the bar type, position
 * and resources. The properties can change these settings before AddCmdBar runs. AddCmdBar
 * registers the add-in info with the manager, clears away any bar that already uses the name, adds
 * a new bar and keeps it in m_bar. Dispose drops the held references and calls DeleteCommandBar.
 */
using System;
using SylaDor;
using SylaDor.PWICommandBarControls;



	namespace Veltelio.SylaDor.Libraries.AddInsUtils
{
	public partial class CommandBarHelper : IDisposable
	{
		public event OnClickEventHandler OnClick;


		private int m_resHinstance;
		private object m_dispInterface;
		private object m_bmpResource;
		private string m_cmdBarName;
		private PWICOMMANDBARSLib.PWICommandBarType  m_cmdBarType;
		private PWICOMMANDBARSLib.PWICommandBarPosition m_cmdBarPosition;
		private PWICOMMANDBARSLib.CommandBar m_bar;

		private PSAddinManager.IAddInManager m_addinManager;
		private int m_cookie;

		public int Hinstance{get{return m_resHinstance;} set{m_resHinstance=value;}}
		public object DispInterface{get{return m_dispInterface;}  set{m_dispInterface=value;}}
		public object BmpResource{get{return m_bmpResource;} set{m_bmpResource=value;}}
		public string CmdBarName{get{return m_cmdBarName;} set{m_cmdBarName=value;}}
		public  PWICOMMANDBARSLib.PWICommandBarType CmdBarType{get{return m_cmdBarType;} set{m_cmdBarType=value;}}
		public PWICOMMANDBARSLib.PWICommandBarPosition CmdBarPosition{get{return m_cmdBarPosition;} set{m_cmdBarPosition=value;}}
		


		public CommandBarHelper(PSAddinManager.AddInManager pAddInManager,int cookie)
		{
			m_resHinstance = 0;
			// Defaults to the helper itself, so SetAddInInfo receives this object unless AddCmdBar
			// is given another one.
			m_dispInterface = this;
			m_bmpResource = null;
			m_cmdBarName = "";
            m_cmdBarType =  PWICOMMANDBARSLib.PWICommandBarType.pwiCommandBarTypeCmdBar;
		    m_cmdBarPosition = PWICOMMANDBARSLib.PWICommandBarPosition.pwiPositionLeft;
			m_cookie = cookie;
			m_addinManager = pAddInManager;
		}

		~CommandBarHelper()
		{
			Dispose(false);
		}

		

		/// <summary>
		/// Wraps the clicked button in OnClickEventArgs for subscribers and does nothing when no
		/// handler is attached.
		/// </summary>
		public void Button_Click(PWICOMMANDBARSLib.CommandBarButton ctrl,ref bool bCanceled)
		{			
			if(OnClick!=null)
				OnClick(this,new OnClickEventArgs(ctrl));	
		}

		public void AddCmdBar(string cmdBarName, object dispInterface)
		{
			m_cmdBarName = cmdBarName;
			m_dispInterface = dispInterface;
			// The Application is the add-in manager's, shared with every other user of it, so it is
			// not wrapped here: disposing a wrapper would release it for all of them.
			{
				global::SylaDor.Application app = (global::SylaDor.Application)m_addinManager.Application;					

                    m_addinManager.SetAddInInfo(m_resHinstance, m_dispInterface, m_bmpResource, m_cookie);

					// Set before DeleteCommandBar runs, so that call sees any bar that already has
					// this name before a new one is added.
					m_bar = app.CommandBars[(object)m_cmdBarName];	

					DeleteCommandBar();

					m_bar =  app.CommandBars.Add(m_cmdBarName,m_cmdBarPosition,m_cmdBarType);

					app = null;

			}
			
		
		}

		

		public void Dispose()
		{
			Dispose(true);
			GC.SuppressFinalize(this);	
		}


		protected virtual void Dispose(bool disposing)
		{	
			// Only an explicit Dispose reaches this branch. The finalizer passes false, so it
			// neither clears the fields nor calls DeleteCommandBar.
			if(disposing)
			{					
				m_addinManager = null;
				m_dispInterface = null;
				m_bmpResource = null;
				m_cmdBarName = null;

				DeleteCommandBar();

			}
		}
	}
}
