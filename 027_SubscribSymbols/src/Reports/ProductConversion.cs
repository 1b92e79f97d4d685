/*
 * Lets a user move some quantity of an open position from one product type to another, and view or
 * cancel earlier conversion requests. The caller builds the form with a PositionForm and then
 * calls filldata with the order info, the convertible quantity and a product name. The order info
 * stored by filldata is reused by every later request, so filldata must run before Convert,
 * Details or Cancel. Convert checks the quantity and sends a conversion request through the shared
 * OMS service; on success it reruns the position form's search and closes. Details loads a report
 * of conversion requests into a grid and grows the form; right-clicking a row that does not show
 * CAN lets the user cancel that request, after which the report and the position form are both
 * reloaded.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Data;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using SubscribSymbols;
using OMSMessagingAPI;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Messages.Report.Request;
using OMSMessagingAPI.Messages;
using OMSMessagingAPI.Messages.Report.Response;
using SubscribSymbols.gclass;


namespace SubscribSymbols.Reports
{
    public class ProductConversion: Form
    {
        #region "global Decleration"

        /// <summary>
        /// Order info passed to filldata. The report request, the conversion request (scrip code
        /// and from-product) and the product combo all read it, so it must be set before any of
        /// them run.
        /// </summary>
        SubscribSymbols.gclass.OrderInfo Prdinfo;
        /// <summary>
        /// Position form whose search button handler is called after a successful conversion or
        /// cancel, so its list shows the new quantities.
        /// </summary>
        PositionForm ObjPosition;
        /// <summary>
        /// Fetched again from OMSDTOFactory.getInstance() before each conversion or cancel request
        /// is built. ConversionReports uses a local variable of the same name instead.
        /// </summary>
        public OMSDTOFactory lobjDTOFactory;
        public ProductConversion(PositionForm objPos)
        {
            InitializeComponent();
            // These settings run after InitializeComponent and so replace the designer's
            // AllowSelection = false. Selection is by whole row, which the cancel handlers rely on
            // through RowSel.
            fgcProdConversion.AllowSelection = true;
            fgcProdConversion.AllowBigSelection = false;
            fgcProdConversion.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow;

            // The identifying fields are display-only, because the conversion request is built
            // from them. The white back color keeps them readable while disabled.
            txtClientCode.Enabled = false;
            txtClientCode.BackColor = Color.White;
            txtExchange.Enabled = false;
            txtExchange.BackColor = Color.White;
            txtSeries.Enabled = false;
            txtSeries.BackColor = Color.White;
            txtSymbol.Enabled = false;
            txtSymbol.BackColor = Color.White;
            txtQuantity.Enabled = false;
            txtQuantity.BackColor = Color.White;
            txtProduct.Enabled = false;
            txtProduct.BackColor = Color.White;
            ObjPosition = objPos;
            // Starts collapsed so only the top panel with the inputs shows. ConversionReports
            // grows the form to 268 when the report arrives, and btnDetails_Click shrinks it back
            // to 80.
            Height = 80;
        }
        #endregion
        #region "Events"
        private void btnConvert_Click(object sender, EventArgs e)
        {
        }
        private void chkDetails_CheckedChanged(object sender, EventArgs e)
        {

        }
        #endregion
        #region "subroutines"
        /// <summary>
        /// Loads one position into the form. Quantity and ConvertableQty both start at
        /// ConvertedQty, so the limit the Convert check enforces is the value passed here. The
        /// product name is appended to the quantity label in brackets.
        /// </summary>
        public void filldata(SubscribSymbols.gclass.OrderInfo detinfo, double ConvertedQty, string ProductName)
        {
            Prdinfo = new SubscribSymbols.gclass.OrderInfo();
            Prdinfo = detinfo;
            txtClientCode.Text = Prdinfo.SetGetOrdering_User_id;
            txtExchange.Text = Prdinfo.SetGetExchange;
            txtSeries.Text = Prdinfo.SetGetSeries;
            txtSymbol.Text = Prdinfo.SetGetLookup_symbol;
            // Becomes the upper bound in btnConvert_Click_1. It is displayed with ToString and
            // later read back with double.TryParse.
            txtQuantity.Text = ConvertedQty.ToString();
            txtConvertQty.Text = ConvertedQty.ToString();
            txtProduct.Text = Prdinfo.SetGetProduct_type.ToString();
            cmbConvertionTypes.Items.Clear();
            lblConvertQty.Text = lblConvertQty.Text + "(" + ProductName + ")";
            // The current product is left out of the targets. INTRADAY is MARGIN's number (2)
            // read back under its other name, so it gets MARGIN's targets. A product type other
            // than these leaves the combo empty, so Convert only shows "Please select a
            // conversion type".
            switch (Prdinfo.SetGetProduct_type.ToString())
            {
                case "CASH":
                    cmbConvertionTypes.Items.Add("BTST");
                    cmbConvertionTypes.Items.Add("MARGIN");
                    break;
                case "BTST":
                    cmbConvertionTypes.Items.Add("CASH");
                    cmbConvertionTypes.Items.Add("MARGIN");
                    break;
                case "MARGIN":
                case "INTRADAY":
                    cmbConvertionTypes.Items.Add("CASH");
                    cmbConvertionTypes.Items.Add("BTST");
                    break;
            }
            // Selecting the first target means SelectedItem is not null, so Convert passes its
            // first check. When no case matched, nothing is selected.
            if (cmbConvertionTypes.Items.Count > 0)
            {
                cmbConvertionTypes.SelectedIndex = 0;
            }
        }
        /// <summary>
        /// Requests the conversion report (method 27) for the client, exchange and symbol held in
        /// Prdinfo, and shows it in the grid. Error code 0 fills the grid, ticks Details and
        /// expands the form. A positive code that has an entry in the error table is shown in a
        /// message box. Any other code leaves the form collapsed without a message.
        /// </summary>
        public void ConversionReports()
        {
            try
            {
                // Cuts the grid down to its header row before the request, so an earlier result
                // doesn't stay on screen if this one fails.
                fgcProdConversion.Rows = 1;
                OMSDTOFactory lobjDTOFactory = OMSDTOFactory.getInstance();
                GeneralMessageRequest lobjGenarlReq = lobjDTOFactory.getGeneralMessageRequest();
                lobjGenarlReq.getDTOHeader().setSessionKey(MdiTrading.OmsSesssionKey);
                lobjGenarlReq.getDTOHeader().setLoginID(MdiTrading.loginID);
                lobjGenarlReq.setMethodName(27);
                lobjGenarlReq.setInitRequest(true);
                lobjGenarlReq.setEnteringUserCode(MdiTrading.loginID);
                lobjGenarlReq.setOrderingUserCode(Prdinfo.SetGetOrdering_User_id);
                lobjGenarlReq.setVenueCode(Prdinfo.SetGetExchange);
                lobjGenarlReq.setSecurityCode(Prdinfo.SetGetLookup_symbol);
                // The report goes to the topic made from the OMS number plus ".RPT.REQ". The reply
                // is cast to ReportResponse.
                OMSTopic lotTopic = new OMSTopic(MdiTrading.OMSNO + ".RPT.REQ");
                ReportResponse lobjGenResponser = (ReportResponse)MdiTrading.ltOMSService.GeneralReport(lobjGenarlReq, lotTopic);
                if (lobjGenResponser.getErrorCode() == 0)
                {
                    // Only the table named "Result" in the returned dataset is shown.
                    DataTable dTable = lobjGenResponser.getDataset().Tables["Result"];
                    fgcProdConversion.Rows = 1;
                    FillProductGrid(dTable);
                    // Ticking Details here is what btnDetails_Click reads next time to decide
                    // between loading and collapsing.
                    this.chkDetails.Checked = true;
                    this.Height = 268;
                }
                else if (lobjGenResponser.getErrorCode() > 0)
                {
                    if (MdiTrading.ErrCodes.m_Errorcode.ContainsKey((int)lobjGenResponser.getErrorCode()))
                    {
                        MessageBox.Show(MdiTrading.ErrCodes.m_Errorcode[lobjGenResponser.getErrorCode()], MdiTrading.resources.GetString("Flip"), MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                        return;
                    }
                }
            }
            catch (Exception ex)
            {
            }
        }
        /// <summary>
        /// Appends one grid row per data row. counter starts at 1 because row 0 is the header; this
        /// keeps counter equal to the index AddItem just created, provided the grid held only the
        /// header when the method started. Numeric status, product and buy/sell codes are cast to
        /// OMS enums, so the grid shows their names. For example, a STATUS that the enum names CAN
        /// is what the right-click check compares against.
        /// </summary>
        public void FillProductGrid(DataTable productDt)
        {
            int counter = 1;
            try
            {
                foreach (DataRow rw in productDt.Rows)
                {
                    double Quantity;
                    string TempQuantity = GetVal(rw, "QUANTITY", productDt).ToString();
                    // A missing or null QUANTITY comes back from GetVal as "", which TryParse
                    // turns into 0.
                    double.TryParse(TempQuantity, out Quantity);
                    fgcProdConversion.AddItem("");
                    fgcProdConversion.SetData(counter, fgcProdConversion.ColumnCollection.IndexOf("requestid"), GetVal(rw, "REQID", productDt).ToString());
                    // Unlike QUANTITY, the enum columns go through Convert.ToInt32. An empty value
                    // throws here, the catch logs the message, and the rows already added stay in
                    // the grid.
                    fgcProdConversion.SetData(counter, fgcProdConversion.ColumnCollection.IndexOf("status"), (OMSMessagingAPI.Messages.FieldType.OrderStatusValues)(Convert.ToInt32(GetVal(rw, "STATUS", productDt).ToString())));
                    fgcProdConversion.SetData(counter, fgcProdConversion.ColumnCollection.IndexOf("enteruser"), GetVal(rw, "ENTERINGUSERCODE", productDt).ToString());
                    fgcProdConversion.SetData(counter, fgcProdConversion.ColumnCollection.IndexOf("orderuser"), GetVal(rw, "ORDERINGUSERCODE", productDt).ToString());
                    fgcProdConversion.SetData(counter, fgcProdConversion.ColumnCollection.IndexOf("venue"), GetVal(rw, "VENUECODE", productDt).ToString());
                    fgcProdConversion.SetData(counter, fgcProdConversion.ColumnCollection.IndexOf("security"), GetVal(rw, "SECURITYCODE", productDt).ToString());
                    fgcProdConversion.SetData(counter, fgcProdConversion.ColumnCollection.IndexOf("scripcode"), GetVal(rw, "VENUESCRIPCODE", productDt).ToString());
                    fgcProdConversion.SetData(counter, fgcProdConversion.ColumnCollection.IndexOf("frmproduct"), (OMSMessagingAPI.Messages.FieldType.ProductTypeValue)Convert.ToInt32(GetVal(rw, "FROMPRODUCT", productDt).ToString()));
                    fgcProdConversion.SetData(counter, fgcProdConversion.ColumnCollection.IndexOf("toproduct"), (OMSMessagingAPI.Messages.FieldType.ProductTypeValue)Convert.ToInt32(GetVal(rw, "TOPRODUCT", productDt).ToString()));
                    fgcProdConversion.SetData(counter, fgcProdConversion.ColumnCollection.IndexOf("quantity"), Quantity);
                    fgcProdConversion.SetData(counter, fgcProdConversion.ColumnCollection.IndexOf("buysell"), (OMSMessagingAPI.Messages.FieldType.BuySellValues)Convert.ToInt32(GetVal(rw, "BUYORSELL", productDt).ToString()));
                    counter++;
                }
            }
            catch (Exception ex)
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "Exception in fillproductgrid..." + ex.Message);
            }
        }
        /// <summary>
        /// Returns the cell value, or an empty string when the table has no such column or the cell
        /// is DBNull. Callers can therefore always call ToString on the result.
        /// </summary>
        private object GetVal(DataRow rw, string fieldName, DataTable productDtable)
        {
            object retVal = null;
            string strMatch = "";
            if (productDtable.Columns.Contains(fieldName) && rw[fieldName] != System.DBNull.Value)
            {
                retVal = rw[fieldName];
            }
            else
            {
                retVal = strMatch;
            }
            return retVal;
        }
        #endregion
        #region "Controlevents"

        /// <summary>
        /// KeyPreview is on, so the form sees these keys before the focused control. Enter runs the
        /// same checks as the Convert button, and Escape closes the form.
        /// </summary>
        private void ProductConversion_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                btnConvert_Click_1(sender, e);
            }
            if (e.KeyCode == Keys.Escape)
            {
                e.Handled = true;
                Close();
            }
        }
        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }
        #endregion
        /// <summary>
        /// Allows only digits and control characters such as Backspace, so a decimal point or minus
        /// sign can't be typed. Whatever text ends up in the box is parsed again when Convert is
        /// pressed.
        /// </summary>
        private void txtConvertQty_KeyPress(object sender, KeyPressEventArgs e)
        {
            var textbox = (TextBox)sender;

            if (!char.IsDigit(e.KeyChar) && !char.IsControl(e.KeyChar))
            {
                // Handle the key and don't let the textbox use it.
                e.Handled = true;
            }
        }

        /// <summary>
        /// Checks the input in order: a target product must be selected, then the amount must not
        /// exceed Quantity, then it must not be zero. For example, with Quantity 100, an amount of
        /// 150 is refused, 0 or blank is refused (TryParse gives 0), and 40 is sent.
        /// </summary>
        private void btnConvert_Click_1(object sender, EventArgs e)
        {
            if (cmbConvertionTypes.SelectedItem != null)
            {
                double Quantity;
                double.TryParse(txtQuantity.Text, out Quantity);
                double ConvertedQty;
                double.TryParse(txtConvertQty.Text, out ConvertedQty);

                if (ConvertedQty > Quantity)
                {
                    MessageBox.Show("ConvertableQuantity should be less than or equal to quantity", MdiTrading.AppName, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                    txtConvertQty.Focus();
                    return;
                }
                else if (ConvertedQty == 0)
                {
                    MessageBox.Show("ConvertableQuantity should be greater than zero", MdiTrading.AppName, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                    txtConvertQty.Focus();
                    return;
                }
                else
                {
                    SendConversionRequest();
                }
            }
            else
            {
                MessageBox.Show("Please select a conversion type", MdiTrading.AppName, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                cmbConvertionTypes.Focus();
                return;
            }
        }
        /// <summary>
        /// Builds the conversion request from the identifying text boxes, the scrip code and
        /// current product from Prdinfo, and the parsed amount. It then maps the chosen target to
        /// its number and sends the request. On error code 0 it confirms, refreshes the position
        /// form and closes. A positive code found in the error table is shown; other codes and a
        /// null response show nothing.
        /// </summary>
        private void SendConversionRequest()
        {
            int NewErrorCode = -1;
            try
            {
                // Without a service connection nothing is sent and no message is shown.
                if (MdiTrading.ltOMSService != null)
                {
                    double convertedQty;
                    double.TryParse(txtConvertQty.Text, out convertedQty);
                    lobjDTOFactory = OMSDTOFactory.getInstance();
                    OMSMessagingAPI.Messages.Order.Request.ProductTypeConversionRequestDTO ConversionReqmsgDTO = lobjDTOFactory.getProductTypeConversionRequestDTO();
                    ConversionReqmsgDTO.getDTOHeader().setSessionKey(MdiTrading.OmsSesssionKey);
                    ConversionReqmsgDTO.getDTOHeader().setLoginID(MdiTrading.loginID);
                    ConversionReqmsgDTO.setEnteringUserCode(MdiTrading.loginID);
                    ConversionReqmsgDTO.setOrderingUserCode(this.txtClientCode.Text);
                    ConversionReqmsgDTO.setSecurityCode(this.txtSymbol.Text);
                    ConversionReqmsgDTO.setVenueCode(this.txtExchange.Text);
                    ConversionReqmsgDTO.setVenueScripCode(Prdinfo.SetGetScripCode);
                    ConversionReqmsgDTO.setQty(convertedQty);
                    ConversionReqmsgDTO.setFromProductType((int)Prdinfo.SetGetProduct_type);
                    // Target names map to product numbers: CASH 1, MARGIN and INTRADAY both 2,
                    // BTST 5. filldata only offers CASH, BTST and MARGIN, so the INTRADAY case is
                    // reached only if that item is added to the combo.
                    switch (this.cmbConvertionTypes.SelectedItem.ToString().Trim())
                    {
                        case "MARGIN":
                            {
                                ConversionReqmsgDTO.setToProductType(2);
                                break;
                            }

                        case "CASH":
                            {
                                ConversionReqmsgDTO.setToProductType(1);
                                break;
                            }

                        case "INTRADAY":
                            {
                                ConversionReqmsgDTO.setToProductType(2);
                                break;
                            }

                        case "BTST":
                            {
                                ConversionReqmsgDTO.setToProductType(5);
                                break;
                            }
                    }
                    OMSMessagingAPI.Messages.Order.Response.ProductTypeConversionResponseDTO ConversionResponseDTO = (OMSMessagingAPI.Messages.Order.Response.ProductTypeConversionResponseDTO)MdiTrading.ltOMSService.ConvertProductType(ConversionReqmsgDTO);
                    if ((ConversionResponseDTO != null))
                    {
                        NewErrorCode = ConversionResponseDTO.getDTOHeader().getErrorCode();
                        if (NewErrorCode == 0)
                        {
                            MessageBox.Show("Product converted successfully", MdiTrading.AppName, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                            // Passing nulls works for a handler that ignores its arguments. It is
                            // called before Close so the position list is refreshed while this
                            // form still exists.
                            this.ObjPosition.btnSearch_Click(null, null);
                            this.Close();
                        }
                        else if ((NewErrorCode > 0))
                        {
                            if (MdiTrading.ErrCodes.m_Errorcode.ContainsKey(NewErrorCode))
                            {
                                string strMsg=string.Empty;
                                // For code 2919 the message is prefixed with the enum name of the
                                // requested target product and the word "conversion".
                                if (NewErrorCode == 2919)
                                {
                                    strMsg = ((OMSMessagingAPI.Messages.FieldType.ProductTypeValue)ConversionReqmsgDTO.getToProductType()).ToString() + " conversion ";
                                }
                                MessageBox.Show(strMsg + MdiTrading.ErrCodes.m_Errorcode[NewErrorCode], MdiTrading.resources.GetString("Flip"), MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                                return;
                            }
                        }
                    }
                }
            }
            catch (FrontEndException feex)
            {
                NewErrorCode = -1;
                MdiTrading.pLogger.WriteLine(SubscribSymbols.gclass.LogType.Error, "Error in sendconversionrequest- " + feex.StackTrace.ToString() + "Message - " + feex.Message);
                MessageBox.Show("Product conversion request failed", MdiTrading.AppName, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
            }
        }
        #region "cancel"
        /// <summary>
        /// Rows &gt; 1 means at least one data row exists, and RowSel &lt; 1 means the header or
        /// nothing is selected. The request ID, client and venue are read from the selected row by
        /// column key; the request ID must parse as a long.
        /// </summary>
        private void cancelConversionToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (fgcProdConversion.Rows > 1)
            {
                int ObjOutRow = fgcProdConversion.RowSel;
                if (ObjOutRow < 1)
                {
                    return;
                }
                long RequestID = long.Parse(fgcProdConversion.GetData(ObjOutRow, "requestid").ToString());
                string OrderingClientCode = fgcProdConversion.GetData(ObjOutRow, "orderuser").ToString();
                string Exchg = fgcProdConversion.GetData(ObjOutRow, "venue").ToString();
                CancelConversionRequest(RequestID, OrderingClientCode, Exchg);
            }
        }
        /// <summary>
        /// Sends a cancel for one conversion request, identified by request ID, client code and
        /// venue. On success it reloads the report grid and the position form but keeps this form
        /// open, so the user can see the changed status.
        /// </summary>
        private void CancelConversionRequest(long RequestID, string ClientCode, string Venue)
        {
            int NewErrorCode = -1;
            try
            {
                if (MdiTrading.ltOMSService != null)
                {
                    lobjDTOFactory = OMSDTOFactory.getInstance();
                    OMSMessagingAPI.Messages.Order.Request.ProductTypeConversionCancelRequestDTO CancelConversionReqDTO = lobjDTOFactory.getProductTypeConversionCancelRequestDTO();
                    CancelConversionReqDTO.getDTOHeader().setSessionKey(MdiTrading.OmsSesssionKey);
                    CancelConversionReqDTO.getDTOHeader().setLoginID(MdiTrading.loginID);
                    CancelConversionReqDTO.setEnteringUserCode(MdiTrading.loginID);
                    CancelConversionReqDTO.setOrderingUserCode(ClientCode);
                    CancelConversionReqDTO.setVenueCode(Venue);
                    CancelConversionReqDTO.setRequestID(RequestID);
                    OMSMessagingAPI.Messages.Order.Response.ProductTypeConversionCancelResponseDTO CancelConversionResponseDTO = (OMSMessagingAPI.Messages.Order.Response.ProductTypeConversionCancelResponseDTO)MdiTrading.ltOMSService.CancelProductTypeConversion(CancelConversionReqDTO);
                    if ((CancelConversionResponseDTO != null))
                    {
                        NewErrorCode = CancelConversionResponseDTO.getDTOHeader().getErrorCode();
                        if (NewErrorCode == 0)
                        {
                            MessageBox.Show("Conversion cancelled successfully", MdiTrading.AppName, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                            this.ConversionReports();
                            this.ObjPosition.btnSearch_Click(null, null);
                        }
                        else if ((NewErrorCode > 0))
                        {
                            if (MdiTrading.ErrCodes.m_Errorcode.ContainsKey(NewErrorCode))
                            {
                                MessageBox.Show(MdiTrading.ErrCodes.m_Errorcode[NewErrorCode], MdiTrading.resources.GetString("Flip"), MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                                return;
                            }
                        }
                    }
                }
            }
            catch (FrontEndException feex)
            {
                NewErrorCode = -1;
                MdiTrading.pLogger.WriteLine(SubscribSymbols.gclass.LogType.Error, "Error in cancelconversionrequest- " + feex.StackTrace.ToString() + "Message - " + feex.Message);
            }
        }
        #endregion
        /// <summary>
        /// Toggles the details view based on the check box. When it is unticked, ConversionReports
        /// loads the grid and ticks it only on success, so a failed load leaves the form collapsed.
        /// When it is ticked, the grid is cleared, the form collapses to 80 and the box is
        /// unticked.
        /// </summary>
        private void btnDetails_Click(object sender, EventArgs e)
        {
            if (this.chkDetails.Checked == false)
            {
                this.ConversionReports();
            }
            else
            {
                fgcProdConversion.Rows = 1;
                this.Height = 80;
                this.chkDetails.Checked = false;
            }
        }
        private void btnDetails_MouseHover(object sender, EventArgs e)
        {
            this.toolTip1.SetToolTip(this.btnDetails, "Details");
        }

        /// <summary>
        /// Runs before the grid handles a mouse press, so a right-click selects the row under the
        /// pointer before the context menu opens. Cancel is enabled only for a data row whose
        /// status text is not "CAN". A press on the header or on empty space disables Cancel and
        /// clears the selection.
        /// </summary>
        private void fgcProdConversion_BeforeMouseDown(object sender, C1.Win.C1FlexGrid.BeforeMouseDownEventArgs e)
        {
            if ((fgcProdConversion.Rows > 1) && (fgcProdConversion.MouseRow > 0))
            {
                fgcProdConversion.Select(fgcProdConversion.MouseRow, fgcProdConversion.MouseCol);
                int ObjOutRow = fgcProdConversion.RowSel;
                if (ObjOutRow < 1)
                {
                    this.cancelConversionToolStripMenuItem.Enabled = false;
                    return;
                }
                fgcProdConversion.Focus();
                // Compares the displayed enum name that FillProductGrid stored, not the raw status
                // number.
                if (fgcProdConversion.GetData(ObjOutRow, fgcProdConversion.get_ColIndex("status")).ToString() != "CAN")
                {
                    cancelConversionToolStripMenuItem.Enabled = true;
                }
                else
                {
                    cancelConversionToolStripMenuItem.Enabled = false;
                }

            }
            else
            {
                cancelConversionToolStripMenuItem.Enabled = false;
                this.fgcProdConversion.Select(-1, -1);
                ((C1.Win.C1FlexGrid.C1FlexGridBase)this.fgcProdConversion).FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None;
            }
        }
        #region " Windows Controls"
        #region " Dispose "

        /// <summary>
        /// Disposes the designer's component container, which owns the context menu and tooltip,
        /// then the form itself.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        #endregion

        /// <summary>
        /// The form is a horizontal split. The fixed 46-pixel top panel holds the inputs and
        /// buttons, and the bottom panel holds the report grid and the Details check box. The
        /// grid's 11 columns, and the keys the handlers look up, come from the ColumnInfo resource
        /// string. The grid's context menu carries the single Cancel item.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ProductConversion));
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.btnDetails = new System.Windows.Forms.Button();
            this.lblFromType = new System.Windows.Forms.Label();
            this.txtProduct = new System.Windows.Forms.TextBox();
            this.btnConvert = new System.Windows.Forms.Button();
            this.btnClose = new System.Windows.Forms.Button();
            this.lblExg = new System.Windows.Forms.Label();
            this.txtExchange = new System.Windows.Forms.TextBox();
            this.lblConvertQty = new System.Windows.Forms.Label();
            this.lblConvertTo = new System.Windows.Forms.Label();
            this.lblQuantity = new System.Windows.Forms.Label();
            this.lblSeries = new System.Windows.Forms.Label();
            this.lblSymbol = new System.Windows.Forms.Label();
            this.txtConvertQty = new System.Windows.Forms.TextBox();
            this.txtSeries = new System.Windows.Forms.TextBox();
            this.txtQuantity = new System.Windows.Forms.TextBox();
            this.txtSymbol = new System.Windows.Forms.TextBox();
            this.cmbConvertionTypes = new System.Windows.Forms.ComboBox();
            this.lblClientCode = new System.Windows.Forms.Label();
            this.txtClientCode = new System.Windows.Forms.TextBox();
            this.fgcProdConversion = new C1.Win.C1FlexGrid.Classic.C1FlexGridClassic();
            this.contextMenuStrip1 = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.cancelConversionToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.chkDetails = new System.Windows.Forms.CheckBox();
            this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.fgcProdConversion)).BeginInit();
            this.contextMenuStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // splitContainer1
            // 
            this.splitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.splitContainer1.IsSplitterFixed = true;
            this.splitContainer1.Location = new System.Drawing.Point(0, 0);
            this.splitContainer1.Name = "splitContainer1";
            this.splitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal;
            this.splitContainer1.Panel1.Controls.Add(this.btnDetails);
            this.splitContainer1.Panel1.Controls.Add(this.lblFromType);
            this.splitContainer1.Panel1.Controls.Add(this.txtProduct);
            this.splitContainer1.Panel1.Controls.Add(this.btnConvert);
            this.splitContainer1.Panel1.Controls.Add(this.btnClose);
            this.splitContainer1.Panel1.Controls.Add(this.lblExg);
            this.splitContainer1.Panel1.Controls.Add(this.txtExchange);
            this.splitContainer1.Panel1.Controls.Add(this.lblConvertQty);
            this.splitContainer1.Panel1.Controls.Add(this.lblConvertTo);
            this.splitContainer1.Panel1.Controls.Add(this.lblQuantity);
            this.splitContainer1.Panel1.Controls.Add(this.lblSeries);
            this.splitContainer1.Panel1.Controls.Add(this.lblSymbol);
            this.splitContainer1.Panel1.Controls.Add(this.txtConvertQty);
            this.splitContainer1.Panel1.Controls.Add(this.txtSeries);
            this.splitContainer1.Panel1.Controls.Add(this.txtQuantity);
            this.splitContainer1.Panel1.Controls.Add(this.txtSymbol);
            this.splitContainer1.Panel1.Controls.Add(this.cmbConvertionTypes);
            this.splitContainer1.Panel1.Controls.Add(this.lblClientCode);
            this.splitContainer1.Panel1.Controls.Add(this.txtClientCode);
            this.splitContainer1.Panel2.Controls.Add(this.fgcProdConversion);
            this.splitContainer1.Panel2.Controls.Add(this.chkDetails);
            this.splitContainer1.Size = new System.Drawing.Size(708, 279);
            this.splitContainer1.SplitterDistance = 46;
            this.splitContainer1.SplitterWidth = 1;
            this.splitContainer1.TabIndex = 3;
            // 
            // btnDetails
            // 
            this.btnDetails.BackColor = System.Drawing.Color.Transparent;
            this.btnDetails.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.btnDetails.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnDetails.Location = new System.Drawing.Point(682, 17);
            this.btnDetails.Name = "btnDetails";
            this.btnDetails.Size = new System.Drawing.Size(22, 23);
            this.btnDetails.TabIndex = 10;
            this.btnDetails.UseVisualStyleBackColor = false;
            this.btnDetails.Click += new System.EventHandler(this.btnDetails_Click);
            this.btnDetails.MouseHover += new System.EventHandler(this.btnDetails_MouseHover);
            // 
            // lblFromType
            // 
            this.lblFromType.AutoSize = true;
            this.lblFromType.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblFromType.Location = new System.Drawing.Point(350, 2);
            this.lblFromType.Name = "lblFromType";
            this.lblFromType.Size = new System.Drawing.Size(44, 13);
            this.lblFromType.TabIndex = 33;
            this.lblFromType.Text = "Product";
            // 
            // txtProduct
            // 
            this.txtProduct.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtProduct.Location = new System.Drawing.Point(351, 18);
            this.txtProduct.Name = "txtProduct";
            this.txtProduct.Size = new System.Drawing.Size(62, 21);
            this.txtProduct.TabIndex = 5;
            // 
            // btnConvert
            // 
            this.btnConvert.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnConvert.Location = new System.Drawing.Point(570, 17);
            this.btnConvert.Name = "btnConvert";
            this.btnConvert.Size = new System.Drawing.Size(55, 23);
            this.btnConvert.TabIndex = 8;
            this.btnConvert.Text = "&Convert";
            this.btnConvert.UseVisualStyleBackColor = true;
            this.btnConvert.Click += new System.EventHandler(this.btnConvert_Click_1);
            // 
            // btnClose
            // 
            this.btnClose.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnClose.Location = new System.Drawing.Point(626, 17);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(55, 23);
            this.btnClose.TabIndex = 9;
            this.btnClose.Text = "C&lose";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // lblExg
            // 
            this.lblExg.AutoSize = true;
            this.lblExg.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblExg.Location = new System.Drawing.Point(76, 2);
            this.lblExg.Name = "lblExg";
            this.lblExg.Size = new System.Drawing.Size(54, 13);
            this.lblExg.TabIndex = 29;
            this.lblExg.Text = "Exchange";
            // 
            // txtExchange
            // 
            this.txtExchange.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtExchange.Location = new System.Drawing.Point(76, 18);
            this.txtExchange.Name = "txtExchange";
            this.txtExchange.Size = new System.Drawing.Size(62, 21);
            this.txtExchange.TabIndex = 1;
            // 
            // lblConvertQty
            // 
            this.lblConvertQty.AutoSize = true;
            this.lblConvertQty.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblConvertQty.Location = new System.Drawing.Point(488, 2);
            this.lblConvertQty.Name = "lblConvertQty";
            this.lblConvertQty.Size = new System.Drawing.Size(84, 13);
            this.lblConvertQty.TabIndex = 25;
            this.lblConvertQty.Text = "ConvertableQty";
            // 
            // lblConvertTo
            // 
            this.lblConvertTo.AutoSize = true;
            this.lblConvertTo.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblConvertTo.Location = new System.Drawing.Point(417, 2);
            this.lblConvertTo.Name = "lblConvertTo";
            this.lblConvertTo.Size = new System.Drawing.Size(61, 13);
            this.lblConvertTo.TabIndex = 24;
            this.lblConvertTo.Text = "Convert To";
            // 
            // lblQuantity
            // 
            this.lblQuantity.AutoSize = true;
            this.lblQuantity.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblQuantity.Location = new System.Drawing.Point(283, 2);
            this.lblQuantity.Name = "lblQuantity";
            this.lblQuantity.Size = new System.Drawing.Size(49, 13);
            this.lblQuantity.TabIndex = 23;
            this.lblQuantity.Text = "Quantity";
            // 
            // lblSeries
            // 
            this.lblSeries.AutoSize = true;
            this.lblSeries.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSeries.Location = new System.Drawing.Point(239, 2);
            this.lblSeries.Name = "lblSeries";
            this.lblSeries.Size = new System.Drawing.Size(36, 13);
            this.lblSeries.TabIndex = 22;
            this.lblSeries.Text = "Series";
            // 
            // lblSymbol
            // 
            this.lblSymbol.AutoSize = true;
            this.lblSymbol.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSymbol.Location = new System.Drawing.Point(144, 2);
            this.lblSymbol.Name = "lblSymbol";
            this.lblSymbol.Size = new System.Drawing.Size(41, 13);
            this.lblSymbol.TabIndex = 21;
            this.lblSymbol.Text = "Symbol";
            // 
            // txtConvertQty
            // 
            this.txtConvertQty.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtConvertQty.Location = new System.Drawing.Point(490, 18);
            this.txtConvertQty.Name = "txtConvertQty";
            this.txtConvertQty.Size = new System.Drawing.Size(75, 21);
            this.txtConvertQty.TabIndex = 7;
            this.txtConvertQty.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtConvertQty_KeyPress);
            // 
            // txtSeries
            // 
            this.txtSeries.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtSeries.Location = new System.Drawing.Point(239, 18);
            this.txtSeries.Name = "txtSeries";
            this.txtSeries.Size = new System.Drawing.Size(38, 21);
            this.txtSeries.TabIndex = 3;
            // 
            // txtQuantity
            // 
            this.txtQuantity.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtQuantity.Location = new System.Drawing.Point(283, 18);
            this.txtQuantity.Name = "txtQuantity";
            this.txtQuantity.Size = new System.Drawing.Size(62, 21);
            this.txtQuantity.TabIndex = 4;
            // 
            // txtSymbol
            // 
            this.txtSymbol.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtSymbol.Location = new System.Drawing.Point(144, 18);
            this.txtSymbol.Name = "txtSymbol";
            this.txtSymbol.Size = new System.Drawing.Size(89, 21);
            this.txtSymbol.TabIndex = 2;
            // 
            // cmbConvertionTypes
            // 
            this.cmbConvertionTypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbConvertionTypes.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cmbConvertionTypes.FormattingEnabled = true;
            this.cmbConvertionTypes.Location = new System.Drawing.Point(419, 18);
            this.cmbConvertionTypes.Name = "cmbConvertionTypes";
            this.cmbConvertionTypes.Size = new System.Drawing.Size(65, 21);
            this.cmbConvertionTypes.TabIndex = 6;
            // 
            // lblClientCode
            // 
            this.lblClientCode.AutoSize = true;
            this.lblClientCode.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblClientCode.Location = new System.Drawing.Point(8, 2);
            this.lblClientCode.Name = "lblClientCode";
            this.lblClientCode.Size = new System.Drawing.Size(62, 13);
            this.lblClientCode.TabIndex = 15;
            this.lblClientCode.Text = "Client Code";
            // 
            // txtClientCode
            // 
            this.txtClientCode.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtClientCode.Location = new System.Drawing.Point(8, 18);
            this.txtClientCode.Name = "txtClientCode";
            this.txtClientCode.Size = new System.Drawing.Size(62, 21);
            this.txtClientCode.TabIndex = 0;
            // 
            // fgcProdConversion
            // 
            this.fgcProdConversion.AllowBigSelection = false;
            this.fgcProdConversion.AllowSelection = false;
            ((C1.Win.C1FlexGrid.C1FlexGridBase)this.fgcProdConversion).AutoResize = false;
            this.fgcProdConversion.BackColorAlternate = System.Drawing.Color.FromArgb(((int)(((byte)(231)))), ((int)(((byte)(238)))), ((int)(((byte)(248)))));
            this.fgcProdConversion.BackColorBkg = System.Drawing.Color.FromArgb(((int)(((byte)(231)))), ((int)(((byte)(238)))), ((int)(((byte)(248)))));
            this.fgcProdConversion.BackColorFixed = System.Drawing.Color.DarkGray;
            this.fgcProdConversion.BackColorSel = System.Drawing.Color.LightGreen;
            this.fgcProdConversion.Cols = 11;
            ((C1.Win.C1FlexGrid.C1FlexGridBase)this.fgcProdConversion).ColumnInfo = resources.GetString("fgcProdConversion.ColumnInfo");
            this.fgcProdConversion.Dock = System.Windows.Forms.DockStyle.Fill;
            this.fgcProdConversion.Ellipsis = C1.Win.C1FlexGrid.Classic.EllipsisSettings.flexEllipsisEnd;
            this.fgcProdConversion.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow;
            ((C1.Win.C1FlexGrid.C1FlexGridBase)this.fgcProdConversion).ExtendLastCol = true;
            this.fgcProdConversion.FixedCols = 0;
            ((C1.Win.C1FlexGrid.C1FlexGridBase)this.fgcProdConversion).FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None;
            this.fgcProdConversion.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.fgcProdConversion.ForeColorSel = System.Drawing.SystemColors.ControlDarkDark;
            this.fgcProdConversion.GridColorFixed = System.Drawing.SystemColors.ControlDark;
            ((C1.Win.C1FlexGrid.C1FlexGridBase)this.fgcProdConversion).HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus;
            this.fgcProdConversion.Location = new System.Drawing.Point(0, 0);
            this.fgcProdConversion.Name = "fgcProdConversion";
            this.fgcProdConversion.NodeClosedPicture = null;
            this.fgcProdConversion.NodeOpenPicture = null;
            this.fgcProdConversion.OutlineCol = -1;
            this.fgcProdConversion.Rows = 1;
            this.fgcProdConversion.Size = new System.Drawing.Size(708, 232);
            ((C1.Win.C1FlexGrid.C1FlexGridBase)this.fgcProdConversion).StyleInfo = resources.GetString("fgcProdConversion.StyleInfo");
            this.fgcProdConversion.TabIndex = 1;
            this.fgcProdConversion.TreeColor = System.Drawing.Color.DarkGray;
            this.fgcProdConversion.BeforeMouseDown += new C1.Win.C1FlexGrid.BeforeMouseDownEventHandler(this.fgcProdConversion_BeforeMouseDown);
            this.fgcProdConversion.ContextMenuStrip = this.contextMenuStrip1;
            // 
            // contextMenuStrip1
            // 
            this.contextMenuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.cancelConversionToolStripMenuItem});
            this.contextMenuStrip1.Name = "contextMenuStrip1";
            this.contextMenuStrip1.Size = new System.Drawing.Size(121, 26);
            // 
            // cancelConversionToolStripMenuItem
            // 
            this.cancelConversionToolStripMenuItem.Name = "cancelConversionToolStripMenuItem";
            this.cancelConversionToolStripMenuItem.Size = new System.Drawing.Size(120, 22);
            this.cancelConversionToolStripMenuItem.Text = "Cancel ";
            this.cancelConversionToolStripMenuItem.Click += new System.EventHandler(this.cancelConversionToolStripMenuItem_Click);
            // 
            // chkDetails
            // 
            this.chkDetails.AutoSize = true;
            this.chkDetails.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.chkDetails.ForeColor = System.Drawing.SystemColors.ActiveCaption;
            this.chkDetails.Location = new System.Drawing.Point(8, 28);
            this.chkDetails.Name = "chkDetails";
            this.chkDetails.Size = new System.Drawing.Size(58, 17);
            this.chkDetails.TabIndex = 11;
            this.chkDetails.Text = "&Details";
            this.chkDetails.UseVisualStyleBackColor = true;
            this.chkDetails.CheckedChanged += new System.EventHandler(this.chkDetails_CheckedChanged);
            // 
            // ProductConversion
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(708, 279);
            this.Controls.Add(this.splitContainer1);
            this.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ProductConversion";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Product Conversion";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.ProductConversion_KeyDown);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel1.PerformLayout();
            this.splitContainer1.Panel2.ResumeLayout(false);
            this.splitContainer1.Panel2.PerformLayout();
            this.splitContainer1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.fgcProdConversion)).EndInit();
            this.contextMenuStrip1.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        /// <summary>
        /// Container for the non-control components created in InitializeComponent; Dispose
        /// releases it.
        /// </summary>
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.SplitContainer splitContainer1;
        private System.Windows.Forms.Button btnConvert;
        private System.Windows.Forms.Label lblConvertQty;
        private System.Windows.Forms.Label lblConvertTo;
        private System.Windows.Forms.Label lblQuantity;
        private System.Windows.Forms.Label lblSeries;
        private System.Windows.Forms.Label lblSymbol;
        private System.Windows.Forms.TextBox txtConvertQty;
        private System.Windows.Forms.TextBox txtSeries;
        private System.Windows.Forms.TextBox txtQuantity;
        private System.Windows.Forms.TextBox txtSymbol;
        private System.Windows.Forms.ComboBox cmbConvertionTypes;
        private System.Windows.Forms.Label lblClientCode;
        private System.Windows.Forms.TextBox txtClientCode;
        /// <summary>
        /// Report grid. Row 0 is the header, and data rows start at 1 in every handler that reads
        /// or writes it.
        /// </summary>
        private C1.Win.C1FlexGrid.Classic.C1FlexGridClassic fgcProdConversion;
        private System.Windows.Forms.Label lblExg;
        private System.Windows.Forms.TextBox txtExchange;
        /// <summary>
        /// Tracks whether the details grid is showing. It is set by code in ConversionReports and
        /// btnDetails_Click; its CheckedChanged handler does nothing.
        /// </summary>
        private System.Windows.Forms.CheckBox chkDetails;
        private System.Windows.Forms.Button btnClose;
        private System.Windows.Forms.ContextMenuStrip contextMenuStrip1;
        private System.Windows.Forms.ToolStripMenuItem cancelConversionToolStripMenuItem;
        private System.Windows.Forms.Label lblFromType;
        private System.Windows.Forms.TextBox txtProduct;
        private System.Windows.Forms.Button btnDetails;
        private ToolTip toolTip1;
        #endregion
    }
}
