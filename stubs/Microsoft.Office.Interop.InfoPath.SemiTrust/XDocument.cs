// Stand-in for an InfoPath form document and the events InfoPath passes to form code (used by
// 011): the members the form code calls. The host that plays InfoPath's part creates them. The
// form's user interface is the console: alerts are written there and confirmations read there.
using System;
using System.Collections.Generic;
using System.Xml;

namespace Microsoft.Office.Interop.InfoPath.SemiTrust
{
    public enum XdConfirmButtons
    {
        xdYesNo = 4
    }

    public enum XdConfirmChoice
    {
        xdYes = 6,
        xdNo = 7
    }

    public class XDocument
    {
        public XDocument(string uri)
        {
            URI = uri;
            var document = new XmlDocument();
            document.XmlResolver = null;
            document.Load(uri);
            DOM = (DOMDocument)DOMNode.Of(document);
            Errors = new ErrorsCollection();
            DataObjects = new DataObjectsCollection();
            UI = new FormUI();
        }

        public string URI { get; private set; }
        public DOMDocument DOM { get; private set; }
        public ErrorsCollection Errors { get; private set; }
        public DataObjectsCollection DataObjects { get; private set; }
        public FormUI UI { get; private set; }
    }

    /// <summary>A secondary data source of the form, loaded from its file.</summary>
    public class DataObject
    {
        public DataObject(string name, string fileName)
        {
            Name = name;
            var document = new XmlDocument();
            document.XmlResolver = null;
            document.Load(fileName);
            DOM = (DOMDocument)DOMNode.Of(document);
        }

        public string Name { get; private set; }
        public DOMDocument DOM { get; private set; }
    }

    public class DataObjectsCollection : List<DataObject>
    {
    }

    public class ErrorObject
    {
        public IXMLDOMNode Node { get; internal set; }
        public string ShortErrorMessage { get; internal set; }
        public string DetailedErrorMessage { get; internal set; }
    }

    public class ErrorsCollection : List<ErrorObject>
    {
    }

    public class FormUI
    {
        public void Alert(string message)
        {
            Console.WriteLine(message);
        }

        /// <summary>Asks on the console; "y" or "yes" is Yes, anything else (or no input) is No.</summary>
        public XdConfirmChoice Confirm(string message, XdConfirmButtons buttons)
        {
            Console.WriteLine(message + " (y/n)");
            string answer = (Console.ReadLine() ?? "").Trim().ToLowerInvariant();
            return answer == "y" || answer == "yes" ? XdConfirmChoice.xdYes : XdConfirmChoice.xdNo;
        }
    }

    public class DocEvent
    {
        public DocEvent(XDocument document)
        {
            XDocument = document;
        }

        public XDocument XDocument { get; private set; }
    }

    public class DocReturnEvent : DocEvent
    {
        public DocReturnEvent(XDocument document) : base(document)
        {
        }
    }

    public class SaveEvent : DocEvent
    {
        public SaveEvent(XDocument document, string fileName, bool isSaveAs) : base(document)
        {
            FileName = fileName;
            IsSaveAs = isSaveAs;
        }

        public string FileName { get; private set; }
        public bool IsSaveAs { get; private set; }
        public bool IsCancelled { get; set; }
        public bool ReturnStatus { get; set; }

        /// <summary>Saves the form document to FileName; True once saved.</summary>
        public bool PerformSaveOperation()
        {
            ((XmlDocument)XDocument.DOM.Node).Save(FileName);
            return true;
        }
    }

    public class DataDOMEvent : DocEvent
    {
        public DataDOMEvent(XDocument document, string operation, IXMLDOMNode site, IXMLDOMNode source, IXMLDOMNode parent) : base(document)
        {
            Operation = operation;
            Site = site;
            Source = source;
            Parent = parent;
            ReturnStatus = true;
        }

        public string Operation { get; private set; }
        public IXMLDOMNode Site { get; private set; }
        public IXMLDOMNode Source { get; private set; }
        public IXMLDOMNode Parent { get; private set; }
        public string ReturnMessage { get; set; }
        public bool ReturnStatus { get; set; }

        /// <summary>Adds an error on node to the form's errors.</summary>
        public void ReportError(IXMLDOMNode node, string shortErrorMessage, bool siteIndependent, string detailedErrorMessage, int errorCode, string type)
        {
            XDocument.Errors.Add(new ErrorObject { Node = node, ShortErrorMessage = shortErrorMessage, DetailedErrorMessage = detailedErrorMessage });
        }
    }
}
