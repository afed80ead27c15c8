/*
 * Opens the Jet OLE DB connection shared through clsGlobal, pointing it at a database file path
 * given by the caller.
 */
extern alias Jet;
using System;
using Jet::System.Data.OleDb;
using System.Windows.Forms;

namespace SBeachImport
{
    public class clsDataControl
    {
        #region"Private Constructors"

        private clsDataControl() { }

        #endregion

        #region"Connect to Data"

        /// <summary>
        /// Returns true only when Open succeeds; any failure reaches the caller as an exception,
        /// never as false.
        /// </summary>
        public static bool connectToData(String strDBPath)
        {
            try
            {


                String strConnection = "PROVIDER=Microsoft.Jet.OLEDB.4.0;" + "DATA SOURCE=" + strDBPath;
                clsGlobal.connOLEDB.ConnectionString = strConnection;
                clsGlobal.connOLEDB.Open();
                return true;
            }
            catch (Exception ex)
            { throw ex; }
        }

        #endregion

    }
}
