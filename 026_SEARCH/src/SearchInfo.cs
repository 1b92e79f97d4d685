using System;
using System.Data;
using Microsoft.VisualBasic.CompilerServices;
using DBTransactionFrameWork;

namespace SEARCH
{
    /// <summary>
    /// Settings and results for one search. Static members such as UserCode, CompanyId,
    /// EnableHiddenCols and date formats apply to every search in the process.
    /// </summary>
    public class SearchInfo
    {
        public SearchInfo()
        {
            lbStoredProcedure = true;
            liInitialRows = 0;
            bInitialSearch = true;
            sHeaderText = "";
            lsUserFilterFromGrid = "";
            _SearchType = SearchType.MainSearch;
            // Per-search history starts from the global switch when constructed; setting
            // History.KeepHistory later has no effect on existing instances.
            bKeepHistoryForModule = History.KeepHistory;
        }

        private DataRow ldrSearchResult;

        public enum SearchType
        {
            MainSearch = 0,
            SubSearch = 1
        }

        private SearchType _SearchType;

        public SearchType SearchFrom
        {
            get
            {
                return _SearchType;
            }

            set
            {
                _SearchType = value;
            }
        }

        private bool bKeepHistoryForModule;
        /// <summary>
        /// Enables the History for each Search Command, by default History.KeepHistory property is maintained
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        /// <remarks></remarks>
        public bool EnableHistory
        {
            get
            {
                return bKeepHistoryForModule;
            }
            set
            {
                bKeepHistoryForModule = value;
            }
        }

        private static bool lbEnableSearchLingualResource = true;
        /// <summary>
        /// Sets the Languate Specified SearchLitTable.ResourceResx file (SearchLitTable_je-JP.resx) based the on the systems Current Language
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        public static bool EnableSearchLingualResource
        {
            get
            {
                return lbEnableSearchLingualResource;
            }
            set
            {
                lbEnableSearchLingualResource = value;
            }
        }

        public static bool SetRightToLeft
        {
            get
            {
                return bSetRightToLeft;
            }
            set
            {
                bSetRightToLeft = value;
            }
        }
        private static bool bSetRightToLeft = true;

        private static string sUserCode = "";
        public static string UserCode
        {
            get
            {
                return sUserCode;
            }
            set
            {
                sUserCode = value;
            }
        }

        private bool bInitialSearch;
        /// <summary>
        /// Flag to keep indicate the Initial Search 
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        public bool InitialSearch
        {
            get
            {
                return bInitialSearch;
            }
            set
            {
                bInitialSearch = value;
            }
        }

       
        private string sHeaderText;
        /// <summary>
        /// Gets or Sets the Column Name to be dipalyed in the Search List.It will not be Refelected if Default or Multi Column Search command is used. 
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        public string ColumnCaption
        {
            get
            {
                return sHeaderText;
            }
            set
            {
                sHeaderText = value;
            }
        }
        public static bool EnableHiddenCols
        {
            get
            {
                return lbEnableHiddenCols;
            }
            set
            {
                lbEnableHiddenCols = value;
            }
        }
        private static bool lbEnableHiddenCols = false;

        private static bool lbEnableHeaderText = false;
        private DataSet dsUserSetData;
        /// <summary>
        /// Property to Set the  DataSet when USER SET Included
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        /// <remarks></remarks>
        public DataSet UserSearchData
        {
            get
            {
                return dsUserSetData;
            }
            set
            {
                dsUserSetData = value;
            }
        }
        private DataSet dsSearchData;

        /// <summary>
        /// Holds The Result Data Returned From Data Access Layer
        /// </summary>
        internal DataSet SearchData
        {
            get
            {
                return dsSearchData;
            }
            set
            {
                dsSearchData = value;
            }
        }

        /// <summary>
        /// Holds The Last Selected DataRow From Search List
        /// </summary>
        public DataRow SelectedRow
        {
            get
            {
                return ldrSearchResult;
            }
            set
            {
                ldrSearchResult = value;
            }
        }

        private bool lbStatus;
        /// <summary>
        /// Hold The Return Status When DataRow Was Selected Or Clicked Close Without Selection
        /// </summary>
        /// <value> true For Selected And False For Close Without Selection</value>
        /// <returns></returns>
        public bool Status
        {
            get
            {
                return lbStatus;
            }
            set
            {
                lbStatus = value;
            }
        }

        private DBCommand lsSearchDBCommand;
        /// <summary>
        /// Gets The DBCommand That Was Used To Execute Query/StoreProcedure To Retrieve Records
        /// </summary>
        /// <value></value>
        /// <returns>DBCommand</returns>
        public DBCommand SearchCommand
        {
            get
            {
                return lsSearchDBCommand;
            }
            set
            {
                lsSearchDBCommand = value;
            }
        }

        
       
        private string lsUserFilterFromGrid;
        /// <summary>
        /// Holds The User Selected Conditions, This Is Used Internally And Cannot Be Used Externally
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        internal string UserFilterFromGrid
        {
            get
            {
                return lsUserFilterFromGrid;
            }
            set
            {
                lsUserFilterFromGrid = value;
            }
        }
        /// <summary>
        /// The same table as SearchData table 0; row 0 is the filter row, not a result.
        /// </summary>
        internal DataTable dtFilterData;

        private string lsOrderBy;
        /// <summary>
        /// Used To Provide A Sql Order By Select * From MyTable Order By CompID
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        public string OrderBy
        {
            get
            {
                return lsOrderBy;
            }
            set
            {
                lsOrderBy = value;
            }
        }

        private bool lbStoredProcedure;
        /// <summary>
        /// Indicates That The SearchCommand Holds The Name Of The Stored Procedure Not The Query Directly
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        public bool StoredProcedure
        {
            get
            {
                return lbStoredProcedure;
            }
            set
            {
                lbStoredProcedure = value;
            }
        }

        private string lsWhereCondition;
        /// <summary>
        /// Where Condition That Can Be Used To Pass As A Parameter
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        public string WhereCondition
        {
            // Sent as the WhereClause parameter together with the grid filter; it is not used as
            // text on its own.
            get
            {
                return lsWhereCondition;
            }
            set
            {
                lsWhereCondition = value;
            }
        }

        private string lsProject;
        /// <summary>
        /// The Database Name That Is Used To Get The Data To Be Searched
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        public string Project
        {
            get
            {
                return lsProject;
            }
            set
            {
                lsProject = value;
            }
        }

        /// <summary>
        /// Zero means no company filter is sent.
        /// </summary>
        public static int CompanyId
        {
            get
            {
                return iCompanyId;
            }
            set
            {
                iCompanyId = value;
            }
        }
        private static int iCompanyId = 0;

        private object liInitialRows;
        /// <summary>
        /// Initial Number Of Rows To Be Displayed For 1st Time
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        /// <remarks></remarks>
        public int InitialRows
        {
            get
            {
                return Conversions.ToInteger(liInitialRows);
            }
            set
            {
                liInitialRows = value;
            }
        }

        private string lsSearchMessageCaption;
        /// <summary>
        /// Gets Or Sets The Caption That Needs To Be Displayed In The Title Bar Of The Search Window
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        public string SearchMessageCaption
        {
            get
            {
                return lsSearchMessageCaption;
            }
            set
            {
                lsSearchMessageCaption = value;
            }
        }

        public IDBOperation IDB
        {
            get
            {
                return _DBOperation;
            }
            set
            {
                _DBOperation = value;
            }
        }
        private static string psDbDateFormat = string.Empty;
        private IDBOperation _DBOperation;
        /// <summary>
        /// Gets or Sets the DateFormat string used to convert the database date values into the application's one.This is the Default format
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        public static string DBDateFormat
        {
            get
            {
                // An empty value falls back to "yyyy/MM/dd"; assigning null makes Equals throw.
                if (psDbDateFormat.Equals(System.String.Empty))
                    return "yyyy/MM/dd";
                else
                    return psDbDateFormat;
            }
            set
            {
                psDbDateFormat = value;
            }
        }
        private static string CustomDateFormate = "";
        /// <summary>
        /// Gets or Sets a custom DateFormat string
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        public static string CustomDateFormateType
        {
            get
            {
                return CustomDateFormate;
            }
            set
            {
                CustomDateFormate = value;
            }
        }
    }


}
