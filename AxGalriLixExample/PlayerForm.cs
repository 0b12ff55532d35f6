// Example host of the player control's wrapper: a form hosting it merges the file named on the
// command line, plays, and prints each event the wrapper delivers.
using System;
using System.Windows.Forms;
using AxGalriLix;

namespace AxGalriLixExample
{
    class PlayerForm : Form
    {
        /// <summary>
        /// Created as a field initializer, so the COM control is created and advised before the
        /// constructor body runs. If the control is not registered, constructing the form fails
        /// here.
        /// </summary>
        readonly AxLANTAVELPlayerActiveX player = new AxLANTAVELPlayerActiveX();
        readonly string fileName;

        PlayerForm(string fileName)
        {
            this.fileName = fileName;
            player.Dock = DockStyle.Fill;
            Controls.Add(player);
            // Handlers are attached here, after the wrapper has already advised its sink, so a
            // notification raised earlier is not printed.
            player.BeginLoadModel += (sender, e) => Console.WriteLine("BeginLoadModel");
            player.EndLoadModel += (sender, e) => Console.WriteLine("EndLoadModel " + e.strSelection);
            player.ReadyStateChange += (sender, e) => Console.WriteLine("ReadyStateChange");
            player.PlayBegin += (sender, e) => Console.WriteLine("PlayBegin " + e.lPos);
            player.PlayEnd += (sender, e) => Console.WriteLine("PlayEnd " + e.lPos);
            player.Error += (sender, e) => Console.WriteLine("Error " + e.number + ": " + e.description);
        }

        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);
            // GetOcx returns object; the cast is what gives access to Merge and Play.
            var ocx = (GalriLix._DLANTAVELPlayerActiveX)player.GetOcx();
            ocx.Merge(fileName);
            ocx.Play();
            // The form closes as soon as Play returns.
            Close();
        }

        [STAThread]
        static void Main(string[] args)
        {
            // With no argument, an empty file name is passed to Merge.
            Application.Run(new PlayerForm(args.Length > 0 ? args[0] : ""));
        }
    }
}
