/*
 * Runs clsSBeachImport.ProcessDat end to end. It builds a project: sqlite3 creates the governor
 * and the input and SRD databases from SQL templates, and ADOX links the listed tables into the
 * governor. The test seeds a storm, a profile, a reach and a stale response, writes a synthetic
 * SBeach .dat file and imports it. It then reads the governor back to check the single storm
 * response, its three profile types, its points and its damage parameter. A second test checks
 * FindPreStormSeawardEndOfUplandElevation directly.
 */
extern alias Jet;
using System;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using Infragistics.Win.UltraWinProgressBar;
using Jet::System.Data.OleDb;
using SBeachImport;
using Xunit;

namespace SBeachImport.Tests
{
    public class ProcessDatTests
    {
        // A project made as the program makes one: the governor and the project's input and storm-response
        // databases from the shipped templates, with the input and SRD tables linked into the governor.
        private static string MakeProject(string dir)
        {
            string data = AppDomain.CurrentDomain.BaseDirectory;
            // Walks up from the test's output directory to the first ancestor that contains
            // 001_BEACHfx/src/Data. Past the root, GetDirectoryName returns null and Path.Combine
            // throws, so the loop cannot spin forever.
            while (!Directory.Exists(Path.Combine(data, "001_BEACHfx", "src", "Data")))
                data = Path.GetDirectoryName(data);
            data = Path.Combine(data, "001_BEACHfx", "src", "Data");
            string gov = Path.Combine(dir, "Governor.mdb"), idb = Path.Combine(dir, "P.idb"), sdb = Path.Combine(dir, "P.sdb");
            // Each database is created by running its template script through sqlite3.
            Script(Path.Combine(data, "Governor.sql"), gov);
            Script(Path.Combine(data, "InputTemplate.sql"), idb);
            Script(Path.Combine(data, "SRDTemplate.sql"), sdb);

            var links = new System.Collections.Generic.List<Tuple<string, string>>();
            using (var conn = new OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + gov))
            {
                conn.Open();
                // The names of the tables to link are read from the governor. Each name is paired
                // with the database that holds it: the input database for input tables and the SRD
                // database for SRD tables.
                foreach (var list in new[] { Tuple.Create("SELECT TableName FROM ztblLink_InputTables", idb), Tuple.Create("SELECT SRDTable FROM ztblLink_SRDTables", sdb) })
                    using (var rst = new OleDbCommand(list.Item1, conn).ExecuteReader())
                        while (rst.Read())
                            links.Add(Tuple.Create(rst.GetString(0), list.Item2));
            }
            var cat = new ADOX.Catalog();
            cat.ActiveConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + gov;
            foreach (var link in links)
            {
                var tbl = new ADOX.Table();
                tbl.Name = link.Item1;
                tbl.ParentCatalog = cat;
                // Each entry becomes a Jet linked table in the governor, pointing at the table of
                // the same name in the paired database.
                tbl.Properties["Jet OLEDB:Create Link"].Value = true;
                tbl.Properties["Jet OLEDB:Link Datasource"].Value = link.Item2;
                tbl.Properties["Jet OLEDB:Remote Table Name"].Value = link.Item1;
                cat.Tables.Append(tbl);
            }
            // Detaches the catalog from the governor before the test opens its own connection.
            cat.ActiveConnection = null;
            return gov;
        }

        private static void Script(string sql, string db)
        {
            // The path is quoted so that spaces in the temp directory stay in one argument.
            var psi = new ProcessStartInfo("sqlite3", "\"" + db + "\"") { RedirectStandardInput = true, RedirectStandardError = true, RedirectStandardOutput = true, UseShellExecute = false };
            using (var p = Process.Start(psi))
            {
                p.StandardInput.Write(File.ReadAllText(sql));
                p.StandardInput.Close();
                // Standard output is read and discarded. Standard error becomes the assertion
                // message if sqlite3 exits with a nonzero code.
                p.StandardOutput.ReadToEnd();
                string err = p.StandardError.ReadToEnd();
                p.WaitForExit();
                Assert.True(p.ExitCode == 0, err);
            }
        }

        private static void Exec(OleDbConnection conn, string sql, params object[] values)
        {
            var cmd = new OleDbCommand(sql, conn);
            // OleDb parameters are bound by position, so values must follow the order of the ?
            // marks.
            foreach (var v in values) cmd.Parameters.AddWithValue("?", v);
            cmd.ExecuteNonQuery();
        }

        // One SBeach profile block: a header naming profile P1 (dune height 5, dune width 10, berm width 15)
        // and storm S001 that levels the dune, then the initial, final, minimum and maximum profiles and the wave and water maxima.
        // With qnbLine the initial block opens with a "#QNB" marker line, which its point count includes.
        private static void WriteDat(string path, bool qnbLine)
        {
            // 21 stations, 0 to 100 in steps of 5.
            double[] x = Enumerable.Range(0, 21).Select(i => i * 5.0).ToArray();
            // The initial profile is 3 up to 20, rises 0.2 per unit to 5 at 30, falls to 2 at 45,
            // stays at 2 to 60, then drops 0.1 per unit to -2 at 100.
            Func<double, double> initial = v => v <= 20 ? 3 : v <= 30 ? 3 + (v - 20) * 0.2 : v <= 45 ? 5 - (v - 30) * 0.2 : v <= 60 ? 2 : 2 - (v - 60) * 0.1;
            // The final profile is 3.1 up to 30, then drops 0.1 per unit to -3.9 at 100, so the
            // dune crest is gone.
            Func<double, double> final = v => v <= 30 ? 3.1 : 3.1 - (v - 30) * 0.1;
            var sb = new StringBuilder();
            Action<string, Func<double, double>, bool> block = (head, f, marker) =>
            {
                // The count line is 21, or 22 when the #QNB marker line is included.
                sb.AppendLine(head).AppendLine((x.Length + (marker ? 1 : 0)).ToString());
                if (marker) sb.AppendLine("#QNB");
                // Invariant culture keeps a decimal point whatever the test culture is; station 25
                // prints as "  25.00  4.000".
                foreach (var v in x) sb.AppendLine(string.Format(CultureInfo.InvariantCulture, "  {0:0.00}  {1:0.000}", v, f(v)));
            };
            block("Initial Profile P1_5_10_15 S001", initial, qnbLine);
            block("Final Profile", final, false);
            block("Min Profile", v => Math.Min(initial(v), final(v)), false);
            block("Max Prof", initial, false);
            block("Max Wave Height", v => v < 40 ? 0 : 1 + (v - 40) * 0.02, false);
            block("Max Water Elevation", v => v < 40 ? 0 : 2.5, false);
            File.WriteAllText(path, sb.ToString());
        }

        [Theory]
        [InlineData(false)]
        [InlineData(true)]
        public void ProcessDatWritesStormResponsesThroughTheLinks(bool qnbLine)
        {
            // A fresh directory for each run; the finally block deletes it.
            string dir = Path.Combine(Path.GetTempPath(), "sbeach" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(Path.Combine(dir, "dat"));
            try
            {
                string gov = MakeProject(dir);
                string govConn = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + gov;
                using (var conn = new OleDbConnection(govConn))
                {
                    conn.Open();
                    // The .dat header names S001 while the row holds s001; the later StormID
                    // assertion expects the two to match.
                    Exec(conn, "INSERT INTO tblStorm (StormIdentifier, StormNumber) VALUES (?, ?)", "s001", 1);
                    // These values match the synthetic profile: upland 3, berm 2, dune slope 0.2
                    // and fore slope 0.1.
                    Exec(conn, "INSERT INTO tblProfile (ProfileNumber, ProfileDescription, UplandElevation, DefaultBermHeight, DuneSlope, ForeSlope) VALUES (?, ?, ?, ?, ?, ?)", 1, "P1", 3.0, 2.0, 0.2, 0.1);
                    // An upland width of 20 matches the flat part of the initial profile, from 0
                    // to 20.
                    Exec(conn, "INSERT INTO tblReach (ReachNumber, UplandWidth) VALUES (?, ?)", 1, 20.0);
                    // a response left from an earlier import, which the overwrite empties
                    Exec(conn, "INSERT INTO tblStormResponse (StormID, ProfileID) VALUES (?, ?)", 99, 99);
                }
                WriteDat(Path.Combine(dir, "dat", "run1.dat"), qnbLine);

                // The import's progress bars and label are standalone controls that are not on any
                // form.
                var import = new clsSBeachImport { upbFile = new UltraProgressBar(), upbOverall = new UltraProgressBar(), lblFileName = new Label() };
                // a failed import shows a message box before it throws: close it, so the failure reaches the test
                using (var closer = new Timer { Interval = 500 })
                {
                    // Closes every open form every 500 ms, including any message box the import
                    // shows.
                    closer.Tick += (s, e) => { foreach (var f in Application.OpenForms.Cast<Form>().ToList()) f.Close(); };
                    closer.Start();
                    import.ProcessDat(Path.Combine(dir, "dat"), 0.5, 0.5, gov, true, 0, 0.2, 0.1, clsSBeachImport.DatFileImportMode.SBeach);
                }
                // Closes the import's global connection before the governor is read back and the
                // directory is deleted.
                clsGlobal.connOLEDB.Close();

                using (var conn = new OleDbConnection(govConn))
                {
                    conn.Open();
                    int stormId = Convert.ToInt32(new OleDbCommand("SELECT StormID FROM tblStorm", conn).ExecuteScalar());
                    int profileId = Convert.ToInt32(new OleDbCommand("SELECT ProfileID FROM tblProfile", conn).ExecuteScalar());
                    int responseId;
                    using (var rd = new OleDbCommand("SELECT * FROM tblStormResponse", conn).ExecuteReader())
                    {
                        Assert.True(rd.Read());
                        responseId = rd.GetInt32(rd.GetOrdinal("StormResponseID"));
                        Assert.Equal(stormId, Convert.ToInt32(rd["StormID"]));
                        Assert.Equal(profileId, Convert.ToInt32(rd["ProfileID"]));
                        // The pre-storm widths and height come from the header name P1_5_10_15:
                        // dune height 5, dune width 10, berm width 15.
                        Assert.Equal(15.0, rd.GetDouble(rd.GetOrdinal("PreStormBermWidth")));
                        Assert.Equal(10.0, rd.GetDouble(rd.GetOrdinal("PreStormDuneWidth")));
                        Assert.Equal(5.0, rd.GetDouble(rd.GetOrdinal("PreStormDuneHeight")));
                        // the storm levelled the dune to the upland: response type 1
                        Assert.Equal(1, Convert.ToInt32(rd["ResponseType"]));
                        // Only one response is left, so the stale 99/99 row has been removed.
                        Assert.False(rd.Read());
                    }
                    var types = new OleDbCommand("SELECT t.StormResponseProfileTypeNumber FROM tblStormResponseProfileDescription d INNER JOIN tblStormResponseProfileType t ON d.StormResponseProfileTypeID = t.StormResponseProfileTypeID WHERE d.StormResponseID = ? ORDER BY 1", conn);
                    types.Parameters.AddWithValue("?", responseId);
                    using (var rd = types.ExecuteReader())
                        Assert.Equal(new[] { 1, 2, 3 }, Enumerable.Range(0, 3).Select(i => rd.Read() ? rd.GetInt32(0) : -1).ToArray());
                    var points = new OleDbCommand("SELECT COUNT(*) FROM tblStormResponseProfile p INNER JOIN tblStormResponseProfileDescription d ON p.StormResponseProfileDescriptionID = d.StormResponseProfileDescriptionID WHERE d.StormResponseID = ?", conn);
                    points.Parameters.AddWithValue("?", responseId);
                    Assert.True(Convert.ToInt32(points.ExecuteScalar()) >= 6);
                    var damage = new OleDbCommand("SELECT COUNT(*) FROM tblStormResponseDamageParameter WHERE StormResponseID = ?", conn);
                    damage.Parameters.AddWithValue("?", responseId);
                    Assert.Equal(1, Convert.ToInt32(damage.ExecuteScalar()));
                }
            }
            finally
            {
                Directory.Delete(dir, true);
            }
        }

        // The seaward end of the upland is where the initial profile first rises above the upland elevation,
        // interpolated between the points around it; a profile that starts above it gives its first distance.
        [Fact]
        public void SeawardEndOfUplandIsWhereTheInitialProfileCrossesTheUplandElevation()
        {
            var x = new System.Collections.Generic.List<double> { 0, 5, 10 };
            // With z 2, 4, 6 at x 0, 5, 10 and an upland elevation of 5, the profile crosses
            // between x 5 (z 4) and x 10 (z 6): 5 + (5 - 4) / (6 - 4) * 5 = 7.5.
            Assert.Equal(7.5, clsSBeachImport.FindPreStormSeawardEndOfUplandElevation(x, new System.Collections.Generic.List<double> { 2, 4, 6 }, 5));
            Assert.Equal(0, clsSBeachImport.FindPreStormSeawardEndOfUplandElevation(x, new System.Collections.Generic.List<double> { 6, 4, 2 }, 5));
        }
    }
}
