/*
 * Runs the setsql form end to end on its own STA thread and checks what it changed through the
 * ODBC DSN master. The test points registry paths at the data folder, adds a login named
 * setsql_other, drops formatdate from model and records the current login roles. It then fills in
 * the server and password, clicks Go and answers two message boxes. It checks the roles, the
 * superuser flag, the FormatDate output and the log file. The finally block recreates the dropped
 * roles and closes the form.
 */
using System;
using System.Collections.Generic;
using System.Data.Odbc;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Microsoft.Win32;
using Xunit;

namespace CSTests.SetSqlTests
{
    /// <summary>
    /// setsql (frmsetsql) as an administrator runs it against this machine's SQL Server instance
    /// (the PostgreSQL stand-in, reached through its DSN master): server typed, sa password, Go, and
    /// the confirmation answered. Its logins are the cluster's roles, so the test gives back the
    /// ones the run drops that it did not make.
    /// </summary>
    public class FrmSetSqlTests
    {
        private static string DataFolder()
        {
            // Walks up from the test assembly's folder until one holds data\INI; if no parent
            // does, dir becomes null and the loop throws.
            var dir = new DirectoryInfo(Path.GetDirectoryName(typeof(FrmSetSqlTests).Assembly.Location));
            while (!Directory.Exists(Path.Combine(dir.FullName, "data", "INI")))
                dir = dir.Parent;
            return Path.Combine(dir.FullName, "data");
        }

        /// <summary>
        /// Each call opens a new connection, so every statement runs in its own session; it returns
        /// the first column of the first row, or null when nothing is returned.
        /// </summary>
        private static object Scalar(string database, string sql)
        {
            using (var c = new OdbcConnection("DSN=master;Database=" + database))
            {
                c.Open();
                return new OdbcCommand(sql, c).ExecuteScalar();
            }
        }

        private static List<string> Logins()
        {
            var list = new List<string>();
            using (var c = new OdbcConnection("DSN=master"))
            {
                c.Open();
                // Only roles with rolcanlogin are listed, so roles without login rights never
                // count as dropped.
                using (var r = new OdbcCommand("SELECT rolname FROM pg_roles WHERE rolcanlogin", c).ExecuteReader())
                    while (r.Read())
                        list.Add(r.GetString(0));
            }
            return list;
        }

        /// <summary>Waits for a message box, presses its button caption and gives its text.</summary>
        private static string Answer(Form owner, string caption)
        {
            // Polls every 100 ms for up to 60 seconds; the search goes through owner.Invoke
            // because OpenForms and the controls belong to the UI thread.
            for (DateTime limit = DateTime.Now.AddSeconds(60); ; Thread.Sleep(100))
            {
                Assert.True(DateTime.Now < limit, "no message box");
                Form box = (Form)owner.Invoke(new Func<Form>(() => Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.GetType().Name == "MessageBoxForm" && f.Visible)));
                if (box == null)
                    continue;
                return (string)box.Invoke(new Func<string>(() =>
                {
                    // The text comes from a non-public field named msgbox_text; Single throws
                    // unless exactly one button has the caption.
                    string text = (string)box.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(box);
                    box.Controls.OfType<Button>().Single(b => b.Text == caption).PerformClick();
                    return text;
                }));
            }
        }

        [Fact]
        public void Go_ConfiguresTheInstance_ForTheSuiteAlone()
        {
            using (RegistryKey k = Registry.Users.CreateSubKey(@".Default\Software\IXNOREL\GENERAL"))
                foreach (string name in new[] { "G7Path", "GPath", "GCurrentPath", "GLocalPath" })
                    k.SetValue(name, DataFolder());
            // setsql_other is a login the run is expected to remove; with formatdate dropped, the
            // later FormatDate check passes only if the run recreates it.
            Scalar("master", "DROP ROLE IF EXISTS setsql_other");
            Scalar("master", "CREATE ROLE setsql_other LOGIN");
            Scalar("model", "DROP FUNCTION IF EXISTS formatdate");
            List<string> before = Logins();

            var ready = new ManualResetEventSlim();
            var ui = new Thread(() =>
            {
                // Shown is hooked before Application.Run, so the test waits until the window
                // exists before invoking on it.
                setsql.frmsetsql.DefInstance.Shown += delegate { ready.Set(); };
                Application.Run(setsql.frmsetsql.DefInstance);
            });
            ui.SetApartmentState(ApartmentState.STA);
            ui.IsBackground = true;
            ui.Start();
            Assert.True(ready.Wait(30000));
            setsql.frmsetsql form = setsql.frmsetsql.DefInstance;
            try
            {
                form.Invoke(new Action(() =>
                {
                    form.Combo1.Text = "127.0.0.1";
                    form.TxtPwd.Text = "sa-secret";
                }));
                // BeginInvoke returns at once; the click opens modal boxes, and a blocking Invoke
                // would wait on them, so Answer could never press them.
                form.BeginInvoke(new Action(() => form.CmdGo.PerformClick()));
                Assert.StartsWith("Caution", Answer(form, "OK"));
                Assert.Equal("SQL Server has been updated.", Answer(form, "OK"));

                List<string> after = Logins();
                Assert.DoesNotContain("setsql_other", after);
                Assert.Contains("g7", after);
                Assert.Contains("sa", after);
                Assert.Equal(true, Scalar("master", "SELECT rolsuper FROM pg_roles WHERE rolname = 'g7'"));
                // FormatDate, made in model for every new database: day, month, year, hour and minutes.
                Assert.Equal("05/03/2024 14:07", Scalar("model", "SELECT FormatDate('2024-03-05 14:07:09', 'dd/mm/yyyy hh:nn')"));
                // setsql.log is read relative to the current working directory.
                string log = File.ReadAllText("setsql.log");
                Assert.Contains("Done.", log);
                Assert.DoesNotContain("sa-secret", log);
            }
            finally
            {
                // Roles in before but absent now were dropped by the run; each comes back as a
                // superuser login whatever it was before, and setsql_other is skipped.
                foreach (string login in before.Except(Logins()).Where(l => l != "setsql_other"))
                    Scalar("master", "CREATE ROLE \"" + login + "\" SUPERUSER LOGIN");
                // Closing the form ends Application.Run on the UI thread; the thread is a
                // background thread, so it does not hold the process open.
                form.BeginInvoke(new Action(form.Close));
            }
        }
    }
}
