/*
 * Checks the COM-style event plumbing of ApplicationClass and the documents it opens. Handlers on
 * OpenDocument and CloseDocument are called until they are removed, and removing one handler
 * leaves the others. Once the event providers are disposed, later events reach none of the
 * handlers and the application holds no sinks.
 */
using System;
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
        // Two distinct delegates, so that removing a leaves b attached and the reverse.
        IApplicationEvents_OpenDocumentEventHandler a = (sender, document) => first.Add(document.FileName);
        IApplicationEvents_OpenDocumentEventHandler b = (sender, document) => second.Add(document.FileName);
        composer.OpenDocument += a;
        composer.OpenDocument += b;
        // Trace of the four opens: the first reaches a and b, the second only b, the third
        // neither, the fourth only a. That leaves each list holding the file twice.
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
        // The handler is removed from dropped before it closes, so only the close of kept is
        // recorded.
        kept.CloseDocument += handler;
        dropped.CloseDocument += handler;
        dropped.CloseDocument -= handler;
        dropped.Close(false);
        // Closing the later document makes the earlier one active again.
        Assert.Same(kept, composer.GetActiveDocument());
        kept.Close(true);
        Assert.Equal(new[] { kept }, closed);
        // Once the last document has closed, no document is active.
        Assert.Null(composer.GetActiveDocument());
        File.Delete(file);
    }

    [Fact]
    public void DisposedProvidersUnadviseTheirSinks()
    {
        var file = Path.GetTempFileName();
        var composer = new ApplicationClass();
        var opened = new List<string>();
        var closed = new List<Document>();
        composer.OpenDocument += (sender, document) => opened.Add(document.FileName);
        var kept = (DocumentClass)composer.Open(file);
        kept.CloseDocument += closed.Add;
        // Mono refuses Marshal.ReleaseComObject for the stand-ins' managed connection points.
        ComEvents.ConnectionPointContainer.Remove(((IDisposable)composer.Provider<IApplicationEvents_Event>()).Dispose);
        ComEvents.ConnectionPointContainer.Remove(((IDisposable)kept.Provider<IDocumentEvents_Event>()).Dispose);
        composer.Open(file);
        kept.Close(false);
        // Only the open made before the providers were disposed reached the handler.
        Assert.Equal(new[] { file }, opened);
        Assert.Empty(closed);
        // The application has no OpenDocument sink left after its provider was disposed.
        Assert.Empty(composer.Sinks<IApplicationEvents>());
        File.Delete(file);
    }
}
