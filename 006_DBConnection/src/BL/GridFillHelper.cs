/*
 * Turns a query-result DataTable into display-ready text for a grid. ConvertEnumToVal first copies
 * the table through ObjectDataTable. That copy makes every column a string and adds a 1-based
 * SlNo. It then rewrites known code columns row by row with labels from MapHelper's tables and
 * formats price columns to two decimals. For the SPORDBOOK table it also adds executed values into
 * a ConvertEnumToValHelper. It returns a DataSet holding the converted table and a one-row totals
 * table.
 */
using System;
using System.Linq;
using System.Data;
using DBConnection.BL;
using DBConnection.HashTableMaper;

namespace DBConnection.BL
{
    public class GridFillHelper
    {
        /// <summary>
        /// Code-to-label maps whose tables stay null until FillHashTable runs, which
        /// ConvertEnumToVal does at the start of each call.
        /// </summary>
        DBConnection.HashTableMaper.MapHelper MapHlper;
        #region Constructor
        public GridFillHelper()
        {
            MapHlper = new MapHelper();
            
        }
        #endregion Constructor
        #region Public Functions
        /// <summary>
        /// Returns the stringified copy with SlNo, or the same table instance when it has no rows;
        /// no code columns are translated.
        /// </summary>
        public DataTable ConvertObjectToString(DataTable DT)
        {
            DataTable DT_In = ObjectDataTable(DT);
            return DT_In;
        }
        /// <summary>
        /// The order of the column blocks matters. Prices are formatted before the buy/sell totals
        /// parse them back, so totals use values rounded to two decimals. Status is still the raw
        /// number when the buy/sell block tests it for 3, because its label is applied only later
        /// in the loop.
        /// </summary>
        public DataSet ConvertEnumToVal(DataTable DT)
        {
            // Rebuilds every map on each call so the lookups below never reach a null table.
            MapHlper.FillHashTable();
            // Accumulates buy and sell totals across all rows and becomes the second table of the
            // result.
            DBConnection.HashTableMaper.ConvertEnumToValHelper enumval = new ConvertEnumToValHelper();
            // When the input has rows, cells are strings from here on, with "" in place of DBNull,
            // so ObjectToInt and ObjectToDouble turn an empty cell into 0.
            DataTable DT_in = ObjectDataTable(DT);
            //convert datatable * to string //
            foreach (DataRow dr in DT_in.Rows)
            {
                if (dr.Table.Columns.Contains("ProductType"))
                {
                    // Rows from this venue are labelled MutualFund instead of being looked up by
                    // product code; without a VenueCode column the ProductType cell is left as it
                    // is.
                    string VenueCode = "NSEMF";
                    if (dr["ProductType"] != null)
                    {
                        if (dr.Table.Columns.Contains("VenueCode"))
                        {
                            if (Convert.ToString(dr["VenueCode"]) != VenueCode)
                            {
                                string s = gBLClass.GetProductName(ObjectToInt(dr["ProductType"]));
                                dr["ProductType"] = gBLClass.GetProductName(ObjectToInt(dr["ProductType"]));
                            }
                            else dr["ProductType"] = "MutualFund";
                        }
                    }
                    else dr["ProductType"] = "";
                }
                if (dr.Table.Columns.Contains("OrderType"))
                {
                    if (dr["OrderType"] != System.DBNull.Value)
                        dr["OrderType"] = MapHlper.HT_OrderTypeVal[ObjectToInt(dr["OrderType"])];
                    else dr["OrderType"] = "";
                }
                // Price, ExecAvgRate and StrikePrice are rewritten as fixed two-decimal text, so
                // 100.456 becomes "100.46".
                if (dr.Table.Columns.Contains("Price"))
                {
                    if (dr["Price"] != System.DBNull.Value)
                        dr["Price"] = ObjectToDouble(dr["Price"]).ToString("#0.00");
                    else dr["Price"] = "";
                }
                if (dr.Table.Columns.Contains("ExecAvgRate"))
                {
                    if (dr["ExecAvgRate"] != System.DBNull.Value)
                        dr["ExecAvgRate"] = ObjectToDouble(dr["ExecAvgRate"]).ToString("#0.00");
                    else dr["ExecAvgRate"] = "";
                }
                if (dr.Table.Columns.Contains("StrikePrice"))
                {
                    if (dr["StrikePrice"] != System.DBNull.Value)
                        dr["StrikePrice"] = ObjectToDouble(dr["StrikePrice"]).ToString("#0.00");
                    else dr["StrikePrice"] = "";
                }
                if (dr.Table.Columns.Contains("BuyorSell"))
                {
                    string VenueCode = "NSEMF";
                    // Only a value of 1 counts as a buy; any other value, including an empty cell
                    // parsed as 0, is labelled S.
                    if (ObjectToInt(dr["BuyorSell"]) == 1)
                    {
                        dr["BuyorSell"] = "B";
                        if (DT_in.TableName== "SPORDBOOK")
                        {
                            // A status of 3 at this venue adds the row's Price as the whole value
                            // instead of quantity × rate × units.
                            if (ObjectToInt(dr["Status"]) == 3 && Convert.ToString(dr["VenueCode"]) == VenueCode)
                            {
                                enumval.buyval = enumval.buyval + ObjectToDouble(dr["Price"]);
                            }
                            else
                            {
                                // Quantity, unit and rate are overwritten per row, so the totals
                                // table reports the last such row's values while buyval keeps the
                                // running sum. For example, ExecQty 10, UNITS 1, ExecAvgRate
                                // 100.50 and StrikePrice 0.00 add 10 × 100.5 × 1 = 1005.
                                enumval.buyqty = ObjectToInt(dr["ExecQty"]);
                                enumval.unit = ObjectToDouble(dr["UNITS"]);
                                enumval.buyrate = ObjectToDouble(dr["ExecAvgRate"]) + ObjectToDouble(dr["StrikePrice"]);
                                enumval.buyval = enumval.buyval + (enumval.buyqty * enumval.buyrate * enumval.unit);
                            }
                        }
                    }
                    else
                    {
                        dr["BuyorSell"] = "S";
                        if (DT_in.TableName == "SPORDBOOK")
                        {
                            if (ObjectToInt(dr["Status"]) == 3 && Convert.ToString(dr["VenueCode"]) == VenueCode)
                            {
                                enumval.sellVal = enumval.sellVal + ObjectToDouble(dr["Price"]);
                            }
                            else
                            {
                                // Mirrors the buy branch: sellVal accumulates ExecQty ×
                                // (ExecAvgRate + StrikePrice) × UNITS, while the quantity, unit
                                // and rate fields keep the last row's values.
                                enumval.sellqty = ObjectToInt(dr["ExecQty"]);
                                enumval.unit = ObjectToDouble(dr["UNITS"]);
                                enumval.sellrate = ObjectToDouble(dr["ExecAvgRate"]) + ObjectToDouble(dr["StrikePrice"]);
                                enumval.sellVal = enumval.sellVal + (enumval.sellqty * enumval.sellrate * enumval.unit);
                            }
                        }                       
                    }
                }
                // DataTable column names resolve without regard to case, so Status and STATUS
                // reach the same cell; this table's status is left for the ApprovalStatus mapping
                // below.
                if (DT.TableName != "spGetCreditReqDetails")
				{
					if (dr.Table.Columns.Contains("Status"))
					{
						if (dr["Status"] != System.DBNull.Value)
							dr["Status"] = MapHlper.HT_Status[ObjectToInt(dr["Status"])];
						else dr["Status"] = "";
					}
				}
				if (dr.Table.Columns.Contains("PriceCondition"))
                {
                    if (dr["PriceCondition"] != System.DBNull.Value)
                        dr["PriceCondition"] = MapHlper.HT_Pricecondition[ObjectToInt(dr["PriceCondition"])];
                    else dr["PriceCondition"] = "";
                }
                if (dr.Table.Columns.Contains("Segment"))
                {
                    if (dr["Segment"] != System.DBNull.Value)
                        dr["Segment"] = MapHlper.HT_Segment[ObjectToInt(dr["Segment"])];
                    else dr["Segment"] = "";
                }
                if (dr.Table.Columns.Contains("IOC"))
                {
                    if (dr["IOC"] != System.DBNull.Value)
                        dr["IOC"] = MapHlper.HT_IOC[ObjectToInt(dr["IOC"])];
                    else dr["IOC"] = "";
                }
                if (dr.Table.Columns.Contains("Channel"))
                {
                    if (dr["Channel"] != System.DBNull.Value)
                        dr["Channel"] = MapHlper.HT_Channel[ObjectToInt(dr["Channel"])];
                    else dr["Channel"] = "";
                }

                // Codes 0 to 6 become ApprovalStatus member names, for example 3 becomes
                // OMS_Approved.
                if (DT.TableName == "spGetCreditReqDetails")
                {
                    if (dr["STATUS"] != System.DBNull.Value)
                        dr["STATUS"] =Enum.GetName(typeof(ApprovalStatus), ObjectToInt(dr["STATUS"]));
                    else dr["STATUS"] = "";
                }

                // Commits the row's edits so each row leaves the loop with RowState Unchanged.
                dr.AcceptChanges();
            }

           DataSet ds= new DataSet();
            ds.Tables.Clear();
            ds.DataSetName = DT_in.TableName;
            // A table can belong to only one DataSet, and with no rows DT_in is the caller's own
            // table, so its schema-only clone is added instead.
            if (DT_in.Rows.Count > 0)
            {
                ds.Tables.Add(DT_in);
            }
            else ds.Tables.Add(DT_in.Clone());
            // The second table, named TotalB.S.V, holds the buy, sell and volume totals gathered
            // above.
            ds.Tables.Add(enumval.GetEnumHelperDataTable(enumval)) ; 
            
            ds.AcceptChanges();
            return ds;
        }
        #endregion Public Functions
        #region Private Functions
        /// <summary>
        /// Builds a table with the input's name whose columns are all strings defaulting to "", led
        /// by SlNo, and copies each cell as text, with DBNull as "". SlNo counts rows from 1. An
        /// input with no rows is returned unchanged, keeping its original column types and no SlNo.
        /// </summary>
        DataTable ObjectDataTable(DataTable Dt)
        {
            if (Dt.Rows.Count > 0)
            {
                DataTable objDt = new DataTable();
                objDt.TableName = Dt.TableName;
                objDt.Columns.Add(GetCol("SlNo"));
                int i = 0;
                foreach (DataColumn dColm in Dt.Columns)
                {
                    objDt.Columns.Add(GetCol(dColm.ColumnName));
                }

                foreach (DataRow DtRow in Dt.Rows)
                {
                    DataRow dr = objDt.NewRow();
                    ++i;
                    foreach (DataColumn dColm in DtRow.Table.Columns)
                    {
                        if (DtRow[dColm.ColumnName] != System.DBNull.Value) dr[dColm.ColumnName] = DtRow[dColm.ColumnName].ToString();
                        else dr[dColm.ColumnName] = "";
                    }
                    dr["SlNo"] = i;
                    objDt.Rows.Add(dr);

                    objDt.AcceptChanges();
                }
                return objDt;
            }
            else return Dt;
        }
        /// <summary>
        /// Parses the value's text as an int and returns 0 when parsing fails, so "" and "12.50"
        /// both give 0; the argument must not be null.
        /// </summary>
        int ObjectToInt(object ColmValue)
        {
            int outColmVal;
            Int32.TryParse(ColmValue.ToString(), out outColmVal);
            return outColmVal;
        }
        /// <summary>
        /// Same as ObjectToInt but for doubles: unparsable text such as "" gives 0.
        /// </summary>
        double ObjectToDouble(object ColmValue)
        {
            double outColmVal;
            double.TryParse(ColmValue.ToString(), out outColmVal);
            return outColmVal;
        }
        /// <summary>
        /// A string column with "" as its default, so new rows hold no DBNull.
        /// </summary>
        DataColumn GetCol(string strName)
        {
            DataColumn DtCol = new DataColumn(strName);
            DtCol.DataType = System.Type.GetType("System.String");
            DtCol.DefaultValue = "";
            return DtCol;
        }
        #endregion PrivateFunctions
    }
}

namespace DBConnection.HashTableMaper
{
    internal enum ApprovalStatus
    {
        Pending=0,
        Waiting_For_OMS=1,
        Rejected=2,
        OMS_Approved=3,
        OMS_Rejected=4,
		Venuewise_Rejected=5,
		EOD_Cancelled=6,
    }
}
