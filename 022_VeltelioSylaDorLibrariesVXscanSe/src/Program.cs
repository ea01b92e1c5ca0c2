using System;
using System.Windows.Forms;

namespace Veltelio.SylaDor.Libraries.VXscanServer
{
	internal static class Program
	{
		/// <summary>
		/// Starts the server form; its constructor begins listening on loopback port 2013.
		/// </summary>
		[STAThread]
		private static void Main()
		{
			Application.EnableVisualStyles();
			Application.SetCompatibleTextRenderingDefault(false);
			Application.Run(new VXscanServerForm());
		}
	}
}
