/*
 * Builds a customer dialog in code: AddField stacks a caption and an input per row, 28 pixels
 * apart, and the OK and Cancel buttons go under the last row. OK copies the inputs into cli and
 * sets DialogResult to OK, which ends a modal dialog. Cancel ends it through its own DialogResult
 * without touching cli, so cli keeps the values it was constructed with.
 */
using System;
using System.Windows.Forms;

namespace LoyaltyTester
{
    /// <summary>
    /// A customer to save: its code (empty for a new customer), name, surname, birth date, mail and
    /// sex, and the loyalty card it is given (chip and serial number; none when both are empty).
    /// OK fills cli; Cancel leaves it without a name.
    /// </summary>
    public class frmCli : Form
    {
        public LoyaltyClient.Client cli = new LoyaltyClient.Client();

        private TextBox txtId = new TextBox();
        private TextBox txtName = new TextBox();
        private TextBox txtSurname = new TextBox();
        private DateTimePicker dtPickBirthdate = new DateTimePicker();
        private TextBox txtMail = new TextBox();
        private ComboBox cboSex = new ComboBox();
        private TextBox txtChipId = new TextBox();
        private TextBox txtSerialNumber = new TextBox();
        private Button cmdOK = new Button();
        private Button cmdCancel = new Button();
        /// <summary>
        /// The y position of the next row; after the eight fields it is 10 + 8 × 28 = 234, so the
        /// buttons sit at 240 inside the 270-pixel-high client area.
        /// </summary>
        private int top = 10;

        public frmCli()
        {
            this.Text = "Client";
            this.ClientSize = new System.Drawing.Size(420, 270);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            // These names survive AddField, which names only controls whose Name is still empty;
            // the text boxes get "txt" plus their caption, so txtId becomes txtCode.
            dtPickBirthdate.Name = "dtPickBirthdate";
            cboSex.Name = "cboSex";
            AddField("Code", txtId);
            AddField("Name", txtName);
            AddField("Surname", txtSurname);
            AddField("BirthDate", dtPickBirthdate);
            AddField("Mail", txtMail);
            AddField("Sex", cboSex);
            AddField("ChipId", txtChipId);
            AddField("SerialNumber", txtSerialNumber);
            // DropDownList allows only listed items, so cmdOK_Click's Enum.Parse always gets a
            // GenderEnum name; selecting index 0 keeps SelectedItem from being null.
            cboSex.DropDownStyle = ComboBoxStyle.DropDownList;
            cboSex.Items.AddRange(Enum.GetNames(typeof(LoyaltyClient.GenderEnum)));
            cboSex.SelectedIndex = 0;
            cmdOK.Text = "OK";
            cmdOK.Location = new System.Drawing.Point(252, top + 6);
            cmdOK.Click += new EventHandler(this.cmdOK_Click);
            cmdCancel.Text = "Cancel";
            cmdCancel.Location = new System.Drawing.Point(333, top + 6);
            cmdCancel.DialogResult = DialogResult.Cancel;
            this.Controls.Add(cmdOK);
            this.Controls.Add(cmdCancel);
            this.AcceptButton = cmdOK;
            this.CancelButton = cmdCancel;
        }

        private void AddField(string caption, Control box)
        {
            Label label = new Label();
            label.Text = caption;
            label.Location = new System.Drawing.Point(10, top + 3);
            label.Size = new System.Drawing.Size(80, 20);
            box.Name = box.Name == "" ? "txt" + caption : box.Name;
            box.Location = new System.Drawing.Point(95, top);
            box.Size = new System.Drawing.Size(313, 20);
            this.Controls.Add(label);
            this.Controls.Add(box);
            top += 28;
        }

        private void cmdOK_Click(object sender, EventArgs e)
        {
            cli.Id = txtId.Text;
            cli.Name = txtName.Text;
            cli.SurName = txtSurname.Text;
            // Only the date part is kept, so the picker's time of day never reaches the customer.
            cli.BirthDate = dtPickBirthdate.Value.Date;
            cli.Mail = txtMail.Text;
            cli.Sex = (LoyaltyClient.GenderEnum)Enum.Parse(typeof(LoyaltyClient.GenderEnum), (string)cboSex.SelectedItem);
            // Either text being non-empty creates a carrier holding both, so one of chip and
            // serial number may be empty; when both are empty, DataCarrier keeps whatever cli
            // already held.
            if (txtChipId.Text != "" || txtSerialNumber.Text != "")
            {
                cli.DataCarrier = new LoyaltyClient.DataCarrierDescriptor();
                cli.DataCarrier.ChipId = txtChipId.Text;
                cli.DataCarrier.SerialNumber = txtSerialNumber.Text;
            }
            // Setting DialogResult closes a dialog shown with ShowDialog and hands OK back to the
            // caller.
            this.DialogResult = DialogResult.OK;
        }
    }
}
