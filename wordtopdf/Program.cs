using System;
using System.Windows.Forms;

namespace wordtopdf
{
	/// <summary>
	/// Starts the converter's main window.
	/// </summary>
	static class Program
	{
		[STAThread]
		static void Main()
		{
			Application.EnableVisualStyles();
			Application.Run(new frmMain());
		}
	}
}
