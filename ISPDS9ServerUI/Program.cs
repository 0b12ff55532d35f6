using System;
using System.Windows.Forms;

namespace ISPDS9ServerUI
{
    static class Program
    {
        /// <summary>
        /// The settings window of the DS9 server.
        /// </summary>
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.Run(new Form1());
        }
    }
}
