/*
 * Signs a supplier on, lets them choose an origin and a destination folder, and then copies the
 * origin tree into the destination, decrypting files at Import and crypting them at Export. The
 * constructor loads OEM partner names and keys into parallel lists and the combo box. A successful
 * logon copies the key at the selected index into _CurrentKey, which CryptFile and DecryptFile
 * hash into the AES key. Controls unlock in order: logon enables folder selection, and a folder
 * pair that is set, distinct and not nested enables Import and Export. Each run counts files with
 * NumberOfFiles to size the progress bar, then ProcessFiles walks the tree and steps the bar once
 * per file.
 */
using System;
using System.IO;
using System.Drawing;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace SyvaTia
{
    /// <summary>
    /// Form for crypting/decrypting
    /// </summary>
    public partial class Form1 : System.Windows.Forms.Form
    {
        #region "WinForm Designer Zone"

        private Label LoginLabel;
        private TextBox LoginTextBox;
        private Label PasswordLabel;
        private TextBox PasswordTextBox;
        private ComboBox OEMComboBox;
        private Button LogonButton;
        private Button ImportButton;
        private Button ExportButton;
        private Button SelectOriginButton;
        private Label OriginPathLabel;
        private TextBox OriginPathTextBox;
        private Label DestinationPathLabel;
        private TextBox DestinationPathTextBox;
        private Button SelectDestinationButton;

        /// <summary>
        /// Parallel lists filled in the same order as the OEMComboBox items, so one combo box index
        /// selects both the matching name and key.
        /// </summary>
        private List<string> _OEMKeys;
        private List<string> _OEMNames;
        /// <summary>
        /// Key string of the partner chosen at the last successful logon. It is set only in
        /// LogonButton_Click, so picking another partner afterwards has no effect until the next
        /// logon.
        /// </summary>
        private string _CurrentKey;

        private FolderBrowserDialog OriginBrowserDialog;
        private ProgressBar progressBar;
        private Label ProgressLabel;
        private FolderBrowserDialog DestinationBrowserDialog;
        private Container components;

        public Form1()
        {
            // InitializeComponent has to run before InitializeCombobox, which adds items to
            // OEMComboBox. If any step fails, such as reading the partner file, the form is
            // disposed and the exception is rethrown to the caller.
            try
            {
                InitializeComponent();
                _OEMKeys = new List<string>();
                _OEMNames = new List<string>();
                _OEMKeys.Clear();
                _OEMNames.Clear();
                InitializeCombobox();
            }
            catch
            {
                base.Dispose(true);
                throw;
            }
        }
        
        //Form overrides dispose to clean up the component list.
        protected override void Dispose(bool disposing)
        {
            // Components are disposed before the base form, and the finally block makes sure the
            // base form is still disposed if that throws.
            if (disposing)
            {
                try
                {
                    if (components != null)
                    {
                        components.Dispose();
                    }
                }
                finally
                {
                    base.Dispose(disposing);
                }
            }
            else
            {
                base.Dispose(disposing);
            }
        }

        //NOTE: The following procedure is required by the Windows Form Designer
        //It can be modified using the Windows Form Designer.  
        //Do not modify it using the code editor.
        private void InitializeComponent() {
	        this.ImportButton = new System.Windows.Forms.Button();
	        this.ExportButton = new System.Windows.Forms.Button();
	        this.SelectOriginButton = new System.Windows.Forms.Button();
	        this.OriginPathTextBox = new System.Windows.Forms.TextBox();
	        this.OriginPathLabel = new System.Windows.Forms.Label();
	        this.LoginLabel = new System.Windows.Forms.Label();
	        this.PasswordLabel = new System.Windows.Forms.Label();
	        this.OEMComboBox = new System.Windows.Forms.ComboBox();
	        this.LogonButton = new System.Windows.Forms.Button();
	        this.LoginTextBox = new System.Windows.Forms.TextBox();
	        this.PasswordTextBox = new System.Windows.Forms.TextBox();
	        this.DestinationPathLabel = new System.Windows.Forms.Label();
	        this.DestinationPathTextBox = new System.Windows.Forms.TextBox();
	        this.SelectDestinationButton = new System.Windows.Forms.Button();
	        this.OriginBrowserDialog = new System.Windows.Forms.FolderBrowserDialog();
	        this.progressBar = new System.Windows.Forms.ProgressBar();
	        this.ProgressLabel = new System.Windows.Forms.Label();
	        this.DestinationBrowserDialog = new System.Windows.Forms.FolderBrowserDialog();
	        this.SuspendLayout();
	        // 
	        // ImportButton
	        // 
	        this.ImportButton.Enabled = false;
	        this.ImportButton.Location = new System.Drawing.Point(15, 201);
	        this.ImportButton.Name = "ImportButton";
	        this.ImportButton.Size = new System.Drawing.Size(75, 21);
	        this.ImportButton.TabIndex = 0;
	        this.ImportButton.Text = "Import";
	        this.ImportButton.UseVisualStyleBackColor = true;
	        this.ImportButton.Click += new System.EventHandler(this.ImportButton_Click);
	        // 
	        // ExportButton
	        // 
	        this.ExportButton.Enabled = false;
	        this.ExportButton.Location = new System.Drawing.Point(96, 201);
	        this.ExportButton.Name = "ExportButton";
	        this.ExportButton.Size = new System.Drawing.Size(75, 21);
	        this.ExportButton.TabIndex = 1;
	        this.ExportButton.Text = "Export";
	        this.ExportButton.UseVisualStyleBackColor = true;
	        this.ExportButton.Click += new System.EventHandler(this.ExportButton_Click);
	        // 
	        // SelectOriginButton
	        // 
	        this.SelectOriginButton.Enabled = false;
	        this.SelectOriginButton.Location = new System.Drawing.Point(372, 94);
	        this.SelectOriginButton.Name = "SelectOriginButton";
	        this.SelectOriginButton.Size = new System.Drawing.Size(98, 21);
	        this.SelectOriginButton.TabIndex = 2;
	        this.SelectOriginButton.Text = "Select Directory";
	        this.SelectOriginButton.UseVisualStyleBackColor = true;
	        this.SelectOriginButton.Click += new System.EventHandler(this.SelectOriginButton_Click);
	        // 
	        // OriginPathTextBox
	        // 
	        this.OriginPathTextBox.Enabled = false;
	        this.OriginPathTextBox.Location = new System.Drawing.Point(15, 94);
	        this.OriginPathTextBox.Name = "OriginPathTextBox";
	        this.OriginPathTextBox.Size = new System.Drawing.Size(336, 20);
	        this.OriginPathTextBox.TabIndex = 3;
	        // 
	        // OriginPathLabel
	        // 
	        this.OriginPathLabel.AutoSize = true;
	        this.OriginPathLabel.Location = new System.Drawing.Point(15, 78);
	        this.OriginPathLabel.Name = "OriginPathLabel";
	        this.OriginPathLabel.Size = new System.Drawing.Size(104, 13);
	        this.OriginPathLabel.TabIndex = 4;
	        this.OriginPathLabel.Text = "Origin Directory Path";
	        // 
	        // LoginLabel
	        // 
	        this.LoginLabel.AutoSize = true;
	        this.LoginLabel.Location = new System.Drawing.Point(12, 9);
	        this.LoginLabel.Name = "LoginLabel";
	        this.LoginLabel.Size = new System.Drawing.Size(33, 13);
	        this.LoginLabel.TabIndex = 5;
	        this.LoginLabel.Text = "Login";
	        // 
	        // PasswordLabel
	        // 
	        this.PasswordLabel.AutoSize = true;
	        this.PasswordLabel.Location = new System.Drawing.Point(12, 35);
	        this.PasswordLabel.Name = "PasswordLabel";
	        this.PasswordLabel.Size = new System.Drawing.Size(53, 13);
	        this.PasswordLabel.TabIndex = 6;
	        this.PasswordLabel.Text = "Password";
	        // 
	        // OEMComboBox
	        // 
	        this.OEMComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
	        this.OEMComboBox.FormattingEnabled = true;
	        this.OEMComboBox.Location = new System.Drawing.Point(276, 6);
	        this.OEMComboBox.Name = "OEMComboBox";
	        this.OEMComboBox.Size = new System.Drawing.Size(199, 21);
	        this.OEMComboBox.TabIndex = 7;
	        // 
	        // LogonButton
	        // 
	        this.LogonButton.Location = new System.Drawing.Point(276, 33);
	        this.LogonButton.Name = "LogonButton";
	        this.LogonButton.Size = new System.Drawing.Size(75, 23);
	        this.LogonButton.TabIndex = 8;
	        this.LogonButton.Text = "Log on";
	        this.LogonButton.UseVisualStyleBackColor = true;
	        this.LogonButton.Click += new System.EventHandler(this.LogonButton_Click);
	        // 
	        // LoginTextBox
	        // 
	        this.LoginTextBox.Location = new System.Drawing.Point(71, 6);
	        this.LoginTextBox.Name = "LoginTextBox";
	        this.LoginTextBox.Size = new System.Drawing.Size(199, 20);
	        this.LoginTextBox.TabIndex = 9;
	        // 
	        // PasswordTextBox
	        // 
	        this.PasswordTextBox.Location = new System.Drawing.Point(71, 32);
	        this.PasswordTextBox.Name = "PasswordTextBox";
	        this.PasswordTextBox.Size = new System.Drawing.Size(199, 20);
	        this.PasswordTextBox.TabIndex = 10;
	        this.PasswordTextBox.UseSystemPasswordChar = true;
	        // 
	        // DestinationPathLabel
	        // 
	        this.DestinationPathLabel.AutoSize = true;
	        this.DestinationPathLabel.Location = new System.Drawing.Point(15, 117);
	        this.DestinationPathLabel.Name = "DestinationPathLabel";
	        this.DestinationPathLabel.Size = new System.Drawing.Size(130, 13);
	        this.DestinationPathLabel.TabIndex = 11;
	        this.DestinationPathLabel.Text = "Destination Directory Path";
	        // 
	        // DestinationPathTextBox
	        // 
	        this.DestinationPathTextBox.Enabled = false;
	        this.DestinationPathTextBox.Location = new System.Drawing.Point(15, 133);
	        this.DestinationPathTextBox.Name = "DestinationPathTextBox";
	        this.DestinationPathTextBox.Size = new System.Drawing.Size(336, 20);
	        this.DestinationPathTextBox.TabIndex = 12;
	        // 
	        // SelectDestinationButton
	        // 
	        this.SelectDestinationButton.Enabled = false;
	        this.SelectDestinationButton.Location = new System.Drawing.Point(372, 132);
	        this.SelectDestinationButton.Name = "SelectDestinationButton";
	        this.SelectDestinationButton.Size = new System.Drawing.Size(98, 21);
	        this.SelectDestinationButton.TabIndex = 13;
	        this.SelectDestinationButton.Text = "Select Directory";
	        this.SelectDestinationButton.UseVisualStyleBackColor = true;
	        this.SelectDestinationButton.Click += new System.EventHandler(this.SelectDestinationButton_Click);
	        // 
	        // OriginBrowserDialog
	        // 
	        this.OriginBrowserDialog.ShowNewFolderButton = false;
	        // 
	        // progressBar
	        // 
	        this.progressBar.BackColor = System.Drawing.SystemColors.GrayText;
	        this.progressBar.Enabled = false;
	        this.progressBar.Location = new System.Drawing.Point(15, 172);
	        this.progressBar.Name = "progressBar";
	        this.progressBar.Size = new System.Drawing.Size(336, 23);
	        this.progressBar.TabIndex = 14;
	        // 
	        // ProgressLabel
	        // 
	        this.ProgressLabel.AutoSize = true;
	        this.ProgressLabel.Location = new System.Drawing.Point(15, 156);
	        this.ProgressLabel.Name = "ProgressLabel";
	        this.ProgressLabel.Size = new System.Drawing.Size(115, 13);
	        this.ProgressLabel.TabIndex = 15;
	        this.ProgressLabel.Text = "Import/Export Progress";
	        // 
	        // Form1
	        // 
	        this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
	        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
	        this.ClientSize = new System.Drawing.Size(483, 229);
	        this.Controls.Add(this.ProgressLabel);
	        this.Controls.Add(this.progressBar);
	        this.Controls.Add(this.SelectDestinationButton);
	        this.Controls.Add(this.DestinationPathTextBox);
	        this.Controls.Add(this.DestinationPathLabel);
	        this.Controls.Add(this.PasswordTextBox);
	        this.Controls.Add(this.LoginTextBox);
	        this.Controls.Add(this.LogonButton);
	        this.Controls.Add(this.OEMComboBox);
	        this.Controls.Add(this.PasswordLabel);
	        this.Controls.Add(this.LoginLabel);
	        this.Controls.Add(this.OriginPathLabel);
	        this.Controls.Add(this.OriginPathTextBox);
	        this.Controls.Add(this.SelectOriginButton);
	        this.Controls.Add(this.ExportButton);
	        this.Controls.Add(this.ImportButton);
	        this.Name = "Form1";
	        this.ShowIcon = false;
	        this.Text = "ZENDETIA Supplier Crypter";
	        this.ResumeLayout(false);
	        this.PerformLayout();
        }
        #endregion

        #region Event Handlers

        /// <summary>
        /// Whatever path the dialog leaves is copied into the box, then the pair is checked: both
        /// paths set, not equal, and destination not inside origin. Import and Export are enabled
        /// only when every check passes, and any failed check disables them again.
        /// </summary>
        private void SelectOriginButton_Click(object sender, System.EventArgs e) {
	        OriginBrowserDialog.ShowDialog();
	        OriginPathTextBox.Text = OriginBrowserDialog.SelectedPath;
            //If from directory is not an empty string and to directory is not an empty string check for subdirectory and enable buttons:
            if (OriginPathTextBox.Text.Length != 0 && DestinationPathTextBox.Text.Length != 0)
            {
                if (string.Compare(OriginPathTextBox.Text, DestinationPathTextBox.Text) == 0)
                {
                    ExportButton.Enabled = false; ImportButton.Enabled = false;
                    MessageBox.Show("Origin and Destination directories must be different.", "Input Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                else
                {
                    // The trailing separator keeps a sibling folder from matching. With origin
                    // C:\Data, C:\Data\Out is rejected but C:\Data2 is allowed; a root such as C:\
                    // already ends with it.
                    string MaskSubDirTo = OriginPathTextBox.Text.TrimEnd(Path.DirectorySeparatorChar) + Path.DirectorySeparatorChar;
                    if (DestinationPathTextBox.Text.Contains(MaskSubDirTo))
                    {
                        ExportButton.Enabled = false; ImportButton.Enabled = false;
                        MessageBox.Show("Destination directory must not be a subdirectory of Origin directory.", "Input Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                    else
                    {
                        ExportButton.Enabled = true; ImportButton.Enabled = true;
                    }
                }
            }
            else
            {
                ExportButton.Enabled = false; ImportButton.Enabled = false;
            }
        }

        /// <summary>
        /// Mirrors SelectOriginButton_Click, so the same checks run again whichever of the two
        /// paths was changed last.
        /// </summary>
        private void SelectDestinationButton_Click(object sender, System.EventArgs e) {
            DestinationBrowserDialog.ShowDialog();
            DestinationPathTextBox.Text = DestinationBrowserDialog.SelectedPath;
            //If from directory is not an empty string and to directory is not an empty string check for subdirectory and enable buttons:
            if (OriginPathTextBox.Text.Length != 0 && DestinationPathTextBox.Text.Length != 0)
            {
                if (string.Compare(OriginPathTextBox.Text, DestinationPathTextBox.Text) == 0)
                {
                    ExportButton.Enabled = false; ImportButton.Enabled = false;
                    MessageBox.Show("Origin and Destination directories must be different.", "Input Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                else
                {
                    string MaskSubDirTo = OriginPathTextBox.Text.TrimEnd(Path.DirectorySeparatorChar) + Path.DirectorySeparatorChar;
                    if (DestinationPathTextBox.Text.Contains(MaskSubDirTo))
                    {
                        ExportButton.Enabled = false; ImportButton.Enabled = false;
                        MessageBox.Show("Destination directory must not be a subdirectory of Origin directory.", "Input Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                    else
                    {
                        ExportButton.Enabled = true; ImportButton.Enabled = true;
                    }
                }
            }
            else
            {
                ExportButton.Enabled = false; ImportButton.Enabled = false;
            }
        }

        private void ImportButton_Click(object sender, System.EventArgs e) {
	        // All path and action buttons are disabled while the copy runs on the UI thread, so a
	        // second run or a path change cannot start partway through.
	        ExportButton.Enabled = false; ImportButton.Enabled = false; SelectOriginButton.Enabled = false; SelectDestinationButton.Enabled = false;
	        progressBar.Enabled = true;
            // The bar runs from 1 to the file count, and ProcessFiles steps it once per file. With
            // 4 files, Maximum is 4, and the four steps take Value from 1 up to that limit, where
            // it stays.
            progressBar.Minimum = 1;
            progressBar.Value = 1;
            progressBar.Step = 1;
            
            //get number of files and sub-directories:
            progressBar.Maximum = NumberOfFiles(OriginPathTextBox.Text);
            
            //start recursive process of crypting/decrypting files
            ProcessFiles(1, OriginPathTextBox.Text, DestinationPathTextBox.Text);

            //Enable buttons
            ExportButton.Enabled = true; ImportButton.Enabled = true; SelectOriginButton.Enabled = true; SelectDestinationButton.Enabled = true;
        }

        /// <summary>
        /// This applies the same steps as the import handler, crypting instead of decrypting.
        /// </summary>
        private void ExportButton_Click(object sender, System.EventArgs e) {
            // Mode 2 sends ProcessFiles down the crypting branch; any mode other than 1 crypts,
            // and files that already carry the signature are copied unchanged.
            ExportButton.Enabled = false; ImportButton.Enabled = false; SelectOriginButton.Enabled = false; SelectDestinationButton.Enabled = false;
            progressBar.Enabled = true;
            progressBar.Minimum = 1;
            progressBar.Value = 1;
            progressBar.Step = 1;

            //get number of files and sub-directories:
            progressBar.Maximum = NumberOfFiles(OriginPathTextBox.Text);

            //start recursive process of crypting/decrypting files
            ProcessFiles(2, OriginPathTextBox.Text, DestinationPathTextBox.Text);

            //Enable buttons
            ExportButton.Enabled = true; ImportButton.Enabled = true; SelectOriginButton.Enabled = true; SelectDestinationButton.Enabled = true;
        }

        /// <summary>
        /// Login and password are checked by the sign-in service. On success the directories can be
        /// chosen and the key of the chosen OEM partner is used for crypting/decrypting.
        /// </summary>
        private void LogonButton_Click(object sender, System.EventArgs e) {
            // Empty fields are rejected before the sign-in service is called.
            if (LoginTextBox.Text.Length == 0 || PasswordTextBox.Text.Length == 0)
            {
                MessageBox.Show("Login and Password must be entered.", "Logon Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            else if (!SupplierSignIn.SignInService.Logon(LoginTextBox.Text, PasswordTextBox.Text))
            {
                MessageBox.Show("Wrong Login or Password.", "Logon Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            else
            {
                // SelectedIndex is valid here because InitializeCombobox sets it to 0 and the list
                // is drop-down only. It indexes _OEMKeys in step with the displayed names.
                _CurrentKey = _OEMKeys[OEMComboBox.SelectedIndex];
                // Only folder selection is unlocked here. Import and Export stay off until a
                // folder pair passes the checks, so _CurrentKey is always set before any file is
                // crypted.
                SelectOriginButton.Enabled = true; SelectDestinationButton.Enabled = true;
            }
        }
        
        #endregion

    }
}
