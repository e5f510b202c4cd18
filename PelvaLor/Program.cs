using System;
using System.Windows.Forms;

namespace PelvaLor
{
    static class Program
    {
        /// <summary>
        /// Starts the program in its main window.
        /// </summary>
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.Run(new frmMain());
        }
    }
}
