using System;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using CSTests.LoyaltyClientTests;
using LoyaltyTester;
using Xunit;

namespace CSTests.LoyaltyTesterTests
{
    /// <summary>
    /// The tester's window as its user works it: connection settings, then each button's call to the
    /// loyalty service (087) running on this machine, whose answers it writes in its result box.
    /// </summary>
    [Collection("LoyaltyService")]
    public class FrmTestLoyaltyTests
    {
        private FrmTestLoyalty form;

        public FrmTestLoyaltyTests()
        {
            LoyaltyService.ClearCustomers();
        }

        private T Find<T>(Form owner, string name) where T : Control
        {
            return (T)owner.Controls.Find(name, true).Single();
        }

        /// <summary>Whether the form's Load has run: Mono shows a dialog before its Load, and an OK pressed then is lost.</summary>
        private static bool Loaded(Form f)
        {
            return (bool)typeof(Form).GetField("is_loaded", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).GetValue(f);
        }

        /// <summary>Runs f on the window's thread.</summary>
        private void On(Action f)
        {
            form.Invoke(f);
        }

        /// <summary>Clicks the window's button name, which opens the dialog T; fill sets it and presses its OK.</summary>
        private void ClickWithDialog<T>(string name, Action<T> fill) where T : Form
        {
            form.BeginInvoke(new Action(() => Find<Button>(form, name).PerformClick()));
            // The dialog is found, filled and closed in one call on the window's thread, whose handle stays.
            for (DateTime limit = DateTime.Now.AddSeconds(30); ; Thread.Sleep(100))
            {
                Assert.True(DateTime.Now < limit, typeof(T).Name + " did not open");
                if ((bool)form.Invoke(new Func<bool>(() =>
                {
                    T dialog = Application.OpenForms.OfType<T>().FirstOrDefault(d => d.Visible && d.IsHandleCreated && Loaded(d));
                    if (dialog == null) return false;
                    fill(dialog);
                    ((Button)dialog.AcceptButton).PerformClick();
                    return true;
                })))
                    return;
            }
        }

        /// <summary>Clicks the button name and gives the line its call wrote in the result box.</summary>
        private string Click(string name)
        {
            string result = null;
            On(() =>
            {
                Find<TextBox>(form, "txtResult").Text = "";
                Find<Button>(form, name).PerformClick();
                result = Find<TextBox>(form, "txtResult").Text.Trim();
            });
            return result;
        }

        private string WaitForResult()
        {
            string result = "";
            for (DateTime limit = DateTime.Now.AddSeconds(30); result == ""; Thread.Sleep(100))
            {
                Assert.True(DateTime.Now < limit, "no answer in the result box");
                On(() => result = Find<TextBox>(form, "txtResult").Text.Trim());
            }
            return result;
        }

        [Fact]
        public void TheButtons_SaveAndFindACustomer_AndSendAndReadItsPoints()
        {
            var shown = new ManualResetEventSlim();
            var ui = new Thread(() =>
            {
                form = new FrmTestLoyalty();
                form.Shown += (s, e) => shown.Set();
                Application.Run(form);
            });
            ui.SetApartmentState(ApartmentState.STA);
            ui.IsBackground = true;
            ui.Start();
            Assert.True(shown.Wait(30000));
            try
            {
                ClickWithDialog<frmConnection>("cmdSetting", d =>
                {
                    Find<TextBox>(d, "txtUrl").Text = LoyaltyService.Url;
                    Find<TextBox>(d, "txtTenant").Text = LoyaltyService.Tenant;
                    Find<TextBox>(d, "txtUser").Text = LoyaltyService.User;
                    Find<TextBox>(d, "txtPassword").Text = LoyaltyService.Password;
                });

                On(() => Find<TextBox>(form, "txtResult").Text = "");
                ClickWithDialog<frmCli>("cmdSaveClient", d =>
                {
                    Find<TextBox>(d, "txtName").Text = "LEMAIRE";
                    Find<TextBox>(d, "txtSurname").Text = "Zoé";
                    Find<TextBox>(d, "txtChipId").Text = "77";
                    Find<TextBox>(d, "txtSerialNumber").Text = "1001";
                });
                Assert.Equal("Client 870000001 sauvé", WaitForResult());

                On(() => Find<TextBox>(form, "txtId").Text = "870000001");
                Assert.Equal("Client LEMAIRE trouvé", Click("cmdGetClient"));
                On(() => { Find<TextBox>(form, "txtName").Text = "LEMAIRE"; Find<TextBox>(form, "txtSurname").Text = "Zoé"; });
                Assert.Equal("1 clients trouvés", Click("cmdGetClients"));
                On(() => Find<DateTimePicker>(form, "dtPickB2C").Value = DateTime.Today.AddDays(-1));
                Assert.EndsWith("clients trouvés", Click("cmdGetLastModifiedB2C"));

                On(() => { Find<TextBox>(form, "txtResult").Text = ""; Find<TextBox>(form, "txtCodeForSetPoints").Text = "870000001"; });
                ClickWithDialog<frmPointDetails>("cmdSetPoints", d =>
                {
                    Find<NumericUpDown>(d, "numPoints").Value = 15;
                    Find<TextBox>(d, "txtLabel").Text = "Stage";
                    Find<Button>(d, "cmdAdd").PerformClick();
                });
                Assert.Equal("Points sauvés", WaitForResult());

                // The points a partner reads are those the resort's cash desks gave.
                On(() => { Find<TextBox>(form, "txtCodeForPoint").Text = "870000001"; Find<DateTimePicker>(form, "dtPickModPoints").Value = DateTime.Today.AddDays(-1); });
                Assert.Equal("Pas de résultat", Click("cmdGetPoints"));
                LoyaltyService.Run("INSERT INTO MileHisto (CompanyCode, ClientCode, CashDeskCode, InsertDate, OperationDate, Label, OperationType, Quantity) VALUES ('1', '870000001', '01', ?, ?, 'Caisse', 0, 5)",
                    DateTime.Now, DateTime.Now);
                Assert.Equal("1 milehisto trouvés", Click("cmdGetPoints"));
            }
            finally
            {
                form.BeginInvoke(new Action(form.Close));
                ui.Join(10000);
            }
        }
    }
}
