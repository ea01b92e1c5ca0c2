using System;

namespace Veltelio.SylaDor.Libraries.AddInsUtils
{
	public partial class CommandBarHelper
	{
		/// <summary>
		/// Deletes the bar this helper holds, if any, and forgets it.
		/// </summary>
		public void DeleteCommandBar()
		{
			if(m_bar!=null)
			{
				m_bar.Delete();
				m_bar = null;
			}
		}
	}
}
