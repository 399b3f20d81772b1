using System;
using System.Windows.Forms;

namespace DCMlib_test
{
	internal static class Program
	{
		/// <summary>
		/// The card test program's start: runs MainForm.
		/// </summary>
		[STAThread]
		private static void Main()
		{
			Application.EnableVisualStyles();
			Application.SetCompatibleTextRenderingDefault(false);
			Application.Run(new MainForm());
		}
	}
}
