/*
 * Imports storm-response data from every .dat file in one folder into an Access database and
 * derives berm and dune change figures for each profile. ProcessDat drives the run: it connects,
 * optionally empties the response tables, then reads each file line by line and dispatches on
 * header keywords. An Initial block, then Final, Min and Max blocks, and last a Max Water block
 * fill one shared set of lists. The Max Water block calls ProcessArrays, which classifies the
 * profile, computes widths, heights and eroded volume, writes a response row plus three thinned
 * profiles, and clears the lists for the next profile. Reading relies on fields set by
 * ReadInitialProfile and on clsGlobal values set by GetProfileInformation, so block order in a
 * file matters, and every write goes through either DAO or OleDb SQL as chosen by a registry
 * check.
 */
extern alias Jet;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Data;
using System.IO;
using Jet::System.Data.OleDb;
using System.Windows.Forms;
using Microsoft.Win32;

namespace SBeachImport
{
    public class clsSBeachImport
    {
        #region Data Members
        //Global dependencies
        private bool _IsAccess2007Installed = false;
        /// <summary>
        /// Copy of the current profile's upland elevation, stored by ProcessArrays. The
        /// FindUplandElevMinusTolerance predicate reads it from here because List.FindLastIndex
        /// passes that predicate only an element value.
        /// </summary>
        private double _uplandElevation = 0;

        /// <summary>
        /// This class does not create the two progress bars or the label. A caller must assign all
        /// three before calling ProcessDat, which sets their ranges, values, text and visibility
        /// directly and throws a NullReferenceException if any is missing.
        /// </summary>
        public Infragistics.Win.UltraWinProgressBar.UltraProgressBar upbFile;
        public Infragistics.Win.UltraWinProgressBar.UltraProgressBar upbOverall;
        public System.Windows.Forms.Label lblFileName;
        /// <summary>
        /// Reader for the .dat file being processed. It is shared as fields so ReadProfile and
        /// ReadInitialProfile keep consuming lines from exactly where ProcessDat's loop left off,
        /// and hand the position back to it when they return.
        /// </summary>
        private FileStream fsInputFile;
        private StreamReader srInputFile;
        /// <summary>
        /// Reset to 0.25 at the start of each ProcessArrays call. It is used as a vertical margin
        /// around the upland elevation when deciding whether a dune exists and at what elevation to
        /// measure it.
        /// </summary>
        private double dblDuneTolerance;
        //these values are set as members of this class to make class methods more efficient - avoids additional subscript searching for These values
        private double m_dblMaxShorelineDistance = 0;
        /// <summary>
        /// Index of that same point in the Initial X list, set by ReadInitialProfile.
        /// FindLandWardDistanceLBC is the other reader, using it as the upper bound of its scan.
        /// </summary>
        private int m_intShorelineDistanceIndex = -1;
        /// <summary>
        /// The order of these characters must match the Splitters values, because code picks a
        /// delimiter as m_arDelimiters[(int)Splitters.X]. For example Splitters.Pipe is 5 and
        /// selects '|', and Splitters.Dash is 2 and selects '-'.
        /// </summary>
        private char[] m_arDelimiters = new char[] { ' ', ',', '-', '_', '\\', '|' };

        // Mode of Import
        public enum DatFileImportMode
        {
            /// <summary>
            /// Chooses between two sets of width formulas in ProcessArrays. Each geometric case
            /// there has an SBeach branch and a CShore branch, and the mode is fixed for a whole
            /// ProcessDat run.
            /// </summary>
            SBeach,
            CShore
        }

        /// <summary>
        /// The values are array indexes, not character codes. They index m_arDelimiters, and Space
        /// (0) is also used as a plain 0 to take the first token or part of a split string.
        /// </summary>
        private enum Splitters : int
        {
            Space = 0,
            Comma = 1,
            Dash = 2,
            UnderScore = 3,
            BackSlash = 4,
            Pipe = 5
        }

        /// <summary>
        /// State of the initial profile relative to the final profile at one index.
        /// FindIntersectingPoints records an index each time this state changes while it scans.
        /// </summary>
        private enum Position : int
        {
            Above = 1,
            Below = 2,
            Equal = 3
        }

        /// <summary>
        /// Copied from the ProcessDat argument so that ProcessArrays, called deep inside the read
        /// loop, can pick its formula branch without the value being passed down.
        /// </summary>
        private DatFileImportMode datFileMode;

        /// <summary>
        /// DAO engine and database, opened only when the registry check succeeds. db is otherwise
        /// never assigned, and ProcessDat's finally block uses a null check on it to decide whether
        /// to close it.
        /// </summary>
        private Microsoft.Office.Interop.Access.Dao.DBEngine dbEngine;
        private Microsoft.Office.Interop.Access.Dao.Database db;
        #endregion

        #region Constructors
        public clsSBeachImport()
        {
        }

        #endregion

        #region Events and Delegates
        public delegate void SetFileProgressBarInitialValues(int intMax, int intMin);
        public delegate void IncrementFileProgressBar(int intValue);
        public delegate void DatProgress(string strFileName, string strProfile, string strStorm);
        #endregion

        #region Methods
        /// <summary>
        /// Imports every .dat file directly inside p_strInputFilePath. p_dblBerm and p_dblDune are
        /// the depths below the berm and dune elevations at which widths are measured, and they
        /// reach the geometry code through clsGlobal. The lists declared below are shared by all
        /// profiles in a file: each block appends to them and ProcessArrays clears them. A profile
        /// whose blocks never reach a Max Water line therefore leaves its points in the lists for
        /// the next Initial block.
        /// </summary>
        public void ProcessDat(string p_strInputFilePath, double p_dblBerm, double p_dblDune, string p_strDatabasePath, bool p_blnOverwrite, double p_dblAltBermElevation, double p_dblInitalDuneSlope, double p_dblForeSlope, DatFileImportMode datFileMode)
        {
            int intStormID = 0;
            int intProfileID = 0;
            int intNumberPoints = 0;
            string strLineRead = "";
            string[] arLineRead = null;
            string[] arHeaderSplit = null;
            string[] arProfileName = new string[] { };
            // lstX holds the positions shared by the Initial, Final, Min and Max Prof elevations,
            // and only the Initial block fills it. lstXX holds the positions for Max Wave and Max
            // Water, filled by whichever of those two blocks comes first.
            List<double> lstX = new List<double>();
            List<double> lstXX = new List<double>();
            List<double> lstInitial = new List<double>();
            List<double> lstFinal = new List<double>();
            List<double> lstMaxElevation = new List<double>();
            List<double> lstMinElevation = new List<double>();
            List<double> lstMaxWaveHeight = new List<double>();
            List<double> lstMaxWaterElevationPlusSetup = new List<double>();

            DirectoryInfo diDatFiles = new DirectoryInfo(p_strInputFilePath);
            FileInfo[] fiFiles = diDatFiles.GetFiles();

            // Upland elevation of the current profile. GetProfileInformation writes it on each
            // Initial header, and it is passed by ref to ProcessArrays.
            double p_dblUplandElevation = 0;

            List<string> lstFiles = new List<string>();

            string strFileName = "";

            // A new connection object replaces any previous one in clsGlobal. Every query and
            // insert in this class then uses either clsGlobal.connOLEDB or the DAO db opened
            // below.
            clsGlobal.connOLEDB = new OleDbConnection();
            clsGlobal.strDatFile = p_strInputFilePath;
            this.datFileMode = datFileMode;
            try
            {
                clsDataControl.connectToData(p_strDatabasePath);
                // The DAO setup that follows takes the database path from the OleDb connection
                // string. It splits the string on ';', takes the first part starting with the
                // upper-case prefix DATA SOURCE=, and drops those 12 characters, so DATA
                // SOURCE=data.mdb gives data.mdb. First throws when no part matches.
                _IsAccess2007Installed = this.IsAccess2007Installed();

                //prepare for large scale calculations by connecting to database
                if (_IsAccess2007Installed)
                {
                    //connect to acces
                    string strFile = clsGlobal.connOLEDB.ConnectionString.Split(';').First(s => s.StartsWith("DATA SOURCE=")).Substring(12);
                    // Creates the DAO engine through COM from a class ID. From here on, the DAO
                    // database and the OleDb connection both refer to the same database file for
                    // the rest of the run.
                    var dbEngineType = Type.GetTypeFromCLSID(new Guid("CD7791B9-43FD-42C5-AE42-8DD2811F0419"));
                    dbEngine = (Microsoft.Office.Interop.Access.Dao.DBEngine)Activator.CreateInstance(dbEngineType);
                    db = dbEngine.OpenDatabase(strFile);
                }

                //do we need to overwrite the data?
                if (p_blnOverwrite)
                {
                    // Empties the four response tables before any file is read, so this run's
                    // results are not mixed with rows from earlier imports.
                    this.DeleteDataFromTables(clsGlobal.connOLEDB);
                }
                //begin looping
                //loop directory, step 1, see which files are dat files and add them to a list of dat files
                foreach (FileInfo fi in fiFiles)
                {
                    // The comparison is exact and case-sensitive, so a file ending in .DAT is not
                    // imported. GetFiles lists only the top folder, not subfolders.
                    if (fi.Extension == ".dat")
                    {
                        lstFiles.Add(p_strInputFilePath + "\\" + fi.Name);
                    }
                }
                // Each file advances the overall bar twice, once when it is opened and once when
                // it is finished, so the maximum is twice the file count. For example, three files
                // give a range of 0 to 6.
                this.upbOverall.Maximum = 2 * lstFiles.Count;
                this.upbOverall.Minimum = 0;
                this.upbOverall.Value = 0;
                this.upbOverall.Refresh();
                this.upbOverall.Visible = true;
                //step 2, now that the files have been identified, loop the list and process tem
                int i;
                for (i = 0; i != lstFiles.Count; i++)
                {
                    strFileName = lstFiles[i].ToString();
                    //Open the file in memory
                    fsInputFile = new FileStream(strFileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite);
                    srInputFile = new StreamReader(fsInputFile);
                    // The per-file bar is measured in bytes. Each line read adds its length plus 2
                    // through IncrementSingleFileProgressBar, and the value is clamped to the file
                    // length.
                    this.upbFile.Maximum = (int)fsInputFile.Length;
                    this.upbFile.Minimum = 0;
                    this.upbFile.Value = 0;
                    this.upbFile.Visible = true;
                    this.upbFile.Refresh();
                    //delete the file name and leave the .dat file in the label
                    string[] arFileNameReport = strFileName.Split(this.m_arDelimiters[(int)Splitters.BackSlash]);
                    //feed it to progress bar for constant feedback of where we are
                    this.lblFileName.Text = arFileNameReport[arFileNameReport.GetUpperBound(0)];
                    this.lblFileName.Visible = true;
                    this.lblFileName.Refresh();
                    this.upbOverall.IncrementValue(1);
                    // The text shows a one-based position, so the first of four files reads 1 of
                    // 4.
                    this.upbOverall.Text = (i + 1).ToString() + " of " + lstFiles.Count.ToString();
                    this.upbOverall.Refresh();
                    //step 3, loop through file but only go for the lines we are concerned about 
                    //these include any line strarting with Initial (new profile), should also inlcude line and center, we will get Min and Max (relative or vertical delta which will be used to retrieve Max relative and Min)
                    //First Read
                    strLineRead = srInputFile.ReadLine();
                    IncrementSingleFileProgressBar(strLineRead);
                    while (strLineRead != null)
                    {
                        //split lines up
                        arLineRead = strLineRead.Split();
                        // Split() with no arguments breaks on whitespace and keeps empty entries,
                        // so token 0 is the text before the first whitespace character. A line
                        // starting with a space gives an empty token 0 and matches no case. Lines
                        // whose first token is not a keyword are read and passed over.
                        switch (arLineRead[(int)Splitters.Space])
                        {
                            //process profiles
                            case "Initial":
                                // An Initial header carries the profile name as token 2 and the
                                // storm identifier as token 3. GetStormID returns -1 when the
                                // storm is not found, and ProcessArrays later skips a profile with
                                // that ID.
                                intStormID = this.GetStormID(clsGlobal.connOLEDB, arLineRead[3]);
                                // Only the part of token 2 before the first comma is used from
                                // here on, as arProfileName[0].
                                arProfileName = arLineRead[2].Split(m_arDelimiters[(int)Splitters.Comma]);
                                // Sets intProfileID, the upland elevation and the clsGlobal berm,
                                // dune and slope values that ProcessArrays uses.
                                // GetProfileInformation builds its own split of the name, so the
                                // null arHeaderSplit passed here is never read.
                                this.GetProfileInformation(clsGlobal.connOLEDB, arProfileName, arHeaderSplit, ref intProfileID, ref p_dblUplandElevation, p_dblBerm, p_dblDune, p_dblAltBermElevation);
                                // Each block header is followed by a line holding its point count.
                                // Convert.ToInt32 throws if that line is not an integer, and the
                                // catch below then reports the header line, because strLineRead
                                // still holds it.
                                intNumberPoints = Convert.ToInt32(srInputFile.ReadLine());
                                IncrementSingleFileProgressBar(strLineRead);
                                // ReadInitialProfile must run before the other blocks of a
                                // profile. It fills lstX and sets the shoreline X that ReadProfile
                                // uses to cut off the other blocks at the same place.
                                this.ReadInitialProfile(intNumberPoints, lstX, lstInitial);
                                break;
                            case "Final":
                                intNumberPoints = Convert.ToInt32(srInputFile.ReadLine());
                                IncrementSingleFileProgressBar(strLineRead);
                                // lstX already holds the Initial positions here, so ReadProfile
                                // appends only the elevations to lstFinal. Min and Max Prof below
                                // work the same way.
                                this.ReadProfile(intNumberPoints, lstX, lstFinal);
                                break;
                            case "Min":
                                intNumberPoints = Convert.ToInt32(srInputFile.ReadLine());
                                IncrementSingleFileProgressBar(strLineRead);
                                this.ReadProfile(intNumberPoints, lstX, lstMinElevation);
                                break;
                            case "Max":
                                // The second token selects one of the three Max blocks. With any
                                // other second token, the block's point lines are not consumed
                                // here, and the outer loop reads and passes over them one at a
                                // time.
                                switch (arLineRead[1])
                                {
                                    case "Prof":
                                        intNumberPoints = Convert.ToInt32(srInputFile.ReadLine());
                                        IncrementSingleFileProgressBar(strLineRead);
                                        this.ReadProfile(intNumberPoints, lstX, lstMaxElevation);
                                        break;
                                    case "Wave":
                                        intNumberPoints = Convert.ToInt32(srInputFile.ReadLine());
                                        IncrementSingleFileProgressBar(strLineRead);
                                        // Max Wave normally fills lstXX, because ReadProfile adds
                                        // X values only when the X list starts empty. Max Water
                                        // then appends only elevations against the same positions.
                                        this.ReadProfile(intNumberPoints, lstXX, lstMaxWaveHeight);
                                        break;
                                    case "Water":
                                        intNumberPoints = Convert.ToInt32(srInputFile.ReadLine());
                                        IncrementSingleFileProgressBar(strLineRead);
                                        this.ReadProfile(intNumberPoints, lstXX, lstMaxWaterElevationPlusSetup);
                                        // Max Water closes a profile. ProcessArrays computes and
                                        // saves the response and then clears all eight lists,
                                        // which lets the next Initial block start from empty
                                        // lists.
                                        this.ProcessArrays(lstX, lstXX, lstInitial, lstFinal, lstMaxElevation, lstMinElevation, lstMaxWaveHeight, lstMaxWaterElevationPlusSetup, intStormID, intProfileID, ref arProfileName, ref p_dblUplandElevation);
                                        break;
                                }   // switch
                                break;
                        }   //switch
                        // The next line is read here, after a block method has consumed its point
                        // lines, so the loop lands on the following header rather than inside a
                        // block.
                        strLineRead = srInputFile.ReadLine();
                        IncrementSingleFileProgressBar(strLineRead);
                        this.upbFile.Refresh();
                    }
                    fsInputFile.Close();
                    this.upbOverall.IncrementValue(1);
                    this.upbOverall.Refresh();
                }
            }
            catch (Exception ex)
            {
                // The message shows the last line read before the failure, which for a block error
                // is that block's header. The exception is rethrown to the caller once the message
                // box is closed.
                MessageBox.Show("Line: " + strLineRead + "\n" + ex.Message);
                throw ex;
            }
            finally
            {
                // db is assigned only on the DAO path, so only a database opened by that path is
                // closed.
                if (this.db != null)
                    db.Close();
            }
        }

        /// <summary>
        /// Opens the HKLM key read-only and reports true when the key exists and its Path value
        /// differs from an empty string. The result decides, for the whole run, whether inserts go
        /// through DAO or plain OleDb SQL. Registry exceptions are rethrown into ProcessDat's
        /// catch.
        /// </summary>
        private bool IsAccess2007Installed()
        {
            bool isAccessInstalled = false;
            try
            {
                using (RegistryKey localKey = Registry.LocalMachine.OpenSubKey(@"Software\Microsoft\Office\12.0\Access\InstallRoot", false))
                {
                    if (localKey != null && (string)localKey.GetValue("Path") != "")
                    {
                        isAccessInstalled = true;
                    }

                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return isAccessInstalled;
        }

        /// <summary>
        /// Looks up tblStorm by identifier through one positional ? parameter and returns the first
        /// StormID. A missing row, a DBNull value or any exception all return -1, so an unknown
        /// storm code does not stop the import. ProcessArrays then skips the profile.
        /// </summary>
        private int GetStormID(OleDbConnection p_conn, string p_strStormIdentifier)
        {
            int intStormID = -1;
            try
            {
                OleDbCommand oleDBCmd = new OleDbCommand("SELECT tblStorm.StormID FROM tblStorm WHERE (((tblStorm.StormIdentifier)=?));", p_conn);
                oleDBCmd.Parameters.AddWithValue("StormIdentifier", p_strStormIdentifier);

                object oStormID = oleDBCmd.ExecuteScalar();
                if (oStormID != null && oStormID != DBNull.Value)
                {
                    intStormID = Convert.ToInt32(oStormID);
                }
            }
            catch (Exception)
            {
            }
            return intStormID;
        }

        /// <summary>
        /// Resolves the profile row for the current Initial header and loads the per-profile
        /// settings into clsGlobal. The outputs are reset first, so an unknown profile leaves ID -1
        /// and upland elevation 0. The clsGlobal berm, dune and slope values are overwritten only
        /// when a row is found, so after a miss they still hold the previous profile's values.
        /// </summary>
        private void GetProfileInformation(OleDbConnection p_conn, string[] p_arProfileName, string[] p_arProfile, ref int p_intProfileId, ref double p_dblUplandElevation, double p_dblBerm, double p_dblDune, double p_dblAltBermElevation)
        {
            string[] arTemp = null;
            string strMessage = "";
            p_intProfileId = -1;
            p_dblUplandElevation = 0;
            OleDbCommand oleDBCmd = new OleDbCommand();
            oleDBCmd.Connection = p_conn;
            // A dash in the name selects the first lookup form. The first two dash-separated parts
            // are joined without the dash, so AB-12 looks up AB12.
            arTemp = p_arProfileName[0].Split(m_arDelimiters[(int)Splitters.Dash]);
            // Separately, the name is split on pipes, or on underscores when it holds no pipe.
            // Part 0 is the lookup key in the no-dash case and part 1 becomes the initial dune
            // elevation. For example, R7_3.5_20 gives key R7 and dune elevation 3.5.
            p_arProfile = p_arProfileName[0].Split(m_arDelimiters[(int)Splitters.Pipe]);
            if (p_arProfile.Length == 1)
            {
                p_arProfile = p_arProfileName[0].Split(m_arDelimiters[(int)Splitters.UnderScore]);
            } 

            if (arTemp.GetLength(0) > 1)
            {
                strMessage = "SELECT p.ProfileID, p.UplandElevation," +
                    " p.DefaultDuneHeight," +
                    " p.DefaultBermHeight," +
                    " p.ForeSlope," +
                    " p.DuneSlope " +
                    "FROM tblProfile p " +
                    "WHERE (((p.ProfileDescription)=?));";
                // OleDb binds ? placeholders by position, so the name given to AddWithValue does
                // not matter; the single parameter fills the single placeholder.
                oleDBCmd.Parameters.AddWithValue("ProfileDescription", arTemp[0] + arTemp[1]);
            }
            else
            {
                strMessage = "SELECT p.ProfileID, p.UplandElevation," +
                    " p.DefaultDuneHeight," +
                    " p.DefaultBermHeight," +
                    " p.ForeSlope," +
                    " p.DuneSlope " +
                    " FROM tblProfile p " +
                    "WHERE (((p.ProfileDescription)=?));";
                // Splitters.Space is 0 here, so this takes the first part of the pipe or
                // underscore split. A null part is sent as an empty string.
                oleDBCmd.Parameters.AddWithValue("ProfileDescription", p_arProfile[(int)Splitters.Space] ?? "");
            }
            oleDBCmd.CommandText = strMessage;
            using (OleDbDataReader oleDBRead = oleDBCmd.ExecuteReader())
            {
                if (oleDBRead.Read())
                {
                    // ID and upland elevation are read by column position, and the rest by column
                    // name. The direct (double) casts require those columns to come back as
                    // Double; otherwise an InvalidCastException ends the import through
                    // ProcessDat's catch.
                    p_intProfileId = oleDBRead.GetInt32(0);
                    p_dblUplandElevation = oleDBRead.GetDouble(1);

                    clsGlobal.InitialBermElevation = (double)oleDBRead["DefaultBermHeight"];
                    clsGlobal.InitialDuneElevation = Convert.ToDouble(p_arProfile[1]);

                    // Width elevations are the crest elevations lowered by the requested depths.
                    // For example, a berm height of 2.0 with p_dblBerm 0.5 gives 1.5, the
                    // elevation at which berm widths are measured.
                    clsGlobal.CalculatedBermWidthElevation = clsGlobal.InitialBermElevation - p_dblBerm;
                    clsGlobal.CalculatedDuneWidthElevation = clsGlobal.InitialDuneElevation - p_dblDune;
                    clsGlobal.AmountBelowDuneElevationToCalculateWidth = p_dblDune;
                    clsGlobal.AmountBelowBermElevationToCalculateWidth = p_dblBerm;

                    clsGlobal.InitialDuneSlope = (double)oleDBRead["DuneSlope"];
                    clsGlobal.InitialForeshoreSlope = (double)oleDBRead["ForeSlope"];
                }
                else
                {
                    p_intProfileId = -1;
                }
                oleDBRead.Close();
            }
            oleDBCmd.Parameters.Clear();
            // The parameters are cleared first because the reused command would otherwise still
            // carry the description parameter. Only the first tblReach row is read, whichever
            // profile was found, and with no row clsGlobal.UplandWidth keeps its earlier value.
            strMessage = "SELECT r.UplandWidth FROM tblReach r;";
            oleDBCmd.CommandText = strMessage;
            using (OleDbDataReader oleDBReadReach = oleDBCmd.ExecuteReader())
            {
                if (oleDBReadReach.Read())
                {
                    clsGlobal.UplandWidth = oleDBReadReach.GetDouble(0);
                }
                oleDBReadReach.Close();
            }
        }

        /// <summary>
        /// Removes every row from the four storm-response tables with Access-style DELETE *
        /// statements run in sequence on the global connection. They run outside any transaction,
        /// so a failure part way through leaves the earlier tables already emptied.
        /// </summary>
        private void DeleteDataFromTables(OleDbConnection p_conn)
        {
            OleDbCommand oleDBCmd = new OleDbCommand();
            string strCommand = "";
            oleDBCmd.Connection = clsGlobal.connOLEDB;
            strCommand = "DELETE * FROM tblStormResponse";
            oleDBCmd.CommandText = strCommand;
            oleDBCmd.ExecuteNonQuery();

            strCommand = "DELETE * FROM tblStormResponseProfileDescription";
            oleDBCmd.CommandText = strCommand;
            oleDBCmd.ExecuteNonQuery();

            strCommand = "DELETE * FROM tblStormResponseProfile";
            oleDBCmd.CommandText = strCommand;
            oleDBCmd.ExecuteNonQuery();

            strCommand = "Delete * From tblStormResponseDamageParameter";
            oleDBCmd.CommandText = strCommand;
            oleDBCmd.ExecuteNonQuery();
        }
        /// <summary>
        /// Advances the per-file bar by the line length plus 2 for the line break. A null line (end
        /// of file) changes nothing, and the value is capped at the maximum. For example, at 100 of
        /// 120, a 30-character line would give 132, so the value is set to 120.
        /// </summary>
        private void IncrementSingleFileProgressBar(string strLine)
        {
            int intValue;
            if (strLine != null)
            {
                intValue = this.upbFile.Value + strLine.Length + 2;
                if (intValue > this.upbFile.Maximum)
                {
                    this.upbFile.Value = this.upbFile.Maximum;
                }
                else
                {
                    this.upbFile.Value = intValue;
                }
            }
        }

        /// <summary>
        /// Reads exactly p_intCount point lines after a block header and splits each on whitespace
        /// into X and Y. X values are appended only when p_lstX was empty on entry, so the first
        /// block to use an X list defines it and later blocks add only Y values that line up with
        /// it. Lines containing #QNB are consumed and counted but produce no point, and a null line
        /// (end of file) is passed over.
        /// </summary>
        public void ReadProfile(int p_intCount, List<double> p_lstX, List<double> p_lstY)
        {
            int count = 0;
            string strLine;
            double dblX = 0;
            double dblY = 0;
            int intIndex = 0;
            double dblDistanceToFirstPoint = 0;
            // Captured before any point is read, because checking p_lstX.Count later would see the
            // points this call has just added.
            bool bolShorelineDistanceCalculated = (p_lstX.Count == 0);

            try
            {
                //we should have the count, loop for that many times, if there is a null value, we can assume there was no data
                for (count = 0; count < p_intCount; count++)
                {
                    strLine = srInputFile.ReadLine();
                    if (strLine != null)
                    {
                        IncrementSingleFileProgressBar(strLine);
                        if (strLine.IndexOf("#QNB") == -1)
                        {
                            // An empty separator array with RemoveEmptyEntries splits on any
                            // whitespace and drops empty tokens, so runs of spaces between columns
                            // are accepted. A line with fewer than two tokens throws
                            // IndexOutOfRangeException.
                            var arLine = strLine.Split(new char[0], StringSplitOptions.RemoveEmptyEntries);
                            dblX = System.Convert.ToDouble(arLine[0]);
                            dblY = System.Convert.ToDouble(arLine[1]);

                            //only get the first distance value - we will subtract the first distance value from all values in the list
                            if (intIndex == 0 && dblX < 0)
                            {
                                // For example, a first X of -50 gives an offset of 50, so stored X
                                // values start at 0: -50 becomes 0 and -40 becomes 10. A
                                // non-negative first X leaves the offset at 0.
                                dblDistanceToFirstPoint = dblX * -1;
                            }
                            intIndex++;

                            //test to see if we have exceeded the shore ward extent - if we have exceeded the shoreward extent then we have to step forward to the next sequence
                            if (dblX > this.m_dblMaxShorelineDistance)
                            {
                                // The comparison uses the unshifted X. Once past the limit, the
                                // rest of the block is read and discarded so the reader ends
                                // exactly after the block. For example, with 100 points and the
                                // limit crossed at the 60th, the remaining 40 lines are skipped.
                                count += 1;
                                for (; count < p_intCount; count++)
                                {
                                    strLine = srInputFile.ReadLine();
                                    IncrementSingleFileProgressBar(strLine);
                                }
                            }
                            else
                            {
                                //now add x and y to list
                                if (bolShorelineDistanceCalculated)
                                {
                                    // The offset is added only to X, and only when this call is
                                    // building the X list. Y values are appended for every kept
                                    // point.
                                    p_lstX.Add(dblX + dblDistanceToFirstPoint);
                                }
                                p_lstY.Add(dblY);
                            }
                        }
                    }

                }
            }
            catch (Exception ex)
            {
                throw ex;
            }


        }

        /// <summary>
        /// Reads the Initial block, keeping points in file order until the first negative
        /// elevation. There it records the last stored point as the shoreline (index and X) and
        /// discards the rest of the block, so lstX and lstInitial end at the last non-negative
        /// point. For example, elevations 3, 2, 0.5, -0.2, -1 store three points and set the
        /// shoreline index to 2. Unlike ReadProfile it always appends X, so it relies on
        /// ProcessArrays having cleared the lists.
        /// </summary>
        public void ReadInitialProfile(int p_intCount, List<double> p_lstX, List<double> p_lstY)
        {
            int count = 0;
            string strLine = "";
            double dblX = 0;
            double dblY = 0;
            string[] arLine;
            int intIndex = 0;
            double dblDistanceToFirstPoint = 0;
            try
            {
                //we should have the count, loop for that many times, if there is a null value, we can assume there was no data
                for (count = 0; count < p_intCount; count++)
                {
                    strLine = srInputFile.ReadLine();
                    if (strLine != null)
                    {
                        IncrementSingleFileProgressBar(strLine);
                        if (strLine.IndexOf("#QNB") == -1)
                        {
                            arLine = strLine.Split(new char[0], System.StringSplitOptions.RemoveEmptyEntries);
                            dblX = Convert.ToDouble(arLine[0]);
                            dblY = Convert.ToDouble(arLine[1]);
                            // The first point below zero elevation marks the shoreline. It throws
                            // if that is the very first point, since the index is then -1.
                            if (dblY < 0)
                            {
                                //get the index of the shoreline point
                                this.m_intShorelineDistanceIndex = p_lstX.Count - 1;
                                // This X becomes the cut-off for every later block of the same
                                // profile through ReadProfile's comparison.
                                this.m_dblMaxShorelineDistance = p_lstX[this.m_intShorelineDistanceIndex];

                                //only get the first distance value - we will subtract the first distance value from all values in the list
                                if (intIndex == 0 && dblX < 0)
                                {
                                    dblDistanceToFirstPoint = dblX * -1;
                                }
                                intIndex++;

                                // Skips the rest of the block so that the next ReadLine in
                                // ProcessDat lands on the following header.
                                count += 1;
                                for (; count < p_intCount; count++)
                                {
                                    strLine = srInputFile.ReadLine();
                                    IncrementSingleFileProgressBar(strLine);
                                }
                            }
                            else
                            {
                                //now add x and y to list
                                p_lstX.Add(dblX + dblDistanceToFirstPoint);
                                p_lstY.Add(dblY);
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }


        }

        /// <summary>
        /// Appends a 5-point moving average of p_lstFinalY to p_lstSmoothedFinalY, which should
        /// start empty. The output is the same length as the input, with the first two and last two
        /// entries repeating the mean of the first and last five points. For example, 1, 2, 3, 4,
        /// 5, 6 gives 3, 3, 3, 4, 4, 4. Fewer than five points throws, which aborts the whole
        /// import through ProcessArrays and ProcessDat.
        /// </summary>
        private static void Populate5CellSmoothedFinalProfile(List<double> p_lstFinalY, List<double> p_lstSmoothedFinalY)
        {
            try
            {
                if (p_lstFinalY.Count < 5)
                {
                    throw new ApplicationException("Final profile contains too few points.");
                }
                p_lstSmoothedFinalY.Add((p_lstFinalY[0] + p_lstFinalY[1] + p_lstFinalY[2] + p_lstFinalY[3] + p_lstFinalY[4]) / 5.0);
                p_lstSmoothedFinalY.Add((p_lstFinalY[0] + p_lstFinalY[1] + p_lstFinalY[2] + p_lstFinalY[3] + p_lstFinalY[4]) / 5.0);
                for (int j = 2; j < p_lstFinalY.Count - 2; j++)
                {
                    p_lstSmoothedFinalY.Add((p_lstFinalY[j - 2] + p_lstFinalY[j - 1] + p_lstFinalY[j] + p_lstFinalY[j + 1] + p_lstFinalY[j + 2]) / 5.0);
                }
                p_lstSmoothedFinalY.Add((p_lstFinalY[p_lstFinalY.Count - 5] + p_lstFinalY[p_lstFinalY.Count - 4] + p_lstFinalY[p_lstFinalY.Count - 3] + p_lstFinalY[p_lstFinalY.Count - 2] + p_lstFinalY[p_lstFinalY.Count - 1]) / 5.0);
                p_lstSmoothedFinalY.Add((p_lstFinalY[p_lstFinalY.Count - 5] + p_lstFinalY[p_lstFinalY.Count - 4] + p_lstFinalY[p_lstFinalY.Count - 3] + p_lstFinalY[p_lstFinalY.Count - 2] + p_lstFinalY[p_lstFinalY.Count - 1]) / 5.0);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Find the pre-storm seaward end of the upland
        /// </summary>
        /// <param name="p_lstX"></param>
        /// <param name="p_lstInitial"></param>
        /// <param name="p_dblUplandElevation"></param>
        /// <returns></returns>
        public static double FindPreStormSeawardEndOfUplandElevation(List<double> p_lstX, List<double> p_lstInitial, double p_dblUplandElevation)
        {
            double Xval = 0.0;

            // Walks the initial profile from index 0 and stops at the first point above the upland
            // elevation. It returns the X where the profile crosses that elevation, by linear
            // interpolation between that point and the one before. For example, X 0 and 10 with
            // elevations 1 and 3 and an upland of 2 give 5. It returns 0 when no point rises above
            // the upland elevation.
            for (int i = 0; i < p_lstX.Count; i++)
            {
                //find the first profile point going landward below the upland elevation
                if (p_lstInitial[i] > p_dblUplandElevation)
                {
                    //check for special case where transect is flat and below pre-storm upland elevation at seaward end
                    if (i == 0 || p_lstInitial[i - 1] == p_dblUplandElevation)
                    {
                        // When the crossing is at the first point, or the previous point sits
                        // exactly at the upland elevation, that previous X (or X[0]) is the answer
                        // and no interpolation is needed.
                        Xval = p_lstX[Math.Max(i - 1, 0)];
                        break;
                    }
                    //interpolate x value where elevation transects the upland elevation
                    var denom = p_lstInitial[i - 1] - p_lstInitial[i];
                    var early = p_lstInitial[i] - p_dblUplandElevation;
                    var dx = p_lstX[i - 1] - p_lstX[i];

                    // The zero test guards the division in the interpolation.
                    Xval = ((denom == 0.0) ? 0.0 : (p_lstX[i] - dx * early / denom));
                    break;
                }
            }
            return Xval;
        }


        /// <summary>
        /// Turns one profile's arrays into a storm-response record. It parses the numeric fields
        /// from the profile name, finds the pre- and post-storm dune crests, then picks one of five
        /// cases, each with SBeach and CShore formulas: no dune above the upland (type 0), narrow
        /// berm with the dune lost (type 1) or kept (type 0), predune (type 2), foreshore only
        /// (type 3), and wide berm (type 0). It then tapers the wave and water arrays, computes
        /// eroded volume, writes the response, damage parameter and three profiles, and finally
        /// clears every list it was given.
        /// </summary>
        private void ProcessArrays(List<double> p_lstX, List<double> p_lstXX, List<double> p_lstInitial, List<double> p_lstFinal, List<double> p_lstMaxElevation, List<double> p_lstMinElevation, List<double> p_lstMaxWaveHeight,
            List<double> p_lstMaxWaterElevationPlusSetup, int p_intStormID, int p_intProfileID, ref string[] p_arProfileName, ref double p_dblUplandElevation)
        {
            int intStormResponseID = 0;
            double dblBermWidthChange = 0;
            double dblBermWidthAtTime = 0;
            double dblDuneWidthAtTime = 0;
            double dblDuneWidthChange = 0;
            double dblDuneHeightChange = 0;
            double dblPostStormDuneHeight = 0;
            double dblPreStormDuneHeight = 0;
            string strLCenter = "";
            string strHCenter = "";
            string strProfileName = "";
            string[] arTemp = null;
            List<double> lstSmoothedFinalY = new List<double>();
            List<double> lstWaveHeight = new List<double>();
            List<double> lstWaveHeightX = new List<double>();
            double dblErodedVolume = 0;
            int intStormResponseType = 0;
            try
            {
                // A storm or profile not found in the database skips all computation and writing.
                // The finally block still clears the lists.
                if (p_intStormID != -1 && p_intProfileID != -1)
                {
                    this.dblDuneTolerance = 0.25;
                    // Uses the same pipe-or-underscore split as GetProfileInformation. With four
                    // or more parts, part 1 becomes the profile name and parts 2 and 3 the L and H
                    // values, so R7_12.5_30_40 gives 12.5, 30 and 40. All three strings are later
                    // converted to double and stored as pre-storm measurements, so each must be
                    // numeric.
                    arTemp = p_arProfileName[0].Split(m_arDelimiters[(int)Splitters.Pipe]);
                    if (arTemp.Length == 1)
                    {
                        arTemp = p_arProfileName[0].Split(m_arDelimiters[(int)Splitters.UnderScore]);
                    }
                    strLCenter = arTemp[1];
                    strHCenter = arTemp[2];
                    // With fewer than four parts, part 1 is split again on pipes to get the name
                    // and the L value.
                    if (arTemp.Length < 4)
                    {
                        string[] arTemp2 = arTemp[1].Split(m_arDelimiters[(int)Splitters.Pipe]);
                        strProfileName = arTemp2[0];
                        strLCenter = arTemp2[1];
                        strHCenter = arTemp[2];
                    }
                    else
                    {
                        strProfileName = arTemp[1];
                        strLCenter = arTemp[2];
                        strHCenter = arTemp[3];

                    }
                    _uplandElevation = p_dblUplandElevation;
                  
                    int intIndexOfMaxFPS = 0;
                    int intIndexOfIPS = 0;

                    // The pre-storm crest is simply the highest initial elevation.
                    dblPreStormDuneHeight = Max(p_lstInitial);

                    // FindPositiveSlope returns the X where the smoothed final profile first rises
                    // by more than 0.01 per unit distance, or 0 if it never does. The post-storm
                    // crest is then the highest final elevation from the index of the largest
                    // positive value at or beyond that X.
                    double dblPositiveSlope = FindPositiveSlope(p_lstFinal, p_lstX, out intIndexOfMaxFPS);
                    intIndexOfIPS = IndexOfMaxAfterFPS(p_lstFinal, p_lstX, dblPositiveSlope);
                    dblPostStormDuneHeight = System.Linq.Enumerable.Max(System.Linq.Enumerable.Skip(p_lstFinal, intIndexOfIPS).ToList());

                    //test for nearshore bar buildup
                    if (dblPositiveSlope < double.Epsilon)
                    {
                        // With no rising segment, an X is estimated instead: the final crossing
                        // one fifth of the berm depth below the upland, moved back by the
                        // horizontal runs (height divided by slope) on the foreshore and dune
                        // slopes. Only the index is recomputed. The post-storm crest above was
                        // already taken, and the new index is read later only by the wide-berm
                        // SBeach branch.
                        var distShoreWard = FindShoreWardDistance(p_dblUplandElevation - clsGlobal.AmountBelowBermElevationToCalculateWidth / 5, p_lstFinal, p_lstX) - (clsGlobal.InitialBermElevation - p_dblUplandElevation - clsGlobal.AmountBelowBermElevationToCalculateWidth / 5) / clsGlobal.InitialForeshoreSlope - (clsGlobal.InitialBermElevation - p_dblUplandElevation) / clsGlobal.InitialDuneSlope;
                        intIndexOfIPS = IndexOfMaxAfterFPS(p_lstFinal, p_lstX, distShoreWard);
                    }

                    // Case with no dune: the initial profile never rises more than 0.25 above the
                    // upland. Widths come from the crossings of the calculated dune and berm
                    // elevations that lie nearest the end of the arrays, final minus initial.
                    if (dblPreStormDuneHeight <= p_dblUplandElevation + this.dblDuneTolerance)
                    {
                        double dblReferenceDistance = FindShoreWardDistance(clsGlobal.CalculatedDuneWidthElevation, p_lstInitial, p_lstX);
                        dblDuneWidthAtTime = FindShoreWardDistance(clsGlobal.CalculatedDuneWidthElevation, p_lstFinal, p_lstX) - dblReferenceDistance;

                        //check for berm elevation that is below MHW
                        double temp = Convert.ToDouble(strLCenter);
                        // L from the profile name limits the loss. When L is smaller than the size
                        // of the at-time width, the change is capped at -L and the remainder stays
                        // in the at-time width. For example, L 10 with a width of -15 gives change
                        // -10 and at-time -5; L 20 gives change -15 and at-time 0.
                        if (temp < Math.Abs(dblDuneWidthAtTime))
                        {
                            dblDuneWidthChange = -1 * temp;
                            dblDuneWidthAtTime += temp;
                        }
                        else
                        {
                            dblDuneWidthChange = dblDuneWidthAtTime;
                            dblDuneWidthAtTime = 0;
                        }
                        //end checking for berm elevation that is below MHW

                        dblDuneHeightChange = 0;
                        
                        double dblBermReferenceDistance = FindShoreWardDistance(clsGlobal.CalculatedBermWidthElevation, p_lstInitial, p_lstX);
                        dblBermWidthChange = FindShoreWardDistance(clsGlobal.CalculatedBermWidthElevation, p_lstFinal, p_lstX) - dblBermReferenceDistance;

                        intStormResponseType = 0;
                    }
                    //Check to see if we have a narrow berm
                    else if (p_dblUplandElevation > clsGlobal.CalculatedBermWidthElevation)
                    {
                        // Narrow berm
                        //now we will have to determine the berm width recession and the duen width recession

                        if (dblPostStormDuneHeight < p_dblUplandElevation + dblDuneTolerance)
                        {
                            //The berm and dune are eroded and there will be no dune
                            dblDuneWidthChange = 0;
                            // Narrow-berm case, because the upland sits above the berm measuring
                            // elevation, with the dune gone (type 1) because the post-storm crest
                            // is below upland plus tolerance. The dune width change is 0, and the
                            // height change is recorded as the upland elevation itself.
                            dblDuneHeightChange = p_dblUplandElevation;

                            if (this.datFileMode == DatFileImportMode.SBeach)
                            {

                                // SBeach form. The final profile's crossing just below the upland
                                // and the initial profile's landward crossing just above it are
                                // each shifted by the tolerance's horizontal run, for example 0.25
                                // / 0.5 = 0.5 for a dune slope of 0.5. Their difference is the
                                // at-time dune width.
                                double landWardDistanceAtLB = FindShoreWardDistance(p_dblUplandElevation - dblDuneTolerance, p_lstFinal, p_lstX);
                                double refDistShoreWard = FindLandWardDistance(p_dblUplandElevation + dblDuneTolerance, p_lstInitial, p_lstX);

                                var initTemp = landWardDistanceAtLB - dblDuneTolerance / clsGlobal.InitialDuneSlope;
                                refDistShoreWard -= dblDuneTolerance / clsGlobal.InitialDuneSlope;

                                dblDuneWidthAtTime = initTemp - refDistShoreWard;

                                // estimate berm at predune
                                var tempConst = FindShoreWardDistance(clsGlobal.InitialBermElevation, p_lstFinal, p_lstX);
                                // The berm change compares where the final profile crosses the
                                // initial berm elevation with the point reached by running from
                                // the shifted dune position down the dune slope, from upland to
                                // berm height.
                                var tempFinal = (initTemp + (p_dblUplandElevation - clsGlobal.InitialBermElevation) / clsGlobal.InitialDuneSlope);
                                dblBermWidthChange = tempConst - tempFinal;

                                // Berm width at time is the shift of the crossing at berm
                                // elevation minus berm depth, final minus initial. Because the
                                // type here is 1, this value is also stored as the damage
                                // parameter.
                                double initialLBCLand = FindShoreWardDistance(clsGlobal.InitialBermElevation - clsGlobal.AmountBelowBermElevationToCalculateWidth, p_lstInitial, p_lstX);
                                var finalLBCLand = FindShoreWardDistance(clsGlobal.InitialBermElevation - clsGlobal.AmountBelowBermElevationToCalculateWidth, p_lstFinal, p_lstX);
                                dblBermWidthAtTime = finalLBCLand - initialLBCLand;

                            }
                            else if (datFileMode == DatFileImportMode.CShore)
                            {
                                // CShore form. It measures the final crossing at the dune depth
                                // below the upland and converts that depth into a run along the
                                // dune slope; for example, a depth of 1 with slope 0.5 gives 2.
                                double landWardDistanceAtLB = FindShoreWardDistance(p_dblUplandElevation - clsGlobal.AmountBelowDuneElevationToCalculateWidth, p_lstFinal, p_lstX) - clsGlobal.AmountBelowDuneElevationToCalculateWidth / clsGlobal.InitialDuneSlope;
                                double refDistShoreWard = FindLandWardDistance(p_dblUplandElevation + dblDuneTolerance, p_lstInitial, p_lstX);
                                refDistShoreWard -= dblDuneTolerance / clsGlobal.InitialDuneSlope;

                                dblDuneWidthAtTime = landWardDistanceAtLB - refDistShoreWard;

                                // Berm change here uses the foreshore slope for the run of the
                                // berm depth, and the dune slope for the drop from upland to berm
                                // height.
                                double tempBermInit = FindShoreWardDistance(clsGlobal.InitialBermElevation - clsGlobal.AmountBelowBermElevationToCalculateWidth, p_lstFinal, p_lstX) - clsGlobal.AmountBelowBermElevationToCalculateWidth / clsGlobal.InitialForeshoreSlope;
                                double CBW = landWardDistanceAtLB + (p_dblUplandElevation - clsGlobal.InitialBermElevation) / clsGlobal.InitialDuneSlope;
                                dblBermWidthChange = (tempBermInit - CBW);

                                var initialLBCLand = FindShoreWardDistance(clsGlobal.InitialBermElevation - clsGlobal.AmountBelowBermElevationToCalculateWidth, p_lstInitial, p_lstX);
                                var finalLBCLand = FindShoreWardDistance(clsGlobal.InitialBermElevation - clsGlobal.AmountBelowBermElevationToCalculateWidth, p_lstFinal, p_lstX);
                                dblBermWidthAtTime = finalLBCLand - initialLBCLand;
                            }
                            intStormResponseType = 1;
                        }
                        else
                        {
                            //we must've crossed over the dunetoe elevation, so now the dune width has to be calculated				
                            double dblLESwashZero = Convert.ToDouble(strLCenter);
                            if (this.datFileMode == DatFileImportMode.SBeach)
                            {
                                // LB and refHeight are the post- and pre-storm crests lowered by
                                // the dune depth. When the post crest is below the dune width
                                // elevation and the upland is at or above LB, the 0.25 tolerance
                                // is used instead. This branch already requires a crest at least
                                // 0.25 above the upland, so the measuring elevation then stays at
                                // or above the upland.
                                double LB = dblPostStormDuneHeight - clsGlobal.AmountBelowDuneElevationToCalculateWidth;
                                double refHeight = dblPreStormDuneHeight - clsGlobal.AmountBelowDuneElevationToCalculateWidth;
                                // Consider narrow berm/dune
                                if (!(dblPostStormDuneHeight >= clsGlobal.CalculatedDuneWidthElevation) && p_dblUplandElevation >= LB)
                                {
                                    LB = dblPostStormDuneHeight - dblDuneTolerance;
                                    refHeight = dblPreStormDuneHeight - dblDuneTolerance;
                                }
                                // Both profiles are then measured at the lower of the two
                                // elevations, so the pre- and post-storm widths are comparable.
                                // For example, 3.0 and 2.4 both become 2.4.
                                LB = refHeight = Math.Min(LB, refHeight);

                                double ep = FindShoreWardDistance(LB, p_lstFinal, p_lstX);
                                var lp = FindLandWardDistance(LB, p_lstFinal, p_lstX);
                                var ei = FindShoreWardDistance(refHeight, p_lstInitial, p_lstX);
                                var li = FindLandWardDistance(refHeight, p_lstInitial, p_lstX);
                                // Dune width is the gap between the crossings found by
                                // FindShoreWardDistance and FindLandWardDistance at that
                                // elevation. The change is the post-storm gap minus the pre-storm
                                // gap.
                                dblDuneWidthChange = ep - lp - (ei - li);

                                dblDuneHeightChange = dblPostStormDuneHeight - dblPreStormDuneHeight;

                                // Toes are found by running down the dune slope from the landward
                                // crossing to the upland. Both origins are X[0], so they cancel
                                // and the at-time width is post toe minus pre toe.
                                double dblPostStormDuneToe = lp - (LB - p_dblUplandElevation) / clsGlobal.InitialDuneSlope;
                                double dblPostStormOrigin = p_lstX[0];
                                double dblPreStormDuneToe = li - (refHeight - p_dblUplandElevation) / clsGlobal.InitialDuneSlope;
                                double dblPreStormOrigin = p_lstX[0];
                                dblDuneWidthAtTime = dblPostStormDuneToe - dblPostStormOrigin - (dblPreStormDuneToe - dblPreStormOrigin);

                                double dblShoreWardBermLBC = FindShoreWardDistance(clsGlobal.CalculatedBermWidthElevation, p_lstInitial, p_lstX);
                                dblBermWidthChange = FindShoreWardDistance(clsGlobal.CalculatedBermWidthElevation, p_lstFinal, p_lstX) - dblShoreWardBermLBC;

                                // post-storm profiles can be noisy, so check against the smoothed final profile
                                Populate5CellSmoothedFinalProfile(p_lstFinal, lstSmoothedFinalY);
                                // The crest is found again on the smoothed profile. If both the
                                // raw at-time width and the smoothed crest-based estimate are
                                // negative, the smoothed values replace the dune width, height and
                                // width-change results.
                                double dp = FindPositiveSlope(lstSmoothedFinalY, p_lstX, out intIndexOfMaxFPS);
                                int idxmax = IndexOfMaxAfterFPS(lstSmoothedFinalY, p_lstX, dp);
                                double smoothedCrest = lstSmoothedFinalY[idxmax];
                                int idxMaxInitial = IndexOfMax(p_lstInitial);
                                double distShoreward = p_lstX[idxmax] - (lstSmoothedFinalY[idxmax] - p_dblUplandElevation) / clsGlobal.InitialDuneSlope;
                                // Pre-storm reference: the crossing at upland plus tolerance,
                                // searched from the initial crest toward index 0, shifted by the
                                // tolerance's run on the dune slope. A negative smoothed position
                                // is clamped to 0 just below.
                                double distPreStorm = FindDistanceLandwardOfDuneCrest(p_dblUplandElevation + dblDuneTolerance, p_lstInitial, p_lstX, idxMaxInitial) - dblDuneTolerance / clsGlobal.InitialDuneSlope;
                                if (distShoreward < 0)
                                {
                                    distShoreward = 0;
                                }
                                if (dblDuneWidthAtTime < 0 && distShoreward - distPreStorm < 0)
                                {
                                    LB = smoothedCrest - clsGlobal.AmountBelowDuneElevationToCalculateWidth;
                                    // If the crest minus the dune depth would fall below the
                                    // upland, the midpoint between crest and upland is used
                                    // instead. For example, crest 3 and upland 2.5 with depth 1
                                    // give 2.75.
                                    if (LB < p_dblUplandElevation)
                                    {
                                        LB = (smoothedCrest + p_dblUplandElevation) / 2;
                                    }
                                    dblDuneWidthAtTime = distShoreward - distPreStorm;
                                    dblDuneHeightChange = lstSmoothedFinalY[idxmax] - dblPreStormDuneHeight;
                                    double smoothedEp = FindShoreWardDistance(LB, lstSmoothedFinalY, p_lstX);
                                    lp = FindDistanceLandwardOfDuneCrest(LB, lstSmoothedFinalY, p_lstX, idxmax);
                                    ei = FindShoreWardDistance(refHeight, p_lstInitial, p_lstX);
                                    li = FindLandWardDistance(refHeight, p_lstInitial, p_lstX);
                                    dblDuneWidthChange = smoothedEp - lp - (ei - li);
                                    dblShoreWardBermLBC = FindShoreWardDistance(clsGlobal.CalculatedBermWidthElevation, p_lstInitial, p_lstX);
                                    dblBermWidthChange = FindShoreWardDistance(clsGlobal.CalculatedBermWidthElevation, p_lstFinal, p_lstX) - dblShoreWardBermLBC;
                                }

                                // Final bounds: the width loss cannot exceed L, the berm change
                                // cannot be positive, and the at-time width cannot be positive.
                                // For example, L 8 with a change of -12 becomes -8.
                                if (dblLESwashZero + dblDuneWidthChange < 0)
                                {
                                    dblDuneWidthChange = 0 - dblLESwashZero;
                                }
                                if (dblBermWidthChange > 0)
                                {
                                    dblBermWidthChange = 0;
                                }
                                if (dblDuneWidthAtTime > 0)
                                {
                                    dblDuneWidthAtTime = 0;
                                }
                            }
                            else if (this.datFileMode == DatFileImportMode.CShore)
                            {
                                // CShore measures ep, the crossing at crest minus dune depth moved
                                // by that depth's run, against the toe implied by UplandWidth plus
                                // the crest-to-upland run. When ep is below that toe, the
                                // difference is the at-time width and the change is -L. Otherwise
                                // the change is ep minus the toe minus L, and the at-time width is
                                // 0.
                                dblDuneHeightChange = (dblPostStormDuneHeight - dblPreStormDuneHeight);

                                double ep = FindShoreWardDistance(dblPostStormDuneHeight - clsGlobal.AmountBelowDuneElevationToCalculateWidth, p_lstFinal, p_lstX) - clsGlobal.AmountBelowDuneElevationToCalculateWidth / clsGlobal.InitialDuneSlope;
                                double initialBermDistance;

                                // shoreward of bare dune crest
                                if (ep < clsGlobal.UplandWidth + (dblPostStormDuneHeight - p_dblUplandElevation) / clsGlobal.InitialDuneSlope)
                                {
                                    dblDuneWidthAtTime = ep - (dblPostStormDuneHeight - p_dblUplandElevation) / clsGlobal.InitialDuneSlope - clsGlobal.UplandWidth;
                                    dblDuneWidthChange = -dblLESwashZero;
                                }
                                else // not so shoreward
                                {
                                    var initialLBCLand = clsGlobal.UplandWidth + (dblPostStormDuneHeight - p_dblUplandElevation) / clsGlobal.InitialDuneSlope;
                                    dblDuneWidthChange = ep - initialLBCLand - dblLESwashZero;

                                    dblDuneWidthAtTime = 0;
                                }
                                // Berm change is final minus initial at the berm-depth crossing.
                                // The same foreshore run is subtracted from both sides, so it
                                // cancels out.
                                var temp = FindShoreWardDistance(clsGlobal.InitialBermElevation - clsGlobal.AmountBelowBermElevationToCalculateWidth, p_lstFinal, p_lstX) - clsGlobal.AmountBelowBermElevationToCalculateWidth / clsGlobal.InitialForeshoreSlope;
                                initialBermDistance = FindShoreWardDistance(clsGlobal.InitialBermElevation - clsGlobal.AmountBelowBermElevationToCalculateWidth, p_lstInitial, p_lstX) - clsGlobal.AmountBelowBermElevationToCalculateWidth / clsGlobal.InitialForeshoreSlope;

                                dblBermWidthChange = temp - initialBermDistance;
                            }
                            intStormResponseType = 0;
                        }
                    }
                    else if (dblPostStormDuneHeight < clsGlobal.InitialBermElevation + clsGlobal.AmountBelowDuneElevationToCalculateWidth &&
                               dblPostStormDuneHeight >= clsGlobal.InitialBermElevation - clsGlobal.AmountBelowBermElevationToCalculateWidth)
                    {
                        //this should be a predune profile so we will treat this profile as a predune profile

                        dblDuneWidthChange = 0;
                        // Predune case (type 2): the post-storm crest lies between the berm minus
                        // its depth and the berm plus the dune depth. For example, berm 2 with
                        // depths 0.5 and 1 covers 1.5 up to just under 3. The dune width change is
                        // 0, and the height change is recorded as the berm elevation.
                        dblDuneHeightChange = clsGlobal.InitialBermElevation;
                        Populate5CellSmoothedFinalProfile(p_lstFinal, lstSmoothedFinalY);
                        // post-storm profiles can be noisy, so the smoothed final profile is used

                        if (this.datFileMode == DatFileImportMode.SBeach)
                        {

                            // SBeach: the smoothed crest, moved down the dune slope to the upland,
                            // gives a dune position. It is capped at the pre-storm seaward end of
                            // the upland, so the at-time width is zero or negative.
                            double duneReference = (clsGlobal.InitialBermElevation - clsGlobal.AmountBelowBermElevationToCalculateWidth);
                            double dp = FindPositiveSlope(lstSmoothedFinalY, p_lstX, out intIndexOfMaxFPS);
                            var idxmax = IndexOfMaxAfterFPS(lstSmoothedFinalY, p_lstX, dp);
                            double distShoreward = p_lstX[idxmax] - (lstSmoothedFinalY[idxmax] - p_dblUplandElevation) / clsGlobal.InitialDuneSlope;
                            double seaWardEndOfUpland = FindPreStormSeawardEndOfUplandElevation(p_lstX, p_lstInitial, p_dblUplandElevation);
                            if (distShoreward > seaWardEndOfUpland)
                            {
                                distShoreward = seaWardEndOfUpland;
                            }

                            dblDuneWidthAtTime = distShoreward - seaWardEndOfUpland;

                            double refInit = FindShoreWardDistance(duneReference, p_lstInitial, p_lstX);
                            double refFinal = FindShoreWardDistance(duneReference, p_lstFinal, p_lstX);

                            // Berm change compares the final berm-depth crossing moved up the
                            // foreshore slope with the dune position moved down the dune slope to
                            // berm height. Negative results are raised to 0.
                            double distVert = refFinal - (clsGlobal.InitialBermElevation - duneReference) / clsGlobal.InitialForeshoreSlope;
                            double distHoriz = distShoreward + (clsGlobal.InitialBermElevation - p_dblUplandElevation) / clsGlobal.InitialDuneSlope;
                            dblBermWidthChange = distVert - distHoriz;
                            if (dblBermWidthChange < 0)
                            {
                                dblBermWidthChange = 0;
                            }

                            // Berm width at time is the shift of the berm-depth crossing, final
                            // minus initial.
                            dblBermWidthAtTime = refFinal - refInit;
                        }
                        else if (datFileMode == DatFileImportMode.CShore)
                        {
                            // CShore measures at the smoothed final maximum minus the berm depth.
                            // distHoriz is the toe from UplandWidth and the dune slope, and
                            // distVert moves the final crossing up the foreshore slope to berm
                            // height.
                            var maxelev = lstSmoothedFinalY[IndexOfMax(lstSmoothedFinalY)];
                            var refFinal = FindShoreWardDistance(maxelev - clsGlobal.AmountBelowBermElevationToCalculateWidth, lstSmoothedFinalY, p_lstX);
                            var distHoriz = clsGlobal.UplandWidth + (clsGlobal.InitialBermElevation - p_dblUplandElevation) / clsGlobal.InitialDuneSlope; // running toe to cshore
                            var distVert = refFinal - (clsGlobal.InitialBermElevation - (maxelev - clsGlobal.AmountBelowBermElevationToCalculateWidth)) / clsGlobal.InitialForeshoreSlope;


                            // covered case where no upland but coded with only forestope height above MHW
                            double duneWidthChange;
                            // When distVert lies beyond the toe, the whole difference becomes berm
                            // change and the at-time dune width is 0. Otherwise the difference is
                            // the at-time dune width and the berm change is 0.
                            if (distHoriz < distVert)
                            {
                                dblDuneWidthAtTime = 0;
                                duneWidthChange = distVert;
                                distHoriz = clsGlobal.UplandWidth + (clsGlobal.InitialBermElevation - p_dblUplandElevation) / clsGlobal.InitialDuneSlope;
                                dblBermWidthChange = duneWidthChange - distHoriz;
                            }
                            else
                            {
                                dblDuneWidthAtTime = distVert - distHoriz;
                                dblBermWidthChange = 0;
                            }

                            double refInit = FindShoreWardDistance(maxelev - clsGlobal.AmountBelowBermElevationToCalculateWidth, p_lstInitial, p_lstX);
                            refFinal = FindShoreWardDistance(maxelev - clsGlobal.AmountBelowBermElevationToCalculateWidth, p_lstFinal, p_lstX);
                            // Berm width at time in this branch is the initial crossing minus the
                            // final crossing at that elevation.
                            dblBermWidthAtTime = refInit - refFinal;
                        }

                        intStormResponseType = 2;
                    }
                    else if (dblPostStormDuneHeight < clsGlobal.InitialBermElevation - clsGlobal.AmountBelowBermElevationToCalculateWidth)
                    {
                        //this means the foreshore is on the kill list and there is no berm and no dune

                        Populate5CellSmoothedFinalProfile(p_lstFinal, lstSmoothedFinalY);
                        // Foreshore-only case (type 3): the post-storm crest is below the berm
                        // minus its depth, so neither berm nor dune remains. For example, berm 2
                        // with depth 0.5 means a crest under 1.5.
                        if (this.datFileMode == DatFileImportMode.SBeach)
                        {
                            dblDuneWidthChange = 0;
                            dblDuneHeightChange = clsGlobal.InitialBermElevation;

                            double dp = 0;
                            //first check to see if there is a positive slope in the post-storm profile
                            dp = FindPositiveSlope(lstSmoothedFinalY, p_lstX, out intIndexOfMaxFPS);
                            double distShoreward;
                            // A dp above double.Epsilon means a rising segment exists, and its
                            // crest fixes the dune position. Otherwise the position is estimated
                            // from the crossing one fifth of the berm depth below the upland,
                            // moved by the foreshore and dune runs as in the nearshore-bar check.
                            if (dp > double.Epsilon)
                            {
                                // somewhere on profile has a positive slope
                                var idxmax = IndexOfMaxAfterFPS(lstSmoothedFinalY, p_lstX, dp);
                                distShoreward = p_lstX[idxmax] - (lstSmoothedFinalY[idxmax] - p_dblUplandElevation) / clsGlobal.InitialDuneSlope;
                            }
                            else
                                distShoreward = FindShoreWardDistance(p_dblUplandElevation - clsGlobal.AmountBelowBermElevationToCalculateWidth / 5, lstSmoothedFinalY, p_lstX) - (clsGlobal.InitialBermElevation - p_dblUplandElevation - clsGlobal.AmountBelowBermElevationToCalculateWidth / 5) / clsGlobal.InitialForeshoreSlope - (clsGlobal.InitialBermElevation - p_dblUplandElevation) / clsGlobal.InitialDuneSlope;

                            double seaWardEndOfUpland = FindPreStormSeawardEndOfUplandElevation(p_lstX, p_lstInitial, p_dblUplandElevation);
                            if (distShoreward > seaWardEndOfUpland)
                            {
                                distShoreward = seaWardEndOfUpland;
                            }
                            dblDuneWidthAtTime = distShoreward - seaWardEndOfUpland;


                            // reference distance
                            double reference_distance = FindShoreWardDistance(clsGlobal.InitialBermElevation - 0.1, p_lstInitial, p_lstX);
                            // The reference is the crossing 0.1 below the berm elevation on the
                            // initial profile. A result under double.Epsilon, such as 0 or less,
                            // falls back to the crossing at the full berm depth.
                            if (reference_distance < double.Epsilon)
                            {
                                reference_distance = FindShoreWardDistance(clsGlobal.InitialBermElevation - clsGlobal.AmountBelowBermElevationToCalculateWidth, p_lstInitial, p_lstX);
                            }
                            // Berm width at time runs from the dune position down the dune slope
                            // to berm height and is measured from that reference.
                            double distHoriz = distShoreward + (clsGlobal.InitialBermElevation - p_dblUplandElevation) / clsGlobal.InitialDuneSlope;
                

                            dblBermWidthChange = 0;
                            dblBermWidthAtTime = distHoriz - reference_distance;
                        }
                        else if (datFileMode == DatFileImportMode.CShore)
                        {
                            dblDuneWidthChange = 0;
                            dblDuneHeightChange = clsGlobal.InitialBermElevation;
                            dblBermWidthChange = 0;


                            // CShore estimates the position from the smoothed crossing at two
                            // thirds of the smoothed maximum; for example, a maximum of 1.5
                            // measures at 1.0. The at-time width is 0 when the estimate lies
                            // beyond the pre-storm upland end, and the negative gap otherwise.
                            double maxelev = lstSmoothedFinalY[IndexOfMax(lstSmoothedFinalY)];
                            double distShoreward = 0;
                            distShoreward = FindShoreWardDistance(maxelev * (2.0 / 3.0), lstSmoothedFinalY, p_lstX) - (clsGlobal.InitialBermElevation - maxelev * (2.0 / 3.0)) / clsGlobal.InitialForeshoreSlope - (clsGlobal.InitialBermElevation - p_dblUplandElevation) / clsGlobal.InitialDuneSlope;

                            double seaWardEndOfUpland = FindPreStormSeawardEndOfUplandElevation(p_lstX, p_lstInitial, p_dblUplandElevation);
                            if (distShoreward > seaWardEndOfUpland)
                            {
                                dblDuneWidthAtTime = 0;
                            }
                            else
                                dblDuneWidthAtTime = distShoreward - seaWardEndOfUpland;

                            // reference distance
                            double distHoriz = 0;
                            var refInit = FindShoreWardDistance(clsGlobal.InitialBermElevation - clsGlobal.AmountBelowBermElevationToCalculateWidth, p_lstInitial, p_lstX);
                            if (distShoreward > seaWardEndOfUpland)
                            {
                                // distHoriz adds UplandWidth, the berm change (0 here) or the
                                // at-time width, and the runs down the dune and foreshore slopes.
                                // It is then compared with the initial berm-depth crossing.
                                distHoriz = clsGlobal.UplandWidth + dblBermWidthChange + (clsGlobal.InitialBermElevation - p_dblUplandElevation) / clsGlobal.InitialDuneSlope + clsGlobal.AmountBelowBermElevationToCalculateWidth / clsGlobal.InitialForeshoreSlope;
                            }
                            else
                            {
                                distHoriz = clsGlobal.UplandWidth + dblDuneWidthAtTime + (clsGlobal.InitialBermElevation - p_dblUplandElevation) / clsGlobal.InitialDuneSlope + clsGlobal.AmountBelowBermElevationToCalculateWidth / clsGlobal.InitialForeshoreSlope;
                            }
                            dblBermWidthAtTime = distHoriz - refInit;
                        }
                        intStormResponseType = 3;
                    }
                    else
                    {
                        //now we have either a wide berm (but not a predune profile or a movable beach profile)
                        //so as a result we still need to check for the dune toe elevation to get the dune width
                        //post-storm profile
                        //Check to see if the maximum of the post-storm profile is greater than the dune toe elevation
                        if (this.datFileMode == DatFileImportMode.SBeach)
                        {
                            // Wide-berm case (type 0). In SBeach, when the post crest still
                            // reaches the dune width elevation, both profiles are measured at that
                            // elevation. Otherwise each profile is measured at its own crest minus
                            // the dune depth.
                            if (dblPostStormDuneHeight >= clsGlobal.CalculatedDuneWidthElevation)
                            {
                                double dblPreStormReferenceDistance = FindShoreWardDistance(clsGlobal.CalculatedDuneWidthElevation, p_lstInitial, p_lstX);
                                double dblLandWardBermLBCpre = FindLandWardDistance(clsGlobal.CalculatedDuneWidthElevation, p_lstInitial, p_lstX);
                                double dblShoreWardBermLBCpost = FindShoreWardDistance(clsGlobal.CalculatedDuneWidthElevation, p_lstFinal, p_lstX);
                                double dblLandWardBermLBCpost = FindLandWardDistance(clsGlobal.CalculatedDuneWidthElevation, p_lstFinal, p_lstX);
                                dblDuneWidthChange = dblShoreWardBermLBCpost - dblLandWardBermLBCpost - (dblPreStormReferenceDistance - dblLandWardBermLBCpre);
                                //check for berm elevation that is below MHW
                                double temp = Convert.ToDouble(strLCenter);
                                // L caps the loss as in the other cases; for example, L 5 with a
                                // change of -7 becomes -5.
                                if (temp + dblDuneWidthChange < 0)
                                {
                                    dblDuneWidthChange = 0 - temp;
                                }
                                double dblShoreWardBermFinal = FindShoreWardDistance(clsGlobal.CalculatedBermWidthElevation, p_lstFinal, p_lstX);
                                double dblShoreWardBermInitial = FindShoreWardDistance(clsGlobal.CalculatedBermWidthElevation, p_lstInitial, p_lstX);
                                dblBermWidthChange = dblShoreWardBermFinal - dblShoreWardBermInitial;
                                dblDuneHeightChange = dblPostStormDuneHeight - dblPreStormDuneHeight;
                                dblDuneWidthAtTime = 0;
                            }
                            else
                            {
                                double dblPostStormReferenceDistance = FindShoreWardDistance(dblPostStormDuneHeight - clsGlobal.AmountBelowDuneElevationToCalculateWidth, p_lstFinal, p_lstX);
                                double dblPSRD = FindShoreWardDistance(dblPreStormDuneHeight - clsGlobal.AmountBelowDuneElevationToCalculateWidth, p_lstInitial, p_lstX);
                                // The search on the final profile starts five points before the
                                // crest index found for the post-storm profile.
                                // FindLandWardDistance starts at 1 whenever that index is below 1.
                                double dblLandWardBermLBCpost = FindLandWardDistance(dblPostStormDuneHeight - clsGlobal.AmountBelowDuneElevationToCalculateWidth, p_lstFinal, p_lstX, intIndexOfIPS - 5);
                                double dblPLBCLPre = FindLandWardDistance(dblPreStormDuneHeight - clsGlobal.AmountBelowDuneElevationToCalculateWidth, p_lstInitial, p_lstX);
                                dblDuneWidthChange = dblPostStormReferenceDistance - dblLandWardBermLBCpost - (dblPSRD - dblPLBCLPre);
                                //check for berm elevation that is below MHW
                                double temp = Convert.ToDouble(strLCenter);
                                if (temp + dblDuneWidthChange < 0)
                                {
                                    dblDuneWidthChange = 0 - temp;
                                }
                                dblDuneHeightChange = dblPostStormDuneHeight - dblPreStormDuneHeight;
                                double dblShoreWardBermLBC1 = FindShoreWardDistance(clsGlobal.CalculatedBermWidthElevation, p_lstFinal, p_lstX);
                                double dblShoreWardBermLBC2 = FindShoreWardDistance(clsGlobal.CalculatedBermWidthElevation, p_lstInitial, p_lstX);
                                dblBermWidthChange = dblShoreWardBermLBC1 - dblShoreWardBermLBC2;

                                // Toes are found by running down the dune slope from each landward
                                // crossing to the upland, and the X[0] origins cancel. At-time
                                // widths above -1 are treated as no change and set to 0.
                                double dblPostStormDuneToe = dblLandWardBermLBCpost - (dblPostStormDuneHeight - clsGlobal.AmountBelowDuneElevationToCalculateWidth - p_dblUplandElevation) / clsGlobal.InitialDuneSlope;
                                var dblPostStormOrigin = p_lstX[0];
                                var dblPreStormDuneToe = dblPLBCLPre - (dblPreStormDuneHeight - clsGlobal.AmountBelowDuneElevationToCalculateWidth - p_dblUplandElevation) / clsGlobal.InitialDuneSlope;
                                var dblPreStormOrigin = p_lstX[0];
                                dblDuneWidthAtTime = dblPostStormDuneToe - dblPostStormOrigin - (dblPreStormDuneToe - dblPreStormOrigin);
                                if (dblDuneWidthAtTime > -1)
                                {
                                    dblDuneWidthAtTime = 0;
                                }
                            }

                        }
                        else if (datFileMode == DatFileImportMode.CShore)
                        {
                            // CShore wide berm. The dune change is the crossing at crest minus
                            // dune depth, moved by that depth's run, less the toe from UplandWidth
                            // and the crest-to-upland run, less L. The berm change is final minus
                            // initial at the berm-depth crossing.
                            double temp = Convert.ToDouble(strLCenter);
                            dblDuneWidthAtTime = 0;
                            double ep = FindShoreWardDistance(dblPostStormDuneHeight - clsGlobal.AmountBelowDuneElevationToCalculateWidth, p_lstFinal, p_lstX) - clsGlobal.AmountBelowDuneElevationToCalculateWidth / clsGlobal.InitialDuneSlope;
                            var lp = clsGlobal.UplandWidth + (dblPostStormDuneHeight - p_dblUplandElevation) / clsGlobal.InitialDuneSlope;
                            dblDuneWidthChange = ep - lp - temp;
                            dblDuneHeightChange = dblPostStormDuneHeight - dblPreStormDuneHeight;
                            var ei = FindShoreWardDistance(clsGlobal.InitialBermElevation - clsGlobal.AmountBelowBermElevationToCalculateWidth, p_lstFinal, p_lstX) - clsGlobal.AmountBelowBermElevationToCalculateWidth / clsGlobal.InitialForeshoreSlope;
                            var li = FindShoreWardDistance(clsGlobal.InitialBermElevation - clsGlobal.AmountBelowBermElevationToCalculateWidth, p_lstInitial, p_lstX) - clsGlobal.AmountBelowBermElevationToCalculateWidth / clsGlobal.InitialForeshoreSlope;
                            dblBermWidthChange = ei - li;
                        }
                        intStormResponseType = 0;
                    }

                    //save the response
                    int intMaxIndex = 0;
                    // Scans every index from last to first and keeps overwriting. intMaxIndex
                    // therefore ends as the lowest index whose X exceeds UplandWidth plus the
                    // at-time dune width, or 0 if none does.
                    int intTotalCount = p_lstXX.Count;
                    int intLBIPS = 0;   //intLandBoundIndexOfPositiveSlope
                    for (intLBIPS = intTotalCount - 1; intLBIPS >= 0; intLBIPS--)
                    {
                        if (p_lstXX[intLBIPS] > clsGlobal.UplandWidth + dblDuneWidthAtTime)
                        {
                            intMaxIndex = intLBIPS;
                        }
                    }
                    //Retrieve only part of the arrays
                    if (p_lstXX[0] < double.Epsilon)
                    {
                        int safeLocationToModifyArrays;
                        if (dblPostStormDuneHeight > p_dblUplandElevation + clsGlobal.AmountBelowBermElevationToCalculateWidth / 5)
                        {
                            safeLocationToModifyArrays = p_lstFinal.IndexOf(dblPostStormDuneHeight);
                        }
                        else
                        {
                            safeLocationToModifyArrays = p_lstFinal.FindLastIndex(FindUplandElevMinusTolerance);
                        }
                        // Runs only when the wave/water X list starts at or below zero. max is the
                        // water height above the upland at intMaxIndex, and incZ spaces a ramp of
                        // up to 36 points at 25/36 of it; for example, a height of 1.8 gives a
                        // spacing of 1.25. The ramp replaces the points just before intMaxIndex.
                        var max = p_lstMaxWaterElevationPlusSetup[intMaxIndex] - p_dblUplandElevation;
                        var max2 = p_lstMaxWaveHeight[intMaxIndex];
                        var incZ = Math.Abs(max * 25 / 36.0);
                        double testmax = 0;
                        int iterations = 36;
                        if (intMaxIndex < iterations)
                            iterations = intMaxIndex;

                        for (int i = 1; i <= iterations; i++)
                        {
                            p_lstXX[intMaxIndex - i] = p_lstXX[intMaxIndex] - incZ * i;
                            // The factor (tanh(-(2 - (37 - i)/10)) + 1)/2 is about 0.96 at i = 1
                            // and about 0.02 at i = 36. Values therefore shrink with distance from
                            // intMaxIndex: water elevations taper toward the upland elevation and
                            // wave heights toward 0.
                            testmax = (Math.Tanh(-(2 - (37 - i) / 10.0)) + 1) / 2.0;
                            p_lstMaxWaterElevationPlusSetup[intMaxIndex - i] = p_dblUplandElevation + max * testmax;
                            p_lstMaxWaveHeight[intMaxIndex - i] = max2 * testmax;

                        }
                        // Removes intMaxIndex - iterations leading entries from all three lists
                        // together, so they stay the same length and the ramp starts at index 0.
                        // For example, intMaxIndex 50 keeps 36 ramp points and removes the first
                        // 14.
                        p_lstXX.RemoveRange(0, intMaxIndex - iterations);
                        p_lstMaxWaveHeight.RemoveRange(0, intMaxIndex - iterations);
                        p_lstMaxWaterElevationPlusSetup.RemoveRange(0, intMaxIndex - iterations);
                    }


                    // Computed from the unsmoothed initial and final profiles over the shared lstX
                    // positions.
                    dblErodedVolume = CalculateErodedVolume(p_lstInitial, p_lstFinal, p_lstX);
                    if (string.Format(dblErodedVolume.ToString(), "#.##########") == "")
                    {
                        dblErodedVolume = 0;
                    }

                    // By argument order, H is stored as PreStormBermWidth, L as PreStormDuneWidth
                    // and the name part as PreStormDuneHeight. The returned ID links the damage
                    // parameter and the three saved profiles to this response.
                    intStormResponseID = this.InsertProfileIntoStormResponse(clsGlobal.connOLEDB, p_intStormID, p_intProfileID, strHCenter, strLCenter, strProfileName,
                        dblBermWidthChange, dblDuneWidthChange, dblDuneHeightChange, dblDuneWidthAtTime,
                        dblErodedVolume, intStormResponseType);
                    this.InsertStormResponseDamageParameter(clsGlobal.connOLEDB, intStormResponseType, intStormResponseID, dblBermWidthAtTime);
                    // After any trimming, the first wave/water X is the limit from which the
                    // erosion profile is kept.
                    double ELimit = p_lstXX[0];
                    SaveErosionProfile(ELimit, p_lstX, p_lstInitial, p_lstMinElevation, intStormResponseID, p_arProfileName[0]);
                    // SaveMaxWaveHeightProfile fills lstWaveHeight and lstWaveHeightX, and they
                    // are cleared only in the finally block below.
                    SaveMaxWaveHeightProfile(p_lstXX, p_lstMaxWaveHeight, lstWaveHeight, lstWaveHeightX, intStormResponseID,
                        p_arProfileName[0]);
                    SaveMaxWaterElevationPlusSetupProfile(p_lstXX, p_lstMaxWaterElevationPlusSetup, lstWaveHeight, lstWaveHeightX, intStormResponseID, p_arProfileName[0]);
                }

            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                // Clearing here, even after an exception, empties the lists ProcessDat reuses.
                // ReadProfile depends on empty X lists to know it must rebuild the positions for
                // the next profile.
                p_lstX.Clear();
                p_lstXX.Clear();
                p_lstInitial.Clear();
                p_lstFinal.Clear();
                p_lstMaxElevation.Clear();
                p_lstMinElevation.Clear();
                p_lstMaxWaveHeight.Clear();
                p_lstMaxWaterElevationPlusSetup.Clear();
                lstWaveHeight.Clear();
                lstWaveHeightX.Clear();
            }
        }

        private int InsertProfileIntoStormResponse(OleDbConnection p_conn, int p_intStormId, int p_intProfileId, string p_strPreStormBermWidth, string p_strPreStormDuneWidth, string p_strPreStormDunHeight, double p_dblBermWidthRecession,
            double p_dblDuneWidthRecession, double p_dblDuneHeightChange, double p_dblPostStormUplandWidthChange, double p_dblErodedVolume, int p_intResponseType)
        {
            int intStormResponseID = -1;
            OleDbCommand oleDBCmd = null;
            string strMessage = "";
            if (_IsAccess2007Installed)
            {
                // WHERE 0 = 1 opens the table with no rows, only to get a recordset that can add
                // one. The ID is read right after AddNew and before Update, and Update then writes
                // the row.
                var rstStormResponse = db.OpenRecordset("SELECT * FROM tblStormResponse WHERE 0 = 1");
                rstStormResponse.AddNew();
                intStormResponseID = Convert.ToInt32(rstStormResponse.Fields["StormResponseID"].Value);
                rstStormResponse.Fields["StormID"].Value = p_intStormId;
                rstStormResponse.Fields["ProfileID"].Value = p_intProfileId;
                rstStormResponse.Fields["PreStormBermWidth"].Value = System.Convert.ToDouble(p_strPreStormBermWidth);
                rstStormResponse.Fields["PreStormDuneWidth"].Value = System.Convert.ToDouble(p_strPreStormDuneWidth);
                rstStormResponse.Fields["PreStormDuneHeight"].Value = System.Convert.ToDouble(p_strPreStormDunHeight);
                rstStormResponse.Fields["PostStormBermWidthChange"].Value = p_dblBermWidthRecession;
                rstStormResponse.Fields["PostStormDuneWidthChange"].Value = p_dblDuneWidthRecession;
                rstStormResponse.Fields["PostStormDuneHeightChange"].Value = p_dblDuneHeightChange;
                rstStormResponse.Fields["PostStormUplandWidthChange"].Value = p_dblPostStormUplandWidthChange;
                rstStormResponse.Fields["ErodedVolumeAboveBerm"].Value = p_dblErodedVolume;
                rstStormResponse.Fields["ResponseType"].Value = p_intResponseType;
                rstStormResponse.Update();
                rstStormResponse.Close();
            }
            else
            {
                oleDBCmd = new OleDbCommand();
                oleDBCmd.Connection = p_conn;
                // On the OleDb path, the three converted strings go through ? placeholders that
                // the three AddWithValue calls below fill in order. The numeric values are written
                // into the SQL text with ToString.
                strMessage = "INSERT INTO tblStormResponse (StormID,ProfileID, PreStormBermWidth, PreStormDuneWidth , PreStormDuneHeight, PostStormBermWidthChange, PostStormDuneWidthChange, " +
                    "PostStormDuneHeightChange, PostStormUplandWidthChange, ErodedVolumeAboveBerm, ResponseType)  " +
                    "VALUES (" + p_intStormId.ToString() + ", " + p_intProfileId.ToString() + ", ?, ?, ?, " +

    p_dblBermWidthRecession.ToString() + ", " + p_dblDuneWidthRecession.ToString() + ", " + p_dblDuneHeightChange.ToString() + "," + p_dblPostStormUplandWidthChange.ToString() + "," + p_dblErodedVolume.ToString() + "," + p_intResponseType.ToString() + ")";

                oleDBCmd.CommandText = strMessage;
                oleDBCmd.Parameters.AddWithValue("PreStormBermWidth", System.Convert.ToDouble(p_strPreStormBermWidth));
                oleDBCmd.Parameters.AddWithValue("PreStormDuneWidth", System.Convert.ToDouble(p_strPreStormDuneWidth));
                oleDBCmd.Parameters.AddWithValue("PreStormDuneHeight", System.Convert.ToDouble(p_strPreStormDunHeight));
                oleDBCmd.ExecuteNonQuery();
                oleDBCmd.Parameters.Clear();

                // @@IDENTITY on the same connection returns the AutoNumber generated by the insert
                // just executed.
                strMessage = "SELECT @@IDENTITY;";
                oleDBCmd.CommandText = strMessage;
                object oStormResponseID = oleDBCmd.ExecuteScalar();
                if (oStormResponseID != null && oStormResponseID != DBNull.Value)
                {
                    intStormResponseID = Convert.ToInt32(oStormResponseID);
                }
            }
            return intStormResponseID;
        }

        /// <summary>
        /// Makes sure a damage parameter type numbered 4 exists, creating it with code BermWChang
        /// if missing, then stores the berm width at time under it. Only response types above 0
        /// (types 1, 2 and 3) get a value row. Type 0 responses only ensure the type row exists.
        /// </summary>
        private void InsertStormResponseDamageParameter(OleDbConnection p_conn, int p_intResponseType, int p_intStormResponseId, double p_dblBermWidthChange)
        {
            int intStormResponseDamageParameterTypeID = 0;
            string strMessage = "";
            if (_IsAccess2007Installed)
            {
                var rstStormResponseDamageParameterType = db.OpenRecordset("SELECT StormResponseDamageParameterTypeID FROM tblStormResponseDamageParameterType WHERE StormResponseDamageParameterTypeNumber = 4");
                if (rstStormResponseDamageParameterType.RecordCount > 0)
                {
                    intStormResponseDamageParameterTypeID = Convert.ToInt32(rstStormResponseDamageParameterType.Fields["StormResponseDamageParameterTypeID"].Value);
                }
                rstStormResponseDamageParameterType.Close();

                // An ID of 0 means the lookup found nothing, so the type row is created and its
                // new ID is used.
                if (intStormResponseDamageParameterTypeID == 0)
                {
                    rstStormResponseDamageParameterType = db.OpenRecordset("SELECT * FROM tblStormResponseDamageParameterType WHERE 0 = 1");
                    rstStormResponseDamageParameterType.AddNew();
                    intStormResponseDamageParameterTypeID = Convert.ToInt32(rstStormResponseDamageParameterType.Fields["StormResponseDamageParameterTypeID"].Value);
                    rstStormResponseDamageParameterType.Fields["StormResponseDamageParameterTypeNumber"].Value = 4;
                    rstStormResponseDamageParameterType.Fields["StormResponseDamageParameterTypeCode"].Value = "BermWChang";
                    rstStormResponseDamageParameterType.Fields["StormResponseDamageParameterTypeDescription"].Value = "Amount the berm width has changed";
                    rstStormResponseDamageParameterType.Update();
                    rstStormResponseDamageParameterType.Close();
                }
                if (p_intResponseType > 0)
                {
                    var rstStormResponseDamageParameter = db.OpenRecordset("SELECT * FROM tblStormResponseDamageParameter WHERE 0 = 1");
                    rstStormResponseDamageParameter.AddNew();
                    rstStormResponseDamageParameter.Fields["StormResponseDamageParameterTypeID"].Value = intStormResponseDamageParameterTypeID;
                    rstStormResponseDamageParameter.Fields["StormResponseID"].Value = p_intStormResponseId;
                    rstStormResponseDamageParameter.Fields["StormResponseDamageParameterValue"].Value = p_dblBermWidthChange;
                    rstStormResponseDamageParameter.Update();
                    rstStormResponseDamageParameter.Close();
                }
            }
            else
            {
                OleDbCommand oleDBCmd = new OleDbCommand();
                oleDBCmd.Connection = p_conn;
                strMessage = "Select StormResponseDamageParameterTypeID from tblStormResponseDamageParameterType where StormResponseDamageParameterTypeNumber = 4";
                oleDBCmd.CommandText = strMessage;
                object oStormResponseDamageParameterTypeID = oleDBCmd.ExecuteScalar();
                if (oStormResponseDamageParameterTypeID != null && oStormResponseDamageParameterTypeID != DBNull.Value)
                {
                    intStormResponseDamageParameterTypeID = Convert.ToInt32(oStormResponseDamageParameterTypeID);
                }

                if (intStormResponseDamageParameterTypeID == 0)
                {
                    strMessage = "Insert Into tblStormResponseDamageParameterType (StormResponseDamageParameterTypeNumber, StormResponseDamageParameterTypeCode, StormResponseDamageParameterTypeDescription ) Values (4, 'BermWChang' ,'Amount the berm width has changed')";
                    oleDBCmd.CommandText = strMessage;
                    oleDBCmd.ExecuteNonQuery();
                    oleDBCmd.CommandText = "SELECT @@IDENTITY;";
                    // Convert.ToInt32 on the @@IDENTITY result throws if the result is null.
                    intStormResponseDamageParameterTypeID = Convert.ToInt32(oleDBCmd.ExecuteScalar());
                }

                if (p_intResponseType > 0)
                {
                    strMessage = "Insert Into tblStormResponseDamageParameter (StormResponseDamageParameterTypeID, StormResponseID, StormResponseDamageParameterValue ) Values (" +
                        intStormResponseDamageParameterTypeID.ToString() + ", " + p_intStormResponseId.ToString() + ", " + p_dblBermWidthChange.ToString() + " )";
                    oleDBCmd.CommandText = strMessage;
                    oleDBCmd.ExecuteNonQuery();
                }
            }


        }

        /// <summary>
        /// Saves a thinned erosion profile as profile type 1. Each value is the Min elevation minus
        /// the Initial elevation at the same index, kept only from ELimit onward. Thinning keeps
        /// points that move at least 0.15 from the last kept one. p_lstMinElevation must have at
        /// least as many entries as p_lstInitial.
        /// </summary>
        private void SaveErosionProfile(double ELimit, List<double> p_lstX, List<double> p_lstInitial, List<double> p_lstMinElevation, int p_intStormResponseId, string p_strProfileName)
        {
            int intIndex = 0;
            List<double> lstErosion = new List<double>();
            List<double> lstThinErosion = new List<double>();
            List<double> lstThinX = new List<double>();
            List<double> lstThinErosionX = new List<double>();
            List<double> lstThinY = new List<double>();
            double dblY = 0;
            for (intIndex = 0; intIndex < p_lstInitial.Count; intIndex++)
            {
                // For example, a Min of -0.4 and an Initial of 0.6 give -1.0, a lowering of 1.0.
                dblY = p_lstMinElevation[intIndex] - p_lstInitial[intIndex];
                lstErosion.Add(dblY);
            }

            //SAVE 'THIN' SEAWARD OF BERM ONLY, THIN SO THERE IS AT LEAST 0.15 VERTICAL CHANGE
            for (intIndex = 0; intIndex < lstErosion.Count; intIndex++)
            {
                if (p_lstX[intIndex] >= ELimit)
                {
                    lstThinErosionX.Add(p_lstX[intIndex]);
                    lstThinErosion.Add(lstErosion[intIndex]);
                }
            }

            //Zero elevation = pure beach change

            if (lstThinErosionX.Count < 2)
            {
                // With fewer than two points past ELimit, a flat zero line over the last two X
                // positions is stored instead, so the saved profile always has two points. This
                // needs p_lstX to hold at least two values.
                lstThinX.Add(p_lstX[p_lstX.Count - 2]);
                lstThinX.Add(p_lstX[p_lstX.Count - 1]);
                lstThinY.Add(0);
                lstThinY.Add(0);
            }
            else
            {
                Thin(0.15, lstThinErosion, lstThinErosionX, lstThinX, lstThinY);
            }
            // The type lookup, description row and point rows must come in this order: the
            // description needs the type ID, and the points need the description ID.
            int intStormResponseProfileTypeId = this.RetrieveStormResponseProfileType(1);
            int intStormResponseProfileDescriptionId = this.CreateStormResponseDescriptionEntry(p_intStormResponseId, p_strProfileName, intStormResponseProfileTypeId);
            this.SaveProfile(lstThinX, lstThinY, intStormResponseProfileDescriptionId);
        }

        /// <summary>
        /// Saves maximum wave heights as profile type 3. Heights with magnitude under 0.1 are
        /// dropped before thinning at 0.15. The kept heights and positions are appended to the
        /// caller's lists, which ProcessArrays clears afterwards.
        /// </summary>
        private void SaveMaxWaveHeightProfile(List<double> p_lstXX, List<double> p_lstMaxWaveHeight, List<double> p_lstWaveHeight, List<double> p_lstWaveHeightX, int p_intStormResponseId, string p_strProfileName)
        {
            int intIndex = 0;
            List<double> lstThinWaveX = new List<double>();
            List<double> lstThinWave = new List<double>();


            //CHECK FOR ELEVATION = 0
            for (intIndex = 0; intIndex < p_lstMaxWaveHeight.Count; intIndex++)
            {
                if (Math.Abs(p_lstMaxWaveHeight[intIndex]) >= 0.1)
                {
                    p_lstWaveHeight.Add(p_lstMaxWaveHeight[intIndex]);
                    p_lstWaveHeightX.Add(p_lstXX[intIndex]);
                }
            }
            Thin(0.15, p_lstWaveHeight, p_lstWaveHeightX, lstThinWaveX, lstThinWave);

            //INSERT MAX WAVE HEIGHT PROFILE INTO TABLE STORMRESPONSEPROFILE
            int intStormResponseProfileTypeId = this.RetrieveStormResponseProfileType(3);
            int intStormResponseProfileDescriptionId = this.CreateStormResponseDescriptionEntry(p_intStormResponseId, p_strProfileName, intStormResponseProfileTypeId);
            this.SaveProfile(lstThinWaveX, lstThinWave, intStormResponseProfileDescriptionId);
        }

        /// <summary>
        /// Saves maximum water elevation plus setup as profile type 2. Values with magnitude under
        /// 0.1 are dropped and the rest thinned at 0.15 before saving.
        /// </summary>
        private void SaveMaxWaterElevationPlusSetupProfile(List<double> p_lstXX, List<double> p_lstMaxWaterElevationPlusSetup, List<double> p_lstWaveHeight, List<double> p_lstWaveHeightX, int p_intStormResponseId, string p_strProfileName)
        {
            int intIndex = 0;
            List<double> lstThinWaveSetupX = new List<double>();
            List<double> lstThinWaveSetup = new List<double>();
            List<double> lstWaveSetup = new List<double>();
            List<double> lstWaveSetupX = new List<double>();

            //now process the Max Water Elevation
            //CHECK FOR ELEVATION = 0
            for (intIndex = 0; intIndex < p_lstMaxWaterElevationPlusSetup.Count; intIndex++)
            {
                if (Math.Abs(p_lstMaxWaterElevationPlusSetup[intIndex]) >= 0.1)
                {
                    lstWaveSetupX.Add(p_lstXX[intIndex]);
                    lstWaveSetup.Add(p_lstMaxWaterElevationPlusSetup[intIndex]);
                }
            }

            //now Save the Max Water Elevation Plus Setup

            Thin(0.15, lstWaveSetup, lstWaveSetupX, lstThinWaveSetupX, lstThinWaveSetup);

            //INSERT MAX WATER ELEVATION PLUS SETUP PROFILE INTO TABLE STORMRESPONSEPROFILE
            int intStormResponseProfileTypeId = this.RetrieveStormResponseProfileType(2);
            int intStormResponseProfileDescriptionId = this.CreateStormResponseDescriptionEntry(p_intStormResponseId, p_strProfileName, intStormResponseProfileTypeId);
            this.SaveProfile(lstThinWaveSetupX, lstThinWaveSetup, intStormResponseProfileDescriptionId);
        }

        /// <summary>
        /// Adds one tblStormResponseProfileDescription row linking a response, a profile type and
        /// the profile name, and returns its AutoNumber ID. The OleDb path returns -1 when no
        /// identity value comes back.
        /// </summary>
        private int CreateStormResponseDescriptionEntry(int intStormResponseID, string strProfileName, int intStormResponseProfileTypeID)
        {
            string strMessage = "";
            OleDbCommand oleDBCmd = null;
            OleDbCommand oleDBLookupCmd = null;
            int intStormResponseProfileDescriptionID = -1;

            try
            {
                if (_IsAccess2007Installed)
                {
                    var rstStormResponseProfileDescription = db.OpenRecordset("SELECT * FROM tblStormResponseProfileDescription WHERE 0 = 1");
                    rstStormResponseProfileDescription.AddNew();
                    intStormResponseProfileDescriptionID = Convert.ToInt32(rstStormResponseProfileDescription.Fields["StormResponseProfileDescriptionID"].Value);
                    rstStormResponseProfileDescription.Fields["StormResponseProfileTypeID"].Value = intStormResponseProfileTypeID;
                    rstStormResponseProfileDescription.Fields["StormResponseID"].Value = intStormResponseID;
                    rstStormResponseProfileDescription.Fields["StormResponseProfileName"].Value = strProfileName;
                    rstStormResponseProfileDescription.Update();
                    rstStormResponseProfileDescription.Close();
                }
                else
                {
                    oleDBCmd = new OleDbCommand();
                    oleDBLookupCmd = new OleDbCommand();
                    strMessage = "INSERT INTO tblStormResponseProfileDescription (StormResponseProfileTypeID, StormResponseID, StormResponseProfileName) " +
                        "Values (" + intStormResponseProfileTypeID.ToString() + ", " + intStormResponseID.ToString() + ", ?)";
                    oleDBCmd.Connection = clsGlobal.connOLEDB;
                    oleDBCmd.CommandText = strMessage;
                    oleDBCmd.Parameters.AddWithValue("StormResponseProfileName", strProfileName ?? "");
                    oleDBCmd.ExecuteNonQuery();

                    // A second command on the same connection reads @@IDENTITY, which still refers
                    // to the insert just made.
                    strMessage = "SELECT @@IDENTITY";
                    oleDBLookupCmd.Connection = clsGlobal.connOLEDB;
                    oleDBLookupCmd.CommandText = strMessage;
                    object oStormResponseID = oleDBLookupCmd.ExecuteScalar();
                    if (oStormResponseID != null && oStormResponseID != DBNull.Value)
                    {
                        intStormResponseProfileDescriptionID = Convert.ToInt32(oStormResponseID);
                    }
                }

            }
            catch (Exception ex)
            {
                throw ex;
            }
            return intStormResponseProfileDescriptionID;
        }

        /// <summary>
        /// Returns the tblStormResponseProfileType ID for a type number, or -1 when no row matches.
        /// The Save methods pass 1 for erosion, 2 for water elevation plus setup and 3 for wave
        /// height.
        /// </summary>
        private int RetrieveStormResponseProfileType(int intSRPTypeNumber)
        {
            string strMessage = "";
            int intStormResponseProfileTypeId = -1;


            try
            {
                if (_IsAccess2007Installed)
                {
                    var rstStormResponseProfileType = db.OpenRecordset("SELECT StormResponseProfileTypeID FROM tblStormResponseProfileType WHERE StormResponseProfileTypeNumber = " + intSRPTypeNumber);
                    if (rstStormResponseProfileType.RecordCount > 0)
                    {
                        intStormResponseProfileTypeId = Convert.ToInt32(rstStormResponseProfileType.Fields["StormResponseProfileTypeID"].Value);
                    }
                    rstStormResponseProfileType.Close();
                }
                else
                {
                    OleDbCommand oleDBCmd = new OleDbCommand();
                    strMessage = "SELECT tblStormResponseProfileType.StormResponseProfileTypeID FROM(tblStormResponseProfileType) " +
                        "WHERE (((tblStormResponseProfileType.StormResponseProfileTypeNumber)=" + intSRPTypeNumber.ToString() + "))";
                    oleDBCmd.Connection = clsGlobal.connOLEDB;
                    oleDBCmd.CommandText = strMessage;
                    object oStormResponseProfileType = oleDBCmd.ExecuteScalar();
                    if (oStormResponseProfileType != null && oStormResponseProfileType != DBNull.Value)
                    {
                        intStormResponseProfileTypeId = Convert.ToInt32(oStormResponseProfileType);
                    }
                }

            }
            catch (Exception ex)
            {
                throw ex;
            }
            return intStormResponseProfileTypeId;
        }

        /// <summary>
        /// Inserts all thinned points under one description ID inside a transaction, rounding X and
        /// Y to four decimals; for example, 12.345678 becomes 12.3457. The count of p_lstThinX
        /// drives the loop, so p_lstThinY must be at least as long.
        /// </summary>
        private void SaveProfile(List<double> p_lstThinX, List<double> p_lstThinY, int p_intStormResponseProfileDescriptionID)
        {
            int intCount = 0;
            OleDbCommand oleDBCmd = null;
            StringBuilder sbCommand = new StringBuilder();

            OleDbTransaction conTrans = null;

            //if we are using Access 2007 or 2010 then we have to use access engine DAO to insert values into the table, otherwise we do a normal SQL statement
            if (_IsAccess2007Installed)
            {
                var rstStormResponseProfile = db.OpenRecordset("SELECT * FROM tblStormResponseProfile WHERE 0 = 1");
                //begin transactions
                db.BeginTrans();
                for (intCount = 0; intCount < p_lstThinX.Count; intCount++)
                {
                    rstStormResponseProfile.AddNew();
                    rstStormResponseProfile.Fields["StormResponseProfileDescriptionID"].Value = p_intStormResponseProfileDescriptionID;
                    rstStormResponseProfile.Fields["X"].Value = Math.Round(p_lstThinX[intCount], 4);
                    rstStormResponseProfile.Fields["Y"].Value = Math.Round(p_lstThinY[intCount], 4);
                    rstStormResponseProfile.Update();
                }
                // CommitTrans(0) makes all the point rows of this profile permanent together.
                db.CommitTrans(0);
                rstStormResponseProfile.Close();
            }
            else
            {
                try
                {
                    //create a transaction for this process, if it fails, rollback, otherwise save
                    conTrans = clsGlobal.connOLEDB.BeginTransaction();
                    oleDBCmd = new OleDbCommand();
                    oleDBCmd.Connection = clsGlobal.connOLEDB;
                    sbCommand.Append("INSERT INTO tblStormResponseProfile ( StormResponseProfileDescriptionID, X, Y ) ");
                    sbCommand.Append("VALUES (@StormResponseProfileDescriptionID, @X, @Y) ");

                    oleDBCmd.CommandText = sbCommand.ToString();
                    oleDBCmd.CommandType = CommandType.Text;

                    // OleDb binds parameters by position, so these three AddWithValue calls must
                    // stay in the same order as @StormResponseProfileDescriptionID, @X and @Y in
                    // the SQL. The command is built once, and only the X and Y values change per
                    // point.
                    oleDBCmd.Parameters.AddWithValue("StormResponseProfileDescriptionID", p_intStormResponseProfileDescriptionID);
                    oleDBCmd.Parameters.AddWithValue("X", 0);
                    oleDBCmd.Parameters.AddWithValue("Y", 0);
                    oleDBCmd.Transaction = conTrans;

                    for (intCount = 0; intCount < p_lstThinX.Count; intCount++)
                    {
                        oleDBCmd.Parameters["X"].Value = Math.Round(p_lstThinX[intCount], 4);
                        oleDBCmd.Parameters["Y"].Value = Math.Round(p_lstThinY[intCount], 4);
                        oleDBCmd.ExecuteNonQuery();
                    }

                    //commit transaction
                    conTrans.Commit();
                }
                catch (Exception ex)
                {
                    // On failure, every point of this profile is rolled back and the exception
                    // rethrown. The description row written earlier is outside this transaction.
                    conTrans.Rollback();
                    throw ex;
                }
                finally
                {
                    conTrans.Dispose();
                }
            }
        }

        /// <summary>
        /// Copies a subset of points into the output lists, which are cleared first. It keeps the
        /// first point, then each point whose value differs by at least p_dblTolerence from the
        /// last kept value. For example, values 0, 0.1, 0.2, 0.25, 0.5 with tolerance 0.15 keep
        /// indexes 0, 2 and 4. Mismatched or empty inputs leave the outputs empty.
        /// </summary>
        private void Thin(double p_dblTolerence, List<double> p_lstProfile, List<double> p_lstProfileX, List<double> p_lstThinX, List<double> p_lstThinY)
        {
            int intIndex = 0;
            double dblProfileXCount = 0;
            double dblProfileCount = 0;
            double dblCriterion = 0;
            double dblY = 0;
            double dblX = 0;

            try
            {
                p_lstThinX.Clear();
                p_lstThinY.Clear();
                dblProfileXCount = p_lstProfileX.Count;
                dblProfileCount = p_lstProfile.Count;
                if (dblProfileXCount != dblProfileCount || dblProfileXCount == 0)
                {
                    return;
                }

                //initial thin data
                //should always include first array element or errors will occur
                dblX = p_lstProfileX[0];
                dblY = p_lstProfile[0];
                dblCriterion = p_lstProfile[0];
                p_lstThinX.Add(dblX);
                p_lstThinY.Add(dblY);

                for (intIndex = 1; intIndex < p_lstProfile.Count; intIndex++)
                {
                    if (Math.Abs(p_lstProfile[intIndex] - dblCriterion) >= p_dblTolerence)
                    {
                        dblCriterion = p_lstProfile[intIndex];
                        p_lstThinX.Add(p_lstProfileX[intIndex]);
                        p_lstThinY.Add(p_lstProfile[intIndex]);
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }

        }

        /// <summary>
        /// Works like Thin, but the keep decision uses p_lstProfile while the kept points come from
        /// p_lstWaveSetupX and p_lstWaveSetup at the same indexes. Only p_lstProfile and
        /// p_lstProfileX are checked for equal, non-zero length, so the setup lists must be at
        /// least as long.
        /// </summary>
        private void ThinWaveHeight(double p_dblTolerence, List<double> p_lstProfile, List<double> p_lstProfileX, List<double> p_lstWaveSetup, List<double> p_lstWaveSetupX, List<double> p_lstThinX, List<double> p_lstThinY)
        {
            int intIndex = 0;
            double dblProfileXCount = 0;
            double dblProfileCount = 0;
            double dblCriterion = 0;

            try
            {
                p_lstThinX.Clear();
                p_lstThinY.Clear();
                dblProfileXCount = p_lstProfile.Count;
                dblProfileCount = p_lstProfileX.Count;
                if (dblProfileXCount != dblProfileCount || dblProfileCount == 0)
                {
                    return;
                }

                //initial thin data
                p_lstThinX.Add(p_lstWaveSetupX[0]);
                p_lstThinY.Add(p_lstWaveSetup[0]);
                dblCriterion = p_lstProfile[0];

                for (intIndex = 1; intIndex < p_lstProfile.Count; intIndex++)
                {
                    if (Math.Abs(p_lstProfile[intIndex] - dblCriterion) >= p_dblTolerence)
                    {
                        //thinning profile works ok
                        dblCriterion = p_lstProfile[intIndex];
                        p_lstThinX.Add(p_lstWaveSetupX[intIndex]);
                        p_lstThinY.Add(p_lstWaveSetup[intIndex]);
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Calculates the eroded volume as the difference between the areas under the initial and final profiles.
        /// </summary>
        /// <param name="p_lstInitial"></param>
        /// <param name="p_lstFinal"></param>
        /// <param name="p_lstX"></param>
        /// <returns></returns>
        private double CalculateErodedVolume(List<double> p_lstInitial, List<double> p_lstFinal, List<double> p_lstX)
        {
            int i = 0;
            int idxLandCross = 0;
            int idxMostShorewardInterDryInitNoEro = 1;
            double dblInitialSegment = 0;
            double dblFinalSegment = 0;
            double dblInitialArea = 0;
            double dblFinalArea = 0;
            double dblUplandElevation = 0;

            List<int> lstIntersect = new List<int>();
            List<int> lstIntPiv = new List<int>();
            List<int> lstIntLand = new List<int>();

            int idxMaxInitial = 0;
            double xInitLandHit = 0;
            double yInitLandHit = 0;
            double xInitPrevHit = 0;
            double yInitPrevHit = 0;
            double lastPointFinalProfileErosion = 0;
            double lastPointInitialProfileErosion = 0;

            try
            {
                // Works from the initial profile's berm-crossing index toward index 0. It finds
                // where erosion starts, finds where the two profiles cross around the initial
                // crest, then adds trapezoid areas under both profiles between those crossings.
                // Final values below the calculated berm width elevation are raised to it, so only
                // material above that elevation counts as lost.
                int idxInitialBerm = FindShoreWardDistanceIndex(clsGlobal.CalculatedBermWidthElevation, p_lstInitial, p_lstX);
                // The local named dblUplandElevation holds the initial maximum. Meeting a point
                // equal to it while scanning, before any erosion is seen, returns 0.
                dblUplandElevation = Max(p_lstInitial);
                idxLandCross = idxInitialBerm;

                // check and exit for no dune erosion/aggradation
                for (i = idxInitialBerm; i >= 0; i--)
                {
                    if (dblUplandElevation == p_lstInitial[i])
                        // Max of initial profile is equal to berm point
                        return 0;
                    // The first point, scanning toward index 0, where the final profile is lower
                    // marks where erosion begins. If no such point exists, the start stays at the
                    // berm index.
                    if (p_lstFinal[i] < p_lstInitial[i])
                    {
                        // erosion about inital berm
                        idxLandCross = i;
                        break;
                    }
                }

                // Collects every index where the sign of initial minus final changes, scanning
                // down from idxLandCross. The list comes out in descending index order.
                FindIntersectingPoints(lstIntersect, p_lstInitial, p_lstFinal, idxLandCross, p_lstX);

                idxMaxInitial = IndexOfMax(p_lstInitial); // maximum along initial profile
                if (lstIntersect.Count != 0)
                {
                    // Intersect greater than Max Initial
                    for (i = 0; i != lstIntersect.Count; i++)
                        if (lstIntersect[i] > idxMaxInitial)
                        {
                            lstIntPiv.Add(lstIntersect[i]);
                        }

                    // Intersect less than Max Initial
                    for (i = 0; i != lstIntersect.Count; i++)
                        if (lstIntersect[i] < idxMaxInitial)
                        {
                            lstIntLand.Add(lstIntersect[i]);
                        }

                    // With crossings on both sides of the initial crest, two crossings bound the
                    // eroded area: the lowest-index crossing above the crest index, and the
                    // highest crossing below it. Each crossing point is found by intersecting the
                    // two profile segments there.
                    if (lstIntPiv.Count != 0 && lstIntLand.Count != 0)
                    {
                        // Prestorm is eroding and aggrading
                        idxLandCross = Min(lstIntPiv);
                        FindLineIntersection(ref xInitLandHit, ref yInitLandHit, idxLandCross, p_lstInitial, p_lstFinal, p_lstX);

                        // If that crossing falls below the berm measuring elevation, the loop
                        // replaces it with each initial point above that elevation down to index
                        // 0, so it ends at the lowest such index.
                        if (yInitLandHit < clsGlobal.CalculatedBermWidthElevation)
                        {
                            // lower landward berm crossing below berm, so use the most landward point above the berm
                            for (i = idxLandCross; i >= 0; i--)
                                if (p_lstInitial[i] > clsGlobal.CalculatedBermWidthElevation)
                                {
                                    xInitLandHit = p_lstX[i];
                                    yInitLandHit = p_lstInitial[i];
                                }
                        }

                        idxMostShorewardInterDryInitNoEro = Convert.ToInt32(Max(lstIntLand));
                        FindLineIntersection(ref xInitPrevHit, ref yInitPrevHit, idxMostShorewardInterDryInitNoEro, p_lstInitial, p_lstFinal, p_lstX);
                    }
                    else if (lstIntLand.Count != 0)
                    {
                        // Prestorm is eroding all dry sand
                        idxMostShorewardInterDryInitNoEro = Convert.ToInt32(Max(lstIntLand));
                        FindLineIntersection(ref xInitPrevHit, ref yInitPrevHit, idxMostShorewardInterDryInitNoEro, p_lstInitial, p_lstFinal, p_lstX);
                    }
                }

                dblInitialSegment = 0;
                dblFinalSegment = 0;

                // segment between the landward intersection and the first profile point
                if (xInitLandHit != 0 || yInitLandHit != 0)
                {
                    // A crossing of (0, 0) means none was found, because FindLineIntersection
                    // writes 0, 0 for parallel segments and the locals start at 0. Each area is a
                    // trapezoid, mean height times width; for example, heights 3 and 2 over 10
                    // units give 25.
                    dblInitialSegment = (yInitLandHit + p_lstInitial[idxLandCross]) / 2 * (xInitLandHit - p_lstX[idxLandCross]);
                    lastPointFinalProfileErosion = (p_lstFinal[idxLandCross] < clsGlobal.CalculatedBermWidthElevation) ? clsGlobal.CalculatedBermWidthElevation : p_lstFinal[idxLandCross];
                    lastPointInitialProfileErosion = (yInitLandHit < clsGlobal.CalculatedBermWidthElevation ? clsGlobal.CalculatedBermWidthElevation : yInitLandHit);
                    dblFinalSegment = (lastPointInitialProfileErosion + lastPointFinalProfileErosion) / 2 * (xInitLandHit - p_lstX[idxLandCross]);
                    dblInitialArea += dblInitialSegment;
                    dblFinalArea += dblFinalSegment;
                }

                // segments where the initial profile lies above the final profile
                for (i = idxLandCross; i >= idxMostShorewardInterDryInitNoEro; i--)
                {
                    // The sum stops at the first point where the initial profile is no longer
                    // above the final one, or at the lower bound index.
                    if (!(p_lstInitial[i] > p_lstFinal[i]))
                    {
                        break;
                    }
                    // idxMostShorewardInterDryInitNoEro starts at 1, so i - 1 does not go below 0
                    // when no crossing was found.
                    dblInitialSegment = (p_lstInitial[i] + p_lstInitial[i - 1]) / 2 * (p_lstX[i] - p_lstX[i - 1]);
                    lastPointFinalProfileErosion = p_lstFinal[i] < clsGlobal.CalculatedBermWidthElevation ? clsGlobal.CalculatedBermWidthElevation : p_lstFinal[i];
                    lastPointInitialProfileErosion = p_lstFinal[i - 1] < clsGlobal.CalculatedBermWidthElevation ? clsGlobal.CalculatedBermWidthElevation : p_lstFinal[i - 1];
                    dblFinalSegment = (lastPointInitialProfileErosion + lastPointFinalProfileErosion) / 2 * (p_lstX[i] - p_lstX[i - 1]);
                    dblInitialArea += dblInitialSegment;
                    dblFinalArea += dblFinalSegment;
                }

                // segment between the last point and the seaward intersection
                if (xInitPrevHit != 0 || yInitPrevHit != 0)
                {
                    // After the loop, i is the index where it stopped, so this last partial
                    // trapezoid runs from that point to the crossing found earlier.
                    dblInitialSegment = (p_lstInitial[i] + yInitPrevHit) / 2 * (p_lstX[i] - xInitPrevHit);
                    lastPointFinalProfileErosion = p_lstFinal[i] < clsGlobal.CalculatedBermWidthElevation ? clsGlobal.CalculatedBermWidthElevation : p_lstFinal[i];
                    lastPointInitialProfileErosion = yInitPrevHit < clsGlobal.CalculatedBermWidthElevation ? clsGlobal.CalculatedBermWidthElevation : yInitPrevHit;
                    dblFinalSegment = (lastPointFinalProfileErosion + lastPointInitialProfileErosion) / 2 * (p_lstX[i] - xInitPrevHit);
                    dblInitialArea += dblInitialSegment;
                    dblFinalArea += dblFinalSegment;
                }

                // Positive when the initial profile held more area than the clipped final profile
                // over the same span.
                return dblInitialArea - dblFinalArea;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Returns the highest index whose elevation is above the given value, or 0 if none is. For
        /// example, elevations 3, 2, 1.2, 0.4 with a value of 1.5 give 1.
        /// </summary>
        private int FindShoreWardDistanceIndex(double p_dblBermWidthElevation, List<double> p_lstY, List<double> p_lstX)
        {
            int i = 0;
            int idxBerm = 0;
            try
            {
                idxBerm = 0;
                for (i = p_lstY.Count - 1; i >= 0; i--)
                {
                    if (p_lstY[i] > p_dblBermWidthElevation)
                    {
                        idxBerm = i;
                        break;
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return idxBerm;
        }

        /// <summary>
        /// Measures the horizontal span of a profile above clsGlobal.CalculatedDuneWidthElevation.
        /// It interpolates where the profile first reaches that elevation and where it last stays
        /// at or above it, and returns landward minus seaward. No point at that elevation returns
        /// 0.
        /// </summary>
        private double CalculateDuneWidth(List<double> p_lstProfileY, List<double> p_lstProfileX, ref double dblUplandElevation)
        {
            int i = 0;
            double dblSeawardX = 0;
            double dblLandwardX = 0;
            double dblDuneElevation = 0;
            int intFirstIndex = 0;
            int intLastIndex = 0;
            double dblDuneWidth = 0;
            try
            {
                dblDuneElevation = clsGlobal.CalculatedDuneWidthElevation;
                intFirstIndex = -1;
                intLastIndex = -1;
                for (i = 0; i < p_lstProfileY.Count; i++)
                {
                    if (p_lstProfileY[i] >= clsGlobal.CalculatedDuneWidthElevation)
                    {
                        // The segment before the first qualifying point is used, so intFirstIndex
                        // is one less. When index 0 already qualifies, this gives -1 and the width
                        // is 0.
                        intFirstIndex = i - 1;
                        break;
                    }
                }
                for (i = p_lstProfileY.Count - 1; i >= 0; i--)
                {
                    if (p_lstProfileY[i] >= clsGlobal.CalculatedDuneWidthElevation)
                    {
                        intLastIndex = i;
                        break;
                    }
                }
                if (intFirstIndex == -1 || intLastIndex == -1)
                {
                    dblDuneWidth = 0;
                }
                else
                {
                    FindLineIntersectionWthHorizontalLine(ref dblSeawardX, intFirstIndex, p_lstProfileY, dblDuneElevation, p_lstProfileX);
                    FindLineIntersectionWthHorizontalLine(ref dblLandwardX, intLastIndex, p_lstProfileY, dblDuneElevation, p_lstProfileX);
                    dblDuneWidth = dblLandwardX - dblSeawardX;
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return dblDuneWidth;
        }

        /// <summary>
        /// Intersects the straight line through points p_intStartIndex and p_intStartIndex + 1 with
        /// y = p_dblHorizontalY. For example, points (0, 1) and (10, 3) with y = 2 give X = 5. A
        /// flat segment never meets the line, so X is set to 0. The point after the start index
        /// must exist.
        /// </summary>
        private void FindLineIntersectionWthHorizontalLine(ref double p_dblX, int p_intStartIndex, List<double> p_lstLineA, double p_dblHorizontalY, List<double> p_lstX)
        {
            double slopeA = 0;
            double yInterceptA = 0;
            double slopeB = 0;
            double yInterceptB = 0;
            try
            {
                //find the slope of line A where line A is a profile
                slopeA = (p_lstLineA[p_intStartIndex] - p_lstLineA[p_intStartIndex + 1]) / (p_lstX[p_intStartIndex] - p_lstX[p_intStartIndex + 1]);
                yInterceptA = p_lstLineA[p_intStartIndex + 1] - slopeA * p_lstX[p_intStartIndex + 1];

                //line B is the horizontal line
                slopeB = 0;
                yInterceptB = p_dblHorizontalY;

                //Find the intersecting value
                if (slopeB - slopeA == 0)
                {
                    p_dblX = 0;
                }
                else
                {
                    p_dblX = (yInterceptA - yInterceptB) / (slopeB - slopeA);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Returns the index before the first negative value, starting the search at index 1, or 0
        /// if there is none. For example, 2, 1, 0.3, -0.5 gives 2.
        /// </summary>
        private int IndexOfSL(List<double> p_lstData)
        {
            int i = 0;
            int intIndex = 0;
            try
            {
                for (i = 1; i < p_lstData.Count; i++)
                {
                    if (p_lstData[i] < 0)
                    {
                        intIndex = i - 1;
                        break;
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return intIndex;
        }

        /// <summary>
        /// Find the positive slope.
        /// </summary>
        /// <remarks>
        /// Iteratively checks the 5-cell smoothed positive slope of the post-storm profile.
        /// </remarks>
        /// <param name="p_lstY"></param>
        /// <param name="p_lstX"></param>
        /// <param name="intFPSIndex"></param>
        /// <returns></returns>
        private double FindPositiveSlope(List<double> p_lstY, List<double> p_lstX, out int intFPSIndex)
        {
            double[] dblSmoothedPostStorm = new double[5];
            int i = 0;
            double dblStart = 0;
            intFPSIndex = 0;

            try
            {
                // Needs at least five points; otherwise it returns 0. It compares successive
                // 5-point means centred one index apart, and the ratio (first - second)/(X[i-1] -
                // X[i]) is the rise of the mean per unit X toward higher indexes. The first index
                // where that exceeds 0.01 sets the returned X and intFPSIndex. For example, means
                // of 1.00 then 1.20 over a spacing of 10 give 0.02, which qualifies.
                if (p_lstX.Count >= 5 && p_lstY.Count >= 5)
                {
                    // first preprocess 5-cell precondition
                    var first = (p_lstY[0] + p_lstY[1] + p_lstY[2] + p_lstY[3] + p_lstY[4]) / 5;

               
                    dblStart = 0;
                    // Starting at 3 and stopping three points before the end keeps the five-point
                    // window around i inside both lists.
                    for (i = 3; i < p_lstX.Count - 3; i++)
                    {
                        if (i >= p_lstY.Count - 3)
                            break;
                        var second = (p_lstY[i - 2] + p_lstY[i - 1] + p_lstY[i] + p_lstY[i + 1] + p_lstY[i + 2]) / 5;
                        var slope = (first - second) / (p_lstX[i - 1] - p_lstX[i]);
                        if (slope > 0.01)
                        {
                            dblStart = p_lstX[i];
                            intFPSIndex = i;
                            break;
                        }
                        else
                        {
                            first = second;
                        }
                    }
                }
                else
                {
                    dblStart = 0;
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return dblStart;
        }

        /// <summary>
        /// Scans a profile from the end toward index 0 with 5-point means, counting positive slopes
        /// between successive means. A non-positive slope sets the counter to 1, so after any reset
        /// four more positive slopes are needed. When the count reaches 5 it returns the negated X
        /// two points before the window centre. It returns 1 when that never happens or when there
        /// are fewer than five points.
        /// </summary>
        private double FindForeSlope(List<double> p_lstY, List<double> p_lstX)
        {

            double[] dblSmoothedPostStorm = new double[5];
            int i, j;

            double dblStart = 1;

            try
            {
                if (p_lstX.Count >= 5 && p_lstY.Count >= 5)
                {
                    double dblXStart = p_lstX[0];
                    double dblYStart = p_lstY[0];
                    double dblYEnd = (p_lstY[p_lstY.Count - 5] + p_lstY[p_lstY.Count - 4] + p_lstY[p_lstY.Count - 3] + p_lstY[p_lstY.Count - 2] + p_lstY[p_lstY.Count - 1]) / 5;

                    dblStart = 1;
                    i = 0;
                    j = p_lstY.Count - 3;
                    for (; j >= 3; j--)
                    {
                        double dblYLocal = (p_lstY[j - 2] + p_lstY[j - 1] + p_lstY[j] + p_lstY[j + 1] + p_lstY[j + 2]) / 5;
                        double dblPositiveSlope = (dblYEnd - dblYLocal) / (p_lstX[j + 1] - p_lstX[j]);
                        if (dblPositiveSlope > 0)
                        {
                            dblSmoothedPostStorm[i] = dblPositiveSlope;
                            i++;
                        }
                        else
                        {
                            i = 1;
                        }
                        if (i == 5)
                        {
                            dblStart = p_lstX[j - 2] * -1;
                            break;
                        }
                        dblYEnd = dblYLocal;
                    }

                }
                else
                {
                    dblStart = 1;
                }

            }
            catch (Exception ex)
            {
                throw ex;
            }
            return dblStart;
        }

        /// <summary>
        /// Returns the X where the profile crosses an elevation, searching from the last point
        /// toward index 0. An exact match gives that X, and the first point above the elevation is
        /// interpolated toward the next point. For example, 3 at X 20 and 1 at X 30 with elevation
        /// 2 give 25. With no point at or above the elevation it returns X[0]. The last point must
        /// not be above the elevation, since interpolation reads point i + 1.
        /// </summary>
        private double FindShoreWardDistance(double p_dblBermWidthElevation, List<double> p_lstY, List<double> p_lstX)
        {
            int i = 0;
            double dblRise = 0;
            double dblHeight = 0;
            double dblRun = 0;
            double dblStart = 0;
            try
            {
                dblStart = p_lstX[0];
                for (i = p_lstY.Count - 1; i >= 0; i--)
                {
                    if (p_lstY[i] == p_dblBermWidthElevation)
                    {
                        dblStart = p_lstX[i];
                        break;
                    }
                    if (p_lstY[i] > p_dblBermWidthElevation)
                    {
                        dblRise = p_lstY[i] - p_lstY[i + 1];
                        dblHeight = p_lstY[i] - p_dblBermWidthElevation;
                        dblRun = p_lstX[i + 1] - p_lstX[i];
                        dblStart = (dblRise == 0 ? 0 : p_lstX[i] + dblHeight / dblRise * dblRun);
                        break;
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return dblStart;
        }

        /// <summary>
        /// Searches from the profile maximum toward the end, excluding the last point, for the
        /// first point below the elevation and interpolates toward the point before it; an exact
        /// match gives that X. For example, 3 at X 10 and 1 at X 20 with elevation 2 give 15. It
        /// returns 0 when the maximum is at index 0 and X[0] when there is no crossing.
        /// </summary>
        private double FindSeaWardDistance(double p_dblElevation, List<double> p_lstY, List<double> p_lstX)
        {
            int i = 0;
            int intEndPointIndex = 0;
            double dblRise = 0;
            double dblHeight = 0;
            double dblRun = 0;
            int intMaxIndex = 0;
            double dblStart = 0;
            try
            {
                intEndPointIndex = p_lstY.Count - 1;
                //find the max elevation
                intMaxIndex = IndexOfMax(p_lstY);
                if (intMaxIndex == 0)
                {
                    dblStart = 0;
                }
                else
                {
                    dblStart = p_lstX[0];
                    for (i = intMaxIndex; i < intEndPointIndex; i++)
                    {
                        if (p_lstY[i] == p_dblElevation)
                        {
                            dblStart = p_lstX[i];
                            break;
                        }
                        if (p_lstY[i] < p_dblElevation)
                        {
                            dblRise = p_lstY[i - 1] - p_lstY[i];
                            dblHeight = p_lstY[i] - p_dblElevation;
                            dblRun = p_lstX[i - 1] - p_lstX[i];
                            dblStart = (dblRise == 0 ? 0 : p_lstX[i] - dblRun * dblHeight / dblRise);
                            break;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return dblStart;
        }

        /// <summary>
        /// Searches forward from max(idx, 1) up to the larger of idx and the maximum's index for
        /// the first point at or above the elevation, interpolating toward the previous point. For
        /// example, 1 at X 0 and 3 at X 10 with elevation 2 give 5. It returns X[0] when none is
        /// found. idx lets a caller start the search later, and negative values behave like 1.
        /// </summary>
        private double FindLandWardDistance(double p_dblElevation, List<double> p_lstY, List<double> p_lstX, int idx = 0)
        {
            int max;
            int i = 0;
            double denom = 0;
            double ypivMin = 0;
            double earlyHeight = 0;
            double dblStart = 0;
            try
            {
                dblStart = p_lstX[0];

                var idxMax = IndexOfMax(p_lstY);
                max = Math.Max(idx, idxMax);

                for (i = Math.Max(idx,1); i <= max; i++)
                {
                    if (p_lstY[i] == p_dblElevation)
                    {
                        // found the exact point where the final profile intersects
                        dblStart = p_lstX[i];
                        break;
                    }
                    if (p_lstY[i] > p_dblElevation)
                    {
                        // find the y-intercept difference
                        denom = p_lstY[i - 1] - p_lstY[i];
                        ypivMin = p_lstY[i] - p_dblElevation;
                        earlyHeight = p_lstX[i - 1] - p_lstX[i];

                        dblStart = (denom == 0 ? 0 : p_lstX[i] - earlyHeight * ypivMin / denom);
                        break;
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return dblStart;
        }

        /// <summary>
        /// Walks from p_intIndexOfMax toward index 0 for the first point at or below the elevation,
        /// then interpolates on the segment to the next point; a next point exactly at the
        /// elevation gives its X. For example, 1 at X 0 and 3 at X 10 with a target of 2 give 5. It
        /// returns X[0] if every point down to 0 stays above.
        /// </summary>
        private static double FindDistanceLandwardOfDuneCrest(double p_dblElevation, List<double> p_lstY, List<double> p_lstX, int p_intIndexOfMax)
        {
            double denom = 0;
            double ypivMin = 0;
            double earlyHeight = 0;
            double dblStart = 0;

            try
            {
                dblStart = p_lstX[0];
                for (int i = p_intIndexOfMax; i >= 0; i--)
                {
                    if (p_lstY[i] <= p_dblElevation)
                    {
                        if (p_lstY[i + 1] == p_dblElevation)
                        {
                            dblStart = p_lstX[i + 1];
                            break;
                        }
                        denom = (p_lstY[i] - p_lstY[i + 1]);
                        ypivMin = (p_lstY[i] - p_dblElevation);
                        earlyHeight = (p_lstX[i + 1] - p_lstX[i]);
                        dblStart = denom == 0 ? 0 : p_lstX[i] + ypivMin / denom * earlyHeight;
                        break;
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return dblStart;
        }

        /// <summary>
        /// Searches from index 1 up to the shoreline index recorded by the last ReadInitialProfile
        /// call. If point 1 is at or above the elevation, it looks for the first point at or below
        /// it; otherwise for the first point at or above it. It interpolates toward the previous
        /// point and returns X[0] if neither is found, so it depends on ReadInitialProfile having
        /// run for the current profile.
        /// </summary>
        private double FindLandWardDistanceLBC(double p_dblElevation, List<double> p_lstY, List<double> p_lstX)
        {
            int intShorelineDistanceIndex = 0;
            double denom = 0;
            double ypivMin = 0;
            double earlyHeight = 0;
            double dblStart = 0;
            try
            {
                dblStart = p_lstX[0];
                intShorelineDistanceIndex = this.m_intShorelineDistanceIndex;
                if (p_lstY[1] >= p_dblElevation)
                {
                    for (int j = 1; j <= intShorelineDistanceIndex; j++)
                    {
                        if (p_lstY[j] <= p_dblElevation)
                        {
                            //find the y-intercept difference
                            denom = p_lstY[j - 1] - p_lstY[j];
                            ypivMin = p_lstY[j] - p_dblElevation;
                            earlyHeight = p_lstX[j - 1] - p_lstX[j];
                            dblStart = p_lstX[j] - earlyHeight * ypivMin / denom;
                            break;
                        }
                    }
                }
                else
                {
                    for (int j = 1; j <= intShorelineDistanceIndex; j++)
                    {
                        if (p_lstY[j] >= p_dblElevation)
                        {
                            //find the y-intercept difference
                            denom = p_lstY[j - 1] - p_lstY[j];
                            ypivMin = p_lstY[j] - p_dblElevation;
                            earlyHeight = p_lstX[j - 1] - p_lstX[j];
                            dblStart = p_lstX[j] - earlyHeight * ypivMin / denom;
                            break;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return dblStart;
        }

        /// <summary>
        /// Checks every point. For each one at or above the elevation whose X is at least
        /// p_dblStartLocation, it recomputes an interpolated crossing with the previous point. The
        /// value kept comes from the last qualifying point, or is -1 if none qualify.
        /// </summary>
        private double FindLandWardDistanceFPS(double p_dblElevation, double p_dblStartLocation, List<double> p_lstY, List<double> p_lstX)
        {
            int i = 0;
            double dblY = 0;
            double dblX = 0;
            double denom = 0;
            double ypivMin = 0;
            double earlyHeight = 0;
            double dblStart = -1;
            try
            {
                for (i = 0; i < p_lstY.Count; i++)
                {
                    dblY = p_lstY[i];
                    dblX = p_lstX[i];
                    if (p_lstY[i] >= p_dblElevation)
                    {
                        dblY = p_lstY[i];
                        dblX = p_lstX[i];
                    }
                    if (p_lstY[i] >= p_dblElevation)
                        if (p_lstX[i] >= p_dblStartLocation)
                        {
                            //find the y-intercept difference
                            denom = p_lstY[i - 1] - p_lstY[i];
                            ypivMin = p_lstY[i] - p_dblElevation;
                            earlyHeight = p_lstX[i - 1] - p_lstX[i];
                            dblStart = (denom == 0 ? 0 : p_lstX[i] - earlyHeight * ypivMin / denom);
                        }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return dblStart;
        }

        /// <summary>
        /// Finds crossings between the two profiles, scanning from the last index. It returns the X
        /// of the first listed crossing, the highest index, that lies below the initial maximum's
        /// index, or 0 when there is none.
        /// </summary>
        private double CalculateCatastrophicFinalProfileUplandWidth(List<double> p_lstFinalProfile, List<double> p_lstInitialProfile, List<double> p_lstXProfile)
        {
            List<int> lstIntersect = new List<int>();
            double xHit = 0;
            int intMaxIndex = 0;
            double yHit = 0;

            try
            {
                this.FindIntersectingPoints(lstIntersect, p_lstInitialProfile, p_lstFinalProfile, p_lstInitialProfile.Count - 1, p_lstXProfile);
                intMaxIndex = IndexOfMax(p_lstInitialProfile);
                xHit = 0;

                if (lstIntersect.Count != 0)
                {
                    for (int i = 0; i < lstIntersect.Count; i++)
                    {
                        if (lstIntersect[i] < intMaxIndex)
                        {
                            this.FindLineIntersection(ref xHit, ref yHit, lstIntersect[i], p_lstInitialProfile, p_lstFinalProfile, p_lstXProfile);
                            break;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return xHit;
        }

        /// <summary>
        /// Appends to p_lstIntersect each index, scanning from p_intStartIndex down to 0, where the
        /// initial profile changes between above, below and equal to the final profile. The start
        /// index only sets the state and is never recorded. For example, differences +, +, -, -, 0,
        /// + from index 5 down record 3, 1 and 0.
        /// </summary>
        private void FindIntersectingPoints(List<int> p_lstIntersect, List<double> p_lstInitial, List<double> p_lstFinal, int p_intStartIndex, List<double> p_lstX)
        {
            int i = 0;
            Position eq = Position.Equal;
            try
            {
                if (p_lstInitial[p_intStartIndex] > p_lstFinal[p_intStartIndex])
                {
                    eq = Position.Above;
                }
                else if (p_lstInitial[p_intStartIndex] < p_lstFinal[p_intStartIndex])
                {
                    eq = Position.Below;
                }
                else
                {
                    eq = Position.Equal;
                }
                for (i = p_intStartIndex; i >= 0; i--)
                {
                    switch (eq)
                    {
                        case Position.Above:
                            if (p_lstInitial[i] < p_lstFinal[i])
                            {
                                eq = Position.Below;
                                p_lstIntersect.Add(i);
                            }
                            else if (p_lstInitial[i] == p_lstFinal[i])
                            {
                                eq = Position.Equal;
                                p_lstIntersect.Add(i);
                            }
                            break;
                        case Position.Below:
                            if (p_lstInitial[i] > p_lstFinal[i])
                            {
                                eq = Position.Above;
                                p_lstIntersect.Add(i);
                            }
                            else if (p_lstInitial[i] == p_lstFinal[i])
                            {
                                eq = Position.Equal;
                                p_lstIntersect.Add(i);
                            }
                            break;
                        case Position.Equal:
                            if (p_lstInitial[i] > p_lstFinal[i])
                            {
                                eq = Position.Above;
                                p_lstIntersect.Add(i);
                            }
                            else if (p_lstInitial[i] < p_lstFinal[i])
                            {
                                eq = Position.Below;
                                p_lstIntersect.Add(i);
                            }
                            break;
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Intersects the lines through points i and i + 1 of the two profiles and returns the
        /// crossing point. For example, A from (0, 2) to (10, 0) and B from (0, 0) to (10, 2) meet
        /// at (5, 1). Parallel segments return (0, 0), which CalculateErodedVolume reads as no
        /// crossing.
        /// </summary>
        private void FindLineIntersection(ref double p_dblX, ref double p_dblY, int p_intStartIndex, List<double> p_lstLineA, List<double> p_lstLineB, List<double> p_lstX)
        {
            double slopeA = 0;
            double slopeB = 0;
            double yInterceptA = 0;
            double yInterceptB = 0;
            try
            {
                //find the slope of line A where line A is a profile
                slopeA = (p_lstLineA[p_intStartIndex] - p_lstLineA[p_intStartIndex + 1]) / (p_lstX[p_intStartIndex] - p_lstX[p_intStartIndex + 1]);
                yInterceptA = p_lstLineA[p_intStartIndex + 1] - slopeA * p_lstX[p_intStartIndex + 1];

                //find the slope of line B where line B is a profile
                slopeB = (p_lstLineB[p_intStartIndex] - p_lstLineB[p_intStartIndex + 1]) / (p_lstX[p_intStartIndex] - p_lstX[p_intStartIndex + 1]);
                yInterceptB = p_lstLineB[p_intStartIndex + 1] - slopeB * p_lstX[p_intStartIndex + 1];

                //Find the intersecting values
                if (slopeB - slopeA == 0)
                {
                    p_dblX = 0;
                    p_dblY = 0;
                }
                else
                {
                    p_dblX = (yInterceptA - yInterceptB) / (slopeB - slopeA);
                    p_dblY = slopeA * p_dblX + yInterceptA;
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Returns the largest value. An empty list makes the first read fail; the exception is
        /// swallowed and double.MinValue is returned.
        /// </summary>
        private double Max(List<double> p_lstData)
        {
            double max = double.MinValue;
            int count = 0;
            try
            {
                max = p_lstData[0];

                for (count = 1; count < p_lstData.Count; count++)
                {
                    max = Math.Max(max, p_lstData[count]);
                }
            }
            catch (Exception)
            {
            }
            return max;
        }

        /// <summary>
        /// Same as the double version; an empty list gives int.MinValue.
        /// </summary>
        private int Max(List<int> p_lstData)
        {
            int max = int.MinValue;
            int count = 0;
            try
            {
                max = p_lstData[0];

                for (count = 1; count < p_lstData.Count; count++)
                {
                    max = Math.Max(max, p_lstData[count]);
                }
            }
            catch (Exception)
            {
            }
            return max;
        }

        /// <summary>
        /// Returns the index of the largest value among points with X at or beyond p_dblStart,
        /// skipping index 0. The running maximum starts at 0, so values of 0 or below are never
        /// picked, and 0 is returned when none is positive; ties keep the earlier index. For
        /// example, values 0, 1, 4, 2 at X 0, 10, 20, 30 with start 15 give 2.
        /// </summary>
        private int IndexOfMaxAfterFPS(List<double> p_lstData, List<double> p_lstX, double p_dblStart)
        {
            double max = double.MinValue;
            int count = 0;
            int intIndex = 0;

            try
            {
                max = 0;
                for (count = 1; count < p_lstData.Count; count++)
                {
                    if (p_lstX[count] >= p_dblStart)
                        if (max < Math.Max(max, p_lstData[count]))
                        {
                            max = p_lstData[count];
                            intIndex = count;
                        }
                }
            }
            catch (Exception)
            {
            }
            return intIndex;
        }

        /// <summary>
        /// Scans from the last value toward index 0 and moves the recorded index only when a value
        /// is strictly greater than the best so far. An empty list throws.
        /// </summary>
        private int IndexOfMax(List<double> p_lstData)
        {
            double max = double.MinValue;
            int count = 0;
            int intIndex = 0;

            try
            {
                max = p_lstData[p_lstData.Count - 1];
                count = p_lstData.Count - 1;
                for (; count >= 0; count--)
                {
                    if (max < p_lstData[count])
                    {
                        max = p_lstData[count];
                        intIndex = count;
                    }
                }

            }
            catch (Exception ex)
            {
                throw ex;
            }
            return intIndex;
        }

        /// <summary>
        /// Smallest value in the list. An empty list throws and the exception is rethrown.
        /// </summary>
        private int Min(List<int> p_lstData)
        {
            int min = int.MaxValue;
            int count = 0;
            try
            {
                min = p_lstData[0];

                for (count = 1; count < p_lstData.Count; count++)
                {
                    if (min > p_lstData[count])
                    {
                        min = p_lstData[count];
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return min;
        }

        /// <summary>
        /// Predicate for List.FindLastIndex. It returns true when an elevation exceeds
        /// _uplandElevation minus AmountBelowBermElevationToCalculateWidth / 0.5, that is, minus
        /// twice that amount; for example, upland 2.5 with amount 0.5 gives a threshold of 1.5.
        /// ProcessArrays must set _uplandElevation first.
        /// </summary>
        private bool FindUplandElevMinusTolerance(double p_elev)
        {
            if (p_elev > _uplandElevation - clsGlobal.AmountBelowBermElevationToCalculateWidth / 0.5)
            {
                return true;
            }
            return false;
        }

        #endregion
    }
}
