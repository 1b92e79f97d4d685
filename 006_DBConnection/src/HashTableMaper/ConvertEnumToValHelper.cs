/*
 * Carries the buy and sell figures that GridFillHelper.ConvertEnumToVal accumulates while walking
 * an order table. It turns them into a one-row table named TotalB.S.V with decimal columns.
 * GetEnumHelperDataTable reads the instance passed in, not its own fields, and computes volume as
 * sellVal plus buyval, so buyval 1005 and sellVal 500 give 1505. The quantity, unit and rate
 * fields hold whatever the last buy or sell row set.
 */
using System;
using System.Data;

namespace DBConnection.HashTableMaper
{
    public class ConvertEnumToValHelper
    {
        public double unit = 0;
        public double sellqty = 0;
        public double sellrate = 0;
        public double buyqty = 0;
        public double buyrate = 0;
        public double sellVal = 0;
        public double buyval = 0;
        public double Volume = 0;

        public DataTable GetEnumHelperDataTable(ConvertEnumToValHelper enumval)
        {
            DataTable dt = new DataTable();
            dt.TableName = "TotalB.S.V";
            dt.Columns.Add(GetCol("unit"));
            dt.Columns.Add(GetCol("sellQty"));
            dt.Columns.Add(GetCol("sellRate"));
            dt.Columns.Add(GetCol("buyQty"));
            dt.Columns.Add(GetCol("buyRate"));
            dt.Columns.Add(GetCol("sellVal"));
            dt.Columns.Add(GetCol("buyVal"));
            dt.Columns.Add(GetCol("volume"));
            DataRow dr = dt.NewRow();
            dr["unit"] = enumval.unit;
            dr["sellQty"] = enumval.sellqty;
            dr["sellRate"] = enumval.sellrate;
            dr["buyQty"] = enumval.buyqty;
            dr["buyRate"] = enumval.buyrate;
            dr["sellVal"] = enumval.sellVal;
            dr["buyVal"] = enumval.buyval;
            dr["volume"] = (enumval.sellVal + enumval.buyval);
            dt.Rows.Add(dr);
            dt.AcceptChanges();
            return dt;
        }
        private DataColumn GetCol(string strName)
        {
            DataColumn DtCol = new DataColumn(strName);
            // A decimal column; the double fields are converted when assigned to the row.
            DtCol.DataType = System.Type.GetType("System.Decimal");
            return DtCol;
        }
    }
}
