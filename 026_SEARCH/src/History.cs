using System;
using System.Data;
using Message;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace SEARCH
{
	/// <summary>
	/// Process-wide cache of recent selections, one table per search key, newest row first.
	/// </summary>
	public class History
    {
        /// <summary>
        /// Static, so every History instance shares the same cache.
        /// </summary>
        private static DataSet dsHistory;
        /// <summary>
        /// Enable / Disable the History Cache
        /// </summary>
		private static bool bKeepHistory = false;
        public static bool KeepHistory
        {
            get
            {
                return bKeepHistory;
            }
            set
            {
                bKeepHistory = value;
            }
        }

        /// <summary>
        /// Gets the History DataSet
        /// </summary>
        public static DataSet GetChachedData
        {
            get
            {
                if (dsHistory == null)
                    dsHistory = new DataSet();
                return dsHistory;
            }
        }
        /// <summary>
        /// Adds a new DataRow to the History
        /// </summary>
        /// <param name="drData">DataRow containing the Search Key & Search Term used to get the data</param>
        /// <param name="SearchKey">Hash Key</param>
        public void AddToHistory(DataRow drData, string SearchKey)
        {
            try
            {
                //Check if the History Cache table is Empty or not
                //if Empty create a new DataTable with the headers of the
                //Search result table
                //else remove an identical row from the existing table
                //Create a new row from the history table using the Info obtained.

                string sKey = SearchKey;

                DataTable HistoryTable;
                // A new key starts from an empty clone of the source row's columns.
                if (dsHistory.Tables[sKey] == null)
                {
                    HistoryTable = drData.Table.Clone();

                }
                else
                {
                    HistoryTable = dsHistory.Tables[sKey];

                    foreach (DataRow dtrow in HistoryTable.Rows)
                    {
                        bool match = true;
                        for (int j = 0; j <= HistoryTable.Columns.Count - 1; j++)
                        {
                            // Compares column by column by position; only the first identical row
                            // is removed, so a repeat pick moves to the top and is not duplicated.
                            if (Operators.ConditionalCompareObjectNotEqual(dtrow[j], drData[j], false))
                            {
                                match = false;
                                break;
                            }
                        }
                        if (match)
                        {
                            HistoryTable.Rows.Remove(dtrow);
                            break;
                        }
                    }
                }

                //create a new row & move the table values to the newrow
                DataRow newrow = HistoryTable.NewRow();

                foreach (DataColumn item in drData.Table.Columns)
                {
                    newrow[item.ColumnName] = drData[item.ColumnName];
                }

                //Insert the new row as 1st in the Datatable
                HistoryTable.Rows.InsertAt(newrow, 0);
                // The name must equal the key, because lookups use Tables[key].
                HistoryTable.TableName = sKey;
                // The table is taken out just before it is added back, so the set never holds two
                // tables with the same name.
                if (dsHistory.Tables.Contains(sKey))
                    dsHistory.Tables.Remove(sKey);
                //  Add the new Datatable to the History Dataset
                dsHistory.Tables.Add(HistoryTable);

            }
            catch (Exception oExce)
            {
                // Errors are reported and swallowed, so a failed history write never stops the
                // selection.
                Message.Message.HandleError(oExce);
            }
        }
        /// <summary>
        /// Create the dsHistory if the instance not created
        /// </summary>
        public History()
        {
            if (dsHistory == null)
                dsHistory = new DataSet();
        }
    }
}
