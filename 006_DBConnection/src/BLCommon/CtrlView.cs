/*
 * Binds a DataTable to a C1FlexGridClassic grid and then formats the quantity and price columns it
 * recognises by name: number format, caption, width and centred alignment. GridFill sets the data
 * source first, so the columns exist before AlignCgdGrid looks them up. A separate helper writes a
 * row-count label from a count the caller passes in.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using C1.Win.C1FlexGrid.Classic;
using System.Data;
using C1.Win.C1FlexGrid;


namespace DBConnection.BLCommon
{
    public class CtrlView
    {
        public delegate void DoGridFill(C1FlexGridClassic Grid, DataTable Dt);
        private delegate void DoAlignGrid(C1FlexGridClassic Grid);

        public void GridFill(ref C1FlexGridClassic CgdGrid, DataTable Dt)
        {
            // Binding has to happen before alignment, because AlignCgdGrid only formats columns
            // that the bound table has just created.
            CgdGrid.DataSource = Dt;
            AlignCgdGrid(ref CgdGrid);
        }

        public void AlignCgdGrid(ref C1FlexGridClassic CgdGrid)
        {
            try
            {
                // The > 0 test skips a column that is missing and also one found at index 0. Only
                // columns at index 1 or later are formatted.
                if (CgdGrid.get_ColIndex("Quantity") > 0)
                {
                    // "#,##0" groups thousands with no decimals, so 12345 shows as "12,345".
                    CgdGrid.ColumnCollection["Quantity"].Format = "#,##0";
                    CgdGrid.ColumnCollection["Quantity"].Caption = "QTY";
                    CgdGrid.set_ColAlignment(CgdGrid.ColumnCollection["Quantity"].Index, C1.Win.C1FlexGrid.Classic.AlignmentSettings.CenterCenter);
                }
                if (CgdGrid.get_ColIndex("ExecQty") > 0)
                {
                    CgdGrid.ColumnCollection["ExecQty"].Format = "#,##0";
                    CgdGrid.set_ColAlignment(CgdGrid.ColumnCollection["ExecQty"].Index, C1.Win.C1FlexGrid.Classic.AlignmentSettings.CenterCenter);
                }
                if (CgdGrid.get_ColIndex("DisclosedQuantity") > 0)
                {
                    CgdGrid.ColumnCollection["DisclosedQuantity"].Format = "#,##0";
                    // Width 40 is set only for this column. All other columns keep their default
                    // width.
                    CgdGrid.ColumnCollection["DisclosedQuantity"].Width = 40;
                    CgdGrid.ColumnCollection["DisclosedQuantity"].Caption = "DISCQTY";
                    CgdGrid.set_ColAlignment(CgdGrid.ColumnCollection["DisclosedQuantity"].Index, C1.Win.C1FlexGrid.Classic.AlignmentSettings.CenterCenter);
                }
                if (CgdGrid.get_ColIndex("ReducedQty") > 0)
                {
                    CgdGrid.ColumnCollection["ReducedQty"].Format = "#,##0";
                    CgdGrid.ColumnCollection["ReducedQty"].Caption = "CANCELLEDQTY";
                    CgdGrid.set_ColAlignment(CgdGrid.ColumnCollection["ReducedQty"].Index, C1.Win.C1FlexGrid.Classic.AlignmentSettings.CenterCenter);
                }
                if (CgdGrid.get_ColIndex("PendingQty") > 0)
                {
                    CgdGrid.ColumnCollection["PendingQty"].Format = "#,##0";
                    CgdGrid.ColumnCollection["PendingQty"].Caption = "PENDQTY";
                    CgdGrid.set_ColAlignment(CgdGrid.ColumnCollection["PendingQty"].Index, C1.Win.C1FlexGrid.Classic.AlignmentSettings.CenterCenter);
                }
                if (CgdGrid.get_ColIndex("BookedPrice") > 0)
                {
                    // "#,##0.00" keeps two decimals, so 1234.5 shows as "1,234.50". All four price
                    // columns below use this format.
                    CgdGrid.ColumnCollection["BookedPrice"].Format = "#,##0.00";
                    CgdGrid.set_ColAlignment(CgdGrid.ColumnCollection["BookedPrice"].Index, C1.Win.C1FlexGrid.Classic.AlignmentSettings.CenterCenter);
                }
                
                if (CgdGrid.get_ColIndex("ExecAvgRate") > 0)
                {

                    CgdGrid.ColumnCollection["ExecAvgRate"].Format = "#,##0.00";
                    CgdGrid.set_ColAlignment(CgdGrid.ColumnCollection["ExecAvgRate"].Index, C1.Win.C1FlexGrid.Classic.AlignmentSettings.CenterCenter);
                }
                if (CgdGrid.get_ColIndex("StrikePrice") > 0)
                {
                    CgdGrid.ColumnCollection["StrikePrice"].Format = "#,##0.00";
                    CgdGrid.set_ColAlignment(CgdGrid.ColumnCollection["StrikePrice"].Index, C1.Win.C1FlexGrid.Classic.AlignmentSettings.CenterCenter);
                }
                if (CgdGrid.get_ColIndex("TriggerPrice") > 0)
                {
                    CgdGrid.ColumnCollection["TriggerPrice"].Format = "#,##0.00";
                    CgdGrid.set_ColAlignment(CgdGrid.ColumnCollection["TriggerPrice"].Index, C1.Win.C1FlexGrid.Classic.AlignmentSettings.CenterCenter);
                }

                if (CgdGrid.get_ColIndex("Price") > 0)
                {
                    CgdGrid.ColumnCollection["Price"].Format = "#,##0.00";
                    CgdGrid.set_ColAlignment(CgdGrid.ColumnCollection["Price"].Index, C1.Win.C1FlexGrid.Classic.AlignmentSettings.CenterCenter);
                }

            }
            catch (Exception)
            { }

        }

        public void FindTotalRow(int count ,ref Label lblRowCount)
        {
            // One is taken off the count before it is shown. A count of 11 displays "(Total number
            // of rows : 10 )", while 0 or 1 clears the label.
            if (count > 1)
            {
                count -= 1;
                lblRowCount.Text = "(Total number of rows : " + count.ToString() + " )";
            }
            else lblRowCount.Text = "";
        }

    }
}
