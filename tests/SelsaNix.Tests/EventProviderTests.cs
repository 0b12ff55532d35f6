using System.Collections.Generic;
using System.IO;
using SelsaNix;
using Xunit;

public class EventProviderTests
{
    [Fact]
    public void ApplicationEventReachesItsHandlersUntilEachIsRemoved()
    {
        var file = Path.GetTempFileName();
        Application composer = new ApplicationClass();
        var first = new List<string>();
        var second = new List<string>();
        IApplicationEvents_OpenDocumentEventHandler a = (sender, document) => first.Add(document.FileName);
        IApplicationEvents_OpenDocumentEventHandler b = (sender, document) => second.Add(document.FileName);
        composer.OpenDocument += a;
        composer.OpenDocument += b;
        composer.Open(file);
        composer.OpenDocument -= a;
        composer.Open(file);
        composer.OpenDocument -= b;
        composer.Open(file);
        composer.OpenDocument += a;
        composer.Open(file);
        Assert.Equal(new[] { file, file }, first);
        Assert.Equal(new[] { file, file }, second);
        File.Delete(file);
    }

    [Fact]
    public void DocumentEventGoesThroughTheJoinedProvider()
    {
        var file = Path.GetTempFileName();
        Application composer = new ApplicationClass();
        var closed = new List<Document>();
        IDocumentEvents_CloseDocumentEventHandler handler = closed.Add;
        var kept = composer.Open(file);
        var dropped = composer.Open(file);
        kept.CloseDocument += handler;
        dropped.CloseDocument += handler;
        dropped.CloseDocument -= handler;
        dropped.Close(false);
        Assert.Same(kept, composer.GetActiveDocument());
        kept.Close(true);
        Assert.Equal(new[] { kept }, closed);
        Assert.Null(composer.GetActiveDocument());
        File.Delete(file);
    }
}
