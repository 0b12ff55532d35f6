// Stand-in for the composer application, the host program that SelsaNix (014) drives and that
// cannot be had here: a window showing the menus its callers build, documents opened from files,
// and the application's events carried through connection points (stubs/ComEvents), so that
// SelsaNix's own event providers and sink helpers deliver them.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using ComEvents;

namespace SelsaNix
{
    public class ApplicationClass : ConnectionPointContainer, Application
    {
        readonly Form window = new Form { Text = "Composer", Width = 640, Height = 480, StartPosition = FormStartPosition.CenterScreen };
        readonly MenuStrip menus = new MenuStrip();
        readonly Label documentName = new Label { Dock = DockStyle.Fill, TextAlign = System.Drawing.ContentAlignment.MiddleCenter };
        readonly List<DocumentClass> documents = new List<DocumentClass>();
        DocumentClass active;

        public ApplicationClass()
        {
            var file = new ToolStripMenuItem("File");
            file.DropDownItems.Add("Exit", null, (s, e) => window.Close());
            menus.Items.Add(file);
            window.MainMenuStrip = menus;
            window.Controls.Add(documentName);
            window.Controls.Add(menus);
            window.FormClosed += (s, e) =>
            {
                foreach (var sink in Sinks<IApplicationEvents>())
                    sink.CloseApplication(this);
            };
        }

        public bool Visible
        {
            get { return window.Visible; }
            set { window.Visible = value; }
        }

        /// <summary>Opens an existing file into a new active document; null when there is no such file.</summary>
        public Document Open(string fileName)
        {
            if (!File.Exists(fileName))
                return null;
            var document = new DocumentClass(this, Path.GetFullPath(fileName));
            documents.Add(document);
            foreach (var sink in Sinks<IApplicationEvents>())
                sink.OpenDocument(this, document);
            Activate(document);
            return document;
        }

        public Document GetActiveDocument()
        {
            return active;
        }

        /// <summary>A top menu (the location is that of the composer's menus, the only ones here).</summary>
        public void AddMenu(short location, short position, string label)
        {
            var menu = new ToolStripMenuItem(label);
            menu.DropDownOpening += (s, e) => UpdateStates(menu.DropDownItems);
            menus.Items.Insert(Math.Min(position, menus.Items.Count), menu);
        }

        /// <summary>
        /// menuDef is "label@parent@...", innermost first; every parent must already be there. Using
        /// the item raises Command with its label and userData.
        /// </summary>
        public void AddMenuItem(short location, string menuDef, string userData)
        {
            var path = menuDef.Split('@');
            var items = menus.Items;
            for (int i = path.Length - 1; i > 0; i--)
            {
                var parent = items.OfType<ToolStripMenuItem>().FirstOrDefault(m => m.Text == path[i]);
                if (parent == null)
                    throw new ArgumentException("No menu \"" + path[i] + "\" for " + menuDef, "menuDef");
                items = parent.DropDownItems;
            }
            var item = new ToolStripMenuItem(path[0]) { Tag = userData };
            item.DropDownOpening += (s, e) => UpdateStates(item.DropDownItems);
            item.Click += (s, e) =>
            {
                foreach (var sink in Sinks<IApplicationEvents>())
                    sink.Command(this, item.Text, userData);
            };
            items.Add(item);
        }

        public void UpdateMenus()
        {
            UpdateStates(menus.Items);
        }

        /// <summary>Each command item is enabled when UpdateCommandUI sets its state (0 when asked) to non-zero.</summary>
        void UpdateStates(ToolStripItemCollection items)
        {
            foreach (var item in items.OfType<ToolStripMenuItem>())
            {
                if (item.HasDropDownItems)
                {
                    UpdateStates(item.DropDownItems);
                    continue;
                }
                var userData = item.Tag as string;
                if (userData == null)
                    continue;
                int state = 0;
                foreach (var sink in Sinks<IApplicationEvents>())
                    sink.UpdateCommandUI(this, item.Text, ref state, userData);
                item.Enabled = state != 0;
            }
        }

        void Activate(DocumentClass document)
        {
            if (active != null)
                foreach (var sink in Sinks<IApplicationEvents>())
                    sink.ActivateDocument(this, active, false);
            active = document;
            documentName.Text = document == null ? "" : document.FileName;
            window.Text = document == null ? "Composer" : "Composer - " + document.FileName;
            if (document != null)
                foreach (var sink in Sinks<IApplicationEvents>())
                    sink.ActivateDocument(this, document, true);
        }

        internal bool Close(DocumentClass document)
        {
            if (!documents.Remove(document))
                return false;
            if (document == active)
            {
                active = null;
                Activate(documents.LastOrDefault());
            }
            return true;
        }

        public event IApplicationEvents_CommandEventHandler Command
        {
            add { Provider<IApplicationEvents_Event>().Command += value; }
            remove { Remove(() => Provider<IApplicationEvents_Event>().Command -= value); }
        }

        public event IApplicationEvents_UpdateCommandUIEventHandler UpdateCommandUI
        {
            add { Provider<IApplicationEvents_Event>().UpdateCommandUI += value; }
            remove { Remove(() => Provider<IApplicationEvents_Event>().UpdateCommandUI -= value); }
        }

        public event IApplicationEvents_OpenDocumentEventHandler OpenDocument
        {
            add { Provider<IApplicationEvents_Event>().OpenDocument += value; }
            remove { Remove(() => Provider<IApplicationEvents_Event>().OpenDocument -= value); }
        }

        public event IApplicationEvents_ActivateDocumentEventHandler ActivateDocument
        {
            add { Provider<IApplicationEvents_Event>().ActivateDocument += value; }
            remove { Remove(() => Provider<IApplicationEvents_Event>().ActivateDocument -= value); }
        }

        public event IApplicationEvents_CloseApplicationEventHandler CloseApplication
        {
            add { Provider<IApplicationEvents_Event>().CloseApplication += value; }
            remove { Remove(() => Provider<IApplicationEvents_Event>().CloseApplication -= value); }
        }
    }
}
