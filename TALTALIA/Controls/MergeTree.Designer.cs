namespace TALTALIA.Controls {
    partial class MergeTree {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.TreeView mergeTreeView;
        private System.Windows.Forms.Panel mergeTreeIconList;
        private System.Windows.Forms.ImageList classImageList;
        private System.Windows.Forms.ImageList stateImageList;
        private System.Windows.Forms.ContextMenuStrip mergeContextMenu;
        private System.Windows.Forms.Panel panel1;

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

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent() {
            this.components = new System.ComponentModel.Container();
            this.mergeTreeView = new System.Windows.Forms.TreeView();
            this.classImageList = new System.Windows.Forms.ImageList(this.components);
            this.stateImageList = new System.Windows.Forms.ImageList(this.components);
            this.mergeTreeIconList = new System.Windows.Forms.Panel();
            this.mergeContextMenu = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.panel1 = new System.Windows.Forms.Panel();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // mergeTreeView
            // 
            this.mergeTreeView.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)));
            this.mergeTreeView.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.mergeTreeView.ImageIndex = 0;
            this.mergeTreeView.ImageList = this.classImageList;
            this.mergeTreeView.ItemHeight = 18;
            this.mergeTreeView.Location = new System.Drawing.Point(21, 0);
            this.mergeTreeView.Name = "mergeTreeView";
            this.mergeTreeView.Scrollable = false;
            this.mergeTreeView.SelectedImageIndex = 0;
            this.mergeTreeView.Size = new System.Drawing.Size(321, 336);
            this.mergeTreeView.StateImageList = this.stateImageList;
            this.mergeTreeView.TabIndex = 0;
            this.mergeTreeView.AfterCollapse += new System.Windows.Forms.TreeViewEventHandler(this.mergeTreeView_AfterCollapse);
            this.mergeTreeView.BeforeSelect += new System.Windows.Forms.TreeViewCancelEventHandler(this.mergeTreeView_BeforeSelect);
            this.mergeTreeView.AfterExpand += new System.Windows.Forms.TreeViewEventHandler(this.mergeTreeView_AfterExpand);
            // 
            // classImageList
            // 
            this.classImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
            this.classImageList.ImageSize = new System.Drawing.Size(16, 16);
            this.classImageList.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // stateImageList
            // 
            this.stateImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
            this.stateImageList.ImageSize = new System.Drawing.Size(16, 16);
            this.stateImageList.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // mergeTreeIconList
            // 
            this.mergeTreeIconList.AutoSize = true;
            this.mergeTreeIconList.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.mergeTreeIconList.BackColor = System.Drawing.Color.White;
            this.mergeTreeIconList.Location = new System.Drawing.Point(3, 3);
            this.mergeTreeIconList.Name = "mergeTreeIconList";
            this.mergeTreeIconList.Size = new System.Drawing.Size(0, 0);
            this.mergeTreeIconList.TabIndex = 1;
            // 
            // mergeContextMenu
            // 
            this.mergeContextMenu.Name = "mergeContextMenu";
            this.mergeContextMenu.Size = new System.Drawing.Size(153, 26);
            this.mergeContextMenu.Opening += new System.ComponentModel.CancelEventHandler(this.mergeContextMenu_Opening);
            // 
            // panel1
            // 
            this.panel1.AutoScroll = true;
            this.panel1.BackColor = System.Drawing.Color.White;
            this.panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.panel1.Controls.Add(this.mergeTreeIconList);
            this.panel1.Controls.Add(this.mergeTreeView);
            this.panel1.Location = new System.Drawing.Point(3, 3);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(349, 340);
            this.panel1.TabIndex = 2;
            // 
            // MergeTree
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.panel1);
            this.Name = "MergeTree";
            this.Size = new System.Drawing.Size(355, 346);
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion
    }
}
