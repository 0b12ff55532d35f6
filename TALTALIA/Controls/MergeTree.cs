/*
 * Shows a tree of merge objects with a strip of clickable icons beside it, one icon per visible
 * row, each showing the row's MergeChoice and letting the user change it. Every node's Tag must
 * hold a MergeObject, and every icon's Tag holds its node, so the click and menu handlers go from
 * icon to node to MergeObject and update the choice and the image together. Expanding or
 * collapsing a node rebuilds the icon strip, and node selection is always cancelled. Callers fill
 * MergeNodes, then call RefreshTree to draw the icons.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using TALTALIA.Properties;

namespace TALTALIA.Controls {
    public partial class MergeTree : UserControl{
        /// <summary>
        /// Maps each choice to its icon; any choice a MergeObject holds or offers must be a key
        /// here, or the indexer lookups below throw KeyNotFoundException.
        /// </summary>
        Dictionary<PossibleChoice, Bitmap> Choices;
        public TreeNodeCollection MergeNodes { get { return mergeTreeView.Nodes; } }
        public ImageList StateImageList { get { return stateImageList; } }
        public ImageList ClassImageList { get { return classImageList; } }
        
        public MergeTree() {
            InitializeComponent();
            Choices = new Dictionary<PossibleChoice, Bitmap>();
            Choices.Add(PossibleChoice.KeepUnchanged, Resources.MergeTree_Choice_Keep);
            Choices.Add(PossibleChoice.OverWrite, Resources.MergeTree_Choice_OverWrite);
            Choices.Add(PossibleChoice.Merge, Resources.MergeTree_Choice_Merge);
            Choices.Add(PossibleChoice.Create, Resources.MergeTree_Choice_Create);
            Choices.Add(PossibleChoice.Unlink, Resources.MergeTree_Choice_Unlink);

            // Index 0 of both lists is a blank icon, matching the ImageIndex and
            // SelectedImageIndex of 0 set on the tree.
            StateImageList.Images.Add(Resources.EmptyIcon);
            ClassImageList.Images.Add(Resources.EmptyIcon);
            panel1.HorizontalScroll.Visible = false;
        }

        public void RefreshTree() {
            // Skips the rebuild on an empty tree, because the icon loop reads the top node's Tag
            // without a null check.
            if (MergeNodes.Count > 0) {
                RefreshIconList();
            }
        }

        private void RefreshIconList() {
            // The tree itself does not scroll, so rows run from the top node through each
            // NextVisibleNode, and icons follow only expanded, visible rows.
            TreeNode node = mergeTreeView.TopNode;
            // Boxes are two pixels shorter than a row: with ItemHeight 18 each box is 16 by 16,
            // placed at tops 0, 18, 36 and so on.
            int picBoxSizeLength = mergeTreeView.ItemHeight -2;
            int locationTop = 0;
            //1) clear the existing icon list (disposing a box removes it)
            while (mergeTreeIconList.Controls.Count > 0) {
                mergeTreeIconList.Controls[0].Dispose();
            }
            //2) create the icons
            do {
                PictureBox newPicBox = new PictureBox();
                PossibleChoice newPicBoxChoice = ((MergeObject)node.Tag).MergeChoice;
                // An object with only one available choice gets a disabled icon, since cycling
                // would always land on the same choice.
                if (  ((MergeObject)node.Tag).AvailableChoices.Count == 1 ){
                    newPicBox.Enabled = false;
                }
                newPicBox.Image = Choices[newPicBoxChoice];
                newPicBox.Location = new Point(0, locationTop);
                newPicBox.Size = new Size(picBoxSizeLength, picBoxSizeLength);
                // Links the icon back to its node; both click and menu handlers depend on this.
                newPicBox.Tag = node;
                newPicBox.MouseClick += new MouseEventHandler(newPicBox_MouseClick);
                newPicBox.ContextMenuStrip = this.mergeContextMenu;

                mergeTreeIconList.Controls.Add(newPicBox);
                locationTop += mergeTreeView.ItemHeight;
                node = node.NextVisibleNode;
            } while (node != null);
        }

        void mergeTreeView_AfterCollapse(object sender, TreeViewEventArgs e) {
            RefreshTree();
        }

        void mergeTreeView_AfterExpand(object sender, TreeViewEventArgs e) {
            RefreshTree();
        }

        void mergeTreeView_BeforeSelect(object sender, TreeViewCancelEventArgs e) {
            e.Cancel = true;
        }

        void newPicBox_MouseClick(object sender, MouseEventArgs e) {
            
            PictureBox pictureBox = (PictureBox)sender;
            if (e.Button == MouseButtons.Left) {
                TreeNode node = (TreeNode)pictureBox.Tag;
                MergeObject mergeObject = (MergeObject)node.Tag;
                // A left click steps to the next available choice and wraps: with three choices
                // and the current one at index 2, the next index is (2 + 1) % 3 = 0.
                int mergeChoiceIndex = mergeObject.AvailableChoices.IndexOf(mergeObject.MergeChoice);
                if (mergeChoiceIndex == -1) {
                    throw new System.Exception("An invalid choice is set for the object");
                }
                int nextChoiceIndex = (mergeChoiceIndex+1) % mergeObject.AvailableChoices.Count;
                mergeObject.MergeChoice = mergeObject.AvailableChoices[nextChoiceIndex];
                pictureBox.Image = Choices[mergeObject.MergeChoice];
           }
        }

        void mergeContextMenu_Opening(object sender, CancelEventArgs e) {
            ContextMenuStrip menuSender = (ContextMenuStrip)sender;
            // The menu is rebuilt on every opening from the right-clicked icon's object, so it
            // lists only that object's choices, in list order.
            menuSender.Items.Clear();
            PictureBox pictureBox = (PictureBox)menuSender.SourceControl;
            TreeNode node = (TreeNode)pictureBox.Tag;
            MergeObject mergeObject = (MergeObject)node.Tag;
            foreach (PossibleChoice pc in mergeObject.AvailableChoices) {
                String choiceText = string.Empty;
                switch (pc) {
                    case PossibleChoice.Create:
                        choiceText = "Create";
                        break;
                    case PossibleChoice.KeepUnchanged:
                        choiceText = "Keep unchanged";
                        break;
                    case PossibleChoice.Merge:
                        choiceText = "Merge";
                        break;
                    case PossibleChoice.OverWrite:
                        choiceText = "Overwrite";
                        break;
                    case PossibleChoice.Unlink:
                        choiceText = "Unlink";
                        break;
                }
                ToolStripMenuItem ctm = new ToolStripMenuItem(choiceText, Choices[pc]);
                // The item carries its choice so the click handler needs no text parsing.
                ctm.Tag = pc;
                ctm.Click += new EventHandler(choiceMenuItem_Click);
                menuSender.Items.Add(ctm);
            }
        }
        void choiceMenuItem_Click(object sender, EventArgs e) {
            ToolStripMenuItem senderItem = (ToolStripMenuItem)sender;
            ContextMenuStrip menu = (ContextMenuStrip)senderItem.Owner;
            PossibleChoice chosenChoice = (PossibleChoice)senderItem.Tag;
            // SourceControl is the icon that opened the menu, which leads back to the node and its
            // object.
            PictureBox pictureBox = (PictureBox)menu.SourceControl;
            TreeNode node = (TreeNode)pictureBox.Tag;
            MergeObject mergeObject = (MergeObject)node.Tag;
            // Rechecks availability; an unavailable choice shows an error and leaves both the
            // choice and the icon unchanged.
            if (mergeObject.AvailableChoices.Contains(chosenChoice)) {
                mergeObject.MergeChoice = chosenChoice;
                pictureBox.Image = Choices[mergeObject.MergeChoice];
            } else {
                ToolBox.DisplayErrorMessage("This action is not available for this object.");
            }
        }

    }
}
