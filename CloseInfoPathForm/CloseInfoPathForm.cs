using System;
using infopath = Microsoft.Office.Interop.InfoPath.SemiTrust;
using System.Threading;

namespace CloseInfoPathForm
{
    internal sealed class CloseInfoPathForm
    {

        /// <summary>
        /// COM interop with the editor needs a single-threaded apartment.
        /// </summary>
        [STAThread]
        public static void Main(String[] cmdArgs)
        {

            // wait till the window is active
            Thread.Sleep(3000);

            int windowCount;
            // Start the active instance of InfoPath. 

            infopath.Application infopathApplication = (infopath.Application)(Microsoft.VisualBasic.Interaction.GetObject("", "InfoPath.Application"));


            // With no windows open, the editor is quit at once and nothing is closed, so a missing
            // argument is never read on this path.
            if (infopathApplication.Windows.Count == 0)
            {
                infopathApplication.Quit(false);
                return;
            }

            // Without the form to close, nothing is closed.
            if (cmdArgs.Length == 0)
            {
                Console.Error.WriteLine("Usage: CloseInfoPathForm <form>");
                Environment.ExitCode = 1;
                return;
            }

            windowCount = infopathApplication.Windows.Count;

            // if more than one form is opened, do not close the application, just the form
            if (1 == windowCount)
            {
                // cmdArgs[0] is the form to close. The close
                // goes through a separately obtained ExternalApplication object, late-bound by
                // name.
                Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateCall(Microsoft.VisualBasic.Interaction.GetObject("", "InfoPath.ExternalApplication"), null, "close", new object[] { cmdArgs[0] }, null, null, null, true);
                // Quit InfoPath.
                infopathApplication.Quit(true);
            }
            else
            {
                // Other forms stay open, so only this one is closed.
                Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateCall(Microsoft.VisualBasic.Interaction.GetObject("", "InfoPath.ExternalApplication"), null, "close", new object[] { cmdArgs[0] }, null, null, null, true);
            }            
        }
    }
}
