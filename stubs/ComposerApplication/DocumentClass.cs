// Stand-in for a document of the composer application (see ApplicationClass.cs): a file opened
// in the composer, whose events go through connection points to SelsaNix's document provider.
using ComEvents;

namespace SelsaNix
{
    public class DocumentClass : ConnectionPointContainer, Document
    {
        readonly ApplicationClass application;

        internal DocumentClass(ApplicationClass application, string fileName)
        {
            this.application = application;
            FileName = fileName;
        }

        public string FileName { get; private set; }

        /// <summary>Closes the document in the composer (there are no edits to save here).</summary>
        public bool Close(bool doSave)
        {
            if (!application.Close(this))
                return false;
            foreach (var sink in Sinks<IDocumentEvents>())
                sink.CloseDocument(this);
            return true;
        }

        public event IDocumentEvents_ChangeSelectionEventHandler ChangeSelection
        {
            add { Provider<IDocumentEvents_Event>().ChangeSelection += value; }
            remove { Remove(() => Provider<IDocumentEvents_Event>().ChangeSelection -= value); }
        }

        public event IDocumentEvents_ChangePropertiesEventHandler ChangeProperties
        {
            add { Provider<IDocumentEvents_Event>().ChangeProperties += value; }
            remove { Remove(() => Provider<IDocumentEvents_Event>().ChangeProperties -= value); }
        }

        public event IDocumentEvents_CloseDocumentEventHandler CloseDocument
        {
            add { Provider<IDocumentEvents_Event>().CloseDocument += value; }
            remove { Remove(() => Provider<IDocumentEvents_Event>().CloseDocument -= value); }
        }
    }
}
