/*
 * Drives the DS9 server settings window, Form1, through its private click handlers, which are
 * found by reflection. It checks the lists and count boxes those handlers fill: opening client
 * files, selecting and authorising clients, export and import, connected clients and log options
 * held in the registry. TestRegistry is a class fixture, created once before these tests, that
 * points Mono's registry at a temporary folder and deletes it afterwards. File dialogs are
 * answered by a WinForms timer whose ticks run inside the dialog's own message loop. Select All
 * needs X11 focus set by hand and a running message loop.
 */
using System;
using System.IO;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Microsoft.Win32;
using Xunit;

namespace ISPDS9ServerUI.Tests
{
    // Mono keeps HKEY_LOCAL_MACHINE in the folder that MONO_REGISTRY_PATH names when the registry is
    // first used: the tests write the server's settings in a folder of their own, never the machine's.
    public sealed class TestRegistry : IDisposable
    {
        /// <summary>
        /// The "N" format gives 32 hex digits without hyphens, so every fixture has a folder of its
        /// own.
        /// </summary>
        readonly string folder = Path.Combine(Path.GetTempPath(), "ds9-registry-" + Guid.NewGuid().ToString("N"));

        public TestRegistry()
        {
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", folder);
            // Opening a key forces the registry to start now, after the variable is set; the check
            // that follows confirms that it created its LocalMachine folder inside the tests'
            // folder.
            Registry.LocalMachine.OpenSubKey("SOFTWARE").Close();
            // Throwing here stops every test before one of them could write anywhere else.
            if (!Directory.Exists(Path.Combine(folder, "LocalMachine")))
                throw new InvalidOperationException("the registry is not the tests' own folder");
        }

        public void Dispose()
        {
            // The recursive delete removes every key the tests and the form wrote.
            Directory.Delete(folder, true);
        }
    }

    public class Form1Tests : IClassFixture<TestRegistry>
    {
        /// <summary>
        /// The handlers and controls read by these helpers are private instance members of Form1.
        /// </summary>
        const BindingFlags Members = BindingFlags.NonPublic | BindingFlags.Instance;

        /// <summary>
        /// GetField returns null for a name that does not match, so a mistyped field name fails
        /// with a NullReferenceException, and a wrong T fails with an InvalidCastException.
        /// </summary>
        static T Get<T>(Form1 form, string name)
        {
            return (T)typeof(Form1).GetField(name, Members).GetValue(form);
        }

        /// <summary>
        /// The form is passed as sender with EventArgs.Empty, as a click would pass them; an
        /// exception in the handler arrives wrapped in a TargetInvocationException.
        /// </summary>
        static void Press(Form1 form, string handler)
        {
            typeof(Form1).GetMethod(handler, Members).Invoke(form, new object[] { form, EventArgs.Empty });
        }

        static string[] Row(ListViewItem item)
        {
            string[] row = new string[item.SubItems.Count];
            for (int i = 0; i < row.Length; i++) row[i] = item.SubItems[i].Text;
            return row;
        }

        // Presses an Open button and answers the file dialog with a file of these lines.
        static void Open(Form1 form, string handler, params string[] lines)
        {
            // A fresh temp file holds the given lines, and the SuppOpenFile dialog is preset to
            // its path before the handler opens it.
            string file = Path.GetTempFileName();
            File.WriteAllLines(file, lines);
            Get<OpenFileDialog>(form, "SuppOpenFile").FileName = file;
            // While Press is blocked in the handler's dialog, the only message loop running is the
            // dialog's, and the timer ticks inside it.
            Timer timer = new Timer { Interval = 200 };
            timer.Tick += delegate
            {
                // The first open form other than Form1 that has an AcceptButton is taken as the
                // dialog, and pressing that button ends it.
                foreach (Form dialog in Application.OpenForms)
                    if (dialog != form && dialog.AcceptButton != null)
                    {
                        // The timer stops before the click, so a later tick cannot press some
                        // other dialog.
                        timer.Stop();
                        dialog.AcceptButton.PerformClick();
                        return;
                    }
            };
            timer.Start();
            // finally disposes the timer and deletes the file even when the handler throws.
            try { Press(form, handler); }
            finally { timer.Dispose(); File.Delete(file); }
        }

        // Select All sends its keys to the window that has the focus, which a window manager gives
        // (Xvfb has none, so the test gives it), and they reach the list in the message loop.
        [DllImport("libX11")] static extern IntPtr XOpenDisplay(string name);
        [DllImport("libX11")] static extern int XSetInputFocus(IntPtr display, IntPtr window, int revertTo, IntPtr time);
        [DllImport("libX11")] static extern int XCloseDisplay(IntPtr display);

        static void PressInMessageLoop(Form1 form, string handler)
        {
            // XOpenDisplay with null connects to the display named by the DISPLAY environment
            // variable.
            IntPtr display = XOpenDisplay(null);
            XSetInputFocus(display, form.Handle, 1, IntPtr.Zero);
            XCloseDisplay(display);
            // The first tick presses the handler inside the running loop, so the keys it sends are
            // delivered to the list. The second tick, 200 ms later, calls ExitThread, and without
            // it Application.Run would never return.
            Timer timer = new Timer { Interval = 200 };
            int ticks = 0;
            timer.Tick += delegate
            {
                if (ticks++ == 0) Press(form, handler);
                else Application.ExitThread();
            };
            timer.Start();
            Application.Run();
            timer.Dispose();
        }

        [Fact]
        public void OpenSelectAllAddClientsThenRemoveOne()
        {
            using (Form1 form = new Form1())
            {
                form.Show();
                Get<TabControl>(form, "SuppServerControlTab").SelectedIndex = 1;
                // Each line is MAC;public address;private address;comment, the column order that
                // the assertions in this class read back.
                Open(form, "SuppButtonOpen_Click",
                    "00-11-22-33-44-01;127.0.0.1;10.0.0.1;first",
                    "00-11-22-33-44-02;127.0.0.1;10.0.0.2;second",
                    "00-11-22-33-44-03;127.0.0.1;10.0.0.3;third");
                ListView file = Get<ListView>(form, "SuppListClientFile");
                PressInMessageLoop(form, "SuppButtonSelectAll_Click");
                // Select All selected every one of the three rows loaded from the file.
                Assert.Equal(3, file.SelectedItems.Count);
                Press(form, "SuppButtonAddClients_Click");
                ListView autho = Get<ListView>(form, "SuppListClientAutho");
                Assert.Equal(3, autho.Items.Count);
                // The count box shows how many clients the authorised list holds.
                Assert.Equal("3", Get<TextBox>(form, "SuppTextBoxAutho").Text);

                // Only the second row is selected, so Remove must drop exactly client 02 and keep
                // 01 and 03 in their order.
                autho.SelectedItems.Clear();
                autho.Items[1].Selected = true;
                Press(form, "SuppButtonRemove_Click");
                Assert.Equal(new[] { "00-11-22-33-44-01", "00-11-22-33-44-03" }, new[] { autho.Items[0].Text, autho.Items[1].Text });
                Assert.Equal("2", Get<TextBox>(form, "SuppTextBoxAutho").Text);
            }
        }

        /// <summary>
        /// A line is split at its first three semicolons, and everything after them, semicolons
        /// included, is the comment. Lines with fewer fields, or empty lines, are passed over.
        /// Spaces around fields are trimmed, and a missing comment becomes "".
        /// </summary>
        [Fact]
        public void ClientsFilePassesOverMalformedLines()
        {
            using (Form1 form = new Form1())
            {
                form.Show();
                Open(form, "OEMButtonOpen_Click",
                    "00-11-22-33-44-01;127.0.0.1;10.0.0.1;a; comment with ';'",
                    "not a client",
                    "",
                    "00-11-22-33-44-02 ; 127.0.0.2 ; 10.0.0.2");
                ListView file = Get<ListView>(form, "OEMListAddFile");
                Assert.Equal(2, file.Items.Count);
                Assert.Equal(new[] { "00-11-22-33-44-01", "127.0.0.1", "10.0.0.1", "a; comment with ';'" }, Row(file.Items[0]));
                Assert.Equal(new[] { "00-11-22-33-44-02", "127.0.0.2", "10.0.0.2", "" }, Row(file.Items[1]));
            }
        }

        [Fact]
        public void AddClientListsTheTypedAddressesAndComment()
        {
            using (Form1 form = new Form1())
            {
                // The address controls are filled through Control.Text, so the test needs only the
                // base type.
                Get<Control>(form, "SuppMacText").Text = "AA-BB-CC-DD-EE-FF";
                Get<Control>(form, "SuppPuIPAddressControl").Text = "127.0.0.1";
                Get<Control>(form, "SuppPriIPAddressControl").Text = "192.168.1.5";
                Get<TextBox>(form, "SuppTextComment").Text = "typed client";
                Press(form, "SuppButtonAddNew_Click");
                ListView autho = Get<ListView>(form, "SuppListClientAutho");
                Assert.Equal(new[] { "AA-BB-CC-DD-EE-FF", "127.0.0.1", "192.168.1.5", "typed client" }, Row(autho.Items[0]));
                Assert.Equal("1", Get<TextBox>(form, "SuppTextBoxAutho").Text);
            }
        }

        /// <summary>
        /// A first form exports both lists and is disposed; a second form imports them. The OEM
        /// list is pre-filled with a "replaced" row to show that import replaces a list rather than
        /// appending to it.
        /// </summary>
        [Fact]
        public void ExportedListsComeBackOnImportEachTabItsOwn()
        {
            using (Form1 form = new Form1())
            {
                Get<ListView>(form, "SuppListClientAutho").Items.Add(new ListViewItem(new[] { "00-00-00-00-00-01", "127.0.0.1", "10.0.0.1", "supplier" }));
                Get<ListView>(form, "SuppListClientAutho").Items.Add(new ListViewItem(new[] { "00-00-00-00-00-02", "127.0.0.1", "10.0.0.2", "" }));
                Get<ListView>(form, "OEMListAutho").Items.Add(new ListViewItem(new[] { "00-00-00-00-00-03", "127.0.0.1", "10.0.0.3", "oem" }));
                Press(form, "SuppButtonExport_Click");
                Press(form, "OEMButtonExport_Click");
            }
            using (Form1 form = new Form1())
            {
                Get<ListView>(form, "OEMListAutho").Items.Add(new ListViewItem(new[] { "replaced", "", "", "" }));
                Press(form, "SuppButtonImport_Click");
                Press(form, "OEMButtonImport_Click");
                ListView supp = Get<ListView>(form, "SuppListClientAutho");
                ListView oem = Get<ListView>(form, "OEMListAutho");
                Assert.Equal(2, supp.Items.Count);
                Assert.Equal(new[] { "00-00-00-00-00-01", "127.0.0.1", "10.0.0.1", "supplier" }, Row(supp.Items[0]));
                Assert.Equal(new[] { "00-00-00-00-00-02", "127.0.0.1", "10.0.0.2", "" }, Row(supp.Items[1]));
                Assert.Equal(1, oem.Items.Count);
                Assert.Equal(new[] { "00-00-00-00-00-03", "127.0.0.1", "10.0.0.3", "oem" }, Row(oem.Items[0]));
                Assert.Equal("2", Get<TextBox>(form, "SuppTextBoxAutho").Text);
                Assert.Equal("1", Get<TextBox>(form, "OEMTextBoxAutho").Text);
            }
        }

        [Fact]
        public void UpdateListsTheClientsTheServerHasConnected()
        {
            // The server lists its connected supplier clients; it has listed no OEM client.
            RegistryKey key = Registry.LocalMachine.CreateSubKey(@"SOFTWARE\DS9Server\Supplier");
            // A multi-string value holding one entry per connected client, in the same
            // semicolon-separated format as the client files.
            key.SetValue("ConnectedClients", new[] { "00-00-00-00-00-01;127.0.0.1;10.0.0.1;one", "00-00-00-00-00-02;127.0.0.1;10.0.0.2;two" });
            key.Close();
            using (Form1 form = new Form1())
            {
                Press(form, "SuppUpdateConnected_Click");
                // Nothing was written for OEM clients, so their update must give an empty list and
                // a count of "0".
                Press(form, "OEMUpdateButton_Click");
                ListView connected = Get<ListView>(form, "SuppConnectedList");
                // Row 1 holds the second entry, showing that the list keeps the registry's order.
                Assert.Equal(new[] { "00-00-00-00-00-02", "127.0.0.1", "10.0.0.2", "two" }, Row(connected.Items[1]));
                Assert.Equal("2", Get<TextBox>(form, "SuppTextBoxConnected").Text);
                Assert.Equal(0, Get<ListView>(form, "OEMListConnected").Items.Count);
                Assert.Equal("0", Get<TextBox>(form, "OEMTextBoxConnected").Text);
            }
        }

        [Fact]
        public void CommitStoresTheLogOptions()
        {
            using (Form1 form = new Form1())
            {
                Get<CheckBox>(form, "SuppCheckBoxSave").Checked = true;
                Press(form, "SuppCommitLogButton_Click");
            }
            RegistryKey key = Registry.LocalMachine.OpenSubKey(@"SOFTWARE\DS9Server\Supplier");
            // LogSave is 1 because its box was checked, and LogLoad is 0 as its box was left
            // unchecked; Assert.Equal compares these with int values.
            Assert.Equal(1, key.GetValue("LogSave"));
            Assert.Equal(0, key.GetValue("LogLoad"));
            key.Close();
        }
    }
}
