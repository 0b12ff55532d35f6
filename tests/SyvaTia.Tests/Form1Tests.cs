/*
 * Exercises SyvaTia's Form1, which logs a partner on, takes an origin and a destination folder,
 * and exports (crypts) or imports (decrypts) a whole tree between them. Tests reach private fields
 * by reflection and press buttons with PerformClick. A timer clicks OK in each modal dialog and
 * records its caption, so a test can assert which messages appeared. Every test builds its files
 * under its own temporary root, which Dispose deletes after the test.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Windows.Forms;
using Xunit;

public class Form1Tests : IDisposable
{
    /// <summary>
    /// xUnit creates a new instance for every test, so each test gets a fresh root.
    /// </summary>
    readonly string root = Path.Combine(Path.GetTempPath(), "SyvaTia.Tests." + Guid.NewGuid().ToString("N"));

    public void Dispose()
    {
        if (Directory.Exists(root))
            Directory.Delete(root, true);
    }

    static T Field<T>(SyvaTia.Form1 form, string name)
    {
        return (T)typeof(SyvaTia.Form1).GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form);
    }

    // Presses a button of the form, answers each dialog it opens with OK and returns the dialogs' captions.
    static List<string> Press(SyvaTia.Form1 form, string button)
    {
        // answered keeps dialogs already clicked, so a later tick does not press OK again on one
        // that is still closing.
        var answered = new List<Form>();
        var timer = new Timer { Interval = 50 };
        timer.Tick += (s, e) =>
        {
            // ToList takes a snapshot, since clicking OK closes forms and changes OpenForms while
            // it is being walked.
            foreach (Form dialog in Application.OpenForms.Cast<Form>().Where(f => f.Modal && !answered.Contains(f)).ToList())
            {
                answered.Add(dialog);
                // First throws if the dialog has no button labelled OK.
                dialog.Controls.OfType<Button>().First(b => b.Text == "OK").PerformClick();
            }
        };
        timer.Start();
        // PerformClick stays blocked while the handler shows modal dialogs, and the timer ticks
        // inside their loops meanwhile.
        Field<Button>(form, button).PerformClick();
        timer.Dispose();
        // Captions come back in the order the dialogs were found; an empty list means no dialog
        // opened.
        return answered.Select(f => f.Text).ToList();
    }

    static SyvaTia.Form1 LoggedOn()
    {
        var form = new SyvaTia.Form1();
        form.Show();
        Field<TextBox>(form, "LoginTextBox").Text = "supplier1";
        Field<TextBox>(form, "PasswordTextBox").Text = "Spring-2024";
        Press(form, "LogonButton");
        return form;
    }

    // Chooses both directories in their dialogs; returns the captions of the messages shown.
    static List<string> Choose(SyvaTia.Form1 form, string origin, string destination)
    {
        Field<FolderBrowserDialog>(form, "OriginBrowserDialog").SelectedPath = origin;
        Field<FolderBrowserDialog>(form, "DestinationBrowserDialog").SelectedPath = destination;
        Press(form, "SelectOriginButton");
        // The folder dialog's own "Browse For Folder" caption is filtered out, so only message
        // boxes remain; the captions seen while choosing the origin are not returned.
        return Press(form, "SelectDestinationButton").Where(c => c != "Browse For Folder").ToList();
    }

    /// <summary>
    /// pathsAndContents alternates a relative path and its text: ("a.txt", "hello") writes
    /// name/a.txt containing "hello". With no pairs, only the empty folder is made.
    /// </summary>
    string Tree(string name, params string[] pathsAndContents)
    {
        string dir = Path.Combine(root, name);
        Directory.CreateDirectory(dir);
        for (int i = 0; i < pathsAndContents.Length; i += 2)
        {
            string file = Path.Combine(dir, pathsAndContents[i]);
            Directory.CreateDirectory(Path.GetDirectoryName(file));
            File.WriteAllText(file, pathsAndContents[i + 1]);
        }
        return dir;
    }

    static string[] Files(string dir)
    {
        return Directory.GetFiles(dir, "*", SearchOption.AllDirectories).Select(f => f.Substring(dir.Length)).OrderBy(f => f).ToArray();
    }

    [Fact]
    public void LogonRefusesEmptyOrWrongCredentialsAndTakesTheChosenPartnersKey()
    {
        using (var form = new SyvaTia.Form1())
        {
            form.Show();
            Field<TextBox>(form, "LoginTextBox").Text = "supplier1";
            // An empty password, then a wrong one, both give a Logon Error and leave the folder
            // buttons disabled.
            Assert.Equal(new[] { "Logon Error" }, Press(form, "LogonButton"));
            Field<TextBox>(form, "PasswordTextBox").Text = "Spring-2025";
            Assert.Equal(new[] { "Logon Error" }, Press(form, "LogonButton"));
            Assert.False(Field<Button>(form, "SelectOriginButton").Enabled);

            Field<TextBox>(form, "PasswordTextBox").Text = "Spring-2024";
            // Picking partner 1 before logon must make _CurrentKey the key at index 1 of _OEMKeys.
            Field<ComboBox>(form, "OEMComboBox").SelectedIndex = 1;
            Assert.Empty(Press(form, "LogonButton"));
            Assert.True(Field<Button>(form, "SelectOriginButton").Enabled && Field<Button>(form, "SelectDestinationButton").Enabled);
            Assert.Equal(Field<List<string>>(form, "_OEMKeys")[1], Field<string>(form, "_CurrentKey"));
        }
    }

    [Fact]
    public void ExportCryptsTheTreeAndCopiesCryptedFilesAsTheyAre()
    {
        // done.txt already begins with the V5DRM signature, so it must be copied unchanged, while
        // the other two files are crypted.
        string origin = Tree("origin", "a.txt", "hello", Path.Combine("sub", "deeper", "b.txt"), "V5", Path.Combine("sub", "done.txt"), "V5DRM already");
        string destination = Tree("destination");
        using (var form = LoggedOn())
        {
            Assert.Empty(Choose(form, origin, destination));
            Press(form, "ExportButton");

            Assert.Equal(Files(origin), Files(destination));
            Assert.All(Files(destination), f => Assert.StartsWith("V5DRM", File.ReadAllText(destination + f, Encoding.ASCII)));
            Assert.NotEqual("hello", File.ReadAllText(Path.Combine(destination, "a.txt")));
            Assert.Equal("V5DRM already", File.ReadAllText(Path.Combine(destination, "sub", "done.txt")));
            var bar = Field<ProgressBar>(form, "progressBar");
            // Maximum 3 is one step per file in the origin tree, and Value equal to Maximum means
            // every file was handled.
            Assert.Equal(3, bar.Maximum);
            Assert.Equal(bar.Maximum, bar.Value);
        }
    }

    [Fact]
    public void ImportOfAnExportedTreeGivesTheOriginalBytesBack()
    {
        // The tree holds a text file, a file under a folder named b.bin with non-ASCII and zero
        // characters, and an empty file.
        string origin = Tree("origin", "a.txt", "hello", Path.Combine("sub", "b.bin", "x"), "\u00ff\u0000 binary", Path.Combine("sub", "c.txt"), "");
        string crypted = Tree("crypted");
        string back = Tree("back");
        using (var form = LoggedOn())
        {
            Choose(form, origin, crypted);
            Press(form, "ExportButton");
            // A plain file added to the crypted tree must pass through import unchanged.
            File.WriteAllText(Path.Combine(crypted, "sub", "plain.txt"), "not crypted");

            Assert.Empty(Choose(form, crypted, back));
            Press(form, "ImportButton");

            Assert.Equal(Files(crypted), Files(back));
            // Only the origin's files are compared byte for byte, because back also holds the
            // extra plain.txt.
            Assert.All(Files(origin), f => Assert.Equal(File.ReadAllBytes(origin + f), File.ReadAllBytes(back + f)));
            Assert.Equal("not crypted", File.ReadAllText(Path.Combine(back, "sub", "plain.txt")));
        }
    }

    [Fact]
    public void DestinationEqualToOrInsideOriginIsAnInputErrorButASiblingIsNot()
    {
        string origin = Tree("data", Path.Combine("out", "a.txt"), "a");
        using (var form = LoggedOn())
        {
            // Destination equal to origin, destination inside origin, and origin being the root of
            // the drive that holds destination are all refused, and each leaves Export and Import
            // disabled.
            Assert.Equal(new[] { "Input Error" }, Choose(form, origin, origin));
            Assert.False(Field<Button>(form, "ExportButton").Enabled || Field<Button>(form, "ImportButton").Enabled);

            Assert.Equal(new[] { "Input Error" }, Choose(form, origin, Path.Combine(origin, "out")));
            Assert.False(Field<Button>(form, "ExportButton").Enabled || Field<Button>(form, "ImportButton").Enabled);

            Assert.Equal(new[] { "Input Error" }, Choose(form, Path.GetPathRoot(origin), origin));
            Assert.False(Field<Button>(form, "ExportButton").Enabled || Field<Button>(form, "ImportButton").Enabled);

            // data2 begins with the same text as data but is a sibling, so it is accepted: the
            // check is not a plain string-prefix test.
            Assert.Empty(Choose(form, origin, Tree("data2")));
            Assert.True(Field<Button>(form, "ExportButton").Enabled && Field<Button>(form, "ImportButton").Enabled);
        }
    }

    [Fact]
    public void IsCryptedNeedsTheWholeSignature()
    {
        // "V5DR" is one character short of the five-character signature, and an empty file has no
        // signature at all.
        string dir = Tree("files", "empty", "", "short", "V5DR", "signed", "V5DRM");
        using (var form = new SyvaTia.Form1())
        {
            MethodInfo isCrypted = typeof(SyvaTia.Form1).GetMethod("IsCrypted", BindingFlags.NonPublic | BindingFlags.Instance);
            Assert.False((bool)isCrypted.Invoke(form, new object[] { Path.Combine(dir, "empty") }));
            Assert.False((bool)isCrypted.Invoke(form, new object[] { Path.Combine(dir, "short") }));
            Assert.True((bool)isCrypted.Invoke(form, new object[] { Path.Combine(dir, "signed") }));
        }
    }
}
