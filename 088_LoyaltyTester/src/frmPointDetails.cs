/*
 * Gathers point entries before they are sent. Add reads the date picker, points spinner and label
 * box into a new PointDetail, appends it to the public list and echoes it as a line in the list
 * box. Entries can only be added, never removed or edited. OK closes the dialog through its
 * DialogResult without checking the list, so the caller may get an empty one and must read list
 * after the dialog returns.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace LoyaltyTester
{
    /// <summary>
    /// The points (miles) to send: each Add puts the date, points and label typed into list; OK or
    /// Cancel close the window with the list as it stands.
    /// </summary>
    public class frmPointDetails : Form
    {
        public List<LoyaltyClient.PointDetail> list = new List<LoyaltyClient.PointDetail>();

        private DateTimePicker dtPickOperation = new DateTimePicker();
        private NumericUpDown numPoints = new NumericUpDown();
        private TextBox txtLabel = new TextBox();
        private Button cmdAdd = new Button();
        private ListBox lstPoints = new ListBox();
        private Button cmdOK = new Button();

        public frmPointDetails()
        {
            this.Text = "Points";
            this.ClientSize = new System.Drawing.Size(420, 240);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            dtPickOperation.Name = "dtPickOperation";
            dtPickOperation.Location = new System.Drawing.Point(10, 10);
            dtPickOperation.Size = new System.Drawing.Size(150, 20);
            numPoints.Name = "numPoints";
            numPoints.Location = new System.Drawing.Point(165, 10);
            numPoints.Size = new System.Drawing.Size(70, 20);
            // Negative values are allowed, and the range of plus or minus one million always fits
            // the long that cmdAdd_Click casts to.
            numPoints.Minimum = -1000000;
            numPoints.Maximum = 1000000;
            txtLabel.Name = "txtLabel";
            txtLabel.Location = new System.Drawing.Point(240, 10);
            txtLabel.Size = new System.Drawing.Size(110, 20);
            cmdAdd.Name = "cmdAdd";
            cmdAdd.Text = "Add";
            cmdAdd.Location = new System.Drawing.Point(355, 9);
            cmdAdd.Size = new System.Drawing.Size(55, 23);
            cmdAdd.Click += new EventHandler(this.cmdAdd_Click);
            lstPoints.Location = new System.Drawing.Point(10, 40);
            lstPoints.Size = new System.Drawing.Size(400, 160);
            cmdOK.Text = "OK";
            cmdOK.Location = new System.Drawing.Point(335, 208);
            cmdOK.DialogResult = DialogResult.OK;
            // The tab order follows this order: date, points, label, Add, list, OK.
            this.Controls.AddRange(new Control[] { dtPickOperation, numPoints, txtLabel, cmdAdd, lstPoints, cmdOK });
            // Enter presses OK and closes the dialog, not Add, so an entry still typed in the
            // boxes is not added unless Add is clicked first.
            this.AcceptButton = cmdOK;
        }

        private void cmdAdd_Click(object sender, EventArgs e)
        {
            LoyaltyClient.PointDetail pd = new LoyaltyClient.PointDetail();
            // Value keeps the picker's time of day as well as its date; only the list box line
            // drops it.
            pd.OperationDate = dtPickOperation.Value;
            pd.Points = (long)numPoints.Value;
            pd.Label = txtLabel.Text;
            list.Add(pd);
            // Points 250 with label Bonus show as the short date in the current culture, two
            // spaces, "250", two spaces, "Bonus".
            lstPoints.Items.Add(pd.OperationDate.ToShortDateString() + "  " + pd.Points + "  " + pd.Label);
        }
    }
}
