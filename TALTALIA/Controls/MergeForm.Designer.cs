using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using SmApplic;
using SmRecList;
using System.Collections.Generic;
using TALTALIA.Objects;
using TALTALIA.Languages;

namespace TALTALIA.Controls
{
    /// <summary>
    /// Form to merge a set of RIF requirements with a target system
    /// </summary>
    public class MergeForm : Form
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        #region Windows Form Designer generated code

        MergeTree mergeTree;
        Button btApply;
        Button btCancel;


        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.btApply = new System.Windows.Forms.Button();
            this.btCancel = new System.Windows.Forms.Button();
            this.mergeTree = new global::TALTALIA.Controls.MergeTree();
            this.SuspendLayout();
            // 
            // btApply
            // 
            this.btApply.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btApply.Location = new System.Drawing.Point(12, 350);
            this.btApply.Name = "btApply";
            this.btApply.Size = new System.Drawing.Size(149, 23);
            this.btApply.TabIndex = 1;
            this.btApply.Text = "Apply Changes";
            this.btApply.UseVisualStyleBackColor = true;
            this.btApply.Click += new System.EventHandler(this.btApply_Click);
            // 
            // btCancel
            // 
            this.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btCancel.Location = new System.Drawing.Point(255, 350);
            this.btCancel.Name = "btCancel";
            this.btCancel.Size = new System.Drawing.Size(75, 23);
            this.btCancel.TabIndex = 2;
            this.btCancel.Text = "Cancel";
            this.btCancel.UseVisualStyleBackColor = true;
            // 
            // mergeTree
            // 
            this.mergeTree.Location = new System.Drawing.Point(-2, -1);
            this.mergeTree.Name = "mergeTree";
            this.mergeTree.Size = new System.Drawing.Size(353, 345);
            this.mergeTree.TabIndex = 0;
            // 
            // MergeForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(351, 380);
            this.ControlBox = false;
            this.Controls.Add(this.btCancel);
            this.Controls.Add(this.btApply);
            this.Controls.Add(this.mergeTree);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Name = "MergeForm";
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.Text = "Requirements Tree";
            this.Shown += new System.EventHandler(this.MergeForm_Shown);
            this.Load += new System.EventHandler(this.MergeForm_Load);
            this.ResumeLayout(false);

        }
        #endregion

        #region Properties

        /// <summary>
        /// The list of requirements from the RIF which are the roots of all RIF subtrees
        /// </summary>
        List<DetachedReqObject> _RootReqObjects;
        public List<DetachedReqObject> RootReqObjects
        {
            get { return _RootReqObjects; }
            set { _RootReqObjects = value; }
        }

        public ImageList StateImageList
        {
            get
            {
                return mergeTree.StateImageList;
            }
        }

        public ImageList ClassImageList
        {
            get
            {
                return mergeTree.ClassImageList;
            }
        }

        SmSession _SmSession;
        private SmSession SmSession
        {
            get { return _SmSession; }
            set { _SmSession = value; }
        }

        #endregion

        #region Constructor

        public MergeForm(SmSession smSession)
        {
            this.InitializeComponent();

            SmSession = smSession;
        }
        #endregion



        private void MergeForm_Shown(object sender, EventArgs e)
        {
            ParseForMergeTree(SmSession, mergeTree, RootReqObjects);
            mergeTree.RefreshTree();
        }

        /// <summary>
        /// A function to populate the tree representing the user choices in merging RIF requirements with a target system
        /// </summary>
        /// <param name="smSession">Open SDK SmSession object to the target system</param>
        /// <param name="mergeTreeView">The TreeView to contain the resulting nodes</param>
        /// <param name="rootReqObjects">List of RIF requirements which are roots of RIF subtrees</param>
        private void ParseForMergeTree(
            SmSession smSession,
            MergeTree mergeTreeView,
            List<DetachedReqObject> rootReqObjects)
        {
            mergeTreeView.MergeNodes.Clear();
            foreach (DetachedReqObject rootReqObject in rootReqObjects)
            {
                Console.WriteLine(rootReqObject.p_XmlId + "/" + rootReqObject.p_CseRifPrimaryKey);
                ISmObject correspondingTargetObject =
                    rootReqObject.CheckDbExistence(smSession);
                MergeObject mergeObject =
                    new MergeObject();
                mergeObject.p_LinkObject = null;
                mergeObject.TargetObject = rootReqObject;
                if (correspondingTargetObject != null)
                {
                    if (ToolBox.IsMergeable(smSession, correspondingTargetObject))
                    {
                        mergeObject.AvailableChoices.Add(PossibleChoice.Merge);
                        mergeObject.AvailableChoices.Add(PossibleChoice.OverWrite);
                    }
                    mergeObject.AvailableChoices.Add(PossibleChoice.KeepUnchanged);
                    if (ToolBox.IsMergeable(smSession, correspondingTargetObject))
                    {
                        mergeObject.MergeChoice = PossibleChoice.Merge;
                    }
                    else
                    {
                        mergeObject.MergeChoice = PossibleChoice.KeepUnchanged;
                    }
                }
                else
                {
                    mergeObject.AvailableChoices.Add(PossibleChoice.Create);
                    mergeObject.AvailableChoices.Add(PossibleChoice.KeepUnchanged);
                    mergeObject.MergeChoice = PossibleChoice.KeepUnchanged;
                }
                TreeNode tNode =
                    NodeFromRequirement(smSession, mergeObject);
                int newNodeIndex = mergeTreeView.MergeNodes.Add(tNode);
                ParseObject(
                    smSession,
                    rootReqObject,
                    mergeTreeView.MergeNodes[newNodeIndex].Nodes);
            }
        }


        /// <summary>
        /// A function to recursively extract all information regarding hierarchical requirements and populate a tree control 
        /// </summary>
        /// <param name="smSession">Open SDK SmSession object to the target system</param>
        /// <param name="reqObject">The currently examined DetachedReqObject corresponding to a requirement object of a RIF document</param>
        /// <param name="nodeCollection">The nodecollection in the Tree to be updated with information pertaining the requirement</param>
        private void ParseObject(
            SmSession smSession,
            DetachedReqObject reqObject,
            TreeNodeCollection nodeCollection)
        {
            short reqClassId =
                ToolBox.ClassIDFromClassName(smSession, "Requirements");
            Console.WriteLine(reqObject.p_ReqID);
            ISmObject correspondingTargetObject =
                reqObject.CheckDbExistence(smSession);
            List<DetachedReqObject> rifChildren =
                new List<DetachedReqObject>();
            List<ISmObject> targetChildren =
                new List<ISmObject>();
            foreach (DetachedHierLink hLink in reqObject.ChildHLinks)
            {
                DetachedReqObject childReqObject = hLink.ChildReqObject;
                rifChildren.Add(childReqObject);
            }
            if (correspondingTargetObject != null)
            {
                ISmObjects hierChildren =
                correspondingTargetObject.RetrieveChildren(
                    null);
                if (hierChildren.Count > 0)
                {
                    for (int i = 0; i < hierChildren.Count; i++)
                    {
                        ISmObject hierChild = hierChildren[i].Clone();
                        if (hierChild.SmClass.SuperClassId == reqClassId)
                        {
                            ToolBox.RefreshObjectAttributes(smSession,
                                ref hierChild,
                                "TDM_ID;TDM_DESCRIPTION;CSE_RIF_PRIMARY_KEY"
                                );
                            targetChildren.Add(hierChild);
                        }
                    }
                }
            }
            List<string> syncedPrimaryKeys =
                new List<string>();
            foreach (ISmObject targetChild in targetChildren)
            {
                string requirementPrimaryKey =
                    targetChild.Data.get_ValueAsString("CSE_RIF_PRIMARY_KEY");
                foreach (DetachedReqObject childReq in rifChildren)
                {
                    if (childReq.p_CseRifPrimaryKey == requirementPrimaryKey)
                    {
                        MergeObject mergeObject =
                            new MergeObject();
                        mergeObject.p_LinkObject = childReq.GetHierarchicalLinkToParent(reqObject);
                        mergeObject.TargetObject = childReq;
                        if (ToolBox.IsMergeable(smSession, targetChild))
                        {
                            mergeObject.AvailableChoices.Add(PossibleChoice.Merge);
                            mergeObject.AvailableChoices.Add(PossibleChoice.OverWrite);
                        }
                        mergeObject.AvailableChoices.Add(PossibleChoice.KeepUnchanged);
                        if (ToolBox.IsMergeable(smSession, targetChild))
                        {
                            mergeObject.MergeChoice = PossibleChoice.Merge;
                        }
                        else
                        {
                            mergeObject.MergeChoice = PossibleChoice.KeepUnchanged;
                        }
                        TreeNode tNode =
                            NodeFromRequirement(smSession, mergeObject);
                        int newNodeIndex = nodeCollection.Add(tNode);
                        ParseObject(smSession, mergeObject.TargetObject, nodeCollection[newNodeIndex].Nodes);
                        syncedPrimaryKeys.Add(childReq.p_CseRifPrimaryKey);
                    }
                }
            }
            foreach (DetachedReqObject childReq in rifChildren)
            {
                if (!syncedPrimaryKeys.Contains(childReq.p_CseRifPrimaryKey))
                {
                    MergeObject mergeObject =
                            new MergeObject();
                    mergeObject.p_LinkObject = childReq.GetHierarchicalLinkToParent(reqObject);
                    mergeObject.TargetObject = childReq;
                    mergeObject.AvailableChoices.Add(PossibleChoice.Create);
                    mergeObject.AvailableChoices.Add(PossibleChoice.KeepUnchanged);
                    mergeObject.MergeChoice = PossibleChoice.KeepUnchanged;
                    TreeNode tNode =
                        NodeFromRequirement(smSession, mergeObject);
                    int newNodeIndex = nodeCollection.Add(tNode);
                    ParseObject(smSession, mergeObject.TargetObject, nodeCollection[newNodeIndex].Nodes);
                    syncedPrimaryKeys.Add(childReq.p_CseRifPrimaryKey);
                }
            }
            foreach (ISmObject targetChild in targetChildren)
            {
                string requirementPrimaryKey =
                    targetChild.Data.get_ValueAsString("CSE_RIF_PRIMARY_KEY");
                if (!syncedPrimaryKeys.Contains(requirementPrimaryKey))
                {
                    DetachedReqObject newDetachedRequirement =
                        new DetachedReqObject(targetChild);
                    DetachedHierLink newHLink =
                        new DetachedHierLink(reqObject, newDetachedRequirement);
                    MergeObject mergeObject =
                        new MergeObject();
                    mergeObject.p_LinkObject = newHLink;
                    mergeObject.TargetObject = newDetachedRequirement;
                    if (ToolBox.IsMergeable(smSession, targetChild))
                    {
                        mergeObject.AvailableChoices.Add(PossibleChoice.Unlink);
                    }
                    mergeObject.AvailableChoices.Add(PossibleChoice.KeepUnchanged);
                    if (ToolBox.IsMergeable(smSession, targetChild))
                    {
                        mergeObject.MergeChoice = PossibleChoice.KeepUnchanged;
                    }
                    else
                    {
                        mergeObject.MergeChoice = PossibleChoice.KeepUnchanged;
                    }
                    TreeNode tNode =
                        NodeFromRequirement(smSession, mergeObject);
                    nodeCollection.Add(tNode);
                    syncedPrimaryKeys.Add(requirementPrimaryKey);
                }
            } 
            
            #region logical link processing
            {
                #region seek and extraction
                List<DetachedReqObject> rifLogicalTargets = 
                    new List<DetachedReqObject>();
                foreach (DetachedLogLink lLink in reqObject.p_LogicalLinks)
                    if (lLink.ReqObject1 == reqObject)
                        rifLogicalTargets.Add(lLink.ReqObject2);
            #endregion

                #region seek in target system
                List<ISmObject> logicalTargetSmObjects =
                    new List<ISmObject>();
            if (correspondingTargetObject != null)
            {
                ISmQueryDefinition qDef = smSession.ObjectStore.NewQueryDefinition();
                qDef.Roles.Add(reqClassId, "S");
                ISmCompositeObjects compositeObjects =
                    correspondingTargetObject.RetrieveRelationsAndLinks(
                        qDef);
                if (compositeObjects.Count > 0)
                {
                    for (int i = 0; i < compositeObjects.Count; i++)
                    {
                        ISmCompositeObject compositeObject =
                            compositeObjects[i].Clone();
                        ISmObject targetItem = compositeObject.ItemByIndex(0).Clone();
                        ISmObject link = compositeObject.ItemByIndex(1).Clone();
                        if (link.Data.get_ValueAsInteger("OBJECT_ID1") == correspondingTargetObject.ObjectId &&
                            link.Data.get_ValueAsSmallInt("CLASS_ID1") == correspondingTargetObject.ClassId)
                        {
                            ToolBox.RefreshObjectAttributes(
                                smSession,
                                ref targetItem,
                                "TDM_ID;TDM_DESCRIPTION;CSE_RIF_PRIMARY_KEY");
                            ISmObject lastRevision =
                                ToolBox.LastRevisionObjectFromObject(
                                    smSession,
                                    targetItem);
                            if (lastRevision.ObjectId == targetItem.ObjectId)
                            {
                                logicalTargetSmObjects.Add(targetItem);
                            }
                        }
                    }
                }
            }
            #endregion

                #region Sync
                List<string> syncedIds =
                    new List<string>();
                foreach (ISmObject targetItem in logicalTargetSmObjects)
                {
                    string primaryKey =
                        targetItem.Data.get_ValueAsString("CSE_RIF_PRIMARY_KEY");
                    foreach (DetachedReqObject rifLogicalTarget in rifLogicalTargets)
                    {
                        if (rifLogicalTarget.p_CseRifPrimaryKey == primaryKey)
                        {
                            MergeObject mergeObject =
                                new MergeObject();
                            mergeObject.p_LinkObject = rifLogicalTarget.GetLogicalLinkToSource(reqObject);
                            mergeObject.TargetObject = rifLogicalTarget;
                            mergeObject.AvailableChoices.Add(PossibleChoice.KeepUnchanged);
                            mergeObject.MergeChoice = PossibleChoice.KeepUnchanged;
                            TreeNode tNode =
                                NodeFromRequirement(smSession, mergeObject);
                            nodeCollection.Add(tNode);
                            syncedIds.Add(rifLogicalTarget.p_CseRifPrimaryKey);
                        }
                    }
                }
                foreach (DetachedReqObject rifLogicalTarget in rifLogicalTargets)
                {
                    if (!syncedIds.Contains(rifLogicalTarget.p_CseRifPrimaryKey))
                    {
                        MergeObject mergeObject =
                            new MergeObject();
                        mergeObject.p_LinkObject = rifLogicalTarget.GetLogicalLinkToSource(reqObject);
                        mergeObject.TargetObject = rifLogicalTarget;
                        mergeObject.AvailableChoices.Add(PossibleChoice.Create);
                        mergeObject.AvailableChoices.Add(PossibleChoice.KeepUnchanged);
                        mergeObject.MergeChoice = PossibleChoice.KeepUnchanged;
                        TreeNode tNode =
                            NodeFromRequirement(smSession, mergeObject);
                        nodeCollection.Add(tNode);
                        syncedIds.Add(rifLogicalTarget.p_CseRifPrimaryKey);
                    }
                }
                foreach (ISmObject targetItem in logicalTargetSmObjects)
                {
                    string primaryKey =
                        targetItem.Data.get_ValueAsString("CSE_RIF_PRIMARY_KEY");
                    if (!syncedIds.Contains(primaryKey))
                    {
                        DetachedReqObject newReqObject =
                            new DetachedReqObject(targetItem);
                        DetachedLogLink newLogLink =
                            new DetachedLogLink(reqObject, newReqObject);
                        MergeObject mergeObject =
                            new MergeObject();
                        mergeObject.p_LinkObject = newLogLink;
                        mergeObject.TargetObject = newReqObject;
                        mergeObject.AvailableChoices.Add(PossibleChoice.Unlink);
                        mergeObject.AvailableChoices.Add(PossibleChoice.KeepUnchanged);
                        mergeObject.MergeChoice = PossibleChoice.KeepUnchanged;
                        TreeNode tNode =
                            NodeFromRequirement(smSession, mergeObject);
                        nodeCollection.Add(tNode);
                        syncedIds.Add(primaryKey);
                    }
                }
                #endregion
            }
            #endregion
        }

        private TreeNode NodeFromRequirement(
            ISmSession smSession,
            MergeObject mergeObject)
        {
            TreeNode newNode =
                new TreeNode();
            DetachedLink link =
                mergeObject.p_LinkObject;
            DetachedReqObject reqObject =
                mergeObject.TargetObject;
           
            newNode.Tag = mergeObject;
            newNode.Text = reqObject.ReqName;
            string stateStr =
                reqObject.GetDatabaseLifeCycleState(smSession).ToString();
            if (StateImageList.Images.ContainsKey(stateStr))
            {
                newNode.StateImageKey = stateStr;
            }
            string classStr =
                reqObject.p_ClassName.ToString();
            if (ClassImageList.Images.ContainsKey(classStr))
            {
                newNode.ImageKey = classStr;
            }
            if (link == null)
            {
                newNode.ForeColor = Color.Black;
            }
            else if (link.GetType() == typeof(DetachedHierLink))
            {
                newNode.ForeColor = Color.Black;
            }
            else if (link.GetType() == typeof(DetachedLogLink))
            {
                newNode.ForeColor = Color.Green;
            }
            else
            {
                throw new Exception("Unknown Link type encountered in the application code.");
            }

            return newNode;
        }


        /// <summary>
        /// A function to extract a list of MergeObjects from the tree nodes
        /// </summary>
        /// <returns>List of MergeObjects </returns>
        public List<MergeObject> GetMergeObjectList()
        {
            List<MergeObject> mergeObjectList =
                new List<MergeObject>();
            foreach (TreeNode tNode in mergeTree.MergeNodes)
            {
                ParseNodeForMergeObjects(tNode, mergeObjectList);
            }
            return mergeObjectList;
        }


        /// <summary>
        /// A recursive function to extract MergeObjects from the tree nodes
        /// </summary>
        /// <param name="currentNode">The node being currently examined</param>
        /// <param name="mergeObjectList">The List of MergeObjects being updated</param>
        private void ParseNodeForMergeObjects(
            TreeNode currentNode,
            List<MergeObject> mergeObjectList)
        {
            if (currentNode.Tag != null)
            {
                MergeObject mergeObject =
                (MergeObject)currentNode.Tag;
                mergeObjectList.Add(mergeObject);
                foreach (TreeNode childNode in currentNode.Nodes)
                {
                    ParseNodeForMergeObjects(childNode, mergeObjectList);
                }
            }
        }

        private void MergeForm_Load(object sender, EventArgs e)
        {
            this.Text = CSE_Res.MergeForm_Title;
            this.btApply.Text = CSE_Res.MergeForm_ApplyChanges;
            this.btCancel.Text = CSE_Res.MergeForm_btCancel;
        }

        private void btApply_Click(object sender, EventArgs e)
        {
            
        }

    }
}
