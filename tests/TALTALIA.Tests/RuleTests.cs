/*
 * Checks the ToolBox, SMTTools and Requirement helpers the jobs use, mostly against objects in the
 * sample vault. It covers how text formats are recognised, through the private GetStringType
 * called by reflection, and RTF conversion. It also covers reloading and filling attributes and
 * dropping duplicate requirements. Value translation and the depth and cycle limits of requirement
 * trees are checked too. ExportDerivMatrix.DM_DepthOverflow is a static that the tree test resets
 * before checking it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using SmApplic;
using Xunit;

namespace TALTALIA.Tests
{
    /// <summary>The rules the jobs rest on.</summary>
    public class RuleTests
    {
        /// <summary>
        /// GetStringType is private and static, so it is found by name through reflection; renaming
        /// it breaks this helper.
        /// </summary>
        static ToolBox.StringFormatEnum Format(string text) => (ToolBox.StringFormatEnum)typeof(ToolBox)
            .GetMethod("GetStringType", BindingFlags.NonPublic | BindingFlags.Static).Invoke(null, new object[] { text });

        [Fact]
        public void StringFormatsAreToldApartInOrder()
        {
            // A full HTML document counts as HTML even though it holds an XHTML-style div.
            Assert.Equal(ToolBox.StringFormatEnum.StringFormat_HTML, Format("<!DOCTYPE html><html><body><div xmlns=\"x\"></div></body></html>"));
            Assert.Equal(ToolBox.StringFormatEnum.StringFormat_XHTML, Format("<div xmlns=\"http://www.w3.org/1999/xhtml\">\r\n<p>a</p></div>"));
            Assert.Equal(ToolBox.StringFormatEnum.StringFormat_XHTML_IMAGE, Format("<img src=\"a.png\" xmlns=\"http://www.w3.org/1999/xhtml\"/>"));
            Assert.Equal(ToolBox.StringFormatEnum.StringFormat_RTF, Format("{\\rtf1\\ansi\nText}"));
            // Tags without a namespace are only HTML_MAYBE.
            Assert.Equal(ToolBox.StringFormatEnum.StringFormat_HTML_MAYBE, Format("<p>a</p>"));
            // An "{\rtf" header without the version digit counts as raw text.
            Assert.Equal(ToolBox.StringFormatEnum.StringFormat_RAW, Format("{\\rtf Text}"));

            string rtf = "old";
            // RTF input comes back unchanged with result 0.
            Assert.Equal(0, ToolBox.ConvertToRTF("{\\rtf1\\ansi Text}", ref rtf, System.IO.Path.GetTempPath()));
            Assert.Equal("{\\rtf1\\ansi Text}", rtf);
            // Empty input overwrites the previous "old" with "".
            Assert.Equal(0, ToolBox.ConvertToRTF("", ref rtf, System.IO.Path.GetTempPath()));
            Assert.Equal("", rtf);
        }

        [Fact]
        public void RefreshObjectAttributesReloadsOnlyWhenOneIsEmpty()
        {
            using (var vault = new Vault())
            {
                ISmObject requirement = vault.Find("Primary Requirement", "REQ-002").Clone();
                requirement.set_Value("TDM_DESCRIPTION", "changed here");
                // With both listed attributes filled, nothing is reloaded and the local change
                // stays.
                ToolBox.RefreshObjectAttributes(vault.Session, ref requirement, "TDM_ID;TDM_DESCRIPTION");
                Assert.Equal("changed here", requirement.Data.get_ValueAsString("TDM_DESCRIPTION"));

                // One empty listed attribute makes the refresh reload them from the database, so
                // the change made above is lost.
                requirement.set_Value("TDM_ID", "");
                ToolBox.RefreshObjectAttributes(vault.Session, ref requirement, "TDM_ID;TDM_DESCRIPTION");
                Assert.Equal("REQ-002", requirement.Data.get_ValueAsString("TDM_ID"));
                Assert.Equal("The brake shall work without power assistance", requirement.Data.get_ValueAsString("TDM_DESCRIPTION"));
            }
        }

        [Fact]
        public void RemoveDuplicateRequirementsKeepsTheFirstOfEachObject()
        {
            using (var vault = new Vault())
            {
                Requirement first = new Requirement(vault.Session, vault.Find("Primary Requirement", "REQ-001"));
                Requirement second = new Requirement(vault.Session, vault.Find("Derived Requirement", "DRQ-002"));
                Requirement again = new Requirement(vault.Session, vault.Find("Primary Requirement", "REQ-001"));
                // Duplicates go by object, so "again" (the same REQ-001) and the second "second"
                // are dropped; the first instances are kept in order.
                List<Requirement> kept = ToolBox.RemoveDuplicateRequirements(new List<Requirement> { first, second, again, second });
                Assert.Equal(new[] { first, second }, kept);
            }
        }

        [Fact]
        public void FillAttributeInObjectRefusesRestrictedUnknownAndIdentifyingAttributes()
        {
            using (var vault = new Vault())
            {
                ISmObject requirement = vault.Find("Primary Requirement", "REQ-003").Clone();
                // STATE, an unknown attribute and TDM_ID are refused; the key attribute is
                // accepted.
                Assert.False(ToolBox.FillAttributeInObject(ref requirement, "STATE", "1"));
                Assert.False(ToolBox.FillAttributeInObject(ref requirement, "NO_SUCH_ATTRIBUTE", "x"));
                Assert.False(ToolBox.FillAttributeInObject(ref requirement, "TDM_ID", "REQ-999"));
                Assert.True(ToolBox.FillAttributeInObject(ref requirement, "CSE_RIF_PRIMARY_KEY", "KEY-1"));
                // The refused writes left STATE and TDM_ID as they were.
                Assert.Equal("2", requirement.Data.get_ValueAsString("STATE"));
                Assert.Equal("REQ-003", requirement.Data.get_ValueAsString("TDM_ID"));
                Assert.Equal("KEY-1", requirement.Data.get_ValueAsString("CSE_RIF_PRIMARY_KEY"));
            }
        }

        [Fact]
        public void SmtToolsTranslatesBetweenInternalAndExternalValues()
        {
            using (var vault = new Vault())
            {
                var tools = new SMTTools(vault.Session);
                ISmObject requirement = vault.Find("Primary Requirement", "REQ-003").Clone();
                // Searches from the last attribute down for STATE's index; the loop expects the
                // class to have STATE.
                int state = requirement.SmClass.Attributes.Count - 1;
                while (requirement.SmClass.Attributes[state].Name != "STATE") state--;

                // With true, the stored value of STATE is turned into its display label.
                Assert.Equal("Checked Out", tools.GetReferenceValueByID(requirement, state, true));
                Assert.Equal("TDM_DESCRIPTION", tools.GetInternalColumnName("TN_PRIMARY_REQUIREMENT", "TDM_DESCRIPTION"));
                // Labels map to stored values: "Released" gives 4.
                tools.FillSmObject(requirement, "STATE", "Released");
                Assert.Equal(4, requirement.Data.get_ValueAsInteger("STATE"));
                // An unknown label leaves STATE at 1.
                tools.FillSmObject(requirement, "STATE", "No Such State");
                Assert.Equal(1, requirement.Data.get_ValueAsInteger("STATE"));

                // With INTERNAL_NAME false, display names such as "Description" map to column
                // names, and unknown names come back unchanged.
                tools.INTERNAL_NAME = false;
                Assert.Equal("TDM_DESCRIPTION", tools.GetInternalColumnName("TN_PRIMARY_REQUIREMENT", "Description"));
                Assert.Equal("Unknown Column", tools.GetInternalColumnName("TN_PRIMARY_REQUIREMENT", "Unknown Column"));
                tools.FillSmObject(requirement, "STATE", "Checked In");
                Assert.Equal(3, requirement.Data.get_ValueAsInteger("STATE"));
            }
        }

        [Fact]
        public void RequirementTreesStopAtTheirDepthAndAtCycles()
        {
            using (var vault = new Vault())
            {
                var root = new Requirement(vault.Session, vault.Find("Primary Requirement", "REQ-001"));
                // Building a tree before Depth is set throws.
                Assert.Throws<Exception>(() => root.BuildRequirementsTree());

                // The flag is static and shared between tests, so it is cleared first.
                ExportDerivMatrix.DM_DepthOverflow = false;
                root.Depth = 1;
                root.BuildRequirementsTree();
                Requirement derived = root.ChildrenRequirements.Single(r => r.RequirementID == "DRQ-001");
                Requirement further = derived.ChildrenRequirements.Single();
                Assert.Equal("DRQ-003", further.RequirementID);
                Assert.Equal(3, further.Depth);
                // DRQ-003 gets no children although REQ-001 lies above it in its own hierarchy.
                Assert.Empty(further.ChildrenRequirements);
                Assert.True(further.IsRequirementInHierarchy(root.UniqueID));
                Assert.False(ExportDerivMatrix.DM_DepthOverflow);

                var chain = new Requirement(vault.Session, vault.Find("Primary Requirement", "REQ-004")) { Depth = 1 };
                chain.BuildRequirementsTree();
                List<Requirement> leaves = chain.GetLeafRequirements();
                Assert.Equal(new[] { "DRQ-104" }, leaves.Select(r => r.RequirementID));
                // The chain from REQ-004 ends at depth 5 and sets the overflow flag.
                Assert.Equal(5, leaves[0].Depth);
                Assert.True(ExportDerivMatrix.DM_DepthOverflow);

                // A derived requirement whose object id is beyond 16 bits.
                string tag = "DRQ-" + Guid.NewGuid().ToString("N").Substring(0, 8);
                ISmObject source = vault.Session.ObjectStore.NewObject(311);
                source.InsertEx(null);
                // The new row takes the highest object id plus 40000.
                vault.Execute("INSERT INTO TN_REQUIREMENTS (OBJECT_ID, CLASS_ID, TDM_ID) SELECT MAX(OBJECT_ID) + 40000, 312, @p0 FROM TN_REQUIREMENTS", tag);
                ISmObject big = vault.Find("Derived Requirement", tag);
                source.LinkOneLevelEx(331, big, null, null);
                var derivedFrom = new Requirement(vault.Session, source);
                // The exception is captured so the link and rows are removed before any assert can
                // fail.
                Exception error = Record.Exception(() => derivedFrom.RetrieveChildrenRequirements());
                source.UnLinkEx(331, big, null);
                // Both rows are deleted so later runs on the vault do not see them.
                vault.Execute("DELETE FROM TN_REQUIREMENTS WHERE TDM_ID = @p0 OR OBJECT_ID = @p1", tag, source.ObjectId);
                Assert.Null(error);
                Assert.Equal(tag, derivedFrom.ChildrenRequirements.Single().RequirementID);
            }
        }
    }
}
