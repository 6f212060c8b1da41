/*
 * xUnit builds this fixture once for every test in the "DtaBackOffice" collection. It runs the
 * back office's start script, points all four registry paths at the repository's data folder, and
 * initialises the basic and data layers. Run and Rows are static and open a new ODBC connection on
 * DSN GData for each statement.
 */
using System;
using System.Collections.Generic;
using System.Data.Odbc;
using System.Diagnostics;
using System.IO;
using GBasic;
using Xunit;

namespace CSTests.GDTAImportTests
{
    /// <summary>
    /// The DTA back office's stand-in (stubs/dta) started as its start script starts it, the suite
    /// pointed at the repository's data folder and its base and data layers started, as the DTA
    /// import screen finds them; statements on the general database (DSN GData).
    /// </summary>
    public class DtaBackOffice
    {
        public static readonly string Root = FindRoot();

        public DtaBackOffice()
        {
            // The script path is quoted so a repository path with blanks reaches bash as one
            // argument.
            using (var p = Process.Start(new ProcessStartInfo("bash", "\"" + Path.Combine(Root, "stubs", "dta", "start.sh") + "\"") { UseShellExecute = false }))
            {
                p.WaitForExit();
                // A non-zero exit fails the fixture and with it every test in the collection.
                Assert.Equal(0, p.ExitCode);
            }
            using (var k = Microsoft.Win32.Registry.Users.CreateSubKey(GGBasic.REGISTRY_KEY))
                foreach (string name in new[] { "G7Path", "GPath", "GCurrentPath", "GLocalPath" })
                    k.SetValue(name, Path.Combine(Root, "data"));
            Assert.True(GBasicGlobal.GB.Init(true));
            // GD.Init's error text becomes the assertion message when the data layer cannot start.
            Assert.True(GData.GDataGlobal.GD.Init(), GData.GDataGlobal.GD.Error.ToString());
        }

        /// <summary>
        /// Walks up from the test assembly's folder to the first directory containing stubs/dta.
        /// </summary>
        private static string FindRoot()
        {
            var dir = new DirectoryInfo(Path.GetDirectoryName(typeof(DtaBackOffice).Assembly.Location));
            while (!Directory.Exists(Path.Combine(dir.FullName, "stubs", "dta"))) dir = dir.Parent;
            return dir.FullName;
        }

        public static void Run(string sql, params object[] values)
        {
            using (var db = new OdbcConnection("DSN=GData"))
            using (var command = new OdbcCommand(sql, db))
            {
                db.Open();
                // ODBC binds by position, matching the ? markers in order. The names p0, p1 and so
                // on are only labels.
                foreach (object v in values) command.Parameters.AddWithValue("p" + command.Parameters.Count, v);
                command.ExecuteNonQuery();
            }
        }

        /// <summary>The rows of a query, each its columns' texts joined by "|".</summary>
        public static List<string> Rows(string sql, params object[] values)
        {
            var rows = new List<string>();
            using (var db = new OdbcConnection("DSN=GData"))
            using (var command = new OdbcCommand(sql, db))
            {
                db.Open();
                foreach (object v in values) command.Parameters.AddWithValue("p" + command.Parameters.Count, v);
                using (var r = command.ExecuteReader())
                    while (r.Read())
                    {
                        var cells = new List<string>();
                        for (int i = 0; i < r.FieldCount; i++)
                            cells.Add(r.IsDBNull(i) ? "" : r.GetValue(i) is DateTime d ? d.ToString("yyyy-MM-dd HH:mm:ss") : Convert.ToString(r.GetValue(i)).Trim());
                        rows.Add(string.Join("|", cells));
                    }
            }
            return rows;
        }
    }

    /// <summary>
    /// Ties the DtaBackOffice fixture to classes marked [Collection("DtaBackOffice")], so they
    /// share one instance and do not run in parallel.
    /// </summary>
    [CollectionDefinition("DtaBackOffice")]
    public class DtaBackOfficeCollection : ICollectionFixture<DtaBackOffice>
    {
    }
}
