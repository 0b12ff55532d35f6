/*
 * Runs the CloseInfoPathForm program's Main in-process against an InfoPath whose open forms are
 * lines of a state file named by INFOPATH_STATE. Each test then checks which forms remain and
 * whether InfoPath quit, which shows as the file being gone.
 */
using System;
using System.IO;
using Xunit;

public class CloseInfoPathFormTests
{
    // The running InfoPath of the stand-in: one open form per line; no file once InfoPath quit.
    static string Run(string[] openForms, params string[] args)
    {
        // The Guid gives each call its own state file.
        string state = Path.Combine(Path.GetTempPath(), "CloseInfoPathForm.Tests." + Guid.NewGuid() + ".state");
        Environment.SetEnvironmentVariable("INFOPATH_STATE", state);
        File.WriteAllLines(state, openForms);
        CloseInfoPathForm.CloseInfoPathForm.Main(args);
        // null tells the caller that InfoPath quit.
        if (!File.Exists(state))
            return null;
        string left = File.ReadAllText(state);
        File.Delete(state);
        return left;
    }

    [Fact]
    public void NamedFormOfTwoIsClosedAndInfoPathKeepsRunning()
    {
        // WriteAllLines ends every line with Environment.NewLine, so the one remaining form reads
        // back as "b.xml" plus a newline.
        Assert.Equal("b.xml" + Environment.NewLine, Run(new[] { "a.xml", "b.xml" }, "a.xml"));
    }

    [Fact]
    public void OnlyFormIsClosedAndInfoPathQuits()
    {
        Assert.Null(Run(new[] { "a.xml" }, "a.xml"));
    }

    [Fact]
    public void NoFormOpenQuitsInfoPathWithoutReadingTheArgument()
    {
        // No arguments at all: this passes only if Main does not read args when no form is open.
        Assert.Null(Run(new string[0]));
    }
}
