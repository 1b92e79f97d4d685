/*
 * Holds the process-wide database handle and settings as static state and opens the connection
 * once. Connect reads the connection type from gBLClass and splits DBSettings, which must be set
 * beforehand. It then builds an Oracle or MySQL handle into IDB_Prev and sets its connection
 * string and schema. The result of TestConnection is stored in ConnectionStatus, and once that is
 * true, later calls do nothing.
 */
using System;
using DBConnection.BL;
using System.Windows.Forms;
namespace DBConnection.Class
{
    public static class gModule
    {
        /// <summary>
        /// Shared handle for the rest of the program; it is replaced on each attempt until a
        /// connection test succeeds.
        /// </summary>
        public static DBTransactionFrameWork.IDBOperation IDB_Prev = null;
        /// <summary>
        /// PrevPackage becomes the schema for Oracle connections and CommonPackage for MySQL ones.
        /// </summary>
        public static string PrevPackage = "FLIP_SURVEILLANCELOG";
		public static string CommonPackage = "FLIP_SURVEILLANCE";
		public static string NewPackage = "FLIP_SURVEILLANCE_";
        public static string strAppPath;
        public static string strCompanyAddress;
        public static string strMsg;
        public static Class.SurvPrevReports survRpt = new SurvPrevReports();
        public static void SurvPrevReportsConnection(DBTransactionFrameWork.IDBOperation IDB_Con)
        {

        }

        /// <summary>
        /// Stays false after a failed test or an exception, so the next Connect call tries again.
        /// </summary>
        public static bool ConnectionStatus = false;
        public static string DBSettings = "";
        public static string GsTitle = "FLIP SURVEILLANCE";
        public static void Connect()
        {
            try{
                    if (!ConnectionStatus)
                    {
                        string strConnectionType = DBConnection.BL.gBLClass.GetConnectionType();
                        string strDBSettings = gModule.DBSettings;
                                                

                        string AppID = null; string UserName = null; string Password = null;
                        string PortNo = null;
                        string Database =null;

                        IDB_Prev = new DBTransactionFrameWork.Oracle();
                        // DBSettings is host;user;password;database;port, so "h;u;p;db;9000" gives
                        // host h and port 9000. With fewer than five parts every value stays null.
                        string[] lsDBSettings = strDBSettings.Split(';');
                        if (lsDBSettings.Length > 4)
                        {
                            AppID = lsDBSettings[0];
                            UserName = lsDBSettings[1];
                            Password = lsDBSettings[2];
                            PortNo = lsDBSettings[4];
                            Database = lsDBSettings[3];
                        }

                        // Any type other than the exact text Oracle, including an empty one,
                        // selects MySQL.
                        if (strConnectionType == "Oracle")
                        {
                            IDB_Prev = new DBTransactionFrameWork.Oracle();
                            IDB_Prev.Schema = "";
                            // The placeholders take host {0}, user {1}, password {2}, port {3},
                            // and the database as the service name {5}.
                            IDB_Prev.ConnectionString =
                                    string.Format("SERVER=(DESCRIPTION=(ADDRESS=(PROTOCOL=TCP)(HOST={0})(PORT={3}))" +
                                        "(CONNECT_DATA=(SERVICE_NAME={5})));uid={1};pwd={2};",
                                        AppID, UserName, Password, PortNo, AppID, Database);
                            // The key generator is reached through the driver type itself, so
                            // these settings apply to that type as a whole, not only to this
                            // handle.
                            DBTransactionFrameWork.Oracle.objDBKeyGenerator.SPName = "spGenerateKey";
                            DBTransactionFrameWork.Oracle.objDBKeyGenerator.UserCode = "GIT";
                            DBTransactionFrameWork.Oracle.objDBKeyGenerator.KeyName = "KeyName";
                            DBTransactionFrameWork.Oracle.objDBKeyGenerator.CompanyID = 1;
                            IDB_Prev.Schema = gModule.PrevPackage;
                            ConnectionStatus = IDB_Prev.TestConnection;
                        }
                        else
                        {
                            IDB_Prev = new DBTransactionFrameWork.MYSQL();
                            IDB_Prev.Schema = "";
                            IDB_Prev.ConnectionString = "Data Source=" + AppID + ";Password=" + Password + ";User Id= " + UserName + ";Database=" + Database + ";Port=" + PortNo + ";Allow Zero Datetime=true";
                            DBTransactionFrameWork.MYSQL.objDBKeyGenerator.SPName = "spGenerateKey";
                            DBTransactionFrameWork.MYSQL.objDBKeyGenerator.UserCode = "GIT";
                            DBTransactionFrameWork.MYSQL.objDBKeyGenerator.KeyName = "KeyName";
                            DBTransactionFrameWork.MYSQL.objDBKeyGenerator.CompanyID = 1;
                            IDB_Prev.Schema = gModule.CommonPackage;
                            ConnectionStatus = IDB_Prev.TestConnection;
                        }
                    }
            }
            catch (Exception Ex)
            {
                // Errors are shown in a message box titled with GsTitle and not rethrown, so
                // callers learn the outcome only from ConnectionStatus.
                MessageBox.Show(Ex.Message.ToString(), gModule.GsTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop);
            }
        }

    }
    
}
