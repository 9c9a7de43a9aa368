/*
 * Runs the application as a single copy. A mutex named after the product detects a running
 * instance, which gets a message and exits. Otherwise the main form runs until it closes, the
 * configuration is saved, and other exceptions appear in an error box.
 */
using System;
using System.Windows.Forms;
using System.Threading;
using System.Runtime;
using Snippets.System.Utils;

namespace JunkFilesCleaner
{
	static class Program
	{
		public static String ProductPurchaseUrl = "http://vendor.example/purchase/junkcleaner/index.html";
		public static String ProductUpdatesUrl = "http://www.vendor.example/downloads/junkcleaner/files/updates.xml";
		public static String SiteHomeUrl = "http://www.vendor.example";

		/// <summary>
		/// The main entry point for the application.
		/// </summary>
		[STAThread]
		static void Main(string[] comArg)
		{
			Mutex m = null;
			String productName =  AppInfo.ProductName();

			try
			{
				try
				{
					// OpenExisting throws when no mutex has this name, so a first copy lands in
					// the catch and creates a mutex it owns.
					m = Mutex.OpenExisting(productName);
					MessageBox.Show("Another copy of " + AppInfo.ProductName() + " is running.");
					Environment.Exit(0);
				}
				catch (Exception)
				{
					m = new Mutex(true, productName);
				}

				Application.EnableVisualStyles();
				Application.SetCompatibleTextRenderingDefault(false);
				Application.Run(new frmMain());

				try
				{
					// Runs after the main form closes; Config.Save tells the user of a failed save.
					Config.Save();
				}
				catch (Exception)
				{
				}
			}
			catch (Exception ex)
			{
				MessageBox.Show(ex.ToString(), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
			finally
			{
				// Gives up the ownership taken when the mutex was created.
				if (m != null) m.ReleaseMutex();
			}
		}
	}
}
