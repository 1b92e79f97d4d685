/*
 * Shows a borderless pop-up grid with the quote details of one row of a market watch grid. The
 * constructor builds the grid, turns on merging for the header row and rows 10 to 14, keeps cell
 * ranges for the labels of rows 10 to 14, and calls SetPopup to write the localized labels.
 * SetDataToPopUP copies a row's values into the value columns and looks up the row's exchange
 * helper. It then calls SetUpdate to colour the price and quantity cells from the record's change
 * indicators, and fills the company and sector rows according to the exchange type. Every method
 * mirrors its column choice for Arabic, and the pop-up hides as soon as the pointer enters it.
 */
namespace SubscribSymbols.MarketWatch
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Data;
    using System.Drawing;
    using System.Text;
    using System.Resources;
    using System.Windows.Forms;
    using MarketWatch;
    using SubscribSymbols.gclass;
    using C1.Win.C1FlexGrid;
    public class PopUp : System.Windows.Forms.Form
    {
        /// <summary>
        /// Designer container disposed together with the form in Dispose.
        /// </summary>
        private System.ComponentModel.IContainer components;
        /// <summary>
        /// Exchange helper picked by the most recent SetDataToPopUP call; it decides which rows are
        /// hidden and where the company name and sector come from.
        /// </summary>
        private ExchangeHelper a_ExgHelper;
        private C1.Win.C1FlexGrid.Classic.C1FlexGridClassic fgcWatchPopUp;
        /// <summary>
        /// Label ranges for rows 10 to 14, each two cells wide; SetPopup writes into them, and the
        /// constructor and LanguageChange reposition them.
        /// </summary>
        private C1.Win.C1FlexGrid.CellRange rng10;
        private C1.Win.C1FlexGrid.CellRange rng11;
        private C1.Win.C1FlexGrid.CellRange rng12;
        private C1.Win.C1FlexGrid.CellRange rng13;
        private C1.Win.C1FlexGrid.CellRange rng14;
        /// <summary>
        /// Releases the designer components when disposing is true, then lets the base form release
        /// the window.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Builds a 15-row, 4-column grid that fills a 400 by 270 borderless form, with selection,
        /// resizing and scroll bars turned off. Both the grid's and the form's MouseEnter events
        /// are wired to handlers that hide the form.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(SubscribSymbols.MarketWatch.PopUp));
            fgcWatchPopUp = new C1.Win.C1FlexGrid.Classic.C1FlexGridClassic();
            ((System.ComponentModel.ISupportInitialize)(fgcWatchPopUp)).BeginInit();
            this.SuspendLayout();
            // 
            // fgcWatchPopUp
            // 
            fgcWatchPopUp.AllowBigSelection = false;
            fgcWatchPopUp.AllowSelection = false;
            fgcWatchPopUp.AllowUserResizing = C1.Win.C1FlexGrid.Classic.AllowUserResizeSettings.flexResizeNone;
            fgcWatchPopUp.BackColor = System.Drawing.Color.MintCream;
            fgcWatchPopUp.BackColorAlternate = System.Drawing.Color.Honeydew;
            fgcWatchPopUp.BackColorBkg = System.Drawing.Color.FromArgb(((byte)(238)), ((byte)(243)), ((byte)(231)));
            fgcWatchPopUp.BackColorFixed = System.Drawing.Color.Gainsboro;
            fgcWatchPopUp.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.XpThemes;
            fgcWatchPopUp.Cols = 4;
            fgcWatchPopUp.ColumnInfo = resources.GetString("fgcWatchPopUp.ColumnInfo");
            fgcWatchPopUp.Dock = System.Windows.Forms.DockStyle.Fill;
            fgcWatchPopUp.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow;
            fgcWatchPopUp.ExtendLastCol = true;
            fgcWatchPopUp.FixedCols = 0;
            fgcWatchPopUp.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None;
            fgcWatchPopUp.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            fgcWatchPopUp.ForeColorSel = System.Drawing.SystemColors.ControlText;
            fgcWatchPopUp.GridColorFixed = System.Drawing.Color.Black;
            fgcWatchPopUp.GridLinesFixed = C1.Win.C1FlexGrid.Classic.GridStyleSettings.flexGridNone;
            fgcWatchPopUp.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never;
            fgcWatchPopUp.Location = new System.Drawing.Point(0, 0);
            fgcWatchPopUp.MergeCells = C1.Win.C1FlexGrid.Classic.MergeSettings.flexMergeOutline;
            fgcWatchPopUp.Name = "fgcWatchPopUp";
            fgcWatchPopUp.NodeClosedPicture = null;
            fgcWatchPopUp.NodeOpenPicture = null;
            fgcWatchPopUp.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone;
            fgcWatchPopUp.OutlineCol = -1;
            fgcWatchPopUp.Rows = 15;
            fgcWatchPopUp.ScrollBars = System.Windows.Forms.ScrollBars.None;
            fgcWatchPopUp.ShowSort = false;
            fgcWatchPopUp.Size = new System.Drawing.Size(400, 270);
            fgcWatchPopUp.StyleInfo = resources.GetString("fgcWatchPopUp.StyleInfo");
            fgcWatchPopUp.TabIndex = 8;
            fgcWatchPopUp.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None;
            fgcWatchPopUp.TreeColor = System.Drawing.Color.DarkGray;
            fgcWatchPopUp.WordWrap = true;
            fgcWatchPopUp.MouseEnter += new System.EventHandler(this.fgcWatchPopUp_MouseEnter);
            // 
            // PopUp
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(400, 270);
            this.Controls.Add(this.fgcWatchPopUp);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "PopUp";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Text = "Pop Up";
            this.MouseEnter += new System.EventHandler(this.PopUp_MouseEnter);
            ((System.ComponentModel.ISupportInitialize)(fgcWatchPopUp)).EndInit();
            this.ResumeLayout(false);
        }
        #endregion

        /// <summary>
        /// Builds the designer controls first, because the merge settings and cell ranges below
        /// need the grid to exist.
        /// </summary>
        public PopUp()
        {
            this.InitializeComponent();
            // Free merging together with MergeRow on rows 0 and 10 to 14 lets adjacent cells
            // holding the same text in those rows show as one wide cell.
            this.fgcWatchPopUp.Styles.Normal.WordWrap = true;
            this.fgcWatchPopUp.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free;
            this.fgcWatchPopUp.set_MergeRow(0, true);
            this.fgcWatchPopUp.set_MergeRow(10, true);
            this.fgcWatchPopUp.set_MergeRow(11, true);
            this.fgcWatchPopUp.set_MergeRow(12, true);
            this.fgcWatchPopUp.set_MergeRow(13, true);
            this.fgcWatchPopUp.set_MergeRow(14, true);
            // These label ranges cover columns 0 and 1, or 2 and 3 for Arabic. LanguageChange moves
            // them when the language changes.
            int labelCol = MdiTrading.Arabic ? 2 : 0;
            this.rng10 = this.fgcWatchPopUp.GetCellRange(10, labelCol, 10, labelCol + 1);
            this.rng11 = this.fgcWatchPopUp.GetCellRange(11, labelCol, 11, labelCol + 1);
            this.rng12 = this.fgcWatchPopUp.GetCellRange(12, labelCol, 12, labelCol + 1);
            this.rng13 = this.fgcWatchPopUp.GetCellRange(13, labelCol, 13, labelCol + 1);
            this.rng14 = this.fgcWatchPopUp.GetCellRange(14, labelCol, 14, labelCol + 1);

            // Writes the labels once the label ranges exist, since SetPopup writes into rng10 to
            // rng14.
            SetPopup();
        }
        /// <summary>
        /// Writes the localized labels. Rows 1 to 9 hold two label/value pairs per row, and rows 10
        /// to 14 hold one wide label.
        /// </summary>
        public void SetPopup()
        {
            int col_0; int col_1;
            // For Arabic the layout is mirrored: left-hand labels go in column 3 with values in
            // column 2, and right-hand labels go in column 0 with values in column 1. Otherwise
            // the labels are in columns 0 and 3 and the values in columns 1 and 2.
            if (MdiTrading.Arabic == true)
            {
                col_0 = 3;
                col_1 = 0;
            }
            else
            {
                col_0 = 0;
                col_1 = 3;
            }
            fgcWatchPopUp.set_TextMatrix(1, col_0, MdiTrading.resources.GetString("Instrument Type"));
            fgcWatchPopUp.set_TextMatrix(2, col_0, MdiTrading.resources.GetString("Strike"));
            fgcWatchPopUp.set_TextMatrix(3, col_0, MdiTrading.resources.GetString("Best Buy Price"));
            fgcWatchPopUp.set_TextMatrix(4, col_0, MdiTrading.resources.GetString("Best Buy Qty"));
            fgcWatchPopUp.set_TextMatrix(5, col_0, MdiTrading.resources.GetString("Day High"));
            fgcWatchPopUp.set_TextMatrix(6, col_0, MdiTrading.resources.GetString("Open Price"));
            fgcWatchPopUp.set_TextMatrix(7, col_0, MdiTrading.resources.GetString("Total Buy Qty"));
            fgcWatchPopUp.set_TextMatrix(8, col_0, MdiTrading.resources.GetString("Last Trd Price"));
            fgcWatchPopUp.set_TextMatrix(9, col_0, MdiTrading.resources.GetString("Total Trd Value(Cr)"));
            // These labels go through the stored ranges, so they land in whichever pair of columns
            // the ranges last covered.
            rng10.Data = MdiTrading.resources.GetString("Average Price");
            rng11.Data = MdiTrading.resources.GetString("Last Traded Time");
            rng12.Data = MdiTrading.resources.GetString("Previous Closing Price");
            rng13.Data = MdiTrading.resources.GetString("Company Name");
            rng14.Data = MdiTrading.resources.GetString("Sector Name");

            fgcWatchPopUp.set_TextMatrix(1, col_1, MdiTrading.resources.GetString("Opt.Type"));
            fgcWatchPopUp.set_TextMatrix(2, col_1, MdiTrading.resources.GetString("Exp. Date"));
            fgcWatchPopUp.set_TextMatrix(3, col_1, MdiTrading.resources.GetString("Best Sell Price"));
            fgcWatchPopUp.set_TextMatrix(4, col_1, MdiTrading.resources.GetString("Best Sell Qty"));
            fgcWatchPopUp.set_TextMatrix(5, col_1, MdiTrading.resources.GetString("Day Low"));
            fgcWatchPopUp.set_TextMatrix(6, col_1, MdiTrading.resources.GetString("Close Price"));
            fgcWatchPopUp.set_TextMatrix(7, col_1, MdiTrading.resources.GetString("Total Sell Qty"));
            fgcWatchPopUp.set_TextMatrix(8, col_1, MdiTrading.resources.GetString("Last Trd Qty"));
            fgcWatchPopUp.set_TextMatrix(9, col_1, MdiTrading.resources.GetString("Total Trade Qty"));
            // Row 12 stays hidden even though SetDataToPopUP fills it with a value.
            fgcWatchPopUp.set_RowHidden(12, true);
        }
        /// <summary>
        /// Repositions the five label ranges for the current language, sets column alignment, and
        /// rewrites the labels. The ranges must be moved before SetPopup runs, or the labels would
        /// go to the old side.
        /// </summary>
        public void LanguageChange()
        {
            if (MdiTrading.Arabic == true)
            {
                this.rng10 = this.fgcWatchPopUp.GetCellRange(10, 2, 10, 3);
                this.rng11 = this.fgcWatchPopUp.GetCellRange(11, 2, 11, 3);
                this.rng12 = this.fgcWatchPopUp.GetCellRange(12, 2, 12, 3);
                this.rng13 = this.fgcWatchPopUp.GetCellRange(13, 2, 13, 3);
                this.rng14 = this.fgcWatchPopUp.GetCellRange(14, 2, 14, 3);
            }
            else
            {
                this.rng10 = this.fgcWatchPopUp.GetCellRange(10, 0, 10, 1);
                this.rng11 = this.fgcWatchPopUp.GetCellRange(11, 0, 11, 1);
                this.rng12 = this.fgcWatchPopUp.GetCellRange(12, 0, 12, 1);
                this.rng13 = this.fgcWatchPopUp.GetCellRange(13, 0, 13, 1);
                this.rng14 = this.fgcWatchPopUp.GetCellRange(14, 0, 14, 1);
            }
            // The alignment is the same for both languages: columns 0 and 1 are right-aligned and
            // columns 2 and 3 are left-aligned, so the text in the two middle columns is drawn
            // toward the centre line.
            fgcWatchPopUp.set_ColAlignment(0, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter);
            fgcWatchPopUp.set_ColAlignment(1, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter);
            fgcWatchPopUp.set_ColAlignment(2, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter);
            fgcWatchPopUp.set_ColAlignment(3, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter);
            SetPopup();
        }
        /// <summary>
        /// Colours the value cells of the record's changed fields by their indicator. Each field id
        /// matches the grid column key that SetDataToPopUP copies into the same cell; for example,
        /// field 7 colours row 3 (best buy price) and field 9 colours row 3 on the sell side.
        /// </summary>
        public void SetUpdate(CiRecord a_rec)
        {
            int rowIndex = a_rec.p_RowIndex;

            int col;
            int col_1;
            // The value columns follow the same mirroring as SetDataToPopUP: in Arabic, col is 2
            // and col_1 is 1.
            if (MdiTrading.Arabic == true)
            {
                col = 2;
                col_1 = 1;
            }
            else
            {
                col = 1;
                col_1 = 2;
            }

            IList<CiField> fldColl = a_rec.GetArrayList().Values;
            CiField CiData;
            for (int i = 0; i < fldColl.Count; i++)
            {
                CiData = fldColl[i];
                // Fields are coloured only while the form is visible, so a call made before the
                // pop-up is shown leaves the colours as they were.
                if ((CiData.p_ShowIndicator == true) && (this.Visible == true))
                {
                    if (CiData.p_Fid == 6)
                    {
                        fgcWatchPopUp.set_Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpForeColor, 4, col, CellColorChange(CiData.p_Indicator));
                    }

                    if (CiData.p_Fid == 7)
                    {
                        fgcWatchPopUp.set_Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpForeColor, 3, col, CellColorChange(CiData.p_Indicator));
                    }
                    if (CiData.p_Fid == 8)
                    {
                        fgcWatchPopUp.set_Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpForeColor, 4, col_1, CellColorChange(CiData.p_Indicator));
                    }
                    if (CiData.p_Fid == 9)
                    {
                        fgcWatchPopUp.set_Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpForeColor, 3, col_1, CellColorChange(CiData.p_Indicator));
                    }
                    if (CiData.p_Fid == 10)
                    {
                        fgcWatchPopUp.set_Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpForeColor, 8, col, CellColorChange(CiData.p_Indicator));
                    }
                }
            }
        }
        /// <summary>
        /// Maps an indicator character to a text colour: 'U' gives blue and 'D' gives red, while
        /// 'E' and any other character give orange.
        /// </summary>
        public System.Drawing.Color CellColorChange(char indicator)
        {
            if (indicator.Equals('E'))
            {
                return System.Drawing.Color.Orange;
            }
            else if (indicator.Equals('U'))
            {
                return System.Drawing.Color.Blue;
            }
            else if (indicator.Equals('D'))
            {
                return System.Drawing.Color.Red;
            }
            return System.Drawing.Color.Orange;
        }
        /// <summary>
        /// Fills the pop-up from row n_row of MarketAll, reading each value by the source grid's
        /// column key. It then colours cells from Currentrec and fills the company and sector rows
        /// for cash-market ("CM") or futures-and-options ("FO") exchanges.
        /// </summary>
        public void SetDataToPopUP(int n_row, C1.Win.C1FlexGrid.Classic.C1FlexGridClassic MarketAll, CiRecord Currentrec)
        {
            int col; int col_1; int col_2;
            C1.Win.C1FlexGrid.CellRange rngSymbol;
            // In Arabic, values go in columns 2 and 1, and the wide ranges run from column 1 to 0.
            // Otherwise values go in columns 1 and 2, and the wide ranges run from column 2 to 3.
            // col_2 is the outer column that holds the venue text in row 0.
            if (MdiTrading.Arabic == true)
            {
                col = 2;
                col_1 = 1;
                col_2 = 0;
                rngSymbol = this.fgcWatchPopUp.GetCellRange(0, 2, 0, 3);
                rngSymbol.StyleDisplay.TextAlign = TextAlignEnum.RightCenter;
            }
            else
            {
                col = 1;
                col_1 = 2;
                col_2 = 3;
                rngSymbol = this.fgcWatchPopUp.GetCellRange(0, 0, 0, 1);
            }

            string strKey = MarketAll.get_TextMatrix(n_row, MarketAll.ColumnCollection.IndexOf("symbolMarketAll"));
            // The symbol title is written before the exchange check, so it changes even when the
            // method returns early below.
            rngSymbol.Data = MdiTrading.resources.GetString("Symbol  : - ") + strKey;
            string strExchange = MarketAll.get_TextMatrix(n_row, MarketAll.ColumnCollection.IndexOf("Exchange"));
            // An exchange missing from CurrentExchanges ends the call here, after the symbol title
            // is written. Every other cell then keeps the values from the previous row.
            if (MdiTrading.CurrentExchanges.ContainsKey(strExchange))
            {
                a_ExgHelper = MdiTrading.CurrentExchanges[strExchange];
            }
            else
            {
                return;
            }

            fgcWatchPopUp.set_TextMatrix(0, col_2, MdiTrading.resources.GetString("Venue") + " - " + strExchange);
            fgcWatchPopUp.set_TextMatrix(1, col, MarketAll.get_TextMatrix(n_row, MarketAll.ColumnCollection.IndexOf("instType")));
            fgcWatchPopUp.set_TextMatrix(2, col, MarketAll.get_TextMatrix(n_row, MarketAll.ColumnCollection.IndexOf("strike")));
            fgcWatchPopUp.set_TextMatrix(3, col, MarketAll.get_TextMatrix(n_row, MarketAll.ColumnCollection.IndexOf("7")));
            fgcWatchPopUp.set_TextMatrix(4, col, MarketAll.get_TextMatrix(n_row, MarketAll.ColumnCollection.IndexOf("6")));
            fgcWatchPopUp.set_TextMatrix(5, col, MarketAll.get_TextMatrix(n_row, MarketAll.ColumnCollection.IndexOf("13")));
            fgcWatchPopUp.set_TextMatrix(6, col, MarketAll.get_TextMatrix(n_row, MarketAll.ColumnCollection.IndexOf("15")));
            fgcWatchPopUp.set_TextMatrix(7, col, MarketAll.get_TextMatrix(n_row, MarketAll.ColumnCollection.IndexOf("23")));
            fgcWatchPopUp.set_TextMatrix(8, col, MarketAll.get_TextMatrix(n_row, MarketAll.ColumnCollection.IndexOf("10")));
            fgcWatchPopUp.set_TextMatrix(9, col, MarketAll.get_TextMatrix(n_row, MarketAll.ColumnCollection.IndexOf("19")));

            // Colouring runs after the left-hand values are written, so the coloured cells show
            // the new row's numbers.
            SetUpdate(Currentrec);

            // Rows 10 to 12 hold a single value that spans the two cells beside the wide label.
            C1.Win.C1FlexGrid.CellRange rngAph = this.fgcWatchPopUp.GetCellRange(10, col_1, 10, col_2);
            C1.Win.C1FlexGrid.CellRange rngLtT = this.fgcWatchPopUp.GetCellRange(11, col_1, 11, col_2);
            C1.Win.C1FlexGrid.CellRange rngCpr = this.fgcWatchPopUp.GetCellRange(12, col_1, 12, col_2);

            rngAph.Data = MarketAll.get_TextMatrix(n_row, MarketAll.ColumnCollection.IndexOf("18"));
            rngLtT.Data = MarketAll.get_TextMatrix(n_row, MarketAll.ColumnCollection.IndexOf("22"));
            rngCpr.Data = MarketAll.get_TextMatrix(n_row, MarketAll.ColumnCollection.IndexOf("21"));

            fgcWatchPopUp.set_TextMatrix(1, col_1, MarketAll.get_TextMatrix(n_row, MarketAll.ColumnCollection.IndexOf("optType")));
            fgcWatchPopUp.set_TextMatrix(2, col_1, MarketAll.get_TextMatrix(n_row, MarketAll.ColumnCollection.IndexOf("expDate")));
            fgcWatchPopUp.set_TextMatrix(3, col_1, MarketAll.get_TextMatrix(n_row, MarketAll.ColumnCollection.IndexOf("9")));
            fgcWatchPopUp.set_TextMatrix(4, col_1, MarketAll.get_TextMatrix(n_row, MarketAll.ColumnCollection.IndexOf("8")));
            fgcWatchPopUp.set_TextMatrix(5, col_1, MarketAll.get_TextMatrix(n_row, MarketAll.ColumnCollection.IndexOf("14")));
            fgcWatchPopUp.set_TextMatrix(6, col_1, MarketAll.get_TextMatrix(n_row, MarketAll.ColumnCollection.IndexOf("21")));
            fgcWatchPopUp.set_TextMatrix(7, col_1, MarketAll.get_TextMatrix(n_row, MarketAll.ColumnCollection.IndexOf("24")));
            fgcWatchPopUp.set_TextMatrix(8, col_1, MarketAll.get_TextMatrix(n_row, MarketAll.ColumnCollection.IndexOf("20")));
            fgcWatchPopUp.set_TextMatrix(9, col_1, MarketAll.get_TextMatrix(n_row, MarketAll.ColumnCollection.IndexOf("17")));

            // Only the "CM" and "FO" types change the layout. Any other type leaves the row
            // visibility, the form size and rows 13 and 14 as they were.
            if (a_ExgHelper.SetGetExgType == "CM")
            {
                // Cash-market symbols hide the instrument/option-type and strike/expiry rows and
                // shrink the form to 217 pixels in height. The "FO" branch shows those rows again
                // at 253 pixels.
                fgcWatchPopUp.set_RowHidden(1, true);
                fgcWatchPopUp.set_RowHidden(2, true);
                this.Size = new Size(400, 217);
                Symbol symbol = a_ExgHelper.Getsymbol(strKey);
                // If the symbol is not found, the call returns with the company and sector rows
                // still showing the previous symbol's text.
                if (symbol == null)
                {
                    return;
                }
                string strComFullName = symbol.SymbolFullName.ToString();
                C1.Win.C1FlexGrid.CellRange rngSymFullName = this.fgcWatchPopUp.GetCellRange(13, col_1, 13, col_2);
                rngSymFullName.Data = strComFullName;

                string strSector = symbol.Sector.ToString();
                C1.Win.C1FlexGrid.CellRange rngSector = this.fgcWatchPopUp.GetCellRange(14, col_1, 14, col_2);
                rngSector.Data = strSector;
            }
            else if (a_ExgHelper.SetGetExgType == "FO")
            {
                fgcWatchPopUp.set_RowHidden(1, false);
                fgcWatchPopUp.set_RowHidden(2, false);
                this.Size = new Size(400, 253);
                // The cast throws InvalidCastException if an "FO" exchange's market helper is not
                // an FAOHelper.
                FAOHelper faoHelper = (FAOHelper)a_ExgHelper.GetMarketHelper();
                FAOSymbol faoSymbol = faoHelper.GetFAOSymbol(strKey);
                if (faoSymbol == null)
                {
                    return;
                }
                string strSector = "";
                string strFnoComName = faoSymbol.m_securityName.ToString();
                C1.Win.C1FlexGrid.CellRange rngFnoComName = this.fgcWatchPopUp.GetCellRange(13, col_1, 13, col_2);
                rngFnoComName.Data = strFnoComName;
                // A null sector is shown as an empty string, which clears the previous symbol's
                // sector.
                if (faoSymbol.m_sector != null)
                {
                    strSector = faoSymbol.m_sector.ToString();
                }
                C1.Win.C1FlexGrid.CellRange rngFnoSector = this.fgcWatchPopUp.GetCellRange(14, col_1, 14, col_2);
                rngFnoSector.Data = strSector;
            }
                 
        }

        /// <summary>
        /// Hides the pop-up as soon as the pointer enters the form.
        /// </summary>
        private void PopUp_MouseEnter(object sender, System.EventArgs e)
        {
            this.Hide();
        }

        /// <summary>
        /// The grid fills the whole client area, so over the body of the form this handler is the
        /// one that hides it.
        /// </summary>
        private void fgcWatchPopUp_MouseEnter(object sender, System.EventArgs e)
        {
            this.Hide();
        }
    }
}
