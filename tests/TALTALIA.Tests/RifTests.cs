/*
 * Drives the RIF import end to end against the sample vault, plus the in-memory pieces it rests
 * on. Each import test writes a copy of the bundled requirements.rif with fresh keys and runs
 * UDT_RIF_Import through Dialogs.Run. The answer callback walks the merge tree depth-first,
 * records each node and sets a choice, and the test then checks the vault's objects, parents,
 * children and links. The other tests build detached requirements and hierarchy links by hand to
 * check required attributes, path building around cycles and database lookups. The last checks
 * that rebuilding the merge tree disposes its old choice boxes.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml;
using System.Xml.Linq;
using SmApplic;
using TALTALIA.Controls;
using TALTALIA.Objects;
using Xunit;

namespace TALTALIA.Tests
{
    /// <summary>The RIF import through Application.UDT_RIF_Import, the merge tree answered as a user would.</summary>
    public class RifTests
    {
        /// <summary>
        /// The edit callbacks select RIF elements by this namespace; if it differs from the file's,
        /// Descendants finds nothing and Single throws.
        /// </summary>
        static readonly XNamespace Rif = "http://automotive-his.de/200706/rif";

        /// <summary>The test RIF (a tree T1 > T2 > T3, T1 > T4, a link T4 to T3) with keys of its own, changed as asked.</summary>
        static string RifFile(string tag, Action<XDocument> change = null)
        {
            // Renaming every "RIF-T" gives each run its own identifiers, e.g. tag "R1a2b3c4d"
            // turns "RIF-T1" into "R1a2b3c4d-T1", so lookups by key never hit an earlier run's
            // import on the shared vault.
            XDocument rif = XDocument.Parse(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "requirements.rif")).Replace("RIF-T", tag + "-T"));
            // The change runs after the rename, so edits must match tagged identifiers such as tag
            // + "-T4".
            change?.Invoke(rif);
            // The returned path is queued by Dialogs.Run and typed into the import's file dialog.
            string path = Path.Combine(Path.GetTempPath(), tag + ".rif");
            rif.Save(path);
            return path;
        }

        /// <summary>Imports the file choosing what choose says (else the default); returns each node's
        /// name, offered choices and default, and the messages and exception window texts shown.</summary>
        static List<string> Import(Vault vault, string file, Func<MergeObject, PossibleChoice?> choose, List<string> nodes)
        {
            // Dialogs' watcher invokes this on the form's thread for each visible form it has not
            // handled; returning false leaves the form to be offered again on the next poll.
            Func<Form, bool> answer = form =>
            {
                // Exception window texts go into the same list as the tree entries; closing the
                // window lets the import return.
                if (form is ExceptionWindow)
                {
                    nodes.Add(((ExceptionWindow)form).CompleteErrorMessage);
                    form.Close();
                    return true;
                }
                // Forms without a mergeTree field, or whose tree is still empty, are declined so
                // they are retried once filled.
                var tree = (MergeTree)Dialogs.Field(form, "mergeTree");
                if (tree == null || tree.MergeNodes.Count == 0)
                    return false;
                // Roots are pushed reversed and so are children, so popping yields a pre-order
                // walk in display order, e.g. Vehicle, Brakes, Brake pedal, Brake light, then
                // Brake pedal again as the link target under Brake light.
                var pending = new Stack<TreeNode>(tree.MergeNodes.Cast<TreeNode>().Reverse());
                while (pending.Count > 0)
                {
                    TreeNode node = pending.Pop();
                    var mergeObject = (MergeObject)node.Tag;
                    // Each entry is recorded before choose runs, so it shows the offered choices
                    // joined by "/" and the import's default.
                    nodes.Add(node.Text + ": " + string.Join("/", mergeObject.AvailableChoices) + " " + mergeObject.MergeChoice);
                    // A null from choose keeps the default.
                    mergeObject.MergeChoice = choose(mergeObject) ?? mergeObject.MergeChoice;
                    foreach (TreeNode child in node.Nodes.Cast<TreeNode>().Reverse())
                        pending.Push(child);
                }
                ((Button)Dialogs.Field(form, "btApply")).PerformClick();
                return true;
            };
            // The host's selection is the RM-003 module record.
            var records = vault.Records(vault.Find("Requirements Module", "RM-003"));
            return Dialogs.Run(() => new Application().UDT_RIF_Import(vault.Session, records), answer, file);
        }

        /// <summary>
        /// Descriptions are listed in the order RetrieveChildren returns them, which the expected
        /// arrays rely on.
        /// </summary>
        static string[] Children(ISmObject smObject)
        {
            ISmObjects children = smObject.RetrieveChildren(null);
            return Enumerable.Range(0, children.Count).Select(i => children[i].Data.get_ValueAsString("TDM_DESCRIPTION")).ToArray();
        }

        [Fact]
        public void ImportCreatesTheRequirementsAndTheirLinks()
        {
            // "R" plus eight hex digits of a new Guid, unique for each run.
            string tag = "R" + Guid.NewGuid().ToString("N").Substring(0, 8);
            var nodes = new List<string>();
            using (var vault = new Vault())
            {
                Import(vault, RifFile(tag), m => PossibleChoice.Create, nodes);
                // Five entries for four objects: T3 appears a second time as the link target under
                // T4. Nothing exists yet, so only Create or KeepUnchanged is offered, with
                // KeepUnchanged as default.
                Assert.Equal(new[] { "Vehicle: Create/KeepUnchanged KeepUnchanged", "Brakes: Create/KeepUnchanged KeepUnchanged",
                    "Brake pedal: Create/KeepUnchanged KeepUnchanged", "Brake light: Create/KeepUnchanged KeepUnchanged",
                    "Brake pedal: Create/KeepUnchanged KeepUnchanged" }, nodes);
                ISmObject t1 = vault.Find("Primary Requirement", tag + "-T1", "CSE_RIF_PRIMARY_KEY");
                // T1 is imported as a root.
                Assert.Equal(0, t1.RetrieveParents(null).Count);
                Assert.Equal(new[] { "Brakes", "Brake light" }, Children(t1));
                Assert.Equal(new[] { "Brake pedal" }, Children(vault.Find("Primary Requirement", tag + "-T2", "CSE_RIF_PRIMARY_KEY")));
                ISmCompositeObjects links = vault.Find("Primary Requirement", tag + "-T4", "CSE_RIF_PRIMARY_KEY").RetrieveRelationsAndLinks(null);
                Assert.Equal("Brake pedal", links[0].ItemByIndex(0).Data.get_ValueAsString("TDM_DESCRIPTION"));
                // The RIF key lands in CSE_RIF_PRIMARY_KEY, not in TDM_ID.
                Assert.NotEqual(tag + "-T1", t1.Data.get_ValueAsString("TDM_ID"));
            }
        }

        [Fact]
        public void ImportAgainMergesOverwritesKeepsAndUnlinksAsChosen()
        {
            string tag = "R" + Guid.NewGuid().ToString("N").Substring(0, 8);
            using (var vault = new Vault())
            {
                Import(vault, RifFile(tag), m => PossibleChoice.Create, new List<string>());
                ISmObject t2 = vault.Find("Primary Requirement", tag + "-T2", "CSE_RIF_PRIMARY_KEY");
                // T2 is left KeepUnchanged below, so this state must survive the second import.
                t2.set_Value("STATE", 3);
                t2.UpdateEx(null);
                ISmObject t3 = vault.Find("Primary Requirement", tag + "-T3", "CSE_RIF_PRIMARY_KEY");
                // A requirement text on T3 shows whether OverWrite replaces it.
                t3.set_Value("TDMX_REQUIREMENT", "<div xmlns=\"http://www.w3.org/1999/xhtml\"><p>old</p></div>");
                t3.UpdateEx(null);

                // The RIF again, without T4, with new descriptions of T1 and T3.
                string file = RifFile(tag, rif =>
                {
                    // T4 goes with its hierarchy entry H-4, and all relations go, so the existing
                    // T4 can only be offered Unlink.
                    rif.Descendants(Rif + "SPEC-OBJECT").Single(o => o.Element(Rif + "IDENTIFIER").Value == tag + "-T4").Remove();
                    rif.Descendants(Rif + "SPEC-HIERARCHY").Single(h => h.Element(Rif + "IDENTIFIER").Value == "H-4").Remove();
                    rif.Descendants(Rif + "SPEC-RELATION").Remove();
                    // Appending " v2" makes T1 and T3 differ from the vault, so both get Merge
                    // offered.
                    foreach (XElement value in rif.Descendants(Rif + "THE-VALUE").Where(v => v.Value == "Vehicle" || v.Value == "Brake pedal"))
                        value.Value += " v2";
                });
                var nodes = new List<string>();
                // Choices go by target name: Merge for T1, OverWrite for T3, Unlink for T4; any
                // other node keeps its default.
                Import(vault, file, m => m.TargetObject.ReqName == "Vehicle v2" ? PossibleChoice.Merge
                    : m.TargetObject.ReqName == "Brake pedal v2" ? PossibleChoice.OverWrite
                    : m.TargetObject.ReqName == "Brake light" ? PossibleChoice.Unlink : (PossibleChoice?)null, nodes);
                // The unchanged Brakes is offered KeepUnchanged only, and changed objects default
                // to Merge.
                Assert.Equal(new[] { "Vehicle v2: Merge/OverWrite/KeepUnchanged Merge", "Brakes: KeepUnchanged KeepUnchanged",
                    "Brake pedal v2: Merge/OverWrite/KeepUnchanged Merge", "Brake light: Unlink/KeepUnchanged KeepUnchanged" }, nodes);
                ISmObject t1 = vault.Find("Primary Requirement", tag + "-T1", "CSE_RIF_PRIMARY_KEY");
                Assert.Equal("Vehicle v2", t1.Data.get_ValueAsString("TDM_DESCRIPTION"));
                // Unlink removed Brake light from T1's children.
                Assert.Equal(new[] { "Brakes" }, Children(t1));
                // The import changed T3 through other objects, so it is reloaded before reading.
                t3.Refresh();
                Assert.Equal("Brake pedal v2", t3.Data.get_ValueAsString("TDM_DESCRIPTION"));
                // After OverWrite the text set above is gone.
                Assert.Equal("", t3.Data.get_ValueAsString("TDMX_REQUIREMENT"));
                Assert.Equal(3, vault.Find("Primary Requirement", tag + "-T2", "CSE_RIF_PRIMARY_KEY").Data.get_ValueAsInteger("STATE"));
            }
        }

        [Fact]
        public void ALinkToAMissingRequirementShowsTheExceptionWindow()
        {
            string tag = "R" + Guid.NewGuid().ToString("N").Substring(0, 8);
            var shown = new List<string>();
            using (var vault = new Vault())
            {
                // Pointing the link's target at "NONE" breaks the import; m => null leaves every
                // choice at its default.
                Import(vault, RifFile(tag, rif => rif.Descendants(Rif + "TARGET").Single().Element(Rif + "SPEC-OBJECT-REF").Value = "NONE"), m => null, shown);
                // Single checks that exactly one window or message was shown.
                Assert.Contains("The Object 2 (target) (Id='NONE') of a Logical Link (Id='REL-1') could not be found.", shown.Single());
                Assert.Contains("Stack Trace :", shown.Single());
                // The failed import leaves none of the file's requirements behind.
                Assert.Null(vault.Find("Primary Requirement", tag + "-T1", "CSE_RIF_PRIMARY_KEY"));
            }
        }

        static XmlNode Node(string xml)
        {
            var document = new XmlDocument();
            document.LoadXml(xml);
            return document.DocumentElement;
        }

        /// <summary>
        /// TDM_ID and CSE_RIF_PRIMARY_KEY both carry the id, and the store registration lets
        /// hierarchy links resolve it by Id.
        /// </summary>
        static DetachedReqObject Req(DetachedObjectStore store, string id)
        {
            var req = new DetachedReqObject(null, Node("<R Id='" + id + "' Name='Primary Requirement'><ATTRIBUTE Name='TDM_ID'>" + id
                + "</ATTRIBUTE><ATTRIBUTE Name='CSE_RIF_PRIMARY_KEY'>" + id + "</ATTRIBUTE></R>"));
            store.AddObject(req);
            return req;
        }

        [Fact]
        public void TheSessionDocumentNeedsItsIdsOnceAndItsLinksEnds()
        {
            var store = new DetachedObjectStore();
            Assert.Equal("A", Req(store, "A").ReqName);
            // A missing TDM_ID throws Exception quoting the XPath that failed.
            Assert.Contains("'ATTRIBUTE[@Name='TDM_ID']' could not be found",
                Assert.Throws<Exception>(() => new DetachedReqObject(null, Node("<R Id='B' Name='X'><ATTRIBUTE Name='CSE_RIF_PRIMARY_KEY'>B</ATTRIBUTE></R>"))).Message);
            // A doubled TDM_ID throws ArgumentException naming it.
            Assert.Contains("TDM_ID", Assert.Throws<ArgumentException>(() => new DetachedReqObject(null,
                Node("<R Id='B' Name='X'><ATTRIBUTE Name='TDM_ID'>1</ATTRIBUTE><ATTRIBUTE Name='TDM_ID'>2</ATTRIBUTE></R>"))).Message);
            // An empty ParentId and an unknown parent Z are both rejected.
            Assert.Contains("Null ParentId", Assert.Throws<Exception>(() => new DetachedHierLink(null, Node("<H Id='L' Name='T' ParentId='' ChildId='A'/>"), store)).Message);
            Assert.Contains("The parent object (Id='Z')", Assert.Throws<Exception>(() => new DetachedHierLink(null, Node("<H Id='L' Name='T' ParentId='Z' ChildId='A'/>"), store)).Message);
            // The failed link did not register Z in the store.
            Assert.Null(store.GetReqObjectByXmlId("Z"));
        }

        [Fact]
        public void HierarchicalPathsEndAtCyclesAndMatchTheDatabasesPaths()
        {
            var store = new DetachedObjectStore();
            DetachedReqObject root = Req(store, "R"), a = Req(store, "A"), b = Req(store, "B");
            new DetachedHierLink(root, a);
            new DetachedHierLink(a, b);
            // B > A closes the cycle A > B > A.
            new DetachedHierLink(b, a);
            // Paths stop where an object repeats, so each object gets one finite path.
            Assert.Equal(new[] { "R/A" }, a.HierarchicalPaths);
            Assert.Equal(new[] { "R/A/B" }, b.HierarchicalPaths);

            // The vault holds RIF-REQ-010 > RIF-REQ-011.
            using (var vault = new Vault())
            {
                DetachedReqObject stored = Req(store, "RIF-REQ-011");
                // Found by its key even though the vault's TDM_ID is REQ-011.
                Assert.Equal("REQ-011", stored.CheckDbExistence(vault.Session).Data.get_ValueAsString("TDM_ID"));
                new DetachedHierLink(Req(store, "RIF-REQ-010"), stored);
                Assert.NotNull(stored.CheckDbExistence(vault.Session));
                // An added parent absent from the database still leaves the object found.
                new DetachedHierLink(root, stored);
                Assert.NotNull(stored.CheckDbExistence(vault.Session));
                // Dropping the first parent link, to RIF-REQ-010, leaves only R, and the lookup
                // fails.
                stored.ParentHLinks.RemoveAt(0);
                Assert.Null(stored.CheckDbExistence(vault.Session));

                // Under its parent, else anywhere by its key.
                bool linked;
                // With a database parent given, the object is found under REQ-010 with linked
                // true; under REQ-001 it is found by key alone, with linked false.
                Assert.Equal("REQ-011", stored.CheckDbExistence(vault.Session, vault.Find("Primary Requirement", "REQ-010"), out linked).Data.get_ValueAsString("TDM_ID"));
                Assert.True(linked);
                Assert.Equal("REQ-011", stored.CheckDbExistence(vault.Session, vault.Find("Primary Requirement", "REQ-001"), out linked).Data.get_ValueAsString("TDM_ID"));
                Assert.False(linked);

                // R > A > B > A in the database.
                string tag = Guid.NewGuid().ToString("N").Substring(0, 8);
                var keys = new[] { tag + "R", tag + "A", tag + "B" };
                var objects = new ISmObject[3];
                for (int i = 0; i < 3; i++)
                {
                    objects[i] = vault.Session.ObjectStore.NewObject(311);
                    objects[i].set_Value("CSE_RIF_PRIMARY_KEY", keys[i]);
                    objects[i].InsertEx(null);
                }
                // These three links build R > A > B > A in the database.
                objects[1].LinkToParentEx(330, objects[0], null, null);
                objects[2].LinkToParentEx(330, objects[1], null, null);
                objects[1].LinkToParentEx(330, objects[2], null, null);
                // B's only path is R/A/B: the walk ends where A would repeat.
                Assert.Equal(new[] { string.Join("/", keys) }, ToolBox.GetObjectHierarchicalPaths(vault.Session, objects[2]));
            }
        }

        [Fact]
        public void TheMergeTreeDisposesTheChoiceBoxesItRebuilds()
        {
            var tree = new MergeTree();
            // Creating the control gives the tree its handle so RefreshTree and Expand can build
            // controls.
            tree.CreateControl();
            TreeNode node = tree.MergeNodes.Add("parent");
            node.Nodes.Add("child");
            foreach (TreeNode each in new[] { node, node.Nodes[0] })
                each.Tag = new MergeObject { MergeChoice = PossibleChoice.KeepUnchanged };
            tree.RefreshTree();
            // RefreshTree put one choice box per node into mergeTreeIconList; they are captured
            // before Expand rebuilds them.
            var icons = (Control)Dialogs.Field(tree, "mergeTreeIconList");
            Control[] boxes = icons.Controls.Cast<Control>().ToArray();
            node.Expand();
            // The rebuild keeps one box per node, two here, and disposes all the old ones.
            Assert.Equal(2, icons.Controls.Count);
            Assert.All(boxes, box => Assert.True(box.IsDisposed));
        }
    }
}
