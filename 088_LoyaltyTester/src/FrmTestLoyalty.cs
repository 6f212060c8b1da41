/*
 * Windows Forms test bench for a loyalty web-service client: each button calls one service
 * operation and appends a short French status line, or the exception message, to the txtResult
 * log. Load builds the shared loyCli proxy and its Header from saved user settings, and the
 * Connection Settings dialog replaces both. The query handlers first check that Header exists and
 * loyCli has a URL, and open the settings dialog instead of calling when not; the call is not
 * retried afterwards, so the user clicks again. SaveClient and SetPoints collect their input from
 * a modal dialog before that check.
 */
using System;
using System.Linq;
using System.Windows.Forms;

namespace LoyaltyTester
{
    public partial class FrmTestLoyalty : Form
    {
        public FrmTestLoyalty()
        {
            InitializeComponent();
        }
        

        private void cmdGetLastModifiedB2C_Click(object sender, EventArgs e)
        {
            // Load always leaves Header non-null, so after startup alone an empty URL is what
            // sends the user to the settings dialog.
            if (this.Header != null && !string.IsNullOrEmpty(loyCli.Url))
            {
                try
                {
                    LoyaltyClient.Client[] listClient = loyCli.GetLastModifiedB2C(dtPickB2C.Value);
                    // Three outcomes are kept apart: null is logged as a request error, an empty
                    // array as no result, anything else by its count, e.g. 3 gives "3 clients
                    // trouvés".
                    if (listClient == null)
                    {
                        this.txtResult.AppendText("Erreur dans la requête\n");
                    }
                    else if (listClient.Length == 0)
                    {
                        this.txtResult.AppendText("Pas de résultat\n");
                    }
                    else
                    {
                        this.txtResult.AppendText(listClient.Length + " clients trouvés\n");
                    }
                }
                catch (Exception ex)
                {
                    // Any exception from the call is shown between blank lines rather than
                    // rethrown, so the form stays usable for the next test.
                    this.txtResult.AppendText("\n\n");
                    this.txtResult.AppendText(ex.Message);
                    this.txtResult.AppendText("\n\n");
                }
            }
            else
            {
                // cmdSetting_Click ignores its sender and arguments, so null is passed for both.
                cmdSetting_Click(null, null);
            }
        }

        private void cmdSetting_Click(object sender, EventArgs e)
        {
            // The dialog's result is not checked: its header and URL are taken however it was
            // closed, and a fresh proxy is built, so the URL and header loaded at startup are
            // replaced, not merged.
            frmConnection frmConnectionForm = new frmConnection();
            frmConnectionForm.ShowDialog();
            Header = frmConnectionForm.aHdr;
            frmConnectionForm.Dispose();
            loyCli = new LoyaltyClient.loyaltyclient();
            loyCli.Url = frmConnectionForm.url;
            loyCli.AuthenticationHeaderValue = Header;
        }

        private void FrmTestLoyalty_Load(object sender, EventArgs e)
        {
            // The picker is disabled directly because setting Checked to false when it is already
            // false raises no CheckedChanged event.
            txtResult.Text = string.Empty;
            dtPickBirthdate.Enabled = false;
            chkBirthDate.Checked = false;
            loyCli = new LoyaltyTester.LoyaltyClient.loyaltyclient();
            Header = new LoyaltyTester.LoyaltyClient.AuthenticationHeader();
            // Each stored value is applied only when non-empty, so a blank setting leaves whatever
            // the new proxy or header already holds.
            appSetting userSetting = new appSetting();
            if (!string.IsNullOrEmpty(userSetting.Url))
            {
                loyCli.Url = userSetting.Url;
            }
            if (!string.IsNullOrEmpty(userSetting.Tenant))
            {
                Header.Tenant = userSetting.Tenant;
            }
            if (!string.IsNullOrEmpty(userSetting.User))
            {
                Header.UserName = userSetting.User;
            }
            if (!string.IsNullOrEmpty(userSetting.Password))
            {
                Header.Password = userSetting.Password;
            }
            // The header is attached only after it is filled; any later header must be assigned to
            // the proxy again, as cmdSetting_Click does.
            loyCli.AuthenticationHeaderValue = Header;
        }

        private void cmdReset_Click(object sender, EventArgs e)
        {
            txtResult.Text = string.Empty;
        }

        private void cmdGetClient_Click(object sender, EventArgs e)
        {
            if (this.Header != null && !string.IsNullOrEmpty(loyCli.Url))
            {
                // An empty code makes the click do nothing; the box accepts at most nine
                // characters.
                if (!string.IsNullOrEmpty(txtId.Text))
                {
                    try
                    {
                        LoyaltyClient.Client cli = loyCli.GetB2C(txtId.Text);
                        if (cli == null)
                        {
                            this.txtResult.AppendText("Erreur dans la requête\n");
                        }
                        else
                        {
                            this.txtResult.AppendText("Client " + cli.Name + " trouvé\n");
                        }
                    }
                    catch (Exception ex)
                    {
                        this.txtResult.AppendText("\n\n");
                        this.txtResult.AppendText(ex.Message);
                        this.txtResult.AppendText("\n\n");
                    }
                }
            }
            else
            {
                cmdSetting_Click(null, null);
            }
        }

        private void cmdGetClients_Click(object sender, EventArgs e)
        {
            if (this.Header != null && !string.IsNullOrEmpty(loyCli.Url))
            {
                if (!string.IsNullOrEmpty(txtName.Text))
                {
                    try
                    {
                        // 1 January 1900 is sent whenever the box is unchecked, so the service
                        // always receives a date; the picker value is used only when checked. Name
                        // is required, while surname and mail are passed even when empty.
                        DateTime birthDate = new DateTime(1900, 1, 1);
                        if (chkBirthDate.Checked)
                        {
                            birthDate = dtPickBirthdate.Value;
                        }
                        LoyaltyClient.Client[] listClient = loyCli.GetB2Cs(txtName.Text, txtSurname.Text, birthDate, txtMail.Text);
                        if (listClient == null)
                        {
                            this.txtResult.AppendText("Erreur dans la requête\n");
                        }
                        else if (listClient.Length == 0)
                        {
                            this.txtResult.AppendText("Pas de résultat\n");
                        }
                        else
                        {
                            this.txtResult.AppendText(listClient.Length + " clients trouvés\n");
                        }
                    }
                    catch (Exception ex)
                    {
                        this.txtResult.AppendText("\n\n");
                        this.txtResult.AppendText(ex.Message);
                        this.txtResult.AppendText("\n\n");
                    }
                }
            }
            else
            {
                cmdSetting_Click(null, null);
            }
        }

        /// <summary>
        /// Keeps the picker enabled exactly while the box is checked, matching whether
        /// cmdGetClients_Click sends its value.
        /// </summary>
        private void chkBirthDate_CheckedChanged(object sender, EventArgs e)
        {
            if (chkBirthDate.Checked)
            {
                dtPickBirthdate.Enabled = true;
            }
            else
            {
                dtPickBirthdate.Enabled = false;
            }
        }

        private void cmdSaveClient_Click(object sender, EventArgs e)
        {
            // The client is gathered before the connection is checked; if the check then fails,
            // nothing is called or logged and no settings dialog opens.
            frmCli frmCliForm = new frmCli();
            frmCliForm.ShowDialog();
            LoyaltyClient.Client cli = frmCliForm.cli;
            frmCliForm.Dispose();
            // A client with an empty Name is not sent.
            if (this.Header != null && !string.IsNullOrEmpty(loyCli.Url) && !string.IsNullOrEmpty(cli.Name))
            {
                try
                {
                    string returnedCode = loyCli.SaveB2C(cli);
                    // A null or empty returned code counts as failure; otherwise it is echoed,
                    // e.g. "Client 123 sauvé".
                    if (string.IsNullOrEmpty(returnedCode))
                    {
                        this.txtResult.AppendText("Erreur dans la requête\n");
                    }
                    else
                    {
                        this.txtResult.AppendText("Client " + returnedCode + " sauvé\n");
                    }
                }
                catch (Exception ex)
                {
                    this.txtResult.AppendText("\n\n");
                    this.txtResult.AppendText(ex.Message);
                    this.txtResult.AppendText("\n\n");
                }
            }
        }

        private void cmdGetPoints_Click(object sender, EventArgs e)
        {
            if (this.Header != null && !string.IsNullOrEmpty(loyCli.Url))
            {
                if (!string.IsNullOrEmpty(txtCodeForPoint.Text))
                {
                    try
                    {
                        // The date from the picker labelled Last modif is passed with the code;
                        // null, empty and non-empty results are logged as in the list queries
                        // above.
                        LoyaltyClient.PointDetail[] listPoints = loyCli.GetPointBalance(txtCodeForPoint.Text, dtPickModPoints.Value);
                        if (listPoints == null)
                        {
                            this.txtResult.AppendText("Erreur dans la requête\n");
                        }
                        else if (listPoints.Length == 0)
                        {
                            this.txtResult.AppendText("Pas de résultat\n");
                        }
                        else
                        {
                            this.txtResult.AppendText(listPoints.Length + " milehisto trouvés\n");
                        }
                    }
                    catch (Exception ex)
                    {
                        this.txtResult.AppendText("\n\n");
                        this.txtResult.AppendText(ex.Message);
                        this.txtResult.AppendText("\n\n");
                    }
                }
            }
            else
            {
                cmdSetting_Click(null, null);
            }
        }

        private void cmdSetPoints_Click(object sender, EventArgs e)
        {
            frmPointDetails frmPointDetailsForm = new frmPointDetails();
            frmPointDetailsForm.ShowDialog();
            // The dialog's list is copied to an array before disposal, and the points are gathered
            // even when the checks below then stop the save.
            LoyaltyClient.PointDetail[] listPoints = frmPointDetailsForm.list.ToArray();
            frmPointDetailsForm.Dispose();
            if (this.Header != null && !string.IsNullOrEmpty(loyCli.Url))
            {
                if (!string.IsNullOrEmpty(txtCodeForSetPoints.Text))
                {
                    try
                    {
                        // A false return is logged as a request error.
                        bool b = loyCli.SavePointBalance(txtCodeForSetPoints.Text, listPoints);
                        if (b)
                        {
                            this.txtResult.AppendText("Points sauvés\n");
                        }
                        else
                        {
                            this.txtResult.AppendText("Erreur dans la requête\n");
                        }
                    }
                    catch (Exception ex)
                    {
                        this.txtResult.AppendText("\n\n");
                        this.txtResult.AppendText(ex.Message);
                        this.txtResult.AppendText("\n\n");
                    }
                }
            }
            else
            {
                cmdSetting_Click(null, null);
            }
        }
    }
}
