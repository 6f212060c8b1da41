namespace LoyaltyTester
{
    partial class FrmTestLoyalty
    {
        public LoyaltyTester.LoyaltyClient.loyaltyclient loyCli;
        public LoyaltyTester.LoyaltyClient.AuthenticationHeader Header;
        /// <summary>
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Nettoyage des ressources utilisées.
        /// </summary>
        /// <param name="disposing">true si les ressources managées doivent être supprimées ; sinon, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Code généré par le Concepteur Windows Form

        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            this.cmdGetLastModifiedB2C = new System.Windows.Forms.Button();
            this.dtPickB2C = new System.Windows.Forms.DateTimePicker();
            this.cmdSetting = new System.Windows.Forms.Button();
            this.cmdReset = new System.Windows.Forms.Button();
            this.cmdGetClient = new System.Windows.Forms.Button();
            this.txtId = new System.Windows.Forms.TextBox();
            this.txtName = new System.Windows.Forms.TextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.txtSurname = new System.Windows.Forms.TextBox();
            this.dtPickBirthdate = new System.Windows.Forms.DateTimePicker();
            this.label6 = new System.Windows.Forms.Label();
            this.txtMail = new System.Windows.Forms.TextBox();
            this.cmdGetClients = new System.Windows.Forms.Button();
            this.grpGetLastModified = new System.Windows.Forms.GroupBox();
            this.grpGetClient = new System.Windows.Forms.GroupBox();
            this.grpGetClients = new System.Windows.Forms.GroupBox();
            this.chkBirthDate = new System.Windows.Forms.CheckBox();
            this.grpSaveClient = new System.Windows.Forms.GroupBox();
            this.cmdSaveClient = new System.Windows.Forms.Button();
            this.grpGetPoints = new System.Windows.Forms.GroupBox();
            this.label7 = new System.Windows.Forms.Label();
            this.dtPickModPoints = new System.Windows.Forms.DateTimePicker();
            this.txtCodeForPoint = new System.Windows.Forms.TextBox();
            this.label5 = new System.Windows.Forms.Label();
            this.cmdGetPoints = new System.Windows.Forms.Button();
            this.grpSetPoints = new System.Windows.Forms.GroupBox();
            this.txtCodeForSetPoints = new System.Windows.Forms.TextBox();
            this.cmdSetPoints = new System.Windows.Forms.Button();
            this.label8 = new System.Windows.Forms.Label();
            this.txtResult = new System.Windows.Forms.TextBox();
            this.grpGetLastModified.SuspendLayout();
            this.grpGetClient.SuspendLayout();
            this.grpGetClients.SuspendLayout();
            this.grpSaveClient.SuspendLayout();
            this.grpGetPoints.SuspendLayout();
            this.grpSetPoints.SuspendLayout();
            this.SuspendLayout();
            // 
            // cmdGetLastModifiedB2C
            // 
            this.cmdGetLastModifiedB2C.Location = new System.Drawing.Point(6, 21);
            this.cmdGetLastModifiedB2C.Name = "cmdGetLastModifiedB2C";
            this.cmdGetLastModifiedB2C.Size = new System.Drawing.Size(127, 23);
            this.cmdGetLastModifiedB2C.TabIndex = 0;
            this.cmdGetLastModifiedB2C.Text = "GetLastModifiedB2C";
            this.cmdGetLastModifiedB2C.UseVisualStyleBackColor = true;
            this.cmdGetLastModifiedB2C.Click += new System.EventHandler(this.cmdGetLastModifiedB2C_Click);
            // 
            // dtPickB2C
            // 
            this.dtPickB2C.Location = new System.Drawing.Point(211, 24);
            this.dtPickB2C.Name = "dtPickB2C";
            this.dtPickB2C.Size = new System.Drawing.Size(200, 20);
            this.dtPickB2C.TabIndex = 1;
            // 
            // cmdSetting
            // 
            this.cmdSetting.Location = new System.Drawing.Point(18, 3);
            this.cmdSetting.Name = "cmdSetting";
            this.cmdSetting.Size = new System.Drawing.Size(281, 23);
            this.cmdSetting.TabIndex = 2;
            this.cmdSetting.Text = "Connection Settings";
            this.cmdSetting.UseVisualStyleBackColor = true;
            this.cmdSetting.Click += new System.EventHandler(this.cmdSetting_Click);
            // 
            // cmdReset
            // 
            this.cmdReset.Location = new System.Drawing.Point(902, 536);
            this.cmdReset.Name = "cmdReset";
            this.cmdReset.Size = new System.Drawing.Size(75, 23);
            this.cmdReset.TabIndex = 4;
            this.cmdReset.Text = "Reset";
            this.cmdReset.UseVisualStyleBackColor = true;
            this.cmdReset.Click += new System.EventHandler(this.cmdReset_Click);
            // 
            // cmdGetClient
            // 
            this.cmdGetClient.Location = new System.Drawing.Point(6, 19);
            this.cmdGetClient.Name = "cmdGetClient";
            this.cmdGetClient.Size = new System.Drawing.Size(127, 23);
            this.cmdGetClient.TabIndex = 5;
            this.cmdGetClient.Text = "GetClient";
            this.cmdGetClient.UseVisualStyleBackColor = true;
            this.cmdGetClient.Click += new System.EventHandler(this.cmdGetClient_Click);
            // 
            // txtId
            // 
            this.txtId.Location = new System.Drawing.Point(197, 19);
            this.txtId.MaxLength = 9;
            this.txtId.Name = "txtId";
            this.txtId.Size = new System.Drawing.Size(100, 20);
            this.txtId.TabIndex = 6;
            // 
            // txtName
            // 
            this.txtName.Location = new System.Drawing.Point(194, 21);
            this.txtName.Name = "txtName";
            this.txtName.Size = new System.Drawing.Size(100, 20);
            this.txtName.TabIndex = 7;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(150, 26);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(55, 13);
            this.label1.TabIndex = 8;
            this.label1.Text = "Last modif";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(159, 22);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(32, 13);
            this.label2.TabIndex = 9;
            this.label2.Text = "Code";
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(153, 24);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(35, 13);
            this.label3.TabIndex = 10;
            this.label3.Text = "Name";
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(300, 24);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(49, 13);
            this.label4.TabIndex = 12;
            this.label4.Text = "Surname";
            // 
            // txtSurname
            // 
            this.txtSurname.Location = new System.Drawing.Point(355, 21);
            this.txtSurname.Name = "txtSurname";
            this.txtSurname.Size = new System.Drawing.Size(100, 20);
            this.txtSurname.TabIndex = 11;
            // 
            // dtPickBirthdate
            // 
            this.dtPickBirthdate.Location = new System.Drawing.Point(94, 64);
            this.dtPickBirthdate.Name = "dtPickBirthdate";
            this.dtPickBirthdate.Size = new System.Drawing.Size(200, 20);
            this.dtPickBirthdate.TabIndex = 13;
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new System.Drawing.Point(300, 67);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(26, 13);
            this.label6.TabIndex = 16;
            this.label6.Text = "Mail";
            // 
            // txtMail
            // 
            this.txtMail.Location = new System.Drawing.Point(355, 64);
            this.txtMail.Name = "txtMail";
            this.txtMail.Size = new System.Drawing.Size(100, 20);
            this.txtMail.TabIndex = 15;
            // 
            // cmdGetClients
            // 
            this.cmdGetClients.Location = new System.Drawing.Point(6, 24);
            this.cmdGetClients.Name = "cmdGetClients";
            this.cmdGetClients.Size = new System.Drawing.Size(127, 23);
            this.cmdGetClients.TabIndex = 17;
            this.cmdGetClients.Text = "GetClients";
            this.cmdGetClients.UseVisualStyleBackColor = true;
            this.cmdGetClients.Click += new System.EventHandler(this.cmdGetClients_Click);
            // 
            // grpGetLastModified
            // 
            this.grpGetLastModified.Controls.Add(this.label1);
            this.grpGetLastModified.Controls.Add(this.cmdGetLastModifiedB2C);
            this.grpGetLastModified.Controls.Add(this.dtPickB2C);
            this.grpGetLastModified.Location = new System.Drawing.Point(12, 32);
            this.grpGetLastModified.Name = "grpGetLastModified";
            this.grpGetLastModified.Size = new System.Drawing.Size(424, 66);
            this.grpGetLastModified.TabIndex = 18;
            this.grpGetLastModified.TabStop = false;
            this.grpGetLastModified.Text = "GetLastModified";
            // 
            // grpGetClient
            // 
            this.grpGetClient.Controls.Add(this.txtId);
            this.grpGetClient.Controls.Add(this.cmdGetClient);
            this.grpGetClient.Controls.Add(this.label2);
            this.grpGetClient.Location = new System.Drawing.Point(12, 104);
            this.grpGetClient.Name = "grpGetClient";
            this.grpGetClient.Size = new System.Drawing.Size(326, 49);
            this.grpGetClient.TabIndex = 19;
            this.grpGetClient.TabStop = false;
            this.grpGetClient.Text = "GetClient";
            // 
            // grpGetClients
            // 
            this.grpGetClients.Controls.Add(this.chkBirthDate);
            this.grpGetClients.Controls.Add(this.cmdGetClients);
            this.grpGetClients.Controls.Add(this.txtName);
            this.grpGetClients.Controls.Add(this.label3);
            this.grpGetClients.Controls.Add(this.txtSurname);
            this.grpGetClients.Controls.Add(this.label6);
            this.grpGetClients.Controls.Add(this.label4);
            this.grpGetClients.Controls.Add(this.txtMail);
            this.grpGetClients.Controls.Add(this.dtPickBirthdate);
            this.grpGetClients.Location = new System.Drawing.Point(12, 172);
            this.grpGetClients.Name = "grpGetClients";
            this.grpGetClients.Size = new System.Drawing.Size(474, 100);
            this.grpGetClients.TabIndex = 20;
            this.grpGetClients.TabStop = false;
            this.grpGetClients.Text = "GetClients";
            // 
            // chkBirthDate
            // 
            this.chkBirthDate.AutoSize = true;
            this.chkBirthDate.Location = new System.Drawing.Point(6, 66);
            this.chkBirthDate.Name = "chkBirthDate";
            this.chkBirthDate.Size = new System.Drawing.Size(70, 17);
            this.chkBirthDate.TabIndex = 21;
            this.chkBirthDate.Text = "BirthDate";
            this.chkBirthDate.UseVisualStyleBackColor = true;
            this.chkBirthDate.CheckedChanged += new System.EventHandler(this.chkBirthDate_CheckedChanged);
            // 
            // grpSaveClient
            // 
            this.grpSaveClient.Controls.Add(this.cmdSaveClient);
            this.grpSaveClient.Location = new System.Drawing.Point(12, 278);
            this.grpSaveClient.Name = "grpSaveClient";
            this.grpSaveClient.Size = new System.Drawing.Size(152, 54);
            this.grpSaveClient.TabIndex = 21;
            this.grpSaveClient.TabStop = false;
            this.grpSaveClient.Text = "SaveClient";
            // 
            // cmdSaveClient
            // 
            this.cmdSaveClient.Location = new System.Drawing.Point(6, 19);
            this.cmdSaveClient.Name = "cmdSaveClient";
            this.cmdSaveClient.Size = new System.Drawing.Size(127, 23);
            this.cmdSaveClient.TabIndex = 6;
            this.cmdSaveClient.Text = "SaveClient";
            this.cmdSaveClient.UseVisualStyleBackColor = true;
            this.cmdSaveClient.Click += new System.EventHandler(this.cmdSaveClient_Click);
            // 
            // grpGetPoints
            // 
            this.grpGetPoints.Controls.Add(this.label7);
            this.grpGetPoints.Controls.Add(this.dtPickModPoints);
            this.grpGetPoints.Controls.Add(this.txtCodeForPoint);
            this.grpGetPoints.Controls.Add(this.label5);
            this.grpGetPoints.Controls.Add(this.cmdGetPoints);
            this.grpGetPoints.Location = new System.Drawing.Point(12, 338);
            this.grpGetPoints.Name = "grpGetPoints";
            this.grpGetPoints.Size = new System.Drawing.Size(311, 88);
            this.grpGetPoints.TabIndex = 22;
            this.grpGetPoints.TabStop = false;
            this.grpGetPoints.Text = "GetPoints";
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Location = new System.Drawing.Point(3, 59);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(55, 13);
            this.label7.TabIndex = 13;
            this.label7.Text = "Last modif";
            // 
            // dtPickModPoints
            // 
            this.dtPickModPoints.Location = new System.Drawing.Point(76, 55);
            this.dtPickModPoints.Name = "dtPickModPoints";
            this.dtPickModPoints.Size = new System.Drawing.Size(200, 20);
            this.dtPickModPoints.TabIndex = 12;
            // 
            // txtCodeForPoint
            // 
            this.txtCodeForPoint.Location = new System.Drawing.Point(176, 21);
            this.txtCodeForPoint.MaxLength = 9;
            this.txtCodeForPoint.Name = "txtCodeForPoint";
            this.txtCodeForPoint.Size = new System.Drawing.Size(100, 20);
            this.txtCodeForPoint.TabIndex = 10;
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new System.Drawing.Point(138, 24);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(32, 13);
            this.label5.TabIndex = 11;
            this.label5.Text = "Code";
            // 
            // cmdGetPoints
            // 
            this.cmdGetPoints.Location = new System.Drawing.Point(6, 19);
            this.cmdGetPoints.Name = "cmdGetPoints";
            this.cmdGetPoints.Size = new System.Drawing.Size(126, 23);
            this.cmdGetPoints.TabIndex = 0;
            this.cmdGetPoints.Text = "GetPoints";
            this.cmdGetPoints.UseVisualStyleBackColor = true;
            this.cmdGetPoints.Click += new System.EventHandler(this.cmdGetPoints_Click);
            // 
            // grpSetPoints
            // 
            this.grpSetPoints.Controls.Add(this.txtCodeForSetPoints);
            this.grpSetPoints.Controls.Add(this.cmdSetPoints);
            this.grpSetPoints.Controls.Add(this.label8);
            this.grpSetPoints.Location = new System.Drawing.Point(12, 432);
            this.grpSetPoints.Name = "grpSetPoints";
            this.grpSetPoints.Size = new System.Drawing.Size(311, 59);
            this.grpSetPoints.TabIndex = 23;
            this.grpSetPoints.TabStop = false;
            this.grpSetPoints.Text = "SetPoints";
            // 
            // txtCodeForSetPoints
            // 
            this.txtCodeForSetPoints.Location = new System.Drawing.Point(197, 19);
            this.txtCodeForSetPoints.MaxLength = 9;
            this.txtCodeForSetPoints.Name = "txtCodeForSetPoints";
            this.txtCodeForSetPoints.Size = new System.Drawing.Size(100, 20);
            this.txtCodeForSetPoints.TabIndex = 11;
            // 
            // cmdSetPoints
            // 
            this.cmdSetPoints.Location = new System.Drawing.Point(6, 19);
            this.cmdSetPoints.Name = "cmdSetPoints";
            this.cmdSetPoints.Size = new System.Drawing.Size(127, 23);
            this.cmdSetPoints.TabIndex = 10;
            this.cmdSetPoints.Text = "SetPoints";
            this.cmdSetPoints.UseVisualStyleBackColor = true;
            this.cmdSetPoints.Click += new System.EventHandler(this.cmdSetPoints_Click);
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Location = new System.Drawing.Point(159, 22);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(32, 13);
            this.label8.TabIndex = 12;
            this.label8.Text = "Code";
            // 
            // txtResult
            // 
            this.txtResult.Location = new System.Drawing.Point(492, 12);
            this.txtResult.Multiline = true;
            this.txtResult.Name = "txtResult";
            this.txtResult.Size = new System.Drawing.Size(485, 501);
            this.txtResult.TabIndex = 24;
            // 
            // FrmTestLoyalty
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(989, 571);
            this.Controls.Add(this.txtResult);
            this.Controls.Add(this.grpSetPoints);
            this.Controls.Add(this.grpGetPoints);
            this.Controls.Add(this.grpSaveClient);
            this.Controls.Add(this.grpGetClients);
            this.Controls.Add(this.grpGetClient);
            this.Controls.Add(this.grpGetLastModified);
            this.Controls.Add(this.cmdReset);
            this.Controls.Add(this.cmdSetting);
            this.Name = "FrmTestLoyalty";
            this.Text = "Form1";
            this.Load += new System.EventHandler(this.FrmTestLoyalty_Load);
            this.grpGetLastModified.ResumeLayout(false);
            this.grpGetLastModified.PerformLayout();
            this.grpGetClient.ResumeLayout(false);
            this.grpGetClient.PerformLayout();
            this.grpGetClients.ResumeLayout(false);
            this.grpGetClients.PerformLayout();
            this.grpSaveClient.ResumeLayout(false);
            this.grpGetPoints.ResumeLayout(false);
            this.grpGetPoints.PerformLayout();
            this.grpSetPoints.ResumeLayout(false);
            this.grpSetPoints.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        private System.Windows.Forms.Button cmdGetLastModifiedB2C;
        private System.Windows.Forms.DateTimePicker dtPickB2C;
        private System.Windows.Forms.Button cmdSetting;
        private System.Windows.Forms.Button cmdReset;
        private System.Windows.Forms.Button cmdGetClient;
        private System.Windows.Forms.TextBox txtId;
        private System.Windows.Forms.TextBox txtName;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.TextBox txtSurname;
        private System.Windows.Forms.DateTimePicker dtPickBirthdate;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.TextBox txtMail;
        private System.Windows.Forms.Button cmdGetClients;
        private System.Windows.Forms.GroupBox grpGetLastModified;
        private System.Windows.Forms.GroupBox grpGetClient;
        private System.Windows.Forms.GroupBox grpGetClients;
        private System.Windows.Forms.CheckBox chkBirthDate;
        private System.Windows.Forms.GroupBox grpSaveClient;
        private System.Windows.Forms.Button cmdSaveClient;
        private System.Windows.Forms.GroupBox grpGetPoints;
        private System.Windows.Forms.Button cmdGetPoints;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.DateTimePicker dtPickModPoints;
        private System.Windows.Forms.TextBox txtCodeForPoint;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.GroupBox grpSetPoints;
        private System.Windows.Forms.TextBox txtCodeForSetPoints;
        private System.Windows.Forms.Button cmdSetPoints;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.TextBox txtResult;
        #endregion
    }
}
