/*
 * Holds process-wide static state shared by the import code: SBeach import settings, which start
 * at zero or null until assigned, and the single OLE DB connection.
 */
extern alias Jet;
using Jet::System.Data.OleDb;

namespace SBeachImport
{
    public class clsGlobal
    {
        #region "SBeach Import Variable"
        public static string strDatFile = null;
        public static double CalculatedBermWidthElevation = 0;
        public static double CalculatedDuneWidthElevation = 0;
        public static double AmountBelowBermElevationToCalculateWidth = 0;
        public static double AmountBelowDuneElevationToCalculateWidth = 0;
        public static double InitialBermElevation = 0;
        public static double InitialDuneElevation = 0;
        public static double InitialDuneSlope = 0;
        public static double InitialForeshoreSlope = 0;
        public static double UplandWidth = 0;
        #endregion

        #region"Database Variables"
        /// <summary>
        /// Created closed when the class is first used; connectToData sets its connection string
        /// and opens it, so callers must run that first.
        /// </summary>
        public static OleDbConnection connOLEDB = new OleDbConnection();
        #endregion
    }
}
