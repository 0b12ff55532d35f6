/*
 * Provides a window with a Supplier tab and an OEM tab for editing the lists of authorised clients
 * kept under HKEY_LOCAL_MACHINE and for viewing the connected clients stored there. Each client is
 * a four-column row: MAC address, public IP, private IP and comment. Rows come from the Add Client
 * fields, from a semicolon-separated text file staged in a second list, or from a registry
 * multi-string value. ListClients parses lines into rows, ListStoredClients feeds it from the
 * registry, and StoreClients joins the rows back into the same line format, so an exported list
 * reads back as the same rows apart from trimmed spaces. The row counts beside the lists are not
 * bound to them; each handler that changes a list refreshes its count itself.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using Microsoft.Win32;

namespace ISPDS9ServerUI
{
    public partial class Form1 : System.Windows.Forms.Form
    {
        #region STD Methods
        /// <summary>
        /// Outer tab control holding the Supplier and OEM pages; each page repeats the same layout
        /// of lists and buttons with its own controls.
        /// </summary>
        private System.Windows.Forms.TabControl OEM_SUPP_TAB;
        private System.Windows.Forms.TabControl SuppServerControlTab;
        private System.Windows.Forms.TabPage SupplierTab;
        private System.Windows.Forms.TabPage SuppConnectedTab;
        private System.Windows.Forms.Button SuppUpdateConnected;
        private System.Windows.Forms.TextBox SuppTextBoxConnected;
        private System.Windows.Forms.Label SuppConnectedLabel;
        private System.Windows.Forms.TabPage SuppAuthoTab;
        private System.Windows.Forms.TabPage SuppOptionTab;
        private System.Windows.Forms.TabPage OEMTab;
        private System.Windows.Forms.GroupBox SuppLogInfoBox;
        private System.Windows.Forms.Button SuppCommitLogButton;
        private System.Windows.Forms.CheckBox SuppCheckBoxSave;
        private System.Windows.Forms.CheckBox SuppCheckBoxLoad;
        private System.Windows.Forms.ListView SuppConnectedList;
        private System.Windows.Forms.ColumnHeader MacAddressColumn;
        private System.Windows.Forms.ColumnHeader PublicIPColumn;
        private System.Windows.Forms.ColumnHeader PrivateIPColumn;
        private System.Windows.Forms.ColumnHeader CommentColumn;
        private System.Windows.Forms.GroupBox SuppGroupBoxClientsFile;
        private System.Windows.Forms.Button SuppButtonUnselectAll;
        private System.Windows.Forms.Button SuppButtonOpen;
        /// <summary>
        /// Staging list filled from a text file by Open; Add Clients copies only its selected rows
        /// into the authorised list.
        /// </summary>
        private System.Windows.Forms.ListView SuppListClientFile;
        private System.Windows.Forms.ColumnHeader columnHeader5;
        private System.Windows.Forms.ColumnHeader columnHeader6;
        private System.Windows.Forms.ColumnHeader columnHeader7;
        private System.Windows.Forms.ColumnHeader columnHeader8;
        private System.Windows.Forms.GroupBox SuppGroupBoxAddClient;
        /// <summary>
        /// The list that Export writes and Import replaces. Its columns may be dragged into a new
        /// order, which changes only how they are shown: SubItems indexes stay MAC, public IP,
        /// private IP, comment, which StoreClients relies on.
        /// </summary>
        private System.Windows.Forms.ListView SuppListClientAutho;
        private System.Windows.Forms.ColumnHeader columnHeader1;
        private System.Windows.Forms.ColumnHeader columnHeader2;
        private System.Windows.Forms.ColumnHeader columnHeader3;
        private System.Windows.Forms.ColumnHeader columnHeader4;
        /// <summary>
        /// Read-only count of the authorised rows, starting at "0";
        /// SuppListClientAutho_CollectionChanged refreshes it, not the list itself.
        /// </summary>
        private System.Windows.Forms.TextBox SuppTextBoxAutho;
        private System.Windows.Forms.Label labelAuthoNum;
        private System.Windows.Forms.Button SuppButtonExport;
        private System.Windows.Forms.Button SuppButtonImport;
        private System.Windows.Forms.TextBox SuppTextComment;
        private System.Windows.Forms.Label labelPrivateIP;
        private System.Windows.Forms.Label labelComment;
        private System.Windows.Forms.Label labelPublicIP;
        private System.Windows.Forms.Label labelMAC;
        private System.Windows.Forms.Button SuppButtonAddNew;
        private System.Windows.Forms.Button SuppButtonSelectAll;
        private System.Windows.Forms.Button SuppButtonAddClients;
        private System.Windows.Forms.TabControl OEMTabControl;
        private System.Windows.Forms.TabPage OEMTabConnected;
        private System.Windows.Forms.ListView OEMListConnected;
        private System.Windows.Forms.ColumnHeader columnHeader9;
        private System.Windows.Forms.ColumnHeader columnHeader10;
        private System.Windows.Forms.ColumnHeader columnHeader11;
        private System.Windows.Forms.ColumnHeader columnHeader12;
        private System.Windows.Forms.Button OEMUpdateButton;
        private System.Windows.Forms.TextBox OEMTextBoxConnected;
        private System.Windows.Forms.Label OEMConnectedLabel;
        private System.Windows.Forms.TabPage OEMTabAutho;
        private System.Windows.Forms.TextBox OEMTextBoxAutho;
        private System.Windows.Forms.Label OEMLabelAutho;
        private System.Windows.Forms.Button OEMButtonExport;
        private System.Windows.Forms.Button OEMButtonImport;
        private System.Windows.Forms.GroupBox OEMGroupBoxAddFile;
        private System.Windows.Forms.Button OEMButtonAddList;
        private System.Windows.Forms.Button OEMButtonSelectAll;
        private System.Windows.Forms.Button OEMButtonUnselect;
        private System.Windows.Forms.Button OEMButtonOpen;
        private System.Windows.Forms.ListView OEMListAddFile;
        private System.Windows.Forms.ColumnHeader columnHeader13;
        private System.Windows.Forms.ColumnHeader columnHeader14;
        private System.Windows.Forms.ColumnHeader columnHeader15;
        private System.Windows.Forms.ColumnHeader columnHeader16;
        private System.Windows.Forms.GroupBox OEMGroupBoxAddClient;
        private System.Windows.Forms.TextBox OEMTextBoxComment;
        private System.Windows.Forms.Label OEMLabelPrivateIP;
        private System.Windows.Forms.Label OEMLabelComment;
        private System.Windows.Forms.Label OEMLabelPublicIP;
        private System.Windows.Forms.Label OEMLabelMAC;
        private System.Windows.Forms.Button OEMButtonAddClient;
        /// <summary>
        /// OEM counterpart of the supplier authorised list, without column reordering; StoreClients
        /// reads its SubItems by index in the same order.
        /// </summary>
        private System.Windows.Forms.ListView OEMListAutho;
        private System.Windows.Forms.ColumnHeader columnHeader17;
        private System.Windows.Forms.ColumnHeader columnHeader18;
        private System.Windows.Forms.ColumnHeader columnHeader19;
        private System.Windows.Forms.ColumnHeader columnHeader20;
        private System.Windows.Forms.Button SuppButtonRemove;
        private System.Windows.Forms.Button OEMButtonRemove;
        /// <summary>
        /// Limits the file dialog to .txt files; ListClients reads the chosen file line by line.
        /// </summary>
        private System.Windows.Forms.OpenFileDialog SuppOpenFile;
        /// <summary>
        /// Stays null unless the designer creates components that need disposing, hence the null
        /// check in Dispose.
        /// </summary>
        private System.ComponentModel.Container components = null;
        /// <summary>
        /// Supplier entry fields for the Add Client group; the OEM tab has its own set below.
        /// </summary>
        private Tellenix.IPControl.IPControl SuppPriIPAddressControl;
        private Tellenix.IPControl.IPControl SuppPuIPAddressControl;
        private Tellenix.MACControl.MACControl SuppMacText;        
        private Tellenix.IPControl.IPControl OEMPriIPAddressControl;
        private Tellenix.IPControl.IPControl OEMPuIPAddressControl;
        private Tellenix.MACControl.MACControl OEMMacText;

        /// <summary>
        /// disposing is false when the finalizer calls this, and then the managed components are
        /// left alone.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Form1));
            this.OEM_SUPP_TAB = new System.Windows.Forms.TabControl();
            this.SupplierTab = new System.Windows.Forms.TabPage();
            this.SuppServerControlTab = new System.Windows.Forms.TabControl();
            this.SuppConnectedTab = new System.Windows.Forms.TabPage();
            this.SuppConnectedList = new System.Windows.Forms.ListView();
            this.MacAddressColumn = new System.Windows.Forms.ColumnHeader();
            this.PublicIPColumn = new System.Windows.Forms.ColumnHeader();
            this.PrivateIPColumn = new System.Windows.Forms.ColumnHeader();
            this.CommentColumn = new System.Windows.Forms.ColumnHeader();
            this.SuppUpdateConnected = new System.Windows.Forms.Button();
            this.SuppTextBoxConnected = new System.Windows.Forms.TextBox();
            this.SuppConnectedLabel = new System.Windows.Forms.Label();
            this.SuppAuthoTab = new System.Windows.Forms.TabPage();
            this.SuppButtonRemove = new System.Windows.Forms.Button();
            this.SuppTextBoxAutho = new System.Windows.Forms.TextBox();
            this.labelAuthoNum = new System.Windows.Forms.Label();
            this.SuppButtonExport = new System.Windows.Forms.Button();
            this.SuppButtonImport = new System.Windows.Forms.Button();
            this.SuppGroupBoxClientsFile = new System.Windows.Forms.GroupBox();
            this.SuppButtonAddClients = new System.Windows.Forms.Button();
            this.SuppButtonSelectAll = new System.Windows.Forms.Button();
            this.SuppButtonUnselectAll = new System.Windows.Forms.Button();
            this.SuppButtonOpen = new System.Windows.Forms.Button();
            this.SuppListClientFile = new System.Windows.Forms.ListView();
            this.columnHeader5 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader6 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader7 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader8 = new System.Windows.Forms.ColumnHeader();
            this.SuppGroupBoxAddClient = new System.Windows.Forms.GroupBox();
            this.SuppMacText = new Tellenix.MACControl.MACControl();
            this.SuppPriIPAddressControl = new Tellenix.IPControl.IPControl();
            this.SuppPuIPAddressControl = new Tellenix.IPControl.IPControl();
            this.SuppTextComment = new System.Windows.Forms.TextBox();
            this.labelPrivateIP = new System.Windows.Forms.Label();
            this.labelComment = new System.Windows.Forms.Label();
            this.labelPublicIP = new System.Windows.Forms.Label();
            this.labelMAC = new System.Windows.Forms.Label();
            this.SuppButtonAddNew = new System.Windows.Forms.Button();
            this.SuppListClientAutho = new System.Windows.Forms.ListView();
            this.columnHeader1 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader2 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader3 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader4 = new System.Windows.Forms.ColumnHeader();
            this.SuppOptionTab = new System.Windows.Forms.TabPage();
            this.SuppLogInfoBox = new System.Windows.Forms.GroupBox();
            this.SuppCheckBoxSave = new System.Windows.Forms.CheckBox();
            this.SuppCheckBoxLoad = new System.Windows.Forms.CheckBox();
            this.SuppCommitLogButton = new System.Windows.Forms.Button();
            this.OEMTab = new System.Windows.Forms.TabPage();
            this.OEMTabControl = new System.Windows.Forms.TabControl();
            this.OEMTabConnected = new System.Windows.Forms.TabPage();
            this.OEMListConnected = new System.Windows.Forms.ListView();
            this.columnHeader9 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader10 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader11 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader12 = new System.Windows.Forms.ColumnHeader();
            this.OEMUpdateButton = new System.Windows.Forms.Button();
            this.OEMTextBoxConnected = new System.Windows.Forms.TextBox();
            this.OEMConnectedLabel = new System.Windows.Forms.Label();
            this.OEMTabAutho = new System.Windows.Forms.TabPage();
            this.OEMButtonRemove = new System.Windows.Forms.Button();
            this.OEMTextBoxAutho = new System.Windows.Forms.TextBox();
            this.OEMLabelAutho = new System.Windows.Forms.Label();
            this.OEMButtonExport = new System.Windows.Forms.Button();
            this.OEMButtonImport = new System.Windows.Forms.Button();
            this.OEMGroupBoxAddFile = new System.Windows.Forms.GroupBox();
            this.OEMButtonAddList = new System.Windows.Forms.Button();
            this.OEMButtonSelectAll = new System.Windows.Forms.Button();
            this.OEMButtonUnselect = new System.Windows.Forms.Button();
            this.OEMButtonOpen = new System.Windows.Forms.Button();
            this.OEMListAddFile = new System.Windows.Forms.ListView();
            this.columnHeader13 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader14 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader15 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader16 = new System.Windows.Forms.ColumnHeader();
            this.OEMGroupBoxAddClient = new System.Windows.Forms.GroupBox();
            this.OEMMacText = new Tellenix.MACControl.MACControl();
            this.OEMPriIPAddressControl = new Tellenix.IPControl.IPControl();
            this.OEMPuIPAddressControl = new Tellenix.IPControl.IPControl();
            this.OEMTextBoxComment = new System.Windows.Forms.TextBox();
            this.OEMLabelPrivateIP = new System.Windows.Forms.Label();
            this.OEMLabelComment = new System.Windows.Forms.Label();
            this.OEMLabelPublicIP = new System.Windows.Forms.Label();
            this.OEMLabelMAC = new System.Windows.Forms.Label();
            this.OEMButtonAddClient = new System.Windows.Forms.Button();
            this.OEMListAutho = new System.Windows.Forms.ListView();
            this.columnHeader17 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader18 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader19 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader20 = new System.Windows.Forms.ColumnHeader();
            this.SuppOpenFile = new System.Windows.Forms.OpenFileDialog();
            this.OEM_SUPP_TAB.SuspendLayout();
            this.SupplierTab.SuspendLayout();
            this.SuppServerControlTab.SuspendLayout();
            this.SuppConnectedTab.SuspendLayout();
            this.SuppAuthoTab.SuspendLayout();
            this.SuppGroupBoxClientsFile.SuspendLayout();
            this.SuppGroupBoxAddClient.SuspendLayout();
            this.SuppOptionTab.SuspendLayout();
            this.SuppLogInfoBox.SuspendLayout();
            this.OEMTab.SuspendLayout();
            this.OEMTabControl.SuspendLayout();
            this.OEMTabConnected.SuspendLayout();
            this.OEMTabAutho.SuspendLayout();
            this.OEMGroupBoxAddFile.SuspendLayout();
            this.OEMGroupBoxAddClient.SuspendLayout();
            this.SuspendLayout();
            // 
            // OEM_SUPP_TAB
            // 
            this.OEM_SUPP_TAB.Controls.Add(this.SupplierTab);
            this.OEM_SUPP_TAB.Controls.Add(this.OEMTab);
            this.OEM_SUPP_TAB.Location = new System.Drawing.Point(-1, 0);
            this.OEM_SUPP_TAB.Name = "OEM_SUPP_TAB";
            this.OEM_SUPP_TAB.SelectedIndex = 0;
            this.OEM_SUPP_TAB.Size = new System.Drawing.Size(1075, 734);
            this.OEM_SUPP_TAB.TabIndex = 0;
            // 
            // SupplierTab
            // 
            this.SupplierTab.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.SupplierTab.Controls.Add(this.SuppServerControlTab);
            this.SupplierTab.Location = new System.Drawing.Point(4, 22);
            this.SupplierTab.Name = "SupplierTab";
            this.SupplierTab.Padding = new System.Windows.Forms.Padding(3);
            this.SupplierTab.Size = new System.Drawing.Size(1067, 708);
            this.SupplierTab.TabIndex = 0;
            this.SupplierTab.Text = "Supplier";
            this.SupplierTab.UseVisualStyleBackColor = true;
            // 
            // SuppServerControlTab
            // 
            this.SuppServerControlTab.Controls.Add(this.SuppConnectedTab);
            this.SuppServerControlTab.Controls.Add(this.SuppAuthoTab);
            this.SuppServerControlTab.Controls.Add(this.SuppOptionTab);
            this.SuppServerControlTab.Location = new System.Drawing.Point(3, 6);
            this.SuppServerControlTab.Name = "SuppServerControlTab";
            this.SuppServerControlTab.SelectedIndex = 0;
            this.SuppServerControlTab.Size = new System.Drawing.Size(1061, 699);
            this.SuppServerControlTab.TabIndex = 0;
            // 
            // SuppConnectedTab
            // 
            this.SuppConnectedTab.Controls.Add(this.SuppConnectedList);
            this.SuppConnectedTab.Controls.Add(this.SuppUpdateConnected);
            this.SuppConnectedTab.Controls.Add(this.SuppTextBoxConnected);
            this.SuppConnectedTab.Controls.Add(this.SuppConnectedLabel);
            this.SuppConnectedTab.Location = new System.Drawing.Point(4, 22);
            this.SuppConnectedTab.Name = "SuppConnectedTab";
            this.SuppConnectedTab.Padding = new System.Windows.Forms.Padding(3);
            this.SuppConnectedTab.Size = new System.Drawing.Size(1053, 673);
            this.SuppConnectedTab.TabIndex = 0;
            this.SuppConnectedTab.Text = "Connected";
            this.SuppConnectedTab.UseVisualStyleBackColor = true;
            // 
            // SuppConnectedList
            // 
            this.SuppConnectedList.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
                                                                                                 this.MacAddressColumn,
                                                                                                 this.PublicIPColumn,
                                                                                                 this.PrivateIPColumn,
                                                                                                 this.CommentColumn});
            this.SuppConnectedList.FullRowSelect = true;
            this.SuppConnectedList.HideSelection = false;
            this.SuppConnectedList.Location = new System.Drawing.Point(33, 6);
            this.SuppConnectedList.Name = "SuppConnectedList";
            this.SuppConnectedList.Size = new System.Drawing.Size(991, 620);
            this.SuppConnectedList.TabIndex = 4;
            this.SuppConnectedList.UseCompatibleStateImageBehavior = false;
            this.SuppConnectedList.View = System.Windows.Forms.View.Details;
            // 
            // MacAddressColumn
            // 
            this.MacAddressColumn.Text = "MAC Address";
            this.MacAddressColumn.Width = 121;
            // 
            // PublicIPColumn
            // 
            this.PublicIPColumn.Text = "Public IP";
            this.PublicIPColumn.Width = 129;
            // 
            // PrivateIPColumn
            // 
            this.PrivateIPColumn.Text = "Private IP";
            this.PrivateIPColumn.Width = 131;
            // 
            // CommentColumn
            // 
            this.CommentColumn.Text = "Comment";
            this.CommentColumn.Width = 606;
            // 
            // SuppUpdateConnected
            // 
            this.SuppUpdateConnected.Location = new System.Drawing.Point(528, 632);
            this.SuppUpdateConnected.Name = "SuppUpdateConnected";
            this.SuppUpdateConnected.Size = new System.Drawing.Size(216, 35);
            this.SuppUpdateConnected.TabIndex = 3;
            this.SuppUpdateConnected.Text = "Update";
            this.SuppUpdateConnected.UseVisualStyleBackColor = true;
            this.SuppUpdateConnected.Click += new System.EventHandler(this.SuppUpdateConnected_Click);
            // 
            // SuppTextBoxConnected
            // 
            this.SuppTextBoxConnected.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
            this.SuppTextBoxConnected.Location = new System.Drawing.Point(346, 640);
            this.SuppTextBoxConnected.Name = "SuppTextBoxConnected";
            this.SuppTextBoxConnected.ReadOnly = true;
            this.SuppTextBoxConnected.Size = new System.Drawing.Size(141, 21);
            this.SuppTextBoxConnected.TabIndex = 2;
            this.SuppTextBoxConnected.Text = "0";
            this.SuppTextBoxConnected.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // SuppConnectedLabel
            // 
            this.SuppConnectedLabel.AutoSize = true;
            this.SuppConnectedLabel.Location = new System.Drawing.Point(281, 643);
            this.SuppConnectedLabel.Name = "SuppConnectedLabel";
            this.SuppConnectedLabel.Size = new System.Drawing.Size(59, 13);
            this.SuppConnectedLabel.TabIndex = 1;
            this.SuppConnectedLabel.Text = "Connected";
            // 
            // SuppAuthoTab
            // 
            this.SuppAuthoTab.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("SuppAuthoTab.BackgroundImage")));
            this.SuppAuthoTab.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.SuppAuthoTab.Controls.Add(this.SuppButtonRemove);
            this.SuppAuthoTab.Controls.Add(this.SuppTextBoxAutho);
            this.SuppAuthoTab.Controls.Add(this.labelAuthoNum);
            this.SuppAuthoTab.Controls.Add(this.SuppButtonExport);
            this.SuppAuthoTab.Controls.Add(this.SuppButtonImport);
            this.SuppAuthoTab.Controls.Add(this.SuppGroupBoxClientsFile);
            this.SuppAuthoTab.Controls.Add(this.SuppGroupBoxAddClient);
            this.SuppAuthoTab.Controls.Add(this.SuppListClientAutho);
            this.SuppAuthoTab.Location = new System.Drawing.Point(4, 22);
            this.SuppAuthoTab.Name = "SuppAuthoTab";
            this.SuppAuthoTab.Padding = new System.Windows.Forms.Padding(3);
            this.SuppAuthoTab.Size = new System.Drawing.Size(1053, 673);
            this.SuppAuthoTab.TabIndex = 1;
            this.SuppAuthoTab.Text = "Authorisation List";
            this.SuppAuthoTab.UseVisualStyleBackColor = true;
            // 
            // SuppButtonRemove
            // 
            this.SuppButtonRemove.Location = new System.Drawing.Point(949, 122);
            this.SuppButtonRemove.Name = "SuppButtonRemove";
            this.SuppButtonRemove.Size = new System.Drawing.Size(96, 36);
            this.SuppButtonRemove.TabIndex = 12;
            this.SuppButtonRemove.Text = "Remove Selected";
            this.SuppButtonRemove.UseVisualStyleBackColor = true;
            this.SuppButtonRemove.Click += new System.EventHandler(this.SuppButtonRemove_Click);
            // 
            // SuppTextBoxAutho
            // 
            this.SuppTextBoxAutho.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
            this.SuppTextBoxAutho.Location = new System.Drawing.Point(949, 26);
            this.SuppTextBoxAutho.Name = "SuppTextBoxAutho";
            this.SuppTextBoxAutho.ReadOnly = true;
            this.SuppTextBoxAutho.Size = new System.Drawing.Size(96, 21);
            this.SuppTextBoxAutho.TabIndex = 9;
            this.SuppTextBoxAutho.Text = "0";
            this.SuppTextBoxAutho.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // labelAuthoNum
            // 
            this.labelAuthoNum.AutoSize = true;
            this.labelAuthoNum.Location = new System.Drawing.Point(966, 10);
            this.labelAuthoNum.Name = "labelAuthoNum";
            this.labelAuthoNum.Size = new System.Drawing.Size(57, 13);
            this.labelAuthoNum.TabIndex = 9;
            this.labelAuthoNum.Text = "Authorized";
            // 
            // SuppButtonExport
            // 
            this.SuppButtonExport.Location = new System.Drawing.Point(949, 185);
            this.SuppButtonExport.Name = "SuppButtonExport";
            this.SuppButtonExport.Size = new System.Drawing.Size(96, 31);
            this.SuppButtonExport.TabIndex = 9;
            this.SuppButtonExport.Text = "Export List";
            this.SuppButtonExport.UseVisualStyleBackColor = true;
            this.SuppButtonExport.Click += new System.EventHandler(this.SuppButtonExport_Click);
            // 
            // SuppButtonImport
            // 
            this.SuppButtonImport.Location = new System.Drawing.Point(949, 73);
            this.SuppButtonImport.Name = "SuppButtonImport";
            this.SuppButtonImport.Size = new System.Drawing.Size(96, 31);
            this.SuppButtonImport.TabIndex = 8;
            this.SuppButtonImport.Text = "Import List";
            this.SuppButtonImport.UseVisualStyleBackColor = true;
            this.SuppButtonImport.Click += new System.EventHandler(this.SuppButtonImport_Click);
            // 
            // SuppGroupBoxClientsFile
            // 
            this.SuppGroupBoxClientsFile.Controls.Add(this.SuppButtonAddClients);
            this.SuppGroupBoxClientsFile.Controls.Add(this.SuppButtonSelectAll);
            this.SuppGroupBoxClientsFile.Controls.Add(this.SuppButtonUnselectAll);
            this.SuppGroupBoxClientsFile.Controls.Add(this.SuppButtonOpen);
            this.SuppGroupBoxClientsFile.Controls.Add(this.SuppListClientFile);
            this.SuppGroupBoxClientsFile.Location = new System.Drawing.Point(34, 376);
            this.SuppGroupBoxClientsFile.Name = "SuppGroupBoxClientsFile";
            this.SuppGroupBoxClientsFile.Size = new System.Drawing.Size(1013, 278);
            this.SuppGroupBoxClientsFile.TabIndex = 7;
            this.SuppGroupBoxClientsFile.TabStop = false;
            this.SuppGroupBoxClientsFile.Text = "Add Clients from file";
            // 
            // SuppButtonAddClients
            // 
            this.SuppButtonAddClients.Location = new System.Drawing.Point(868, 172);
            this.SuppButtonAddClients.Name = "SuppButtonAddClients";
            this.SuppButtonAddClients.Size = new System.Drawing.Size(139, 45);
            this.SuppButtonAddClients.TabIndex = 10;
            this.SuppButtonAddClients.Text = "Add Clients";
            this.SuppButtonAddClients.UseVisualStyleBackColor = true;
            this.SuppButtonAddClients.Click += new System.EventHandler(this.SuppButtonAddClients_Click);
            // 
            // SuppButtonSelectAll
            // 
            this.SuppButtonSelectAll.Location = new System.Drawing.Point(868, 70);
            this.SuppButtonSelectAll.Name = "SuppButtonSelectAll";
            this.SuppButtonSelectAll.Size = new System.Drawing.Size(139, 45);
            this.SuppButtonSelectAll.TabIndex = 9;
            this.SuppButtonSelectAll.Text = "Select All";
            this.SuppButtonSelectAll.UseVisualStyleBackColor = true;
            this.SuppButtonSelectAll.Click += new System.EventHandler(this.SuppButtonSelectAll_Click);
            // 
            // SuppButtonUnselectAll
            // 
            this.SuppButtonUnselectAll.Location = new System.Drawing.Point(868, 121);
            this.SuppButtonUnselectAll.Name = "SuppButtonUnselectAll";
            this.SuppButtonUnselectAll.Size = new System.Drawing.Size(139, 45);
            this.SuppButtonUnselectAll.TabIndex = 8;
            this.SuppButtonUnselectAll.Text = "Unselect All";
            this.SuppButtonUnselectAll.UseVisualStyleBackColor = true;
            this.SuppButtonUnselectAll.Click += new System.EventHandler(this.SuppButtonUnselectAll_Click);
            // 
            // SuppButtonOpen
            // 
            this.SuppButtonOpen.Location = new System.Drawing.Point(868, 19);
            this.SuppButtonOpen.Name = "SuppButtonOpen";
            this.SuppButtonOpen.Size = new System.Drawing.Size(139, 45);
            this.SuppButtonOpen.TabIndex = 7;
            this.SuppButtonOpen.Text = "Open";
            this.SuppButtonOpen.UseVisualStyleBackColor = true;
            this.SuppButtonOpen.Click += new System.EventHandler(this.SuppButtonOpen_Click);
            // 
            // SuppListClientFile
            // 
            this.SuppListClientFile.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
                                                                                                 this.columnHeader5,
                                                                                                 this.columnHeader6,
                                                                                                 this.columnHeader7,
                                                                                                 this.columnHeader8});
            this.SuppListClientFile.FullRowSelect = true;
            this.SuppListClientFile.HideSelection = false;
            this.SuppListClientFile.Location = new System.Drawing.Point(6, 19);
            this.SuppListClientFile.Name = "SuppListClientFile";
            this.SuppListClientFile.Size = new System.Drawing.Size(856, 253);
            this.SuppListClientFile.TabIndex = 6;
            this.SuppListClientFile.UseCompatibleStateImageBehavior = false;
            this.SuppListClientFile.View = System.Windows.Forms.View.Details;
            // 
            // columnHeader5
            // 
            this.columnHeader5.Text = "MAC Address";
            this.columnHeader5.Width = 121;
            // 
            // columnHeader6
            // 
            this.columnHeader6.Text = "Public IP";
            this.columnHeader6.Width = 129;
            // 
            // columnHeader7
            // 
            this.columnHeader7.Text = "Private IP";
            this.columnHeader7.Width = 131;
            // 
            // columnHeader8
            // 
            this.columnHeader8.Text = "Comment";
            this.columnHeader8.Width = 486;
            // 
            // SuppGroupBoxAddClient
            // 
            this.SuppGroupBoxAddClient.Controls.Add(this.SuppMacText);
            this.SuppGroupBoxAddClient.Controls.Add(this.SuppPriIPAddressControl);
            this.SuppGroupBoxAddClient.Controls.Add(this.SuppPuIPAddressControl);
            this.SuppGroupBoxAddClient.Controls.Add(this.SuppTextComment);
            this.SuppGroupBoxAddClient.Controls.Add(this.labelPrivateIP);
            this.SuppGroupBoxAddClient.Controls.Add(this.labelComment);
            this.SuppGroupBoxAddClient.Controls.Add(this.labelPublicIP);
            this.SuppGroupBoxAddClient.Controls.Add(this.labelMAC);
            this.SuppGroupBoxAddClient.Controls.Add(this.SuppButtonAddNew);
            this.SuppGroupBoxAddClient.Location = new System.Drawing.Point(34, 232);
            this.SuppGroupBoxAddClient.Name = "SuppGroupBoxAddClient";
            this.SuppGroupBoxAddClient.Size = new System.Drawing.Size(1013, 138);
            this.SuppGroupBoxAddClient.TabIndex = 6;
            this.SuppGroupBoxAddClient.TabStop = false;
            this.SuppGroupBoxAddClient.Text = "Add Client";
            // 
            // SuppMacText
            // 
            this.SuppMacText.BackColor = System.Drawing.SystemColors.Window;
            this.SuppMacText.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.SuppMacText.Location = new System.Drawing.Point(103, 28);
            this.SuppMacText.Name = "SuppMacText";
            this.SuppMacText.Size = new System.Drawing.Size(172, 25);
            this.SuppMacText.TabIndex = 29;
            // 
            // SuppPriIPAddressControl
            // 
            this.SuppPriIPAddressControl.BackColor = System.Drawing.SystemColors.Window;
            this.SuppPriIPAddressControl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.SuppPriIPAddressControl.Location = new System.Drawing.Point(429, 91);
            this.SuppPriIPAddressControl.Name = "SuppPriIPAddressControl";
            this.SuppPriIPAddressControl.Size = new System.Drawing.Size(132, 25);
            this.SuppPriIPAddressControl.TabIndex = 28;
            // 
            // SuppPuIPAddressControl
            // 
            this.SuppPuIPAddressControl.BackColor = System.Drawing.SystemColors.Window;
            this.SuppPuIPAddressControl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.SuppPuIPAddressControl.Location = new System.Drawing.Point(103, 91);
            this.SuppPuIPAddressControl.Name = "SuppPuIPAddressControl";
            this.SuppPuIPAddressControl.Size = new System.Drawing.Size(132, 25);
            this.SuppPuIPAddressControl.TabIndex = 27;
            // 
            // SuppTextComment
            // 
            this.SuppTextComment.Location = new System.Drawing.Point(429, 33);
            this.SuppTextComment.MaxLength = 150;
            this.SuppTextComment.Name = "SuppTextComment";
            this.SuppTextComment.Size = new System.Drawing.Size(382, 20);
            this.SuppTextComment.TabIndex = 6;
            // 
            // labelPrivateIP
            // 
            this.labelPrivateIP.AutoSize = true;
            this.labelPrivateIP.Location = new System.Drawing.Point(367, 100);
            this.labelPrivateIP.Name = "labelPrivateIP";
            this.labelPrivateIP.Size = new System.Drawing.Size(53, 13);
            this.labelPrivateIP.TabIndex = 4;
            this.labelPrivateIP.Text = "Private IP";
            // 
            // labelComment
            // 
            this.labelComment.AutoSize = true;
            this.labelComment.Location = new System.Drawing.Point(367, 36);
            this.labelComment.Name = "labelComment";
            this.labelComment.Size = new System.Drawing.Size(51, 13);
            this.labelComment.TabIndex = 3;
            this.labelComment.Text = "Comment";
            // 
            // labelPublicIP
            // 
            this.labelPublicIP.AutoSize = true;
            this.labelPublicIP.Location = new System.Drawing.Point(16, 100);
            this.labelPublicIP.Name = "labelPublicIP";
            this.labelPublicIP.Size = new System.Drawing.Size(49, 13);
            this.labelPublicIP.TabIndex = 2;
            this.labelPublicIP.Text = "Public IP";
            // 
            // labelMAC
            // 
            this.labelMAC.AutoSize = true;
            this.labelMAC.Location = new System.Drawing.Point(16, 33);
            this.labelMAC.Name = "labelMAC";
            this.labelMAC.Size = new System.Drawing.Size(71, 13);
            this.labelMAC.TabIndex = 1;
            this.labelMAC.Text = "MAC Address";
            // 
            // SuppButtonAddNew
            // 
            this.SuppButtonAddNew.Location = new System.Drawing.Point(715, 91);
            this.SuppButtonAddNew.Name = "SuppButtonAddNew";
            this.SuppButtonAddNew.Size = new System.Drawing.Size(96, 31);
            this.SuppButtonAddNew.TabIndex = 0;
            this.SuppButtonAddNew.Text = "Add Client";
            this.SuppButtonAddNew.UseVisualStyleBackColor = true;
            this.SuppButtonAddNew.Click += new System.EventHandler(this.SuppButtonAddNew_Click);
            // 
            // SuppListClientAutho
            // 
            this.SuppListClientAutho.AllowColumnReorder = true;
            this.SuppListClientAutho.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
                                                                                                   this.columnHeader1,
                                                                                                   this.columnHeader2,
                                                                                                   this.columnHeader3,
                                                                                                   this.columnHeader4});
            this.SuppListClientAutho.FullRowSelect = true;
            this.SuppListClientAutho.HideSelection = false;
            this.SuppListClientAutho.Location = new System.Drawing.Point(34, 6);
            this.SuppListClientAutho.Name = "SuppListClientAutho";
            this.SuppListClientAutho.Size = new System.Drawing.Size(909, 220);
            this.SuppListClientAutho.TabIndex = 5;
            this.SuppListClientAutho.UseCompatibleStateImageBehavior = false;
            this.SuppListClientAutho.View = System.Windows.Forms.View.Details;
            // 
            // columnHeader1
            // 
            this.columnHeader1.Text = "MAC Address";
            this.columnHeader1.Width = 120;
            // 
            // columnHeader2
            // 
            this.columnHeader2.Text = "Public IP";
            this.columnHeader2.Width = 129;
            // 
            // columnHeader3
            // 
            this.columnHeader3.Text = "Private IP";
            this.columnHeader3.Width = 131;
            // 
            // columnHeader4
            // 
            this.columnHeader4.Text = "Comment";
            this.columnHeader4.Width = 525;
            // 
            // SuppOptionTab
            // 
            this.SuppOptionTab.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("SuppOptionTab.BackgroundImage")));
            this.SuppOptionTab.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.SuppOptionTab.Controls.Add(this.SuppLogInfoBox);
            this.SuppOptionTab.Location = new System.Drawing.Point(4, 22);
            this.SuppOptionTab.Name = "SuppOptionTab";
            this.SuppOptionTab.Padding = new System.Windows.Forms.Padding(3);
            this.SuppOptionTab.Size = new System.Drawing.Size(1053, 673);
            this.SuppOptionTab.TabIndex = 2;
            this.SuppOptionTab.Text = "Log Option";
            this.SuppOptionTab.UseVisualStyleBackColor = true;
            // 
            // SuppLogInfoBox
            // 
            this.SuppLogInfoBox.Controls.Add(this.SuppCheckBoxSave);
            this.SuppLogInfoBox.Controls.Add(this.SuppCheckBoxLoad);
            this.SuppLogInfoBox.Controls.Add(this.SuppCommitLogButton);
            this.SuppLogInfoBox.Location = new System.Drawing.Point(6, 6);
            this.SuppLogInfoBox.Name = "SuppLogInfoBox";
            this.SuppLogInfoBox.Size = new System.Drawing.Size(217, 195);
            this.SuppLogInfoBox.TabIndex = 0;
            this.SuppLogInfoBox.TabStop = false;
            this.SuppLogInfoBox.Text = "Load/Save";
            // 
            // SuppCheckBoxSave
            // 
            this.SuppCheckBoxSave.AutoSize = true;
            this.SuppCheckBoxSave.Location = new System.Drawing.Point(6, 82);
            this.SuppCheckBoxSave.Name = "SuppCheckBoxSave";
            this.SuppCheckBoxSave.Size = new System.Drawing.Size(121, 17);
            this.SuppCheckBoxSave.TabIndex = 2;
            this.SuppCheckBoxSave.Text = "Log Save Operation";
            this.SuppCheckBoxSave.UseVisualStyleBackColor = true;
            // 
            // SuppCheckBoxLoad
            // 
            this.SuppCheckBoxLoad.AutoSize = true;
            this.SuppCheckBoxLoad.Location = new System.Drawing.Point(6, 38);
            this.SuppCheckBoxLoad.Name = "SuppCheckBoxLoad";
            this.SuppCheckBoxLoad.Size = new System.Drawing.Size(120, 17);
            this.SuppCheckBoxLoad.TabIndex = 1;
            this.SuppCheckBoxLoad.Text = "Log Load Operation";
            this.SuppCheckBoxLoad.UseVisualStyleBackColor = true;
            // 
            // SuppCommitLogButton
            // 
            this.SuppCommitLogButton.Location = new System.Drawing.Point(45, 144);
            this.SuppCommitLogButton.Name = "SuppCommitLogButton";
            this.SuppCommitLogButton.Size = new System.Drawing.Size(108, 34);
            this.SuppCommitLogButton.TabIndex = 0;
            this.SuppCommitLogButton.Text = "Commit";
            this.SuppCommitLogButton.UseVisualStyleBackColor = true;
            this.SuppCommitLogButton.Click += new System.EventHandler(this.SuppCommitLogButton_Click);
            // 
            // OEMTab
            // 
            this.OEMTab.Controls.Add(this.OEMTabControl);
            this.OEMTab.Location = new System.Drawing.Point(4, 22);
            this.OEMTab.Name = "OEMTab";
            this.OEMTab.Padding = new System.Windows.Forms.Padding(3);
            this.OEMTab.Size = new System.Drawing.Size(1067, 708);
            this.OEMTab.TabIndex = 1;
            this.OEMTab.Text = "OEM";
            this.OEMTab.UseVisualStyleBackColor = true;
            // 
            // OEMTabControl
            // 
            this.OEMTabControl.Controls.Add(this.OEMTabConnected);
            this.OEMTabControl.Controls.Add(this.OEMTabAutho);
            this.OEMTabControl.Location = new System.Drawing.Point(3, 5);
            this.OEMTabControl.Name = "OEMTabControl";
            this.OEMTabControl.SelectedIndex = 0;
            this.OEMTabControl.Size = new System.Drawing.Size(1061, 699);
            this.OEMTabControl.TabIndex = 1;
            // 
            // OEMTabConnected
            // 
            this.OEMTabConnected.Controls.Add(this.OEMListConnected);
            this.OEMTabConnected.Controls.Add(this.OEMUpdateButton);
            this.OEMTabConnected.Controls.Add(this.OEMTextBoxConnected);
            this.OEMTabConnected.Controls.Add(this.OEMConnectedLabel);
            this.OEMTabConnected.Location = new System.Drawing.Point(4, 22);
            this.OEMTabConnected.Name = "OEMTabConnected";
            this.OEMTabConnected.Padding = new System.Windows.Forms.Padding(3);
            this.OEMTabConnected.Size = new System.Drawing.Size(1053, 673);
            this.OEMTabConnected.TabIndex = 0;
            this.OEMTabConnected.Text = "Connected";
            this.OEMTabConnected.UseVisualStyleBackColor = true;
            // 
            // OEMListConnected
            // 
            this.OEMListConnected.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
                                                                                                this.columnHeader9,
                                                                                                this.columnHeader10,
                                                                                                this.columnHeader11,
                                                                                                this.columnHeader12});
            this.OEMListConnected.FullRowSelect = true;
            this.OEMListConnected.HideSelection = false;
            this.OEMListConnected.Location = new System.Drawing.Point(33, 6);
            this.OEMListConnected.Name = "OEMListConnected";
            this.OEMListConnected.Size = new System.Drawing.Size(991, 620);
            this.OEMListConnected.TabIndex = 4;
            this.OEMListConnected.UseCompatibleStateImageBehavior = false;
            this.OEMListConnected.View = System.Windows.Forms.View.Details;
            // 
            // columnHeader9
            // 
            this.columnHeader9.Text = "MAC Address";
            this.columnHeader9.Width = 121;
            // 
            // columnHeader10
            // 
            this.columnHeader10.Text = "Public IP";
            this.columnHeader10.Width = 129;
            // 
            // columnHeader11
            // 
            this.columnHeader11.Text = "Private IP";
            this.columnHeader11.Width = 131;
            // 
            // columnHeader12
            // 
            this.columnHeader12.Text = "Comment";
            this.columnHeader12.Width = 606;
            // 
            // OEMUpdateButton
            // 
            this.OEMUpdateButton.Location = new System.Drawing.Point(528, 632);
            this.OEMUpdateButton.Name = "OEMUpdateButton";
            this.OEMUpdateButton.Size = new System.Drawing.Size(216, 35);
            this.OEMUpdateButton.TabIndex = 3;
            this.OEMUpdateButton.Text = "Update";
            this.OEMUpdateButton.UseVisualStyleBackColor = true;
            this.OEMUpdateButton.Click += new System.EventHandler(this.OEMUpdateButton_Click);
            // 
            // OEMTextBoxConnected
            // 
            this.OEMTextBoxConnected.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
            this.OEMTextBoxConnected.Location = new System.Drawing.Point(346, 640);
            this.OEMTextBoxConnected.Name = "OEMTextBoxConnected";
            this.OEMTextBoxConnected.ReadOnly = true;
            this.OEMTextBoxConnected.Size = new System.Drawing.Size(141, 21);
            this.OEMTextBoxConnected.TabIndex = 2;
            this.OEMTextBoxConnected.Text = "0";
            this.OEMTextBoxConnected.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // OEMConnectedLabel
            // 
            this.OEMConnectedLabel.AutoSize = true;
            this.OEMConnectedLabel.Location = new System.Drawing.Point(281, 643);
            this.OEMConnectedLabel.Name = "OEMConnectedLabel";
            this.OEMConnectedLabel.Size = new System.Drawing.Size(59, 13);
            this.OEMConnectedLabel.TabIndex = 1;
            this.OEMConnectedLabel.Text = "Connected";
            // 
            // OEMTabAutho
            // 
            this.OEMTabAutho.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("OEMTabAutho.BackgroundImage")));
            this.OEMTabAutho.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.OEMTabAutho.Controls.Add(this.OEMButtonRemove);
            this.OEMTabAutho.Controls.Add(this.OEMTextBoxAutho);
            this.OEMTabAutho.Controls.Add(this.OEMLabelAutho);
            this.OEMTabAutho.Controls.Add(this.OEMButtonExport);
            this.OEMTabAutho.Controls.Add(this.OEMButtonImport);
            this.OEMTabAutho.Controls.Add(this.OEMGroupBoxAddFile);
            this.OEMTabAutho.Controls.Add(this.OEMGroupBoxAddClient);
            this.OEMTabAutho.Controls.Add(this.OEMListAutho);
            this.OEMTabAutho.Location = new System.Drawing.Point(4, 22);
            this.OEMTabAutho.Name = "OEMTabAutho";
            this.OEMTabAutho.Padding = new System.Windows.Forms.Padding(3);
            this.OEMTabAutho.Size = new System.Drawing.Size(1053, 673);
            this.OEMTabAutho.TabIndex = 1;
            this.OEMTabAutho.Text = "Authorisation List";
            this.OEMTabAutho.UseVisualStyleBackColor = true;
            // 
            // OEMButtonRemove
            // 
            this.OEMButtonRemove.Location = new System.Drawing.Point(949, 121);
            this.OEMButtonRemove.Name = "OEMButtonRemove";
            this.OEMButtonRemove.Size = new System.Drawing.Size(96, 36);
            this.OEMButtonRemove.TabIndex = 13;
            this.OEMButtonRemove.Text = "Remove Selected";
            this.OEMButtonRemove.UseVisualStyleBackColor = true;
            this.OEMButtonRemove.Click += new System.EventHandler(this.OEMButtonRemove_Click);
            // 
            // OEMTextBoxAutho
            // 
            this.OEMTextBoxAutho.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
            this.OEMTextBoxAutho.Location = new System.Drawing.Point(949, 26);
            this.OEMTextBoxAutho.Name = "OEMTextBoxAutho";
            this.OEMTextBoxAutho.ReadOnly = true;
            this.OEMTextBoxAutho.Size = new System.Drawing.Size(96, 21);
            this.OEMTextBoxAutho.TabIndex = 9;
            this.OEMTextBoxAutho.Text = "0";
            this.OEMTextBoxAutho.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // OEMLabelAutho
            // 
            this.OEMLabelAutho.AutoSize = true;
            this.OEMLabelAutho.Location = new System.Drawing.Point(966, 10);
            this.OEMLabelAutho.Name = "OEMLabelAutho";
            this.OEMLabelAutho.Size = new System.Drawing.Size(57, 13);
            this.OEMLabelAutho.TabIndex = 9;
            this.OEMLabelAutho.Text = "Authorized";
            // 
            // OEMButtonExport
            // 
            this.OEMButtonExport.Location = new System.Drawing.Point(949, 184);
            this.OEMButtonExport.Name = "OEMButtonExport";
            this.OEMButtonExport.Size = new System.Drawing.Size(96, 31);
            this.OEMButtonExport.TabIndex = 9;
            this.OEMButtonExport.Text = "Export List";
            this.OEMButtonExport.UseVisualStyleBackColor = true;
            this.OEMButtonExport.Click += new System.EventHandler(this.OEMButtonExport_Click);
            // 
            // OEMButtonImport
            // 
            this.OEMButtonImport.Location = new System.Drawing.Point(949, 72);
            this.OEMButtonImport.Name = "OEMButtonImport";
            this.OEMButtonImport.Size = new System.Drawing.Size(96, 31);
            this.OEMButtonImport.TabIndex = 8;
            this.OEMButtonImport.Text = "Import List";
            this.OEMButtonImport.UseVisualStyleBackColor = true;
            this.OEMButtonImport.Click += new System.EventHandler(this.OEMButtonImport_Click);
            // 
            // OEMGroupBoxAddFile
            // 
            this.OEMGroupBoxAddFile.Controls.Add(this.OEMButtonAddList);
            this.OEMGroupBoxAddFile.Controls.Add(this.OEMButtonSelectAll);
            this.OEMGroupBoxAddFile.Controls.Add(this.OEMButtonUnselect);
            this.OEMGroupBoxAddFile.Controls.Add(this.OEMButtonOpen);
            this.OEMGroupBoxAddFile.Controls.Add(this.OEMListAddFile);
            this.OEMGroupBoxAddFile.Location = new System.Drawing.Point(34, 376);
            this.OEMGroupBoxAddFile.Name = "OEMGroupBoxAddFile";
            this.OEMGroupBoxAddFile.Size = new System.Drawing.Size(1013, 278);
            this.OEMGroupBoxAddFile.TabIndex = 7;
            this.OEMGroupBoxAddFile.TabStop = false;
            this.OEMGroupBoxAddFile.Text = "Add Clients from file";
            // 
            // OEMButtonAddList
            // 
            this.OEMButtonAddList.Location = new System.Drawing.Point(868, 172);
            this.OEMButtonAddList.Name = "OEMButtonAddList";
            this.OEMButtonAddList.Size = new System.Drawing.Size(139, 45);
            this.OEMButtonAddList.TabIndex = 10;
            this.OEMButtonAddList.Text = "Add Clients";
            this.OEMButtonAddList.UseVisualStyleBackColor = true;
            this.OEMButtonAddList.Click += new System.EventHandler(this.OEMButtonAddList_Click);
            // 
            // OEMButtonSelectAll
            // 
            this.OEMButtonSelectAll.Location = new System.Drawing.Point(868, 70);
            this.OEMButtonSelectAll.Name = "OEMButtonSelectAll";
            this.OEMButtonSelectAll.Size = new System.Drawing.Size(139, 45);
            this.OEMButtonSelectAll.TabIndex = 9;
            this.OEMButtonSelectAll.Text = "Select All";
            this.OEMButtonSelectAll.UseVisualStyleBackColor = true;
            this.OEMButtonSelectAll.Click += new System.EventHandler(this.OEMButtonSelectAll_Click);
            // 
            // OEMButtonUnselect
            // 
            this.OEMButtonUnselect.Location = new System.Drawing.Point(868, 121);
            this.OEMButtonUnselect.Name = "OEMButtonUnselect";
            this.OEMButtonUnselect.Size = new System.Drawing.Size(139, 45);
            this.OEMButtonUnselect.TabIndex = 8;
            this.OEMButtonUnselect.Text = "Unselect All";
            this.OEMButtonUnselect.UseVisualStyleBackColor = true;
            this.OEMButtonUnselect.Click += new System.EventHandler(this.OEMButtonUnselect_Click);
            // 
            // OEMButtonOpen
            // 
            this.OEMButtonOpen.Location = new System.Drawing.Point(868, 19);
            this.OEMButtonOpen.Name = "OEMButtonOpen";
            this.OEMButtonOpen.Size = new System.Drawing.Size(139, 45);
            this.OEMButtonOpen.TabIndex = 7;
            this.OEMButtonOpen.Text = "Open";
            this.OEMButtonOpen.UseVisualStyleBackColor = true;
            this.OEMButtonOpen.Click += new System.EventHandler(this.OEMButtonOpen_Click);
            // 
            // OEMListAddFile
            // 
            this.OEMListAddFile.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
                                                                                              this.columnHeader13,
                                                                                              this.columnHeader14,
                                                                                              this.columnHeader15,
                                                                                              this.columnHeader16});
            this.OEMListAddFile.FullRowSelect = true;
            this.OEMListAddFile.HideSelection = false;
            this.OEMListAddFile.Location = new System.Drawing.Point(6, 19);
            this.OEMListAddFile.Name = "OEMListAddFile";
            this.OEMListAddFile.Size = new System.Drawing.Size(856, 253);
            this.OEMListAddFile.TabIndex = 6;
            this.OEMListAddFile.UseCompatibleStateImageBehavior = false;
            this.OEMListAddFile.View = System.Windows.Forms.View.Details;
            // 
            // columnHeader13
            // 
            this.columnHeader13.Text = "MAC Address";
            this.columnHeader13.Width = 121;
            // 
            // columnHeader14
            // 
            this.columnHeader14.Text = "Public IP";
            this.columnHeader14.Width = 129;
            // 
            // columnHeader15
            // 
            this.columnHeader15.Text = "Private IP";
            this.columnHeader15.Width = 131;
            // 
            // columnHeader16
            // 
            this.columnHeader16.Text = "Comment";
            this.columnHeader16.Width = 441;
            // 
            // OEMGroupBoxAddClient
            // 
            this.OEMGroupBoxAddClient.Controls.Add(this.OEMMacText);
            this.OEMGroupBoxAddClient.Controls.Add(this.OEMPriIPAddressControl);
            this.OEMGroupBoxAddClient.Controls.Add(this.OEMPuIPAddressControl);
            this.OEMGroupBoxAddClient.Controls.Add(this.OEMTextBoxComment);
            this.OEMGroupBoxAddClient.Controls.Add(this.OEMLabelPrivateIP);
            this.OEMGroupBoxAddClient.Controls.Add(this.OEMLabelComment);
            this.OEMGroupBoxAddClient.Controls.Add(this.OEMLabelPublicIP);
            this.OEMGroupBoxAddClient.Controls.Add(this.OEMLabelMAC);
            this.OEMGroupBoxAddClient.Controls.Add(this.OEMButtonAddClient);
            this.OEMGroupBoxAddClient.Location = new System.Drawing.Point(34, 232);
            this.OEMGroupBoxAddClient.Name = "OEMGroupBoxAddClient";
            this.OEMGroupBoxAddClient.Size = new System.Drawing.Size(1013, 138);
            this.OEMGroupBoxAddClient.TabIndex = 6;
            this.OEMGroupBoxAddClient.TabStop = false;
            this.OEMGroupBoxAddClient.Text = "Add Client";
            // 
            // OEMMacText
            // 
            this.OEMMacText.BackColor = System.Drawing.SystemColors.Window;
            this.OEMMacText.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.OEMMacText.Location = new System.Drawing.Point(103, 28);
            this.OEMMacText.Name = "OEMMacText";
            this.OEMMacText.Size = new System.Drawing.Size(172, 25);
            this.OEMMacText.TabIndex = 30;
            // 
            // OEMPriIPAddressControl
            // 
            this.OEMPriIPAddressControl.BackColor = System.Drawing.SystemColors.Window;
            this.OEMPriIPAddressControl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.OEMPriIPAddressControl.Location = new System.Drawing.Point(429, 92);
            this.OEMPriIPAddressControl.Name = "OEMPriIPAddressControl";
            this.OEMPriIPAddressControl.Size = new System.Drawing.Size(132, 25);
            this.OEMPriIPAddressControl.TabIndex = 29;
            // 
            // OEMPuIPAddressControl
            // 
            this.OEMPuIPAddressControl.BackColor = System.Drawing.SystemColors.Window;
            this.OEMPuIPAddressControl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.OEMPuIPAddressControl.Location = new System.Drawing.Point(103, 92);
            this.OEMPuIPAddressControl.Name = "OEMPuIPAddressControl";
            this.OEMPuIPAddressControl.Size = new System.Drawing.Size(132, 25);
            this.OEMPuIPAddressControl.TabIndex = 28;
            // 
            // OEMTextBoxComment
            // 
            this.OEMTextBoxComment.Location = new System.Drawing.Point(429, 33);
            this.OEMTextBoxComment.Name = "OEMTextBoxComment";
            this.OEMTextBoxComment.Size = new System.Drawing.Size(382, 20);
            this.OEMTextBoxComment.TabIndex = 6;
            // 
            // OEMLabelPrivateIP
            // 
            this.OEMLabelPrivateIP.AutoSize = true;
            this.OEMLabelPrivateIP.Location = new System.Drawing.Point(367, 100);
            this.OEMLabelPrivateIP.Name = "OEMLabelPrivateIP";
            this.OEMLabelPrivateIP.Size = new System.Drawing.Size(53, 13);
            this.OEMLabelPrivateIP.TabIndex = 4;
            this.OEMLabelPrivateIP.Text = "Private IP";
            // 
            // OEMLabelComment
            // 
            this.OEMLabelComment.AutoSize = true;
            this.OEMLabelComment.Location = new System.Drawing.Point(367, 36);
            this.OEMLabelComment.Name = "OEMLabelComment";
            this.OEMLabelComment.Size = new System.Drawing.Size(51, 13);
            this.OEMLabelComment.TabIndex = 3;
            this.OEMLabelComment.Text = "Comment";
            // 
            // OEMLabelPublicIP
            // 
            this.OEMLabelPublicIP.AutoSize = true;
            this.OEMLabelPublicIP.Location = new System.Drawing.Point(16, 100);
            this.OEMLabelPublicIP.Name = "OEMLabelPublicIP";
            this.OEMLabelPublicIP.Size = new System.Drawing.Size(49, 13);
            this.OEMLabelPublicIP.TabIndex = 2;
            this.OEMLabelPublicIP.Text = "Public IP";
            // 
            // OEMLabelMAC
            // 
            this.OEMLabelMAC.AutoSize = true;
            this.OEMLabelMAC.Location = new System.Drawing.Point(16, 33);
            this.OEMLabelMAC.Name = "OEMLabelMAC";
            this.OEMLabelMAC.Size = new System.Drawing.Size(71, 13);
            this.OEMLabelMAC.TabIndex = 1;
            this.OEMLabelMAC.Text = "MAC Address";
            // 
            // OEMButtonAddClient
            // 
            this.OEMButtonAddClient.Location = new System.Drawing.Point(715, 91);
            this.OEMButtonAddClient.Name = "OEMButtonAddClient";
            this.OEMButtonAddClient.Size = new System.Drawing.Size(96, 31);
            this.OEMButtonAddClient.TabIndex = 0;
            this.OEMButtonAddClient.Text = "Add Client";
            this.OEMButtonAddClient.UseVisualStyleBackColor = true;
            this.OEMButtonAddClient.Click += new System.EventHandler(this.OEMButtonAddClient_Click);
            // 
            // OEMListAutho
            // 
            this.OEMListAutho.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
                                                                                            this.columnHeader17,
                                                                                            this.columnHeader18,
                                                                                            this.columnHeader19,
                                                                                            this.columnHeader20});
            this.OEMListAutho.FullRowSelect = true;
            this.OEMListAutho.HideSelection = false;
            this.OEMListAutho.Location = new System.Drawing.Point(34, 6);
            this.OEMListAutho.Name = "OEMListAutho";
            this.OEMListAutho.Size = new System.Drawing.Size(909, 220);
            this.OEMListAutho.TabIndex = 5;
            this.OEMListAutho.UseCompatibleStateImageBehavior = false;
            this.OEMListAutho.View = System.Windows.Forms.View.Details;
            // 
            // columnHeader17
            // 
            this.columnHeader17.Text = "MAC Address";
            this.columnHeader17.Width = 120;
            // 
            // columnHeader18
            // 
            this.columnHeader18.Text = "Public IP";
            this.columnHeader18.Width = 129;
            // 
            // columnHeader19
            // 
            this.columnHeader19.Text = "Private IP";
            this.columnHeader19.Width = 131;
            // 
            // columnHeader20
            // 
            this.columnHeader20.Text = "Comment";
            this.columnHeader20.Width = 525;
            // 
            // SuppOpenFile
            // 
            this.SuppOpenFile.Filter = "Text files (*.txt)|*.txt";
            // 
            // Form1
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1072, 734);
            this.Controls.Add(this.OEM_SUPP_TAB);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "Form1";
            this.Text = "DS9 Server";
            this.OEM_SUPP_TAB.ResumeLayout(false);
            this.SupplierTab.ResumeLayout(false);
            this.SuppServerControlTab.ResumeLayout(false);
            this.SuppConnectedTab.ResumeLayout(false);
            this.SuppConnectedTab.PerformLayout();
            this.SuppAuthoTab.ResumeLayout(false);
            this.SuppAuthoTab.PerformLayout();
            this.SuppGroupBoxClientsFile.ResumeLayout(false);
            this.SuppGroupBoxAddClient.ResumeLayout(false);
            this.SuppGroupBoxAddClient.PerformLayout();
            this.SuppOptionTab.ResumeLayout(false);
            this.SuppLogInfoBox.ResumeLayout(false);
            this.SuppLogInfoBox.PerformLayout();
            this.OEMTab.ResumeLayout(false);
            this.OEMTabControl.ResumeLayout(false);
            this.OEMTabConnected.ResumeLayout(false);
            this.OEMTabConnected.PerformLayout();
            this.OEMTabAutho.ResumeLayout(false);
            this.OEMTabAutho.PerformLayout();
            this.OEMGroupBoxAddFile.ResumeLayout(false);
            this.OEMGroupBoxAddClient.ResumeLayout(false);
            this.OEMGroupBoxAddClient.PerformLayout();
            this.ResumeLayout(false);

        }
		#endregion
        #endregion STD Methods
        #region Implementation Methods

        /// <summary>
        /// The server's settings: one key per tab under HKEY_LOCAL_MACHINE. The server reads the
        /// authorised clients and the log options there and lists its connected clients there.
        /// </summary>
        private const string SuppRegKey = @"SOFTWARE\DS9Server\Supplier";
        /// <summary>
        /// Both keys use the value names AuthorizedClients and ConnectedClients; only the supplier
        /// key also gets LogLoad and LogSave, since only the supplier tab has log options.
        /// </summary>
        private const string OEMRegKey = @"SOFTWARE\DS9Server\OEM";

        /// <summary>
        /// Only builds the controls: lists start empty and counts at "0", and nothing is read from
        /// the registry until Import or Update is pressed.
        /// </summary>
        public Form1()
        {
            InitializeComponent();
        }

        private void SuppButtonRemove_Click(object sender, System.EventArgs e)
        {
            // The guard matters because the do-while runs its body once before testing, and
            // SelectedItems[0] on an empty selection would be out of range.
            if( SuppListClientAutho.SelectedItems.Count > 0 )
            {
                do
                {
                    // Removing an item also drops it from SelectedItems, so index 0 is always the
                    // next one. A rising index would skip every other selected row.
                    SuppListClientAutho.Items.Remove( SuppListClientAutho.SelectedItems[0]);
                }
                while ( SuppListClientAutho.SelectedItems.Count > 0 );
            }
            // Runs even when nothing was selected, so the handler must cope with an unchanged
            // list.
            SuppListClientAutho_CollectionChanged();
        }

        private void SuppButtonUnselectAll_Click(object sender, System.EventArgs e)
        {
            // Clearing SelectedItems only deselects; the rows stay in the file list.
            SuppListClientFile.SelectedItems.Clear();
        }

        private void SuppButtonSelectAll_Click(object sender, System.EventArgs e)
        {
            SuppListClientFile.Focus();
            // Without this guard an empty list would make the index Count-1 equal -1, which is out
            // of range.
            if( SuppListClientFile.Items.Count > 0 )
            {
                // The last item becomes the starting point that the queued Shift+Home extends
                // from.
                SuppListClientFile.Items[SuppListClientFile.Items.Count-1].Selected = true;
            }

            // Shift+Home is queued to whichever window has focus and runs after this handler
            // returns. It extends the selection from the last item up to the first, which is why
            // the list is focused and its last item selected beforehand. With an empty list no
            // item is selected and the keystroke selects nothing. End goes first: Mono's list
            // view extends only from an item reached by keys or mouse, not one selected in code.
            SendKeys.Send("{END}+{HOME}");
        }

        private void SuppButtonAddClients_Click(object sender, System.EventArgs e)
        {
            // Rows are appended after the existing ones; unlike Import, this never clears the
            // authorised list.
            if( SuppListClientFile.SelectedItems.Count > 0 )
            {
                int i = 0;
                if( i < SuppListClientFile.SelectedItems.Count )
                {
                    do
                    {
                        // A ListViewItem can belong to only one ListView at a time, so each row is
                        // cloned rather than moved. Nothing checks for duplicates, so adding the
                        // same rows twice lists them twice.
                        SuppListClientAutho.Items.Add( (ListViewItem)SuppListClientFile.SelectedItems[i].Clone());
                        i++;
                    }
                    while(i < SuppListClientFile.SelectedItems.Count);
                }
            }

            // Runs even when no file rows were selected.
            SuppListClientAutho_CollectionChanged();
        }

        private void OEMButtonRemove_Click(object sender, System.EventArgs e)
        {
            if( OEMListAutho.SelectedItems.Count > 0 )
            {
                do
                {
                    // Index 0 on purpose: each removal shrinks SelectedItems, as in the supplier
                    // list.
                    OEMListAutho.Items.Remove( OEMListAutho.SelectedItems[0]);
                }
                while ( OEMListAutho.SelectedItems.Count > 0 );
            }
            // Runs whether or not any rows were removed.
            OEMListAutho_CollectionChanged(); 
        }

        private void OEMButtonSelectAll_Click(object sender, System.EventArgs e)
        {
            OEMListAddFile.Focus();
            if( OEMListAddFile.Items.Count > 0 )
            {
                OEMListAddFile.Items[OEMListAddFile.Items.Count-1].Selected = true;
            }
            // Same Shift+Home trick as the supplier Select All, so the Focus and last-item
            // selection above must stay ahead of it. End goes first, as there.
            SendKeys.Send("{END}+{HOME}");
        }

        private void OEMButtonUnselect_Click(object sender, System.EventArgs e)
        {
            // Deselects only; no rows are removed from the file list.
            OEMListAddFile.SelectedItems.Clear();
        }

        private void OEMButtonAddList_Click(object sender, System.EventArgs e)
        {
            // Appends the selected staged rows to the OEM authorised list, leaving its current
            // rows in place.
            if( OEMListAddFile.SelectedItems.Count > 0 )
            {
                int i = 0;
                if( i < OEMListAddFile.SelectedItems.Count )
                {
                    do
                    {
                        // Cloned for the same reason as in the supplier list. Rows already present
                        // are added again.
                        OEMListAutho.Items.Add( (ListViewItem)OEMListAddFile.SelectedItems[i].Clone());
                        i++;
                    }
                    while(i < OEMListAddFile.SelectedItems.Count);
                }
            }

            // Runs whether or not any file rows were selected.
            OEMListAutho_CollectionChanged();
        }

        private void SuppButtonOpen_Click(object sender, System.EventArgs e)
        {
            if( SuppOpenFile.ShowDialog(this) == DialogResult.OK )
            {
                // ListClients clears the file list first, so opening a second file replaces the
                // staged rows rather than adding to them; lines with fewer than three fields do
                // not appear.
                ListClients(System.IO.File.ReadAllLines(SuppOpenFile.FileName), SuppListClientFile);
            }
        }

        private void OEMButtonOpen_Click(object sender, System.EventArgs e)
        {
            // The one file dialog serves both tabs.
            if( SuppOpenFile.ShowDialog(this) == DialogResult.OK )
            {
                // Same parsing and replacement as on the supplier tab, but into OEMListAddFile.
                ListClients(System.IO.File.ReadAllLines(SuppOpenFile.FileName), OEMListAddFile);
            }
        }

        private void SuppButtonAddNew_Click(object sender, System.EventArgs e)
        {
            // The row is built in column order MAC, public IP, private IP, comment, which is the
            // order StoreClients joins. The control text goes in as it stands: nothing is trimmed
            // or checked, and a client already listed is added again.
            SuppListClientAutho.Items.Add( new ListViewItem( new string[] { SuppMacText.Text, SuppPuIPAddressControl.Text, SuppPriIPAddressControl.Text, SuppTextComment.Text } ));
            SuppListClientAutho_CollectionChanged();
        }

        private void OEMButtonAddClient_Click(object sender, System.EventArgs e)
        {
            // Same as the supplier Add Client, reading the OEM fields. The supplier comment box
            // caps input at 150 characters, while this one sets no MaxLength.
            OEMListAutho.Items.Add( new ListViewItem( new string[] { OEMMacText.Text, OEMPuIPAddressControl.Text, OEMPriIPAddressControl.Text, OEMTextBoxComment.Text } ));
            OEMListAutho_CollectionChanged();
        }

        private void SuppListClientAutho_CollectionChanged()
        {
            // Counts every row, duplicates included. Nothing calls this automatically; every
            // handler that adds or removes authorised rows calls it afterwards, and a new handler
            // must do the same or the count goes stale.
            SuppTextBoxAutho.Text = SuppListClientAutho.Items.Count.ToString();
        }

        private void OEMListAutho_CollectionChanged()
        {
            // OEM twin of the supplier count; keep its callers in step with the supplier ones.
            OEMTextBoxAutho.Text = OEMListAutho.Items.Count.ToString();
        }

        private void SuppButtonExport_Click(object sender, System.EventArgs e)
        {
            // Overwrites the stored AuthorizedClients value with the rows now listed; an empty
            // list stores an empty value, which clears the stored clients.
            StoreClients(SuppRegKey, SuppListClientAutho);
        }

        private void OEMButtonExport_Click(object sender, System.EventArgs e)
        {
            StoreClients(OEMRegKey, OEMListAutho);
        }

        private void SuppButtonImport_Click(object sender, System.EventArgs e)
        {
            // Import replaces rather than merges: ListClients clears the list before filling it,
            // so rows added since the last export are lost. A missing key or value leaves the list
            // empty.
            ListStoredClients(SuppRegKey, "AuthorizedClients", SuppListClientAutho);
            SuppListClientAutho_CollectionChanged();
        }

        private void OEMButtonImport_Click(object sender, System.EventArgs e)
        {
            // Follows the same replace-on-import rule; the count is refreshed afterwards because
            // ListStoredClients does not touch it.
            ListStoredClients(OEMRegKey, "AuthorizedClients", OEMListAutho);
            OEMListAutho_CollectionChanged();
        }

        private void SuppUpdateConnected_Click(object sender, System.EventArgs e)
        {
            // Reads the ConnectedClients value, which this form never writes.
            ListStoredClients(SuppRegKey, "ConnectedClients", SuppConnectedList);
            // The count is the number of rows shown, so stored strings with fewer than three
            // fields are not counted.
            SuppTextBoxConnected.Text = SuppConnectedList.Items.Count.ToString();
        }

        private void OEMUpdateButton_Click(object sender, System.EventArgs e)
        {
            ListStoredClients(OEMRegKey, "ConnectedClients", OEMListConnected);
            // Same as the supplier Update, but from the OEM key.
            OEMTextBoxConnected.Text = OEMListConnected.Items.Count.ToString();
        }

        private void SuppCommitLogButton_Click(object sender, System.EventArgs e)
        {
            // CreateSubKey opens the key for writing and creates it if absent, so Commit works
            // before any list has been exported.
            RegistryKey key = Registry.LocalMachine.CreateSubKey(SuppRegKey);
            // Stored as the integers 1 or 0, which the registry keeps as DWORD values.
            key.SetValue("LogLoad", SuppCheckBoxLoad.Checked ? 1 : 0);
            key.SetValue("LogSave", SuppCheckBoxSave.Checked ? 1 : 0);
            key.Close();
        }

        /// <summary>
        /// A client is one line of a clients file, and one string of a client list in the
        /// settings: MAC address;public IP;private IP;comment. The comment may be left out and
        /// may hold ';'. A line with fewer fields is not a client and is passed over.
        /// </summary>
        private static void ListClients(string[] lines, ListView list)
        {
            // Clearing first means every caller's load replaces the list's rows.
            list.Items.Clear();
            foreach( string line in lines )
            {
                string[] fields = line.Split(new char[] { ';' }, 4);
                if( fields.Length >= 3 )
                {
                    list.Items.Add( new ListViewItem( new string[] { fields[0].Trim(), fields[1].Trim(), fields[2].Trim(), fields.Length > 3 ? fields[3].Trim() : "" } ));
                }
            }
        }

        private static void ListStoredClients(string keyName, string valueName, ListView list)
        {
            // Starts as an empty array, so a missing key or value lists nothing and still clears
            // the list.
            string[] clients = new string[0];
            // OpenSubKey opens the key read-only and returns null when the key does not exist.
            RegistryKey key = Registry.LocalMachine.OpenSubKey(keyName);
            if( key != null )
            {
                // GetValue returns the empty default when the value is absent. A multi-string
                // value comes back as string[], and anything else becomes null through the as
                // cast.
                clients = key.GetValue(valueName, clients) as string[];
                key.Close();
            }
            ListClients(clients, list);
        }

        private static void StoreClients(string keyName, ListView list)
        {
            // Holds one string per row, in the list's row order.
            string[] clients = new string[list.Items.Count];
            for( int i = 0; i < clients.Length; i++ )
            {
                ListViewItem item = list.Items[i];
                clients[i] = item.SubItems[0].Text + ";" + item.SubItems[1].Text + ";" + item.SubItems[2].Text + ";" + item.SubItems[3].Text;
            }
            RegistryKey key = Registry.LocalMachine.CreateSubKey(keyName);
            // The value name is fixed, so this always writes the authorised list whichever list is
            // passed; MultiString stores each row as one string of the value.
            key.SetValue("AuthorizedClients", clients, RegistryValueKind.MultiString);
            key.Close();
        }

        #endregion Implementation Methods
    }
}
