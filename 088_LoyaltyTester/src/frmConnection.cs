/*
 * Builds a fixed-size dialog of four labelled text boxes for the service address, tenant, user and
 * password, filled from the saved user settings. When no address is saved, it falls back to the
 * application's default service address. On OK the typed values become a new authentication header
 * and url, are written back to the saved settings, and the dialog closes with DialogResult.OK.
 * Callers should read aHdr and url only after that result, since nothing else sets them.
 */
using System;
using System.Windows.Forms;

namespace LoyaltyTester
{
    /// <summary>
    /// The connection settings: the service's address and the login sent in each call's header.
    /// OK keeps them (aHdr, url) and saves them as the user's settings that the main window loads at
    /// start; Cancel leaves aHdr null.
    /// </summary>
    public class frmConnection : Form
    {
        public LoyaltyClient.AuthenticationHeader aHdr;
        public string url;

        private TextBox txtUrl = new TextBox();
        private TextBox txtTenant = new TextBox();
        private TextBox txtUser = new TextBox();
        private TextBox txtPassword = new TextBox();
        private Button cmdOK = new Button();
        private Button cmdCancel = new Button();

        public frmConnection()
        {
            this.Text = "Connection Settings";
            this.ClientSize = new System.Drawing.Size(420, 160);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            // Rows are 28 pixels apart (10, 38, 66, 94), and the buttons at 126 sit below the last
            // one; a new field needs its own row and a taller ClientSize.
            AddField("Url", txtUrl, 10);
            AddField("Tenant", txtTenant, 38);
            AddField("User", txtUser, 66);
            AddField("Password", txtPassword, 94);
            txtPassword.UseSystemPasswordChar = true;
            cmdOK.Text = "OK";
            cmdOK.Location = new System.Drawing.Point(252, 126);
            cmdOK.Click += new EventHandler(this.cmdOK_Click);
            cmdCancel.Text = "Cancel";
            cmdCancel.Location = new System.Drawing.Point(333, 126);
            // Cancel needs no handler: for a modal dialog, its DialogResult alone closes the
            // window.
            cmdCancel.DialogResult = DialogResult.Cancel;
            this.Controls.Add(cmdOK);
            this.Controls.Add(cmdCancel);
            // Enter runs cmdOK_Click and Escape presses Cancel, so the keyboard follows the same
            // paths as the buttons.
            this.AcceptButton = cmdOK;
            this.CancelButton = cmdCancel;

            // The saved settings, else the service's address of the application's settings.
            appSetting userSetting = new appSetting();
            // An empty or null saved Url counts as unset, so a user who clears the address gets
            // the default address back the next time.
            txtUrl.Text = string.IsNullOrEmpty(userSetting.Url) ? Properties.Settings.Default.LoyaltyTester_LoyaltyClient_loyaltyclient : userSetting.Url;
            txtTenant.Text = userSetting.Tenant;
            txtUser.Text = userSetting.User;
            txtPassword.Text = userSetting.Password;
        }

        private void AddField(string caption, TextBox box, int top)
        {
            Label label = new Label();
            label.Text = caption;
            // The label sits 3 pixels below its box so the caption text lines up with the box's
            // text.
            label.Location = new System.Drawing.Point(10, top + 3);
            label.Size = new System.Drawing.Size(70, 20);
            // The caption gives names such as "txtUrl" and "txtPassword", the same as the fields.
            box.Name = "txt" + caption;
            box.Location = new System.Drawing.Point(85, top);
            box.Size = new System.Drawing.Size(323, 20);
            this.Controls.Add(label);
            this.Controls.Add(box);
        }

        private void cmdOK_Click(object sender, EventArgs e)
        {
            aHdr = new LoyaltyClient.AuthenticationHeader();
            aHdr.Tenant = txtTenant.Text;
            aHdr.UserName = txtUser.Text;
            aHdr.Password = txtPassword.Text;
            url = txtUrl.Text;

            appSetting userSetting = new appSetting();
            userSetting.Url = url;
            userSetting.Tenant = aHdr.Tenant;
            userSetting.User = aHdr.UserName;
            userSetting.Password = aHdr.Password;
            // If Save throws, the next line is never reached and the dialog stays open, though
            // aHdr and url are already set.
            userSetting.Save();

            this.DialogResult = DialogResult.OK;
        }
    }
}
