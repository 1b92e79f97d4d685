/*
 * Runs report stored procedures through the shared gModule.IDB_Prev connection and converts each
 * result with GridFillHelper for display. Most methods switch IDB_Prev.Schema to PrevPackage,
 * build a DBCommand with AddLanguageInSP off and named, typed parameters taken from RptParameter,
 * and run it through GetDTInPrevPackage, which puts the schema back to CommonPackage. Each result
 * table is then given a fixed name and passed to ConvertEnumToVal, which returns a DataSet, or to
 * ConvertObjectToString. The schema is state shared by every caller of IDB_Prev, so each switch to
 * PrevPackage must stay paired with that reset. The order-message-log report instead runs under
 * CommonPackage and calls GetDT directly.
 */
using System;
using DBConnection.BL;
using System.Data;
using DBTransactionFrameWork;

namespace DBConnection.Class
{
    public class SurvPrevReports
    {                      
        /// <summary>
        /// Each instance gets its own helper from the constructor, and every report method uses it
        /// to convert the result table.
        /// </summary>
        GridFillHelper GridFilHelper;

        public SurvPrevReports()
        {
            GridFilHelper = new GridFillHelper();
        }

        /// <summary>
        /// Runs the procedure and puts the schema back straight after the call, so later calls
        /// through IDB_Prev use CommonPackage. This runs even if GetDT throws, so the schema does
        /// not stay on PrevPackage.
        /// </summary>
        private DataTable GetDTInPrevPackage(DBCommand DbCmd)
        {
            try
            {
                return gModule.IDB_Prev.GetDT(DbCmd);
            }
            finally
            {
                gModule.IDB_Prev.Schema = gModule.CommonPackage;
            }
        }

        public DataSet FLIP_SPORDBOOK(RptParameter param)
        {
            DataTable Dt = new DataTable();

            DBCommand DbCmd = new DBCommand();
            DbCmd.SPName = "FLIP_SPORDBOOK";
            // The schema only has to be set before GetDTInPrevPackage runs. Its place among the
            // parameter lines does not matter.
            gModule.IDB_Prev.Schema = gModule.PrevPackage;
            DbCmd.AddLanguageInSP = false;
            DbCmd.AddParam("P_ENTERINGUSERCODE", param.p_delarCode, System.Data.DbType.String);
            DbCmd.AddParam("P_ORDERINGUSERCODE", param.p_userCode, System.Data.DbType.String);
            DbCmd.AddParam("P_VENUECODE", param.p_venue, System.Data.DbType.String);
            DbCmd.AddParam("P_SECURITYCODE", param.p_securityCode, System.Data.DbType.String);
            // The status, product type, buy/sell and AWT values are sent as Int16, while the dates
            // go as strings.
            DbCmd.AddParam("P_STATUS", param.p_status, System.Data.DbType.Int16);
            DbCmd.AddParam("P_PRODUCTTYPE", param.p_productType, System.Data.DbType.Int16);
            DbCmd.AddParam("P_BUYSELL", param.p_buySell, System.Data.DbType.Int16);
            DbCmd.AddParam("P_AWT", param.p_awt, System.Data.DbType.Int16);
            DbCmd.AddParam("P_FROMDATE", param.p_fromDate, System.Data.DbType.String);
            DbCmd.AddParam("P_TODATE", param.p_toDate, System.Data.DbType.String);
            DbCmd.AddParam("P_TIFFCD", param.p_tiffCD, System.Data.DbType.String);

            Dt = GetDTInPrevPackage(DbCmd);
            Dt.TableName = "SPORDBOOK";
            // The whole DataSet is returned. Callers find the result under the table name
            // "SPORDBOOK" set just above.
            return GridFilHelper.ConvertEnumToVal(Dt);
        }

        public DataTable FLIP_SPORDDETAILS(RptParameter param) 
        {
            DataTable Dt = new DataTable();
            DBCommand DbCmd = new DBCommand();
            DbCmd.SPName = "FLIP_SPORDDETAILS";
            gModule.IDB_Prev.Schema = gModule.PrevPackage;
            DbCmd.AddLanguageInSP = false;
            DbCmd.AddParam("P_USERCODE", param.p_userCode, System.Data.DbType.String);
            DbCmd.AddParam("P_FROMDATE", param.p_fromDate, System.Data.DbType.String);
            DbCmd.AddParam("P_TODATE", param.p_toDate, System.Data.DbType.String);

            Dt = GetDTInPrevPackage(DbCmd);
            Dt.TableName = "SPORDDETAILS";
            // Only user code and the date range filter this report. The table is returned after
            // ConvertObjectToString, not as a DataSet.
            return GridFilHelper.ConvertObjectToString(Dt);
      
        }

        public DataTable FLIP_SURVEILLANCE_SPGETORDERMSGLOG(RptParameter param)
        {            
            DataTable Dt = new DataTable();

            DBCommand DbCmd = new DBCommand();
            // This report runs on CommonPackage, not PrevPackage. AddLanguageInSP is also left at
            // the DBCommand default instead of being turned off.
            gModule.IDB_Prev.Schema = gModule.CommonPackage;
            DbCmd.SPName = "SPGETORDERMSGLOG";
            DbCmd.AddParam("P_BuySell", param.p_buySell, System.Data.DbType.Int32);
            DbCmd.AddParam("P_EnteringUsercode", param.p_delarCode, System.Data.DbType.String);
            DbCmd.AddParam("P_OrderingUsercode", param.p_userCode, System.Data.DbType.String);
            DbCmd.AddParam("P_ProductType", param.p_productType, System.Data.DbType.Int32);
            DbCmd.AddParam("P_venuecode", param.p_venue, System.Data.DbType.String);
            DbCmd.AddParam("P_InstrumentType", param.p_insttype, System.Data.DbType.String);
            DbCmd.AddParam("P_VenueScripCode", param.p_scripcode, System.Data.DbType.String);
            DbCmd.AddParam("P_Expdate", param.p_expDate, System.Data.DbType.String);
            DbCmd.AddParam("P_Series", param.p_series, System.Data.DbType.String);
            // Several values come from the generic fields: the date from p_stringMisc1, the strike
            // price from p_doubleMisc1 (sent as DbType.String) and the option type from
            // p_stringMisc2.
            DbCmd.AddParam("P_date", param.p_stringMisc1, System.Data.DbType.String);
            DbCmd.AddParam("P_StrikePrice", param.p_doubleMisc1, System.Data.DbType.String);
            DbCmd.AddParam("P_OptionType", param.p_stringMisc2, System.Data.DbType.String);
            DbCmd.AddParam("P_SecurityCode", param.p_securityCode, System.Data.DbType.String);
            DbCmd.AddParam("P_FilterType", param.p_filtertype, System.Data.DbType.Int32);

            // GetDT is called directly rather than through GetDTInPrevPackage. The schema was
            // already CommonPackage, so an exception here leaves it unchanged.
            Dt = gModule.IDB_Prev.GetDT(DbCmd);
            Dt.TableName = "SPGETORDERMSGLOG";
            gModule.IDB_Prev.Schema = gModule.CommonPackage;
            return GridFilHelper.ConvertObjectToString(Dt);
        }

        public DataTable FLIP_SPGETOMSORDERLOG(RptParameter param)
        {
            DataTable Dt = new DataTable();
            gModule.IDB_Prev.Schema = gModule.PrevPackage;
            DBCommand DbCmd = new DBCommand();
            DbCmd.SPName = "FLIP_SPGETOMSORDERLOG";
            DbCmd.AddLanguageInSP = false;
            // The entering user code is always sent as an empty string, whatever the parameter
            // holds.
            DbCmd.AddParam("P_ENTERINGUSERCODE", "", System.Data.DbType.String);
            DbCmd.AddParam("P_ORDERINGUSERCODE", param.p_userCode, System.Data.DbType.String);
        
            DbCmd.AddParam("P_FROMDATE", param.p_fromDate, System.Data.DbType.String);
            DbCmd.AddParam("P_TODATE", param.p_toDate, System.Data.DbType.String);

            Dt = GetDTInPrevPackage(DbCmd);
            Dt.TableName = "SPOMSORDERLOG";
            DataSet Ds = GridFilHelper.ConvertEnumToVal(Dt);
            // The table is looked up by the same name set before the conversion. If the two names
            // differ, the name indexer returns null.
            return Ds.Tables["SPOMSORDERLOG"];
        }

        public DataTable SPGETMESSAGELOGRPT(RptParameter param)
        {
            DataTable Dt = new DataTable();
            DBCommand DbCmd = new DBCommand();
            gModule.IDB_Prev.Schema = gModule.PrevPackage;
            DbCmd.SPName = "SPGETMESSAGELOGRPT";
            DbCmd.AddLanguageInSP = false;
            // The message type filters the log, together with the date range.
            DbCmd.AddParam("P_MESSAGETYPE", param.p_msgType, System.Data.DbType.String);
            DbCmd.AddParam("P_FROMDATE", param.p_fromDate, System.Data.DbType.String);
            DbCmd.AddParam("P_TODATE", param.p_toDate, System.Data.DbType.String);
            Dt = GetDTInPrevPackage(DbCmd);
            Dt.TableName = "SPMESSAGELOGRPT";
            return GridFilHelper.ConvertObjectToString(Dt);
        }

        public DataTable SPGETAUTHENTICATIONREPORT(RptParameter param)
        {
            DataTable Dt = new DataTable();
            gModule.IDB_Prev.Schema = gModule.PrevPackage;
            DBCommand DbCmd = new DBCommand();
            DbCmd.SPName = "SPGETAUTHENTICATIONREPORT";
            DbCmd.AddLanguageInSP = false;
            // The authentication report takes the same user-code and date-range parameters as
            // FLIP_SPORDDETAILS, in the same order.
            DbCmd.AddParam("P_USERCODE", param.p_userCode, System.Data.DbType.String);
            DbCmd.AddParam("P_FROMDATE", param.p_fromDate, System.Data.DbType.String);
            DbCmd.AddParam("P_TODATE", param.p_toDate, System.Data.DbType.String);
            Dt = GetDTInPrevPackage(DbCmd);
            Dt.TableName = "SPAUTHENTICATIONREPORT";
            return GridFilHelper.ConvertObjectToString(Dt);
        }

        public DataSet FLIP_GETPRODUCTCONVSTATUS_SURV(RptParameter param)
        {
            DataTable Dt = new DataTable();
            gModule.IDB_Prev.Schema = gModule.PrevPackage;
            DBCommand DbCmd = new DBCommand();
            DbCmd.SPName = "FLIP_GETPRODUCTCONVSTATUS_SURV";
            DbCmd.AddLanguageInSP = false;
            // The app and venue scrip code are fixed empty strings. The from/to product range and
            // status are sent as Int16.
            DbCmd.AddParam("p_App", "", System.Data.DbType.String);
            DbCmd.AddParam("P_ORDERINGUSERCODE", param.p_userCode, System.Data.DbType.String);
            DbCmd.AddParam("P_ENTERINGUSERCODE", param.p_delarCode, System.Data.DbType.String);
            DbCmd.AddParam("p_Venue", param.p_venue, System.Data.DbType.String);
            DbCmd.AddParam("P_VENUESCRIPCODE", "", System.Data.DbType.String);
            DbCmd.AddParam("p_SecurityCode", param.p_securityCode, System.Data.DbType.String);
            DbCmd.AddParam("P_FROMPRODUCT", param.p_fromProduct, System.Data.DbType.Int16);
            DbCmd.AddParam("P_TOPRODUCT", param.p_toProduct, System.Data.DbType.Int16);
            DbCmd.AddParam("P_STATUS", param.p_status, System.Data.DbType.Int16);
            DbCmd.AddParam("P_FROMDATE", param.p_fromDate, System.Data.DbType.String);
            DbCmd.AddParam("P_TODATE", param.p_toDate, System.Data.DbType.String);

            Dt = GetDTInPrevPackage(DbCmd);
            Dt.TableName = "SPPRODUCTCONVSTATUS";
            // Like FLIP_SPORDBOOK, this returns the full DataSet, with the result under
            // "SPPRODUCTCONVSTATUS".
            return GridFilHelper.ConvertEnumToVal(Dt);    
            
        }

        public DataTable FLIP_IBP(RptParameter param)
        {
            DataTable Dt = new DataTable();
            gModule.IDB_Prev.Schema = gModule.PrevPackage;
            DBCommand DbCmd = new DBCommand();
            DbCmd.SPName = "FLIP_IBP";
            DbCmd.AddLanguageInSP = false;
            // The IBP report is filtered only by user code and date range.
            DbCmd.AddParam("P_USERCODE", param.p_userCode, System.Data.DbType.String);
            DbCmd.AddParam("P_FROMDATE", param.p_fromDate, System.Data.DbType.String);
            DbCmd.AddParam("P_TODATE", param.p_toDate, System.Data.DbType.String);
            Dt = GetDTInPrevPackage(DbCmd);
            Dt.TableName = "SPIBP";
            return GridFilHelper.ConvertObjectToString(Dt);
        }

        public DataTable FLIP_SPBANKTRANSFERDET(RptParameter param)
        {
            DataTable Dt = new DataTable();
            gModule.IDB_Prev.Schema = gModule.PrevPackage;
            DBCommand DbCmd = new DBCommand();
            DbCmd.SPName = "FLIP_SPBANKTRANSFERDET";
            DbCmd.AddLanguageInSP = false;
            DbCmd.AddParam("p_App", "", System.Data.DbType.String);
            DbCmd.AddParam("P_ORDERINGUSERCODE", param.p_userCode, System.Data.DbType.String);
            DbCmd.AddParam("P_ENTERINGUSERCODE", param.p_delarCode, System.Data.DbType.String);
            DbCmd.AddParam("P_STATUS", param.p_status, System.Data.DbType.Int16);
            // p_msgType is reused here as the bank type filter.
            DbCmd.AddParam("p_BANKTYPE", param.p_msgType, System.Data.DbType.String);
            DbCmd.AddParam("P_FROMDATE", param.p_fromDate, System.Data.DbType.String);
            DbCmd.AddParam("P_TODATE", param.p_toDate, System.Data.DbType.String);
            Dt = GetDTInPrevPackage(DbCmd);
            Dt.TableName = "SPBANKTRANSFERDET";
            return GridFilHelper.ConvertObjectToString(Dt);
        }

        public DataTable spGetCreditReqDetails(RptParameter param)
        {
            DataTable Dt = new DataTable();
            gModule.IDB_Prev.Schema = gModule.PrevPackage;
            DBCommand DbCmd = new DBCommand();
            DbCmd.SPName = "spGetCreditReqDetails";
            DbCmd.AddLanguageInSP = false;
            DbCmd.AddParam("p_EnteringUsercode", param.p_delarCode, System.Data.DbType.String);
            DbCmd.AddParam("p_OrderingUsercode", param.p_userCode, System.Data.DbType.String);
            // The venue ID is fixed at 0, and the status comes from p_msgType as a string.
            DbCmd.AddParam("p_VenueID", 0, System.Data.DbType.Int16);
            DbCmd.AddParam("p_Status", param.p_msgType, System.Data.DbType.String); 
            DbCmd.AddParam("p_RegionID", param.p_region, System.Data.DbType.String);
            DbCmd.AddParam("p_locId", "", System.Data.DbType.String);
            // The language ID is read from the connection object itself, not taken from
            // RptParameter.
            DbCmd.AddParam("p_LangID", gModule.IDB_Prev.LangId, System.Data.DbType.Int16);
            // Unlike the other reports, the dates are sent as DateTime from p_frmDateDt and
            // p_toDateDt rather than as strings.
            DbCmd.AddParam("p_FromDate", param.p_frmDateDt, System.Data.DbType.DateTime);
            DbCmd.AddParam("p_ToDate", param.p_toDateDt, System.Data.DbType.DateTime);
            Dt = GetDTInPrevPackage(DbCmd);
            Dt.TableName = "spGetCreditReqDetails";
            DataSet Ds = GridFilHelper.ConvertEnumToVal(Dt);
            
            // The lookup name must match the one set on the table before conversion, or the result
            // is null.
            return Ds.Tables["spGetCreditReqDetails"];
        }

        public DataSet FLIP_SPOFFLINEORDBOOK(RptParameter param)
        {
            DataTable Dt = new DataTable();

            DBCommand DbCmd = new DBCommand();
            DbCmd.SPName = "FLIP_SPOFFLINEORDBOOK";
            gModule.IDB_Prev.Schema = gModule.PrevPackage;
            DbCmd.AddLanguageInSP = false;
            DbCmd.AddParam("p_App", "", System.Data.DbType.String);
            DbCmd.AddParam("p_EnteringUserCode", param.p_delarCode, System.Data.DbType.String);
            DbCmd.AddParam("p_OrderingUserCode", param.p_userCode, System.Data.DbType.String);
            DbCmd.AddParam("p_Venuecode", param.p_venue, System.Data.DbType.String);
            DbCmd.AddParam("p_Securitycode", param.p_securityCode, System.Data.DbType.String);
            DbCmd.AddParam("p_Status", param.p_status, System.Data.DbType.Int16);
            DbCmd.AddParam("p_ProductType", param.p_productType, System.Data.DbType.Int16);
            DbCmd.AddParam("p_BuySell", param.p_buySell, System.Data.DbType.Int16);
            // Channel is an extra filter here, sent as Int16 like status and product type.
            DbCmd.AddParam("p_Channel", param.p_channel, System.Data.DbType.Int16);
            DbCmd.AddParam("P_FROMDATE", param.p_fromDate, System.Data.DbType.String);
            DbCmd.AddParam("P_TODATE", param.p_toDate, System.Data.DbType.String);
            DbCmd.AddParam("P_AWT", param.p_awt, System.Data.DbType.Int16);
            // From here on, the instrument, expiry, call/put, style, scrip, TIF and strike filters
            // are sent as fixed empty strings or 0.
            DbCmd.AddParam("p_InstrumentType", "", System.Data.DbType.String);
            DbCmd.AddParam("p_ExpirationDate", "", System.Data.DbType.String);
            DbCmd.AddParam("p_CallPut", "", System.Data.DbType.String);
            DbCmd.AddParam("p_Style", "", System.Data.DbType.String);
            DbCmd.AddParam("p_VenueScripcode", "", System.Data.DbType.String);
            DbCmd.AddParam("p_TiffCD", "", System.Data.DbType.String);
            DbCmd.AddParam("p_StrikePrice", 0, System.Data.DbType.Int16);
            

            Dt = GetDTInPrevPackage(DbCmd);
            Dt.TableName = "SPOFFLINEORDBOOK";
            return GridFilHelper.ConvertEnumToVal(Dt);
        }
        
    }
}
