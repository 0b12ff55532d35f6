using System;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using System.Diagnostics;
using TALTALIA.Languages;

namespace TALTALIA.Controls
{
    /// <summary>
    /// Summary description for ExceptionWindow.
    /// </summary>
    public class ExceptionWindow : Form
    {
        private string _ShortErrorMessage;
        public string ShortErrorMessage
        {
            get
            {
                return _ShortErrorMessage;
            }
        }

        private string _CompleteErrorMessage;
        public string CompleteErrorMessage
        {
            get 
            { 
                return _CompleteErrorMessage;
            }
        }

        private bool _ShowDetails;
        public bool ShowDetails 
        { 
            get
            {
                return _ShowDetails;
            }
        }

        public ExceptionWindow(Exception ex) 
		{
			this.InitializeComponent();
            _ShortErrorMessage =
                "An application exception has occured : " + 
                Environment.NewLine +
                Environment.NewLine +
                "Exception Message : " +
                ex.Message;
            _CompleteErrorMessage =
                "An application exception has occured : " +
                Environment.NewLine +
                Environment.NewLine +
                "Exception Message : " +
                ex.Message +
                Environment.NewLine +
                Environment.NewLine +
                "Stack Trace : " +
                Environment.NewLine +
                ex.StackTrace;
            _ShowDetails = false;
            RefreshWindow();
		}

        #region Auxiliary Functions
        private void RefreshWindow()
        {
            if (!ShowDetails)
            {
                tbMessage.Height = 50;
                this.Height = tbMessage.Height + 90;
                tbMessage.Text = ShortErrorMessage;
                tbMessage.ScrollBars = ScrollBars.None;
                btnDetails.Text = ">> More Details";
            }
            else
            {
                tbMessage.Height = 400;
                this.Height = tbMessage.Height + 90;
                tbMessage.Text = CompleteErrorMessage;
                tbMessage.ScrollBars = ScrollBars.Vertical;
                btnDetails.Text = "<< Hide Details";
            }
        }

        #endregion

        #region Event Handlers

        private void btnDetails_Click(object sender, EventArgs e)
        {
            _ShowDetails = !_ShowDetails;
            RefreshWindow();
        }

        private void ExceptionWindow_Load(object sender, EventArgs e)
        {
            this.Text = CSE_Res.ExceptionWindow_Title;
            this.btnOk.Text = CSE_Res.ExceptionWindow_OK;
            this.btnDetails.Text = CSE_Res.ExceptionWindow_btnDetails;
        }
        #endregion

        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        private System.Windows.Forms.TextBox tbMessage;
        private System.Windows.Forms.Button btnOk;
        private System.Windows.Forms.Button btnDetails;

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

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            this.tbMessage = new System.Windows.Forms.TextBox();
            this.btnOk = new System.Windows.Forms.Button();
            this.btnDetails = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // tbMessage
            // 
            this.tbMessage.BackColor = System.Drawing.SystemColors.ControlLightLight;
            this.tbMessage.Location = new System.Drawing.Point(13, 13);
            this.tbMessage.Multiline = true;
            this.tbMessage.Name = "tbMessage";
            this.tbMessage.ReadOnly = true;
            this.tbMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.tbMessage.Size = new System.Drawing.Size(409, 66);
            this.tbMessage.TabIndex = 0;
            // 
            // btnOk
            // 
            this.btnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnOk.Location = new System.Drawing.Point(13, 85);
            this.btnOk.Name = "btnOk";
            this.btnOk.Size = new System.Drawing.Size(75, 23);
            this.btnOk.TabIndex = 1;
            this.btnOk.Text = "OK";
            this.btnOk.UseVisualStyleBackColor = true;
            // 
            // btnDetails
            // 
            this.btnDetails.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnDetails.Location = new System.Drawing.Point(325, 85);
            this.btnDetails.Name = "btnDetails";
            this.btnDetails.Size = new System.Drawing.Size(97, 23);
            this.btnDetails.TabIndex = 2;
            this.btnDetails.Text = ">> More Details";
            this.btnDetails.UseVisualStyleBackColor = true;
            this.btnDetails.Click += new System.EventHandler(this.btnDetails_Click);
            // 
            // ExceptionWindow
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(430, 116);
            this.ControlBox = false;
            this.Controls.Add(this.btnDetails);
            this.Controls.Add(this.btnOk);
            this.Controls.Add(this.tbMessage);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ExceptionWindow";
            this.ShowIcon = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "An exception has occured";
            this.Load += new System.EventHandler(this.ExceptionWindow_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
    }
}
