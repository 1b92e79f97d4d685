using System;
using System.Data;

namespace SubscribSymbols
{
    /// <summary>
    /// Shared row and scrip helpers of the trading screens.
    /// </summary>
    class CommonModule
    {
        /// <summary>
        /// The field's value, or "" when the table has no such column or the value is DBNull.
        /// </summary>
        public static object GetVal(DataRow rw, string fieldName, DataTable OrdDataTable)
        {
            object strReturnVal = null;

            if (OrdDataTable.Columns.Contains(fieldName) == true && rw[fieldName] != System.DBNull.Value)
            {
                strReturnVal = rw[fieldName];
            }
            else
                strReturnVal = "";
            return strReturnVal;
        }

        /// <summary>
        /// Text of the scrip type (the symbol list's MISC3) shown in the watch; 0 means none.
        /// </summary>
        public static string GetScripType(int scripType)
        {
            if (scripType == 0)
                return "";
            return scripType.ToString();
        }
    }
}
