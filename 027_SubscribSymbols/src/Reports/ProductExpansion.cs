/*
 * Shows a buying-power breakdown for one product and client in a grid. GetBPReport sends a general
 * report request to the OMS service and, on error code 0, passes the reply's "Result" table to
 * FillData. FillData turns each report column into a grid row, computes the remaining buying power
 * for that row and appends a blue totals row. SetFormDesign can restyle the grid and hide or
 * reorder columns from setting lists, and Escape closes the form. The request, fill and styling
 * methods catch their own exceptions, either showing a message box for known error codes or
 * writing to the shared logger.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Data;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.Globalization;
using System.Threading;
using System.Xml.Serialization;
using OMSMessagingAPI;
using C1.Win.C1FlexGrid;
using C1.Win.C1FlexGrid.Classic;
using SubscribSymbols.gclass;

namespace SubscribSymbols.Reports
{
    public partial class ProductExpansion : Form
    {
        public ProductExpansion()
        {
            InitializeComponent();
            // The culture is captured once, at construction; textInfo from it title-cases the
            // report captions in FillData, so they follow the creating thread's culture.
            cultureInfo = Thread.CurrentThread.CurrentCulture;
            textInfo = cultureInfo.TextInfo;
            // The designer attaches this menu item to the grid's context menu; the handler body is
            // empty, so clicking it has no effect.
            SaveColumn.Click += new EventHandler(SaveColumn_Click);
        }

        private void SaveColumn_Click(object sender, EventArgs e)
        {
        }

        private void ProductExpansion_Load(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// The request carries the session key and login, method code 30 as an initial request, the
        /// client code as ordering user and the product in Misc1. Returns true only when the
        /// reply's error code is 0. A negative code, or a positive code missing from the error map,
        /// returns false with no message. Any exception is swallowed and also yields false.
        /// </summary>
        public bool GetBPReport(string strproduct, string strclientcode)
        {
            bool IsSuccess = false;
            try
            {
                var cOMSDTOFactory = OMSMessagingAPI.Messages.OMSDTOFactory.getInstance();
                var messageRequest = cOMSDTOFactory.getGeneralMessageRequest();
                messageRequest.getDTOHeader().setSessionKey(gclass.MdiTrading.OmsSesssionKey);
                messageRequest.getDTOHeader().setLoginID(gclass.MdiTrading.loginID);
                messageRequest.setMethodName(30);
                messageRequest.setInitRequest(true);
                messageRequest.setEnteringUserCode(gclass.MdiTrading.loginID);
                messageRequest.setOrderingUserCode(strclientcode);
                messageRequest.setMisc1(strproduct);

                OMSTopic topic = new OMSTopic(MdiTrading.OMSNO);
                var responseMessage = (OMSMessagingAPI.Messages.Report.Response.ReportResponse)MdiTrading.ltOMSService.GeneralReport(messageRequest, topic);

                if (responseMessage.getErrorCode() == 0)
                {
                    // This is set before FillData runs; FillData logs its own failures, so a fill
                    // that breaks part way still returns true.
                    IsSuccess = true;
                    FillData(responseMessage.getDataset().Tables["Result"]);                    
                }
                else if (responseMessage.getErrorCode() > 0)
                {
                    // Only codes present in the shared error map produce a message box, titled
                    // with the "Flip" resource string.
                    if (gclass.MdiTrading.ErrCodes.m_Errorcode.ContainsKey(responseMessage.getErrorCode()))
                    {
                        MessageBox.Show(gclass.MdiTrading.ErrCodes.m_Errorcode[responseMessage.getErrorCode()], gclass.MdiTrading.resources.GetString("Flip"), MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, gclass.MdiTrading.msgOptions);
                    }
                }
            }
            catch (Exception ex)
            {

            }

            return IsSuccess;
        }

        /// <summary>
        /// Transposes the table: each kept DataColumn becomes one grid row, and each DataRow's
        /// value for it lands in grid columns 1, 2, and so on. The "InitialBp", "BpUsed" and
        /// "BpRemaining" keys are looked up in the grid's designer column layout.
        /// </summary>
        private void FillData(DataTable dtTable)
        {
            double sumInitialBp = 0;
            double sumBpUsed = 0;

            try
            {
                // Keeping only the header row clears the previous result, so repeated calls
                // replace rows instead of appending them.
                fgcProductExpansion.Rows = 1;                                 
                
                foreach (DataColumn dc in dtTable.Columns)
                {
                    if (dc.Caption != "DESCRIPTION" && dc.Caption != "Report_Id")
                    {
                        // i restarts at 1 for every report column, so the nth DataRow writes into
                        // grid column n, and column 0 stays the caption cell "Fields".
                        int i = 1;
                        fgcProductExpansion.AddItem("");
                        int lastrow = fgcProductExpansion.Rows - 1;
                        fgcProductExpansion.SetData(lastrow, "Fields", textInfo.ToTitleCase(dc.Caption.ToLower()));

                        foreach (DataRow dr in dtTable.Rows)
                        {
                            fgcProductExpansion.SetData(lastrow, i++, dr[dc.ColumnName]);
                        }
                        // The cells are cast straight to double; DBNull or any other boxed type
                        // throws, and the catch below logs it, leaving the rows added so far and
                        // no totals row. Example: InitialBp 1000 and BpUsed 250 give BpRemaining
                        // 750, and both values go into the sums.
                        double initialBP = (double)fgcProductExpansion.GetData(lastrow, "InitialBp");
                        double bpused = (double)fgcProductExpansion.GetData(lastrow, "BpUsed"); ;

                        sumInitialBp += initialBP;
                        sumBpUsed += bpused;
                        //ploting bprmaining
                        fgcProductExpansion.SetData(lastrow, "BpRemaining", initialBP - bpused);                        
                    }
                }
                
                // With rows of 1000/250 and 500/100, the totals row reads InitialBp 1500, BpUsed
                // 350 and BpRemaining 1150.
                fgcProductExpansion.AddItem("");
                fgcProductExpansion.SetData(fgcProductExpansion.Rows - 1, "Fields", "Total");
                fgcProductExpansion.SetData(fgcProductExpansion.Rows - 1, "InitialBp", sumInitialBp);
                fgcProductExpansion.SetData(fgcProductExpansion.Rows - 1, "BpUsed", sumBpUsed);
                fgcProductExpansion.SetData(fgcProductExpansion.Rows - 1, "BpRemaining", sumInitialBp - sumBpUsed);

                // Columns 0 to 3 cover all four columns the designer gives the grid.
                fgcProductExpansion.set_Cell(CellPropertySettings.flexcpForeColor, fgcProductExpansion.Rows - 1, 0, Color.Blue);
                fgcProductExpansion.set_Cell(CellPropertySettings.flexcpForeColor, fgcProductExpansion.Rows - 1, 1, Color.Blue);
                fgcProductExpansion.set_Cell(CellPropertySettings.flexcpForeColor, fgcProductExpansion.Rows - 1, 2, Color.Blue);
                fgcProductExpansion.set_Cell(CellPropertySettings.flexcpForeColor, fgcProductExpansion.Rows - 1, 3, Color.Blue);
            }
            catch (Exception ex)
            {
                //LogFIle
                gclass.MdiTrading.pLogger.WriteLine(LogType.Error, "Intraday color restore " + ex.Message.ToString());
            }
        }

        /// <summary>
        /// The designer sets KeyPreview, so Escape reaches the form even while the grid has focus;
        /// marking it handled stops it from going on to the control.
        /// </summary>
        private void ProductExpansion_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                e.Handled = true;
                this.Close();
            }

        }

        /// <summary>
        /// Returns the field's value, or an empty string when the table lacks the column or the
        /// value is DBNull. The row is indexed only after Contains succeeds, so a missing column
        /// never throws here.
        /// </summary>
        private object GetVal(DataRow rw, string fieldName, DataTable OrdDataTable)
        {
            object val = null;
            string valueStr = "";
            if (OrdDataTable.Columns.Contains(fieldName) && rw[fieldName] != System.DBNull.Value)
            {
                val = rw[fieldName];
            }
            else
            {
                val = valueStr;
            }
            return val;
        }

        /// <summary>
        /// Colours grid row 3 blue from column 1 onward, leaving the caption column 0 unchanged.
        /// </summary>
        private void AlignGrid()
        {
            for (int i = 1; i < fgcProductExpansion.Cols; i++)
            {
                fgcProductExpansion.set_Cell(CellPropertySettings.flexcpForeColor, 3, i, Color.Blue);
            }
        }

        /// <summary>
        /// VARIABLE DECLARATION
        /// </summary>
        private Dictionary<String, Boolean> colDetails = new Dictionary<String, Boolean>();
        private CultureInfo cultureInfo;
        private TextInfo textInfo;

        /// <summary>
        /// Renames the form, then optionally applies colours, fonts, size and grid-line style from
        /// lstColIndexWidth, and finally hides, reorders and sizes the columns named in colDetails.
        /// Any parse or index error is logged and stops the remaining steps.
        /// </summary>
        public void SetFormDesign(string strFrmName)
        {
            List<int> lstDetail = new List<int>();
            List<string> lstColIndexWidth = new List<string>();
            colDetails = new Dictionary<String, Boolean>();
            try
            {
                this.Name = strFrmName;
                lstColIndexWidth.Clear();     

                // The styling block runs only when the list has entries. It expects ARGB integers
                // at 0, 2, 4, 5, 6, 7, 9 and 10, font strings at 1 and 3, a grid-line name at 8
                // and the width and height at 11 and 12.
                if (lstColIndexWidth.Count != 0)
                {
                    this.fgcProductExpansion.BackColorFixed = System.Drawing.Color.FromArgb(int.Parse(lstColIndexWidth[0]));
                    this.fgcProductExpansion.ForeColor = System.Drawing.Color.FromArgb(int.Parse(lstColIndexWidth[4]));
                    this.fgcProductExpansion.BackColor = System.Drawing.Color.FromArgb(int.Parse(lstColIndexWidth[5]));
                    this.fgcProductExpansion.BackColorAlternate = System.Drawing.Color.FromArgb(int.Parse(lstColIndexWidth[6]));
                    this.fgcProductExpansion.BackColorBkg = System.Drawing.Color.FromArgb(int.Parse(lstColIndexWidth[7]));
                    this.fgcProductExpansion.BackColorSel = System.Drawing.Color.FromArgb(int.Parse(lstColIndexWidth[9]));
                    this.fgcProductExpansion.Styles.Focus.BackColor = System.Drawing.Color.FromArgb(int.Parse(lstColIndexWidth[10]));
                    this.Size = new System.Drawing.Size(int.Parse(lstColIndexWidth[11]), int.Parse(lstColIndexWidth[12]));

                    // Flat lines are used only when entry 8 matches the enum's name text exactly;
                    // any other value removes grid lines.
                    if (lstColIndexWidth[8] == GridStyleSettings.flexGridFlat.ToString())
                    {
                        this.fgcProductExpansion.GridLinesFixed = GridStyleSettings.flexGridFlat;
                        this.fgcProductExpansion.GridLines = GridStyleSettings.flexGridFlat;
                    }
                    else
                    {
                        this.fgcProductExpansion.GridLinesFixed = GridStyleSettings.flexGridNone;
                        this.fgcProductExpansion.GridLines = GridStyleSettings.flexGridNone;
                    }

                    // 0:fontName, 1:size, 2:Bold, 3:Italic
                    string[] arrfont = { "", "", "" };
                    // The entry has the form "name:size:bold:italic", so "Tahoma:9:True:False"
                    // gives bold 9pt Tahoma. Bold wins over italic, and regular applies only when
                    // both flags are "False". Other combinations leave the font as it is, and
                    // fewer than four parts throws.
                    arrfont = lstColIndexWidth[1].Split(':');
                    if (arrfont[2] != null && arrfont[2].Equals("True"))
                    {
                        this.fgcProductExpansion.Styles.Fixed.Font = new System.Drawing.Font(arrfont[0].ToString(), float.Parse(arrfont[1].ToString()), System.Drawing.FontStyle.Bold);
                    }
                    else if (arrfont[3] != null && arrfont[3].Equals("True"))
                    {
                        this.fgcProductExpansion.Styles.Fixed.Font = new System.Drawing.Font(arrfont[0].ToString(), float.Parse(arrfont[1].ToString()), System.Drawing.FontStyle.Italic);
                    }
                    else if (arrfont[2] != null && arrfont[2].Equals("False") && arrfont[3] != null && arrfont[3].Equals("False"))
                    {
                        this.fgcProductExpansion.Styles.Fixed.Font = new System.Drawing.Font(arrfont[0].ToString(), float.Parse(arrfont[1].ToString()), System.Drawing.FontStyle.Regular);
                    }

                    this.fgcProductExpansion.Styles.Fixed.ForeColor = System.Drawing.Color.FromArgb(int.Parse(lstColIndexWidth[2]));

                    string[] arrfontItem = { "", "", "" };
                    arrfontItem = lstColIndexWidth[3].Split(':');
                    // Unlike the header font, regular applies whenever bold is "False" and italic
                    // isn't "True", without checking that italic is "False".
                    if (arrfontItem[2] != null && arrfontItem[2].Equals("True"))
                    {
                        this.fgcProductExpansion.Font = new System.Drawing.Font(arrfontItem[0].ToString(), float.Parse(arrfontItem[1].ToString()), System.Drawing.FontStyle.Bold);
                    }
                    else if (arrfontItem[3] != null && arrfontItem[3].Equals("True"))
                    {
                        this.fgcProductExpansion.Font = new System.Drawing.Font(arrfontItem[0].ToString(), float.Parse(arrfontItem[1].ToString()), System.Drawing.FontStyle.Italic);
                    }
                    else if (arrfontItem[2] != null && arrfontItem[2].Equals("False"))
                    {
                        this.fgcProductExpansion.Font = new System.Drawing.Font(arrfontItem[0].ToString(), float.Parse(arrfontItem[1].ToString()), System.Drawing.FontStyle.Regular);
                    }
                }

                int MoveIndex = 0;
                // Visible columns move to the front in the dictionary's key order, and each takes
                // its width from lstDetail at the same position, so lstDetail needs one width per
                // visible column. Hidden columns stay where they are. Example: A true, B false, C
                // true puts A at 0 and C at 1, and hides B. The index is looked up by key each
                // time, so earlier moves don't affect it.
                foreach (String strKey in colDetails.Keys)
                {
                    Boolean Value = colDetails[strKey];
                    int Index = fgcProductExpansion.get_ColIndex(strKey);
                    fgcProductExpansion.set_ColHidden(Index, !Value);

                    if (Value)
                    {
                        fgcProductExpansion.ColumnCollection.Move(Index, MoveIndex);
                        fgcProductExpansion.set_ColWidth(MoveIndex, lstDetail[MoveIndex]);
                        MoveIndex++;
                    }
                }
            }
            catch (Exception ex)
            {
                // Logs the failure under the "Index restore" text.
                gclass.MdiTrading.pLogger.WriteLine(LogType.Error, "Index restore " + ex.Message.ToString());
            }
        }
    }
}
