/*
 * Starts the Windows Forms application and runs frmMain, passing the command-line arguments
 * through unchanged.
 */
using System;
using System.Windows.Forms;

namespace DraraRen
{
    static class Program
    {
        [STAThread]
        static void Main(string[] sParams)
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new frmMain(sParams));
        }
    }
}
