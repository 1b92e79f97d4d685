/*
 * Provides the shared logger and a null-tolerant reader for DataRow fields that gives back an
 * empty string when a value is absent.
 */
using System;
using System.Data;
using Logging;

namespace FlipMessenger
{
    class CommonModule
    {
		public static Logger pLogger = new Logger();
        
        public static object GetVal(DataRow rw, string fieldName, DataTable OrdDataTable)
        {
            object strReturnVal = null;
            string strTmpVal = "";// Always return blank string instead of "*"      

            // The column check comes first, so a missing column never reaches the row indexer; for
            // example, asking for "Qty" on a table without that column, or on a DBNull cell,
            // returns "".
            if (OrdDataTable.Columns.Contains(fieldName) == true && rw[fieldName] != System.DBNull.Value)
            {
                strReturnVal = rw[fieldName];
            }
            else
                strReturnVal = strTmpVal;
            return strReturnVal;
        }
    }
}
