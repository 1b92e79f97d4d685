/*
 * Sends trading orders to an order management service and reports any failure to the user. Each
 * OrderInfo is turned into a request DTO (new, modify, cancel, square-off, spread leg or
 * one-touch) and passed to the shared MdiTrading.ltOMSService. The error code in the response
 * header then drives the offline-order database update, the kill-switch callbacks and the error
 * popup. A single order goes out on the caller's thread or, when order threading is on, through a
 * static queue drained by a pool of threads; bulk orders and bulk cancels have their own queues
 * and thread slots. SetOrderThreads must run before any queued path, because it creates every
 * queue and thread list those paths use.
 */
using System;
using OMSMessagingAPI;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Transport;
using OMSMessagingAPI.Messages;
using FieldType = OMSMessagingAPI.Messages.FieldType;
using OMSMessagingAPI.Messages.RMS;
using OMSMessagingAPI.Messages.RMS.Request;
using OMSMessagingAPI.Messages.Order;
using OMSMessagingAPI.Messages.Order.request;
using OMSMessagingAPI.Messages.Order.response;
using OMSMessagingAPI.Messages.Order.Request;
using OMSMessagingAPI.Messages.Order.Response;
using System.Text;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using System.Threading;
using SubscribSymbols.gclass;
using SubscribSymbols.MarketWatch;
using SubscribSymbols.SurvForms;
namespace SubscribSymbols.Order
{
    /// <summary>
    /// All queue, thread and form state is static, so every instance feeds the same queues and
    /// worker slots. Instance fields hold only the DTO factory references, which each send method
    /// reassigns before use.
    /// </summary>
    public class OMSWrapper
    {
        /// <summary>
        /// Size of the single-order thread pool and of m_OrderThreads. SetOrderThreads loads it
        /// from the trading form and turns 0 into 10. It stays at its starting value of 0 when
        /// order threading is off, and SendOrders then never reads it.
        /// </summary>
        static int Threadcount = 0;
        /// <summary>
        /// Number of slots in WorkerThreads and CancelWorkerThreads. SetOrderThreads recomputes it
        /// from Threadcount, so the value here only matters if that method never runs.
        /// </summary>
        static int ThreadBulkcount = 10;

        /// <summary>
        /// The one dispatcher thread for bulk orders. SendBulkOrders creates it on first use and
        /// wakes it with Interrupt while it sleeps without a timeout.
        /// </summary>
        static Thread HandleThread = null;
        /// <summary>
        /// Set by the dispatcher while it has just released a worker and is waiting out the bulk
        /// delay. SendBulkOrders returns at once while this is true, because the dispatcher loops
        /// back, sees the newly queued item and needs no wake-up.
        /// </summary>
        static bool isThreadWaiting = false;
        /// <summary>
        /// Milliseconds the bulk dispatcher sleeps after releasing one worker, so it paces bulk
        /// orders to about one per delay period. Every constructor call copies it from
        /// MdiOrderClass.ThreadDelay.
        /// </summary>
        static int n_BulkOrderDelay = 0;

        public TransporterFactory lObjTransporterFactory;
        /// <summary>
        /// Reassigned from OMSDTOFactory.getInstance() at the start of each send. The cancel branch
        /// and the spread method read it after that assignment, so they depend on it having just
        /// been set.
        /// </summary>
        public OMSDTOFactory lobjDTOFactory;
        public OMSDTOHeader lobjDTOHeader;

        /// <summary>
        /// One slot per pooled single-order thread. Slots start null and are filled lazily by
        /// SendOrders, which also replaces a thread that has stopped.
        /// </summary>
        private static List<Thread> m_OrderThreads = null;
        /// <summary>
        /// Pending single orders shared by the caller and all pooled threads. Every Enqueue and
        /// Dequeue happens inside Monitor.Enter and Monitor.Exit on the queue object itself.
        /// </summary>
        private static Queue<OrderInfo> m_QueueOrderInfo = null;
        /// <summary>
        /// Pending bulk orders. The bulk workers each take one item per wake-up, and the
        /// dispatcher's wake-ups set the pace.
        /// </summary>
        private static Queue<OrderInfo> m_QueueBulkOrderInfo = null;
        /// <summary>
        /// Pending cancels from CancelAllOrder. Each cancel worker keeps dequeuing until the queue
        /// is empty and only then sleeps.
        /// </summary>
        private static Queue<OrderInfo> m_QueueBulkCancelOrderInfo = null;
        private static MdiOrderClass m_frmMdi;
        /// <summary>
        /// Copied from the form's ordThread flag. When false, SendOrders sends on the caller's
        /// thread and the single-order queue is never created.
        /// </summary>
        static bool IsThrading;
        private static List<Thread> WorkerThreads;
        private static List<Thread> CancelWorkerThreads;
        /// <summary>
        /// Trading form whose updateMessageListener receives error messages and kill-switch
        /// updates. Set by SetOrderThreads; every path that touches the message area depends on it.
        /// </summary>
        public static MdiTrading frmMditrading;

        public OMSWrapper()
        {
            // Copies the form's thread delay into the shared static on every construction, so the
            // most recently built instance sets the bulk pacing for all instances.
            n_BulkOrderDelay = MdiOrderClass.ThreadDelay;
        }
        public static void SetOrderThreads(MdiOrderClass  m_Trading)
        {
            // Wires the shared state to the trading form. This must run before SendOrders with
            // threading on, SendBulkOrders or SendBulkCancelOrders; otherwise their queues are
            // null and the resulting exception makes them log and return -1.
            m_frmMdi = m_Trading;
            frmMditrading = m_Trading.frmMdi;
            IsThrading = m_frmMdi.ordThread;
            if (IsThrading)
            {
                Threadcount = m_frmMdi.ordThreadCount;
                // A configured count of 0 would leave no pool slots, so 10 is used instead.
                if (Threadcount == 0)
                {
                    Threadcount = 10;
                }
                // The argument is only the queue's starting capacity, not a limit; more orders
                // than threads can wait in it.
                m_QueueOrderInfo = new Queue<OrderInfo>(Threadcount);
                m_OrderThreads = new List<Thread>();
                // Slots are filled with nulls so that SendOrders can index every position and
                // start threads lazily.
                for (int i = 0; i < Threadcount; i++)
                {
                    Thread n_Thread = null;
                    m_OrderThreads.Add(n_Thread);
                }
            }
            // The bulk and cancel queues are always created, whether or not single-order threading
            // is on.
            m_QueueBulkCancelOrderInfo = new Queue<OrderInfo>();
            m_QueueBulkOrderInfo = new Queue<OrderInfo>();
            WorkerThreads = new List<Thread>();
            CancelWorkerThreads = new List<Thread>();
            // Gives at least 15 bulk and cancel slots. For example, Threadcount 10 (or 0 with
            // threading off) gives 15, and Threadcount 20 gives 20.
            ThreadBulkcount = Threadcount < 16 ? 15 : Threadcount;
            for (int i = 0; i < ThreadBulkcount; i++)
            {
                Thread n_WorkerThread = null;
                Thread n_CancelThread = null;
                WorkerThreads.Add(n_WorkerThread);
                CancelWorkerThreads.Add(n_CancelThread);
            }


        }

        #region Order API Call
        /// <summary>
        /// Builds the DTO for the OrderInfo's SetGetSendOrderType, calls the service synchronously
        /// and returns the response header's error code, where 0 means accepted. Every queued path,
        /// the googly thread and the direct path end here. The finally block runs whatever
        /// happened: kill-switch callbacks, the offline-order status update, the error popup for
        /// non-zero codes and a log line.
        /// </summary>
        public int SendOrdertoOMS(OrderInfo n_OrderInfoAll)
        {
            int ErrorCode = -1;
            long transID = 0;
            OMSDTO OmsDTO = null;
            try
            {
                // With no service, nothing is sent and ErrorCode stays -1, so the finally block
                // reports a failure.
                if (MdiTrading.ltOMSService != null)
                {
                    lobjDTOFactory = OMSDTOFactory.getInstance();

                    // A SendOrderType other than new, modify or cancel matches no case and leaves
                    // ErrorCode at -1.
                    switch (n_OrderInfoAll.SetGetSendOrderType)
                    {
                        case (int)OrderType.New_Order:
                            NewOrderDTO newOrde = OMSDTOFactory.getInstance().getNewOrderDTO();
                            newOrde.setProtectionPercetage((double)n_OrderInfoAll.SetGetProtectionPerc);
                            newOrde.getDTOHeader().setSessionKey(MdiTrading.OmsSesssionKey);
                            newOrde.getDTOHeader().setLoginID(n_OrderInfoAll.SetGetLogin_id);
                            newOrde.setBuySell((int)n_OrderInfoAll.SetGetBuy_sell);
                            newOrde.setDiscloseQty((double)n_OrderInfoAll.SetGetDiscQty);
                            newOrde.setIoc((int)n_OrderInfoAll.SetGetbIOC);
                            newOrde.setPrice((double)n_OrderInfoAll.SetGetPrice);
                            newOrde.setPriceCondition((int)n_OrderInfoAll.SetGetPrice_cond);
                            newOrde.setProClient(n_OrderInfoAll.SetGetClient_type);
                            newOrde.setProductType((int)n_OrderInfoAll.SetGetProduct_type);
                            newOrde.setQty((double)n_OrderInfoAll.SetGetQty);
                            newOrde.setSecurityCode(n_OrderInfoAll.SetGetLookup_symbol);
                            newOrde.setEnteringUserCode(n_OrderInfoAll.SetGetOrdering_User_id);
                            newOrde.setTriggerPrice((double)n_OrderInfoAll.SetGetTriggerPrice);
                            newOrde.setOrderingUserCode(n_OrderInfoAll.SetGetOrdering_client_id);
                            newOrde.setVenueCode(n_OrderInfoAll.SetGetExchange);
                            newOrde.setVenueScripCode(n_OrderInfoAll.SetGetScripCode);
                            newOrde.setMktPhaseCD((int)n_OrderInfoAll.SetGetTime_cond);
                            newOrde.setSegment((int)n_OrderInfoAll.SetGetSegment);
                            newOrde.setCovered(0);
                            newOrde.setMinFillQty((double)n_OrderInfoAll.SetGetMFQty);
                            newOrde.setOpenClose(n_OrderInfoAll.SetGetOpenClose);
                            newOrde.setChannel((int)n_OrderInfoAll.SetGetChannel);
                            newOrde.setPortfolioID(0);
                            newOrde.setPriorityCode(0);
                            newOrde.setProtectionPercetage(0.0);
                            newOrde.setTerminalID(123664);
                            newOrde.setCustodianID(n_OrderInfoAll.SetGetCustodianID);
                            newOrde.setSeries(n_OrderInfoAll.SetGetSeries);
                            newOrde.setInstrumentType(n_OrderInfoAll.SetGetInstType);
                            newOrde.setExpirationDate((DateTime)n_OrderInfoAll.SetGetExpDate);
                            newOrde.setStrikePrice((double)n_OrderInfoAll.SetGetStrikePrice);
                            newOrde.setCallPut(n_OrderInfoAll.SetGetCallPut);
                            newOrde.setStyle(n_OrderInfoAll.SetGetStyle);
                            // The time condition's text doubles as the TIF code. Only a GTD
                            // condition carries a TIF date, so SetGetTifdate is cast to DateTime
                            // only in that case.
                            newOrde.setTifCD(n_OrderInfoAll.SetGetTime_cond.ToString());
                            if (n_OrderInfoAll.SetGetTime_cond.ToString().Equals("GTD"))
                            {
                                newOrde.setTifDate((DateTime)n_OrderInfoAll.SetGetTifdate);
                            }
                            newOrde.setAnywhereOrder((int)n_OrderInfoAll.SetGetAnywhereTrade);
                            newOrde.setOrderSubType((int)n_OrderInfoAll.SetGetOrderSubType);
                            newOrde.setOrderSource((int)n_OrderInfoAll.SetGetorder_source);
                            newOrde.setOrderType((int)n_OrderInfoAll.SetGetOrder_type);
                            newOrde.setPurchaseType((int)n_OrderInfoAll.SetGetPurchaseType);
                            newOrde.setDepositorySettlement(n_OrderInfoAll.SetGetDepositorySettlement);
                            newOrde.setDpId(n_OrderInfoAll.SetGetDpId);
                            newOrde.setDpClientCode(n_OrderInfoAll.SetGetDPClientCode);
                            newOrde.setMOH(n_OrderInfoAll.SetGetMOH);
                            newOrde.setClientid2(n_OrderInfoAll.SetGetOrderingUserCode2);
                            newOrde.setClientid3(n_OrderInfoAll.SetGetOrderingUserCode3);
                            newOrde.setClient2Name(n_OrderInfoAll.SetGetClient2Name);
                            newOrde.setClient3Name(n_OrderInfoAll.SetGetClient3Name);
                            newOrde.setClient2Pan(n_OrderInfoAll.SetGetClient2Pan);
                            newOrde.setClient3Pan(n_OrderInfoAll.SetGetClient3Pan);
                            newOrde.setClient2Kyc(n_OrderInfoAll.SetGetClient2Kyc);
                            newOrde.setClient3Kyc(n_OrderInfoAll.SetGetClient3Kyc);
                            newOrde.setFolioNumber(n_OrderInfoAll.SetGetFolioNumber);
                            LogBeforSubInformation("New order ", n_OrderInfoAll);
                            // For an order that is not online, the type is forced to NEW_ORDER on
                            // both the OrderInfo and the DTO before the one-argument placeOrder
                            // call. An online order uses the overload taking true and keeps the
                            // type it already had.
                            if (!n_OrderInfoAll.SetGetOnlineOrderType)
                            {
                                n_OrderInfoAll.SetGetOrder_type = FieldType.OrderTypeValue.NEW_ORDER;
                                newOrde.setOrderType((int)n_OrderInfoAll.SetGetOrder_type);
                                OmsDTO = MdiTrading.ltOMSService.placeOrder(newOrde) as NewOrderResponseDTO;
                            }
                            else
                            {
                                OmsDTO = MdiTrading.ltOMSService.placeOrder(newOrde, true) as NewOrderResponseDTO;
                            }
                            // A null or non-matching response leaves ErrorCode at -1. transID is
                            // captured here so the finally block can pass it to the kill-switch
                            // and offline-order updates.
                            if (OmsDTO != null)
                            {
                                NewOrderResponseDTO newOrdResponse = OmsDTO as NewOrderResponseDTO;
                                ErrorCode = newOrdResponse.getDTOHeader().getErrorCode();
                                transID = newOrdResponse.getTransID();
                                if (ErrorCode == 0)
                                {
                                    LogAfterSubInformation("New Order Reply", newOrdResponse);
                                }
                            }
                            break;

                        // Modify orders reuse the original TransID and send the quantity change as
                        // well as the new total quantity.
                        case (int)OrderType.Modify_Order:
                            ModifyOrderDTO modifyOrder = OMSDTOFactory.getInstance().getModifyOrderDTO();
                            modifyOrder.getDTOHeader().setSessionKey(MdiTrading.OmsSesssionKey);
                            modifyOrder.getDTOHeader().setLoginID(n_OrderInfoAll.SetGetLogin_id);
                            modifyOrder.setDiscloseQty((double)n_OrderInfoAll.SetGetDiscQty);
                            modifyOrder.setTransID(n_OrderInfoAll.SetGetTransID);
                            modifyOrder.setOrderingUserCode(n_OrderInfoAll.SetGetOrdering_client_id);
                            modifyOrder.setPrice((double)n_OrderInfoAll.SetGetPrice);
                            modifyOrder.setPriceCondition((int)n_OrderInfoAll.SetGetPrice_cond);
                            modifyOrder.setQty((double)n_OrderInfoAll.SetGetQty);
                            modifyOrder.setEnteringUserCode(n_OrderInfoAll.SetGetOrdering_User_id);
                            modifyOrder.setTriggerPrice((double)n_OrderInfoAll.SetGetTriggerPrice);
                            modifyOrder.setExecQty((double)n_OrderInfoAll.SetGetExecQty);
                            // SetChangeQty gives the new quantity minus the pending quantity, so a
                            // reduction is sent as a negative change.
                            modifyOrder.setQtyChange(SetChangeQty(n_OrderInfoAll));
                            // The channel here is fixed at 4, while new orders take it from the
                            // OrderInfo and spread legs choose it by role.
                            modifyOrder.setChannel(4);
                            modifyOrder.setMisc1(MdiTrading.UserDetails.SetGetRoleID.ToString());
                            modifyOrder.setOrderType((int)n_OrderInfoAll.SetGetOrder_type);
                            modifyOrder.setProductType((int)n_OrderInfoAll.SetGetProduct_type);
                            modifyOrder.setVenueCode(n_OrderInfoAll.SetGetExchange);
                            modifyOrder.setProClient(n_OrderInfoAll.SetGetClient_type);
                            modifyOrder.setIoc((int)n_OrderInfoAll.SetGetbIOC);
                            modifyOrder.setTifCD(n_OrderInfoAll.SetGetTime_cond.ToString());
                            modifyOrder.setOrderSubType((int)n_OrderInfoAll.SetGetOrderSubType);
                            modifyOrder.setOrderSource((int)n_OrderInfoAll.SetGetorder_source);
                            if (n_OrderInfoAll.SetGetTime_cond.ToString().Equals("GTD"))
                            {
                                modifyOrder.setTifDate((DateTime)n_OrderInfoAll.SetGetTifdate);
                            }
                            modifyOrder.setPurchaseType((int)n_OrderInfoAll.SetGetPurchaseType);
                            modifyOrder.setDepositorySettlement(n_OrderInfoAll.SetGetDepositorySettlement);
                            modifyOrder.setDpId(n_OrderInfoAll.SetGetDpId);
                            modifyOrder.setDpClientCode(n_OrderInfoAll.SetGetDPClientCode);
                            modifyOrder.setMOH(n_OrderInfoAll.SetGetMOH);
                            modifyOrder.setClientid2(n_OrderInfoAll.SetGetOrderingUserCode2);
                            modifyOrder.setClientid3(n_OrderInfoAll.SetGetOrderingUserCode3);
                            modifyOrder.setClient2Name(n_OrderInfoAll.SetGetClient2Name);
                            modifyOrder.setClient3Name(n_OrderInfoAll.SetGetClient3Name);
                            modifyOrder.setClient2Pan(n_OrderInfoAll.SetGetClient2Pan);
                            modifyOrder.setClient3Pan(n_OrderInfoAll.SetGetClient3Pan);
                            modifyOrder.setClient2Kyc(n_OrderInfoAll.SetGetClient2Kyc);
                            modifyOrder.setClient3Kyc(n_OrderInfoAll.SetGetClient3Kyc);
                            modifyOrder.setFolioNumber(n_OrderInfoAll.SetGetFolioNumber);

                            LogBeforSubInformation("Modify order ", n_OrderInfoAll);
                            ModifyOrderResponseDTO modifyOrdResponse;
                            // Routing: an order that is not online and has type OFFLINE_ORDER goes
                            // to modifyOfflineOrder. Any other order that is not online is retyped
                            // MODIFY_ORDER and sent with modifyOrder. An online order uses the
                            // modifyOrder overload taking true.
                            if (!n_OrderInfoAll.SetGetOnlineOrderType)
                            {
                                if ((int)n_OrderInfoAll.SetGetOrder_type == (int)FieldType.OrderTypeValue.OFFLINE_ORDER)
                                {
                                    modifyOrdResponse = MdiTrading.ltOMSService.modifyOfflineOrder(modifyOrder) as ModifyOrderResponseDTO;
                                }
                                else
                                {
                                    n_OrderInfoAll.SetGetOrder_type = FieldType.OrderTypeValue.MODIFY_ORDER;
                                    modifyOrder.setOrderType((int)n_OrderInfoAll.SetGetOrder_type);
                                    modifyOrdResponse = MdiTrading.ltOMSService.modifyOrder(modifyOrder) as ModifyOrderResponseDTO;
                                }

                            }
                            else
                            {
                                modifyOrdResponse = MdiTrading.ltOMSService.modifyOrder(modifyOrder, true) as ModifyOrderResponseDTO;
                            }

                            OmsDTO = modifyOrdResponse;
                            // transID is not read for modifies, so it stays 0. The kill-switch
                            // callbacks then do not fire, and any offline-order update records 0.
                            ErrorCode = modifyOrdResponse.getDTOHeader().getErrorCode();
                            if (ErrorCode == 0)
                            {
                                LogAfterModify("Modify Order Reply", n_OrderInfoAll, modifyOrdResponse);
                            }
                            break;
                        case (int)OrderType.Cancel_Order:
                            CancelOrderDTO CancelOrder = lobjDTOFactory.getCancelOrderDTO();
                            CancelOrder.getDTOHeader().setSessionKey(MdiTrading.OmsSesssionKey);
                            CancelOrder.getDTOHeader().setLoginID(n_OrderInfoAll.SetGetLogin_id);
                            CancelOrder.setTransID(n_OrderInfoAll.SetGetTransID);
                            CancelOrder.setEnteringUserCode(n_OrderInfoAll.SetGetOrdering_User_id);
                            CancelOrder.setOrderingUserCode(n_OrderInfoAll.SetGetOrdering_client_id);
                            CancelOrder.setChannel((int)n_OrderInfoAll.SetGetChannel);
                            CancelOrder.setMisc1(MdiTrading.UserDetails.SetGetRoleID.ToString());
                            CancelOrder.setOrderType((int)n_OrderInfoAll.SetGetOrder_type);
                            LogBeforSubInformation("Cancel order ", n_OrderInfoAll);
                            CancelOrderResponseDTO CancelOrdResponse;
                            // Same routing as modify: OFFLINE_ORDER_CANCEL orders that are not
                            // online go to cancelOfflineOrder, other orders that are not online
                            // are retyped CANCEL_ORDER, and online ones use the overload taking
                            // true.
                            if (!n_OrderInfoAll.SetGetOnlineOrderType)
                            {
                                if ((int)n_OrderInfoAll.SetGetOrder_type == (int)FieldType.OrderTypeValue.OFFLINE_ORDER_CANCEL)
                                {
                                    CancelOrdResponse = MdiTrading.ltOMSService.cancelOfflineOrder(CancelOrder) as CancelOrderResponseDTO;
                                }
                                else
                                {
                                    n_OrderInfoAll.SetGetOrder_type = FieldType.OrderTypeValue.CANCEL_ORDER;
                                    CancelOrder.setOrderType((int)n_OrderInfoAll.SetGetOrder_type);
                                    CancelOrdResponse = MdiTrading.ltOMSService.cancelOrder(CancelOrder) as CancelOrderResponseDTO;
                                }

                            }
                            else
                            {
                                CancelOrdResponse = MdiTrading.ltOMSService.cancelOrder(CancelOrder, true) as CancelOrderResponseDTO;
                            }

                            // A null response leaves ErrorCode at -1. The reply log runs for any
                            // non-null response, whatever its error code.
                            if (CancelOrdResponse != null)
                            {
                                ErrorCode = CancelOrdResponse.getDTOHeader().getErrorCode();
                                LogAfterCancel("CancelOrder Reply", CancelOrdResponse);
                            }
                            break;

                    }
                }
            }
            catch (FrontEndException Ex)
            {
                // Both catch blocks set -1 and log; the finally block still runs and shows the
                // error popup.
                ErrorCode = -1;
                MdiTrading.pLogger.WriteLine(LogType.Error, "Error in New Order  - " + Ex.StackTrace.ToString() + "Message - " + Ex.Message);
            }
            catch (Exception Ex)
            {
                ErrorCode = -1;
                MdiTrading.pLogger.WriteLine(LogType.Error, "Error in New Order  - " + Ex.StackTrace.ToString() + "Message - " + Ex.Message);
            }
            finally
            {
                // Only a new order that got a non-zero TransID, has an internal trans ID and came
                // from the kill switch reaches these callbacks. A square-off order meets both
                // conditions, so the square-off update runs first and the pool-sell update
                // follows. Each gets the OrderInfo with TransID set to the exchange-assigned
                // value.
                if (!String.IsNullOrEmpty(n_OrderInfoAll.SetGetInternalTransID) && n_OrderInfoAll.SetGetRMSRemarks == "SquareOff" && (int)n_OrderInfoAll.SetGetorder_source == (int)(FieldType.OrderSourceValue.KILLSWITCH) && transID != 0)
                {
                    n_OrderInfoAll.SetGetTransID = transID;
                    frmMditrading.updateMessageListener.UpdateForSquareOffOrderFromWrapperClass(n_OrderInfoAll);
                }
                if (!String.IsNullOrEmpty(n_OrderInfoAll.SetGetInternalTransID) && (int)n_OrderInfoAll.SetGetorder_source == (int)(FieldType.OrderSourceValue.KILLSWITCH) && transID != 0)
                {
                    n_OrderInfoAll.SetGetTransID = transID;
                    frmMditrading.updateMessageListener.UpdateForRejectedPoolSellOrderFromWrapperClass(n_OrderInfoAll);
                }
                // Orders loaded from the offline store carry a positive key. Their stored status
                // becomes SENT when the code is 0, otherwise REJECT with the error code kept as
                // text.
                if (n_OrderInfoAll.SetGetOrderIdentifier == "OFFLINE")
                {
                    if (n_OrderInfoAll.SetGetOfflineKey > 0)
                    {
                        if (ErrorCode == 0)
                        {
                            DBOperations n_Dbop = new DBOperations();
                            n_Dbop.UpdateOfflineOrd(n_OrderInfoAll.SetGetOfflineKey, (int)OfflineStatus.SENT, transID, "0");
                        }
                        else
                        {
                            DBOperations n_Dbop = new DBOperations();
                            n_Dbop.UpdateOfflineOrd(n_OrderInfoAll.SetGetOfflineKey, (int)OfflineStatus.REJECT, transID, ErrorCode.ToString());
                        }
                    }
                }

                // A non-zero code shows a modal popup. This blocks the thread that sent the order,
                // which may be a pool or worker thread, until the user closes it.
                if (ErrorCode != 0)
                {
                    SetMessages(ErrorCode, n_OrderInfoAll, OmsDTO);
                }
                // The hash code is used only as a thread tag in the log.
                MdiTrading.pLogger.WriteLine(LogType.Info, "Dispose Thread Id " + Thread.CurrentThread.GetHashCode());
            }
            return ErrorCode;
        }
        /// <summary>
        /// Square-off variant of SendOrdertoOMS. Only the New_Order send type is handled; it builds
        /// a SquareOffRequestDTO and calls placeSquareoffOrder. The result handling and finally
        /// block match SendOrdertoOMS, so kill-switch and offline-order updates depend on the
        /// TransID in the response.
        /// </summary>
        public int SendOrdertoRMS(OrderInfo n_OrderInfoAll)
        {
            int ErrorCode = -1;
            long transID = 0;
            OMSDTO OmsDTO = null;
            try
            {
                if (MdiTrading.ltOMSService != null)
                {
                    lobjDTOFactory = OMSDTOFactory.getInstance();

                    switch (n_OrderInfoAll.SetGetSendOrderType)
                    {
                        case (int)OrderType.New_Order:
                            SquareOffRequestDTO RMSOrde = OMSDTOFactory.getInstance().getSquareOffRequestDTO();
                            RMSOrde.getDTOHeader().setSessionKey(MdiTrading.OmsSesssionKey);
                            RMSOrde.getDTOHeader().setLoginID(n_OrderInfoAll.SetGetLogin_id);
                            RMSOrde.setBuySell((int)n_OrderInfoAll.SetGetBuy_sell);
                            RMSOrde.setProductType((int)n_OrderInfoAll.SetGetProduct_type);
                            RMSOrde.setQty((double)n_OrderInfoAll.SetGetQty);
                            RMSOrde.setSecurityCode(n_OrderInfoAll.SetGetLookup_symbol);
                            RMSOrde.setEnteringUserCode(n_OrderInfoAll.SetGetOrdering_User_id);
                            RMSOrde.setUserCode(n_OrderInfoAll.SetGetOrdering_client_id);
                            RMSOrde.setOrderingUserCode(n_OrderInfoAll.SetGetOrdering_client_id);
                            RMSOrde.setVenueCode(n_OrderInfoAll.SetGetExchange);
                            RMSOrde.setVenueScripCode(n_OrderInfoAll.SetGetScripCode);
                            RMSOrde.setSegment((int)n_OrderInfoAll.SetGetSegment);
                            RMSOrde.setInstrumentType(n_OrderInfoAll.SetGetInstType);
                            RMSOrde.setStrikePrice((double)n_OrderInfoAll.SetGetStrikePrice);
                            RMSOrde.setCallPut(n_OrderInfoAll.SetGetCallPut);
                            RMSOrde.setStyle(n_OrderInfoAll.SetGetStyle);
                            //Added for Kill Switch Implementation
                            RMSOrde.setMisc3(n_OrderInfoAll.SetGetMisc3);
                            LogBeforSubInformation("New order ", n_OrderInfoAll);
                            if (!n_OrderInfoAll.SetGetOnlineOrderType)
                            {
                                n_OrderInfoAll.SetGetOrder_type = FieldType.OrderTypeValue.NEW_ORDER;
                                OmsDTO = MdiTrading.ltOMSService.placeSquareoffOrder(RMSOrde) as NewOrderResponseDTO;
                            }
                            else
                            {
                                OmsDTO = MdiTrading.ltOMSService.placeSquareoffOrder(RMSOrde) as NewOrderResponseDTO;
                            }
                            // The response is read as NewOrderResponseDTO; a null or different
                            // type leaves ErrorCode at -1.
                            if (OmsDTO != null)
                            {
                                NewOrderResponseDTO newOrdResponse = OmsDTO as NewOrderResponseDTO;
                                ErrorCode = newOrdResponse.getDTOHeader().getErrorCode();
                                transID = newOrdResponse.getTransID();
                                if (ErrorCode == 0)
                                {
                                    LogAfterSubInformation("New Order Reply", newOrdResponse);
                                }
                            }
                            break;
                    }
                }
            }
            catch (FrontEndException Ex)
            {
                ErrorCode = -1;
                MdiTrading.pLogger.WriteLine(LogType.Error, "Error in New Order  - " + Ex.StackTrace.ToString() + "Message - " + Ex.Message);
            }
            catch (Exception Ex)
            {
                ErrorCode = -1;
                MdiTrading.pLogger.WriteLine(LogType.Error, "Error in New Order  - " + Ex.StackTrace.ToString() + "Message - " + Ex.Message);
            }
            finally
            {
                // This finally block repeats the one in SendOrdertoOMS, so both send paths update
                // kill-switch state, offline orders and the user in the same way.
                if (!String.IsNullOrEmpty(n_OrderInfoAll.SetGetInternalTransID) && n_OrderInfoAll.SetGetRMSRemarks == "SquareOff" && (int)n_OrderInfoAll.SetGetorder_source == (int)(FieldType.OrderSourceValue.KILLSWITCH) && transID != 0)
                {
                    n_OrderInfoAll.SetGetTransID = transID;
                    frmMditrading.updateMessageListener.UpdateForSquareOffOrderFromWrapperClass(n_OrderInfoAll);
                }
                if (!String.IsNullOrEmpty(n_OrderInfoAll.SetGetInternalTransID) && (int)n_OrderInfoAll.SetGetorder_source == (int)(FieldType.OrderSourceValue.KILLSWITCH) && transID != 0)
                {
                    n_OrderInfoAll.SetGetTransID = transID;
                    frmMditrading.updateMessageListener.UpdateForRejectedPoolSellOrderFromWrapperClass(n_OrderInfoAll);
                }
                if (n_OrderInfoAll.SetGetOrderIdentifier == "OFFLINE")
                {
                    if (n_OrderInfoAll.SetGetOfflineKey > 0)
                    {
                        if (ErrorCode == 0)
                        {
                            DBOperations n_Dbop = new DBOperations();
                            n_Dbop.UpdateOfflineOrd(n_OrderInfoAll.SetGetOfflineKey, (int)OfflineStatus.SENT, transID, "0");
                        }
                        else
                        {
                            DBOperations n_Dbop = new DBOperations();
                            n_Dbop.UpdateOfflineOrd(n_OrderInfoAll.SetGetOfflineKey, (int)OfflineStatus.REJECT, transID, ErrorCode.ToString());
                        }
                    }
                }
                if (ErrorCode != 0)
                {
                    SetMessages(ErrorCode, n_OrderInfoAll, OmsDTO);
                }
                MdiTrading.pLogger.WriteLine(LogType.Info, "Dispose Thread Id " + Thread.CurrentThread.GetHashCode());
            }
            return ErrorCode;
        }




        /// <summary>
        /// Sends a multi-leg order as one nested request and returns its header's error code. Each
        /// leg is built as a separate NewOrderDTO, and the list is submitted only when there are at
        /// least two legs. With zero or one leg nothing is sent, ErrorCode stays -1 and the generic
        /// failure popup appears.
        /// </summary>
        public int SendSpreadOrder(List<OrderInfo> SpreadOrderinfo)
        {
            List<OMSDTO> lstSpreadLegOrd = new List<OMSDTO>();
            int ErrorCode = -1;
            string loginID = "";
            try
            {
                foreach (OrderInfo n_OrderInfo in SpreadOrderinfo)
                {

                    // The nested request's login ID comes from the last leg processed, so all legs
                    // are expected to share a user.
                    loginID = n_OrderInfo.SetGetOrdering_User_id;
                    lobjDTOFactory = OMSDTOFactory.getInstance();
                    NewOrderDTO n_Leg_NewOrder = lobjDTOFactory.getNewOrderDTO();
                    n_Leg_NewOrder.getDTOHeader().setSessionKey(MdiTrading.OmsSesssionKey);
                    n_Leg_NewOrder.getDTOHeader().setLoginID(n_OrderInfo.SetGetOrdering_User_id);
                    n_Leg_NewOrder.setOrderSubType((int)n_OrderInfo.SetGetOrderSubType);
                    n_Leg_NewOrder.setBuySell((int)n_OrderInfo.SetGetBuy_sell);
                    n_Leg_NewOrder.setDiscloseQty((double)n_OrderInfo.SetGetDiscQty);
                    n_Leg_NewOrder.setIoc((int)n_OrderInfo.SetGetbIOC);
                    n_Leg_NewOrder.setPrice((double)n_OrderInfo.SetGetPrice);
                    n_Leg_NewOrder.setPriceCondition((int)n_OrderInfo.SetGetPrice_cond);
                    n_Leg_NewOrder.setProClient(n_OrderInfo.SetGetClient_type);
                    n_Leg_NewOrder.setProductType((int)n_OrderInfo.SetGetProduct_type);
                    n_Leg_NewOrder.setQty((double)n_OrderInfo.SetGetQty);
                    n_Leg_NewOrder.setSecurityCode(n_OrderInfo.SetGetLookup_symbol);
                    n_Leg_NewOrder.setEnteringUserCode(n_OrderInfo.SetGetOrdering_User_id);
                    n_Leg_NewOrder.setTriggerPrice((double)n_OrderInfo.SetGetTriggerPrice);
                    n_Leg_NewOrder.setOrderingUserCode(n_OrderInfo.SetGetOrdering_client_id);
                    n_Leg_NewOrder.setVenueCode(n_OrderInfo.SetGetExchange);
                    n_Leg_NewOrder.setVenueScripCode(n_OrderInfo.SetGetScripCode);
                    n_Leg_NewOrder.setMktPhaseCD((int)n_OrderInfo.SetGetTime_cond);
                    n_Leg_NewOrder.setSegment((int)n_OrderInfo.SetGetSegment);
                    n_Leg_NewOrder.setCovered(0);
                    n_Leg_NewOrder.setMinFillQty((double)n_OrderInfo.SetGetMFQty);
                    n_Leg_NewOrder.setOpenClose(n_OrderInfo.SetGetOpenClose);
                    // int.Parse throws on a role ID that is not numeric, and the outer catch then
                    // turns the whole spread into -1. Roles of 60 and above send on channel 3, all
                    // others on channel 4.
                    if (int.Parse(MdiTrading.UserDetails.SetGetRoleID) >= 60)
                    {
                        n_Leg_NewOrder.setChannel(3);
                    }
                    else
                    {
                        n_Leg_NewOrder.setChannel(4);
                    }
                    // Every leg is forced to NEW_ORDER, and the caller's OrderInfo objects are
                    // changed as well.
                    n_OrderInfo.SetGetOrder_type = FieldType.OrderTypeValue.NEW_ORDER;
                    n_Leg_NewOrder.setOrderType((int)n_OrderInfo.SetGetOrder_type);
                    n_Leg_NewOrder.setPortfolioID(0);
                    n_Leg_NewOrder.setPriorityCode(0);
                    n_Leg_NewOrder.setProtectionPercetage(0.0);
                    n_Leg_NewOrder.setTerminalID(123664);
                    n_Leg_NewOrder.setCustodianID(n_OrderInfo.SetGetCustodianID);
                    n_Leg_NewOrder.setSeries(n_OrderInfo.SetGetSeries);

                    n_Leg_NewOrder.setMisc1(MdiTrading.UserDetails.SetGetRoleID.ToString());

                    n_Leg_NewOrder.setInstrumentType(n_OrderInfo.SetGetInstType);
                    n_Leg_NewOrder.setExpirationDate((DateTime)n_OrderInfo.SetGetExpDate);
                    n_Leg_NewOrder.setStrikePrice((double)n_OrderInfo.SetGetStrikePrice);
                    n_Leg_NewOrder.setCallPut(n_OrderInfo.SetGetCallPut);
                    n_Leg_NewOrder.setStyle(n_OrderInfo.SetGetStyle);
                    //For Setting validity as Day or GTD
                    n_Leg_NewOrder.setTifCD(n_OrderInfo.SetGetTime_cond.ToString());
                    if (n_OrderInfo.SetGetTime_cond.ToString().Equals("GTD"))
                    {
                        n_Leg_NewOrder.setTifDate((DateTime)n_OrderInfo.SetGetTifdate);
                    }

                    n_Leg_NewOrder.setAnywhereOrder((int)n_OrderInfo.SetGetAnywhereTrade);

                    n_Leg_NewOrder.setOrderSubType((int)n_OrderInfo.SetGetOrderSubType);
                    LogBeforSubInformation("New Spread/Leg order ", n_OrderInfo);
                    lstSpreadLegOrd.Add(n_Leg_NewOrder);
                }
                // One call to placeNestedOrder carries all legs, and the header error code covers
                // the whole group.
                if (lstSpreadLegOrd.Count > 1)
                {
                    NestedRequestDTO groupNewOrder = lobjDTOFactory.getNestedRequestDTO();
                    groupNewOrder.getDTOHeader().setSessionKey(MdiTrading.OmsSesssionKey);
                    groupNewOrder.getDTOHeader().setLoginID(loginID);
                    groupNewOrder.setDtoList(lstSpreadLegOrd);
                    NestedResponseDTO groupNewOrdResponse = MdiTrading.ltOMSService.placeNestedOrder(groupNewOrder) as NestedResponseDTO;
                    if (groupNewOrdResponse != null)
                    {
                        ErrorCode = groupNewOrdResponse.getDTOHeader().getErrorCode();
                        if (ErrorCode == 0)
                        {
                            // Only an accepted group is logged leg by leg, and each element of the
                            // response list is cast to NewOrderResponseDTO.
                            foreach (NewOrderResponseDTO rspdto in groupNewOrdResponse.getDtoList())
                            {
                                LogAfterSubInformation("Spread-Leg Order Reply", rspdto);
                            }
                        }
                    }
                }

                // The finally block runs before this return, so a failed group still shows its
                // popup before the code reaches the caller.
                return ErrorCode;
            }
            catch (FrontEndException Ex)
            {
                ErrorCode = -1;
                MdiTrading.pLogger.WriteLine(LogType.Error, "Error in Spread Order  - " + Ex.StackTrace.ToString() + "Message - " + Ex.Message);
            }
            catch (Exception Ex)
            {
                ErrorCode = -1;
                MdiTrading.pLogger.WriteLine(LogType.Error, "Error in SpreadOrder  - " + Ex.StackTrace.ToString() + "Message - " + Ex.Message);
            }
            finally
            {
                if (ErrorCode != 0)
                {
                    // The spread overload has no single OrderInfo, so its message carries no order
                    // details.
                    SetMessages(ErrorCode);
                }
                MdiTrading.pLogger.WriteLine(LogType.Info, "Dispose Thread Id " + Thread.CurrentThread.GetHashCode());
            }
            return ErrorCode;
        }


        #endregion

        #region Message Popup for Errors

        /// <summary>
        /// Builds and shows the failure message for one order: a modal popup, a line in the form's
        /// message area and an error log entry. The text depends on the code: a known positive code
        /// uses the error table, an unknown positive code uses a generic resource message, and a
        /// zero or negative code is reported as 901. Any exception inside is logged and swallowed,
        /// so reporting never throws back into the send path.
        /// </summary>
        private void SetMessages(int ErrorCode, OrderInfo n_Orderinfo, OMSDTO m_OMSDTO)
        {
            try
            {
                string str_Errors = "";
                string strCaption = "";
                string strErrValue = "";
                string OrderParams = "";
                string strContractMonth = "";
                MsgStruct MsgAlert = new MsgStruct();
                MsgAlert.MsgTitle = "Order";

                // SendOrders passes a null order for a full pool, so order details are added only
                // when an order exists.
                if (n_Orderinfo != null)
                {
                    double price = Convert.ToDouble(n_Orderinfo.SetGetPrice);
                    string strPrice = price.ToString(MdiTrading.strDigits);
                    double triggerPrice = Convert.ToDouble(n_Orderinfo.SetGetTriggerPrice);
                    string strTriggerPrice = triggerPrice.ToString(MdiTrading.strDigits);
                    ExchangeHelper n_ExchIns = null;
                    if (MdiTrading.CurrentExchanges.ContainsKey(n_Orderinfo.SetGetExchange))
                    {
                        n_ExchIns = MdiTrading.CurrentExchanges[n_Orderinfo.SetGetExchange];
                    }
                    // Derivative exchanges (type FO) describe the contract by expiry and, for
                    // options, strike, call/put and style. Other exchanges use the series.
                    if (n_ExchIns.SetGetExgType.Equals("FO"))
                    {
                        if ((n_Orderinfo.SetGetExpDate != null && !n_Orderinfo.SetGetExpDate.Equals("")))
                        {
                            DateTime exp_date = (DateTime)(n_Orderinfo.SetGetExpDate);
                            // Day, then the MonthType name for the month number, then the last two
                            // year digits. An expiry of 28 March 2024 gives "28", MonthType value
                            // 3's name and "24".
                            strContractMonth = exp_date.Day + ((MonthType)exp_date.Month).ToString() + exp_date.Year.ToString().Substring(2, 2);
                            if (n_Orderinfo.SetGetInstType.StartsWith("OPT"))
                            {
                                strContractMonth = strContractMonth + " Strike : " + n_Orderinfo.SetGetStrikePrice + " " + n_Orderinfo.SetGetCallPut + n_Orderinfo.SetGetStyle;
                            }
                        }
                    }
                    else
                    {
                        strContractMonth = n_Orderinfo.SetGetSeries;
                    }

                    // Forms one readable line with exchange, segment, side, product, quantity,
                    // symbol, contract, "@ price" and client, which is used in both the popup and
                    // the message area.
                    OrderParams = n_Orderinfo.SetGetExchange + " " + n_Orderinfo.SetGetSegment + " " + n_Orderinfo.SetGetBuy_sell + " "
                        + n_Orderinfo.SetGetProduct_type + " " + n_Orderinfo.SetGetQty + " " + n_Orderinfo.SetGetLookup_symbol + " "
                        + strContractMonth + " @ " + strPrice + "  " + n_Orderinfo.SetGetOrdering_client_id;
                }

                if (ErrorCode > 0)
                {
                    // Code 2903 with a response available adds the account's available and
                    // required buying power from the execution context. The extra note about span
                    // margin is shown only for NSECD and NSEFO.
                    if (MdiTrading.ErrCodes.m_Errorcode.ContainsKey(ErrorCode) && ErrorCode == 2903 && m_OMSDTO != null)
                    {
                        double availablebp = m_OMSDTO.getExecutionContext().getBp();
                        double requiredbp = m_OMSDTO.getExecutionContext().getRequiredBP();
                        str_Errors = MdiTrading.resources.GetString("OMSRejection") + " " + MdiTrading.ErrCodes.m_Errorcode[ErrorCode] + ".\r\nBuying power of " + n_Orderinfo.SetGetOrdering_client_id + " is " + availablebp + " and required is " + requiredbp + ". ";
                        if (n_Orderinfo.SetGetExchange == "NSECD" || n_Orderinfo.SetGetExchange == "NSEFO")
                        {
                            str_Errors += "\n(Span margin is inclusive in Required Buying Power for Derivatives)";
                        }
                        strCaption = MdiTrading.resources.GetString("message29");
                        strErrValue = MdiTrading.ErrCodes.m_Errorcode[ErrorCode];
                    }
                    else if (MdiTrading.ErrCodes.m_Errorcode.ContainsKey(ErrorCode))
                    {
                        string tempErrCode = "";
                        // For code 2919 the product type goes before the table text, so the
                        // message names the product that was rejected.
                        if (ErrorCode == 2919)
                        {
                            tempErrCode = n_Orderinfo.SetGetProduct_type + " ";
                        }
                        str_Errors = MdiTrading.resources.GetString("OMSRejection") + tempErrCode + MdiTrading.ErrCodes.m_Errorcode[ErrorCode];
                        strCaption = MdiTrading.resources.GetString("message29");
                        strErrValue = tempErrCode + MdiTrading.ErrCodes.m_Errorcode[ErrorCode];
                    }
                    else
                    {
                        str_Errors = MdiTrading.resources.GetString("message111");// Some Error Occured, please try later.
                        strCaption = MdiTrading.resources.GetString("message29");
                        strErrValue = str_Errors;
                    }
                }
                else
                {
                    // Zero or negative codes have no own table entry, so both branches show entry
                    // 901 and log 901. -1 also takes the application-specific caption and adds the
                    // generic retry text to the message-area value.
                    if (ErrorCode == -1)
                    {
                        str_Errors = (str_Errors + " " + MdiTrading.ErrCodes.m_Errorcode[901]);
                        strCaption = (MdiTrading.resources.GetString(MdiTrading.AppName) + MdiTrading.resources.GetString("message185"));
                        strErrValue = (str_Errors + MdiTrading.resources.GetString("message111"));
                        ErrorCode = 901;
                    }
                    else
                    {
                        str_Errors += MdiTrading.ErrCodes.m_Errorcode[901];
                        strCaption = MdiTrading.resources.GetString("message29");
                        strErrValue = str_Errors;
                        ErrorCode = 901;
                    }

                }
                MsgAlert.Msg = strErrValue + " " + OrderParams;
                MsgAlert.MsgColor = Color.DarkRed;
                MessageBox.Show(str_Errors + "\n" + OrderParams, strCaption, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                // A failing message-area update is ignored so that the log line below is still
                // written.
                try
                {
                    frmMditrading.updateMessageListener.UpdateMessageArea(MsgAlert);
                }
                catch (Exception)
                {

                }

                MdiTrading.pLogger.WriteLine(LogType.Error, "Error in Order : Error Code -" + ErrorCode + " " + str_Errors + " " + OrderParams);

            }
            catch (Exception Ex)
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "Error in New Order  - " + Ex.StackTrace.ToString() + "Message - " + Ex.Message);
            }
        }

        //BEGIN OrderMessage
        public void OrderMessage(NewOrderResponseDTO StatusDTO, OrderInfo OrdInfo)
        {
            try
            {

                // Builds a one-line status summary from a new-order response: venue, segment,
                // side, product, quantity, series, price, client and status. The product, segment
                // and status numbers are shown by casting them to their FieldType enums, and the
                // side comes from the OrderInfo. The line is posted to the message area in red,
                // and any exception is swallowed.
                StringBuilder str_Out = new StringBuilder();
                string strOrderbuysell = OrdInfo.SetGetBuy_sell.ToString();
                string strOrderProduct = ((FieldType.ProductTypeValue)StatusDTO.getProductType()).ToString();
                string strOrderSegment = ((FieldType.SegmentValue)StatusDTO.getSegment()).ToString();
                string strOrderORDStatus = ((FieldType.OrderStatusValues)StatusDTO.getOrderStatus()).ToString();

                str_Out.Append(StatusDTO.getVenueCode().ToString() + " " + strOrderSegment + " " + strOrderbuysell + " " +
                  strOrderProduct + " ");
                str_Out.Append(StatusDTO.getQty().ToString() + " " + StatusDTO.getSeries().ToString() + " " +
                    StatusDTO.getPrice().ToString() + " " + StatusDTO.getOrderingUserCode().ToString() + " " +
                    strOrderORDStatus);
                MsgStruct SendMsgArea = new MsgStruct();
                SendMsgArea.MsgTitle = "Order";
                SendMsgArea.MsgColor = Color.Red;
                SendMsgArea.Msg = str_Out.ToString();
                frmMditrading.updateMessageListener.UpdateMessageArea(SendMsgArea);

            }
            catch (Exception) { }
        }
        //END


        private void SetMessages(int ErrorCode)
        {
            try
            {
                // Failure report for spread orders, which have no single OrderInfo to describe.
                // Positive codes use the error table or the generic text. -1 uses the resource
                // message for a failed send and keeps -1 in the log, while other non-positive
                // codes are reported as 901.
                string str_Errors = "";
                string strCaption = "";
                string strErrValue = "";
                string OrderParams = "";
                if (ErrorCode > 0)
                {
                    if (MdiTrading.ErrCodes.m_Errorcode.ContainsKey(ErrorCode))
                    {
                        str_Errors = MdiTrading.resources.GetString("OMSRejection") + MdiTrading.ErrCodes.m_Errorcode[ErrorCode];
                        strCaption = MdiTrading.resources.GetString("message29");
                        strErrValue = MdiTrading.ErrCodes.m_Errorcode[ErrorCode];
                    }
                    else
                    {
                        str_Errors = MdiTrading.resources.GetString("message111");// Some Error Occured, please try later.
                        strCaption = MdiTrading.resources.GetString("message29");
                        strErrValue = str_Errors;
                    }
                }
                else
                {
                    if (ErrorCode == -1)
                    {
                        str_Errors = MdiTrading.resources.GetString("message113");// Sending message to OMS failed.
                        strCaption = (MdiTrading.resources.GetString(MdiTrading.AppName) + MdiTrading.resources.GetString("message185"));
                        strErrValue = (str_Errors + MdiTrading.resources.GetString("message111"));
                    }
                    else
                    {
                        str_Errors = MdiTrading.ErrCodes.m_Errorcode[901];
                        strCaption = MdiTrading.resources.GetString("message29");
                        strErrValue = str_Errors;
                        ErrorCode = 901;
                    }

                }

                // OrderParams is never filled here, so the popup and message area show only the
                // error text.
                MessageBox.Show(str_Errors + "\n" + OrderParams, strCaption, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);

                MsgStruct msgArea;
                msgArea = new MsgStruct();
                msgArea.Msg = strErrValue + " " + OrderParams;
                msgArea.MsgTitle = "Order";
                msgArea.MsgColor = Color.DarkRed;
                frmMditrading.updateMessageListener.UpdateMessageArea(msgArea);

                MdiTrading.pLogger.WriteLine(LogType.Error, "Error in Order  - " + ErrorCode.ToString() + str_Errors);

            }
            catch (Exception Ex)
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "Error in Spread Order  - " + Ex.StackTrace.ToString() + "Message - " + Ex.Message);
            }
        }
        #endregion

        #region Send Orders
        #region Googly Orders
        /// <summary>
        /// Runs each order on a new thread of its own, straight into SendOrdertoOMS, without the
        /// queue, the pool or the threading flag. The caller does not wait and gets no result.
        /// </summary>
        public void SendGooglyOrders(OrderInfo G_OrderInfo)
        {
            Thread tempThread = new Thread(new ParameterizedThreadStart(SendGooglyOrderThread));
            tempThread.Start(G_OrderInfo);
        }
        private void SendGooglyOrderThread(object objOrderInfo)
        {
            SendOrdertoOMS((OrderInfo)objOrderInfo);
            Thread.CurrentThread.Abort();
        }

        #endregion
        #region Single Order

        /// <summary>
        /// Entry point for new, modify and cancel. With threading off it sends on the caller's
        /// thread and returns the service code. With threading on it queues the order and returns
        /// 0, which means only that it was queued; the service result is then reported only through
        /// popups and logs.
        /// </summary>
        public int SendOrders(OrderInfo n_OrderInfo)
        {
            int returnVal = 0;
            try
            {
                if (!IsThrading)
                {
                    returnVal = SendOrdertoOMS(n_OrderInfo);
                    return returnVal;
                }
                // The lock covers only the Enqueue, so pool threads can dequeue at the same time
                // without changing the queue during the insert.
                Monitor.Enter(m_QueueOrderInfo);
                m_QueueOrderInfo.Enqueue(n_OrderInfo);
                Monitor.Exit(m_QueueOrderInfo);
                bool chkIsInterruped = false;
                // Scans slots in order. The first live thread that is sleeping is interrupted to
                // take the new item. The first empty or stopped slot gets a new thread. Live
                // threads that are busy sending are skipped. For example, with slot 0 busy and
                // slot 1 null, a thread is started in slot 1.
                for (int k = 0; k < Threadcount; k++)
                {
                    if (m_OrderThreads[k] != null && m_OrderThreads[k].IsAlive)
                    {
                        if (m_OrderThreads[k].ThreadState == ThreadState.WaitSleepJoin)
                        {
                            m_OrderThreads[k].Interrupt();
                            chkIsInterruped = true;
                            break;
                        }
                        continue;
                    }
                    m_OrderThreads[k] = new Thread(new ThreadStart(SendOrderThread));
                    m_OrderThreads[k].Start();
                    chkIsInterruped = true;
                    break;
                }
                // Every slot holds a live thread that is busy, so the user is told with code 903.
                // The order stays queued, and a pool thread picks it up once it finishes its
                // current send, because the pool loop sleeps only when the queue is empty.
                if (!chkIsInterruped)
                {
                    SetMessages(903, null, null);
                }

            }
            catch (ThreadInterruptedException)
            {
                returnVal = -1;
            }
            catch (Exception Ex)
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "Error in ThreadInterrupt  - " + Ex.StackTrace.ToString() + "Message - " + Ex.Message);
                returnVal = -1;
            }
            return returnVal;
        }  //END SendOrders

        /// <summary>
        /// Pool loop: it drains the shared queue one order at a time and sleeps without a timeout
        /// only when the queue is empty. SendOrders wakes it with Interrupt, and the caught
        /// ThreadInterruptedException restarts the loop. Other exceptions are logged and the loop
        /// goes on, so the thread never ends.
        /// </summary>
        private void SendOrderThread()
        {
            while (true)
            {
                try
                {
                    if (m_QueueOrderInfo.Count < 1)
                    {
                        Thread.Sleep(Timeout.Infinite);
                    }
                    Monitor.Enter(m_QueueOrderInfo);
                    // The count is checked again under the lock because another pool thread may
                    // have taken the last item after the unlocked check above.
                    OrderInfo n_QueueData = m_QueueOrderInfo.Count > 0 ? m_QueueOrderInfo.Dequeue() : null;
                    Monitor.Exit(m_QueueOrderInfo);
                    if (n_QueueData == null)
                    {
                        continue;
                    }
                    MdiTrading.pLogger.WriteLine(LogType.Info, "Thread Id " + Thread.CurrentThread.GetHashCode());
                    SendOrdertoOMS(n_QueueData);
                }
                catch (ThreadInterruptedException)
                {
                }
                catch (Exception Ex)
                {
                    MdiTrading.pLogger.WriteLine(LogType.Error, "Error in ThreadInterrupt  - " + Ex.StackTrace.ToString() + "Message - " + Ex.Message);
                }
            }
        }
        #endregion
        #region Bulk Order
        /// <summary>
        /// Queues a bulk order and makes sure the dispatcher will handle it: it returns at once if
        /// the dispatcher is in its delay, interrupts it if it is alive, and otherwise starts a new
        /// one. The return value is 0 when queued and -1 only if the queue access fails, such as
        /// when SetOrderThreads has not run.
        /// </summary>
        public int SendBulkOrders(OrderInfo n_OrderInfo)
        {
            int returnVal = 0;
            try
            {
                Monitor.Enter(m_QueueBulkOrderInfo);
                m_QueueBulkOrderInfo.Enqueue(n_OrderInfo);
                Monitor.Exit(m_QueueBulkOrderInfo);
                // The dispatcher is in its delay and will loop back to the non-empty queue by
                // itself, so no interrupt is needed.
                if (isThreadWaiting)
                {
                    return 0;
                }
                if (HandleThread != null && HandleThread.IsAlive)
                {
                    // The dispatcher is interrupted both when it sleeps and while it runs; the
                    // exception then reaches it at its next sleep, which cuts the current delay
                    // short.
                    if (HandleThread.ThreadState == ThreadState.WaitSleepJoin || HandleThread.ThreadState == ThreadState.Running)
                    {
                        HandleThread.Interrupt();
                    }
                }
                else
                {
                    HandleThread = new Thread(new ThreadStart(HandleThreads));
                    HandleThread.Start();
                }
            }
            catch (ThreadInterruptedException)
            {
            }
            catch (Exception Ex)
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "Error in BulkOrder Thread Interrupt Worker Thread   - " + Ex.StackTrace.ToString() + "Message - " + Ex.Message);
                returnVal = -1;
                isThreadWaiting = false;
            }
            return returnVal;
        }

        /// <summary>
        /// Bulk pacing loop. While the queue is not empty it releases one worker, sleeps
        /// n_BulkOrderDelay and loops. With an empty queue it sleeps until interrupted. For
        /// example, with a 200 ms delay and five queued orders, the orders are released about 200
        /// ms apart, so the last goes roughly a second after the first. The finally block clears
        /// isThreadWaiting after each pass, including one cut short by an interrupt.
        /// </summary>
        private void HandleThreads()
        {
            while (true)
            {
                try
                {
                    if (m_QueueBulkOrderInfo.Count >= 1)
                    {
                        isThreadWaiting = true;
                        // Picks the first sleeping worker to interrupt, or the first empty or
                        // stopped slot for a new worker. If all workers are busy sending, none is
                        // released in this pass and the item waits for the next pass.
                        for (int k = 0; k < ThreadBulkcount; k++)
                        {
                            if (WorkerThreads[k] != null && WorkerThreads[k].IsAlive)
                            {
                                if (WorkerThreads[k].ThreadState == ThreadState.WaitSleepJoin)
                                {
                                    WorkerThreads[k].Interrupt();
                                    break;
                                }
                                continue;
                            }
                            WorkerThreads[k] = new Thread(new ThreadStart(ProcessWorkerThread));
                            WorkerThreads[k].Start();
                            break;
                        }
                        Thread.Sleep(n_BulkOrderDelay);
                        isThreadWaiting = false;
                        continue;
                    }
                    Thread.Sleep(Timeout.Infinite);
                }
                catch (ThreadInterruptedException)
                {
                }
                catch (Exception Ex)
                {
                    MdiTrading.pLogger.WriteLine(LogType.Error, "Error in Handle Thread  - " + Ex.StackTrace.ToString() + "Message - " + Ex.Message);
                }
                finally
                {
                    isThreadWaiting = false;
                }
            }
        }

        /// <summary>
        /// Bulk worker: each wake-up sends at most one queued order, and the worker then sleeps
        /// until the dispatcher interrupts it again. This is what keeps bulk sends to one per
        /// dispatcher pass.
        /// </summary>
        private void ProcessWorkerThread()
        {
            while (true)
            {
                try
                {
                    if (m_QueueBulkOrderInfo.Count > 0)
                    {
                        Monitor.Enter(m_QueueBulkOrderInfo);
                        OrderInfo queueData = m_QueueBulkOrderInfo.Count > 0 ? m_QueueBulkOrderInfo.Dequeue() : null;
                        Monitor.Exit(m_QueueBulkOrderInfo);
                        if (queueData != null)
                        {
                            MdiTrading.pLogger.WriteLine(LogType.Info, "BulkOrder Thread  Id " + Thread.CurrentThread.GetHashCode());
                            SendOrdertoOMS(queueData);
                        }
                    }
                    // The sleep comes after the send, so a newly started worker handles its first
                    // order before it waits.
                    Thread.Sleep(Timeout.Infinite);
                }
                catch (ThreadInterruptedException)
                {
                }
                catch (Exception Ex)
                {
                    MdiTrading.pLogger.WriteLine(LogType.Error, "Error in BulkOrder Thread Interrupt  - " + Ex.StackTrace.ToString() + "Message - " + Ex.Message);
                }
            }
        }

        //END

        #endregion
        #region Bulk CancelOrder
        public int SendBulkCancelOrders(OrderInfo n_OrderInfo)
        {
            int returnVal = 0;
            try
            {
                Monitor.Enter(m_QueueBulkCancelOrderInfo);
                m_QueueBulkCancelOrderInfo.Enqueue(n_OrderInfo);
                Monitor.Exit(m_QueueBulkCancelOrderInfo);
                // Queues one cancel and wakes the first sleeping cancel worker, or starts one in
                // the first empty or stopped slot. There is no dispatcher or delay, so cancels go
                // out as fast as the workers can send them. If every worker is busy, the item
                // waits until one of them finishes and drains the queue.
                for (int k = 0; k < ThreadBulkcount; k++)
                {
                    if (CancelWorkerThreads[k] != null && CancelWorkerThreads[k].IsAlive)
                    {
                        if (CancelWorkerThreads[k].ThreadState == ThreadState.WaitSleepJoin)
                        {
                            CancelWorkerThreads[k].Interrupt();
                            break;
                        }
                        continue;
                    }
                    CancelWorkerThreads[k] = new Thread(new ThreadStart(ProcessCancelOrderThread));
                    CancelWorkerThreads[k].Start();
                    break;
                }
            }
            catch (ThreadInterruptedException)
            {
                returnVal = -1;
            }
            catch (Exception Ex)
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "Error in CancelBulkOrder Thread Interrupt  - " + Ex.StackTrace.ToString() + "Message - " + Ex.Message);
                returnVal = -1;
            }
            return returnVal;
        }

        /// <summary>
        /// Cancel worker loop: the same drain-until-empty pattern as SendOrderThread, on the cancel
        /// queue. Any order it dequeues goes through SendOrdertoOMS, so the order's SendOrderType
        /// decides what is sent.
        /// </summary>
        private void ProcessCancelOrderThread()
        {
            while (true)
            {
                try
                {
                    // The empty check is not locked; the locked dequeue below can still find the
                    // queue empty, and a null item simply restarts the loop.
                    if (m_QueueBulkCancelOrderInfo.Count < 1)
                    {
                        Thread.Sleep(Timeout.Infinite);
                    }
                    Monitor.Enter(m_QueueBulkCancelOrderInfo);
                    OrderInfo queueData = m_QueueBulkCancelOrderInfo.Count > 0 ? m_QueueBulkCancelOrderInfo.Dequeue() : null;
                    Monitor.Exit(m_QueueBulkCancelOrderInfo);
                    if (queueData == null)
                    {
                        continue;
                    }
                    MdiTrading.pLogger.WriteLine(LogType.Info, "BulkOrder Thread  Id " + Thread.CurrentThread.GetHashCode());
                    SendOrdertoOMS(queueData);
                }
                catch (ThreadInterruptedException)
                {
                }
                catch (Exception Ex)
                {
                    MdiTrading.pLogger.WriteLine(LogType.Error, "Error in BulkCancelOrder Thread Interrupt  - " + Ex.StackTrace.ToString() + "Message - " + Ex.Message);
                }
            }
        }
        #endregion
        #endregion

        #region Send New Order
        /// <summary>
        /// Marks the order as a new order for both the send switch and the order type, then hands
        /// it to SendOrders. The return follows SendOrders: the service code when sent directly, 0
        /// when queued.
        /// </summary>
        public int SendNewOrder(OrderInfo NewOrdInfo)
        {
            int retVal = 0;
            try
            {
                string strtmpExch = NewOrdInfo.SetGetExchange;

                NewOrdInfo.SetGetSendOrderType = (int)OrderType.New_Order;
                NewOrdInfo.SetGetOrder_type = FieldType.OrderTypeValue.NEW_ORDER;
                retVal = SendOrders(NewOrdInfo);
            }
            catch (FrontEndException Ex)
            {
                retVal = -1;
                MdiTrading.pLogger.WriteLine(LogType.Error, "Error in  Order  - " + Ex.StackTrace.ToString() + "Message - " + Ex.Message);

            }
            catch (Exception Ex)
            {
                retVal = -1;
                MdiTrading.pLogger.WriteLine(LogType.Error, "Error in  Order  - " + Ex.StackTrace.ToString() + "Message - " + Ex.Message);
            }
            return retVal;
        }

        # region OneTouch_Order
        /// <summary>
        /// Sends a one-touch reply for an existing order, which is identified by TransID, order ID
        /// and serial numbers, with the current user's login as user code. The call is
        /// fire-and-forget: the service response is not read, and nothing is sent if the service is
        /// missing.
        /// </summary>
        public int SendOneTouchOrder(OrderInfo OneTchOrdInfo)
        {
            int retVal = -1;

            try
            {
                lobjDTOFactory = OMSDTOFactory.getInstance();
                OneTouchRequestDTO OneTchOrder = lobjDTOFactory.getOneTouchRequestDTO();
                OneTchOrder.getDTOHeader().setSessionKey(MdiTrading.OmsSesssionKey);
                OneTchOrder.getDTOHeader().setLoginID(OneTchOrdInfo.SetGetOrdering_User_id);
                OneTchOrder.setTransID(OneTchOrdInfo.SetGetTransID);
                OneTchOrder.setVenueCode(OneTchOrdInfo.SetGetExchange);
                int OtReplyType = (int)OneTchOrdInfo.SetGetOTOrdReceiverRpl_type;
                OneTchOrder.setOtReplyType(OtReplyType);
                // The rejected message type is set only for a request-reject reply and is taken
                // from the OrderInfo's order type.
                if (OtReplyType == (int)OrderType.NEW_ORDER_REQUEST_REJECT)
                {
                    OneTchOrder.setRejMessageType((int)OneTchOrdInfo.SetGetOrder_type);
                }
                OneTchOrder.setOrdReqSerialNo(OneTchOrdInfo.SetGetOTOslNo); //ExchMessageSerialNo
                OneTchOrder.setOrderID(OneTchOrdInfo.SetGetOrderID); // order id
                OneTchOrder.setErrorData(OneTchOrdInfo.SetGetErrorData); // error number
                OneTchOrder.setMsgSerialNo(OneTchOrdInfo.SetGetOTRMsgSlNo); //rmssg no
                OneTchOrder.setUserCode(MdiTrading.loginID);
                if (MdiTrading.ltOMSService != null)
                {
                    MdiTrading.ltOMSService.placeOneTouchOrder(OneTchOrder);
                }
            }
            catch (Exception ex)
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "Error in One Touch Order  - " + ex.StackTrace.ToString());
                retVal = -1;
            }
            return retVal;

        }
        #endregion



        #endregion
        #region Send Modify Order
        /// <summary>
        /// Validates a modify and queues it through SendOrders. Offline orders keep type
        /// OFFLINE_ORDER, which SendOrdertoOMS routes to modifyOfflineOrder, and they skip the
        /// check. A non-zero check status is shown if it is in the error table and returned without
        /// sending.
        /// </summary>
        public int SendModifyOrder(OrderInfo ModifyOrdInfo)
        {
            int retVal = 0;
            int CheckStatus = 0;
            try
            {
                if ((int)ModifyOrdInfo.SetGetOrder_type != (int)FieldType.OrderTypeValue.OFFLINE_ORDER)
                {
                    ModifyOrdInfo.SetGetOrder_type = (int)FieldType.OrderTypeValue.MODIFY_ORDER;
                    CheckStatus = CheckChangeInModify(ModifyOrdInfo);

                }
                // Only a known code gets a popup; an unknown non-zero status, such as -1 from the
                // check, is returned silently.
                if (CheckStatus != 0)
                {
                    if (MdiTrading.ErrCodes.m_Errorcode.ContainsKey(CheckStatus))
                    {
                        MessageBox.Show(MdiTrading.ErrCodes.m_Errorcode[CheckStatus], MdiTrading.resources.GetString("message29"), MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                    }
                    return CheckStatus;
                }
                ModifyOrdInfo.SetGetSendOrderType = (int)OrderType.Modify_Order;
                retVal = SendOrders(ModifyOrdInfo);

            }
            catch (Exception ex)
            {
                retVal = -1;
                MdiTrading.pLogger.WriteLine(LogType.Error, "Error in Modify order  -  " + ex.StackTrace.ToString());
            }
            return retVal;
        }
        //BEGIN CheckChangeInModify
        private int CheckChangeInModify(OrderInfo ModifyOrdInfo)
        {
            // Builds an order key from TransID and LegNo. It returns 0 unless building the key
            // throws, in which case it logs the error and returns -1, so SendModifyOrder then
            // stops the modify.
            int retVal = 0;

            try
            {
                string OrderKeyValue = ModifyOrdInfo.SetGetTransID.ToString().Trim() + ModifyOrdInfo.SetGetLegNo.ToString().Trim();
            }
            catch (Exception Ex)
            {
                retVal = -1;
                MdiTrading.pLogger.WriteLine(LogType.Error, "Error in excuted Qty change check -  " + Ex.StackTrace.ToString());
            }
            return retVal;
        }//END CheckChangeInModify
        //BEGIN SetChangeQty()
        private double SetChangeQty(OrderInfo ModifyOrdInfo)
        {
            // Change equals new total minus pending quantity. A new quantity of 150 against 100
            // pending gives 50; lowering it to 80 gives -20.
            double chqty = 0;
            double newtotqty = (double)ModifyOrdInfo.SetGetQty;
            double oldtotqty = (double)ModifyOrdInfo.SetGetPendingQty;
            chqty = newtotqty - oldtotqty;
            return chqty;
        }
        //END SetChangeQty()
        #endregion
        #region Send Cancel Order
        public int CancelOrder(OrderInfo CancelOrdInfo)
        {
            // Keeps OFFLINE_ORDER_CANCEL so that SendOrdertoOMS routes the order to
            // cancelOfflineOrder. Any other type becomes CANCEL_ORDER before the order is queued
            // through SendOrders.
            int retVal = 0;
            try
            {
                if ((int)CancelOrdInfo.SetGetOrder_type != (int)FieldType.OrderTypeValue.OFFLINE_ORDER_CANCEL)
                {
                    CancelOrdInfo.SetGetOrder_type = (int)FieldType.OrderTypeValue.CANCEL_ORDER;
                }
                CancelOrdInfo.SetGetSendOrderType = (int)OrderType.Cancel_Order;
                retVal = SendOrders(CancelOrdInfo);
            }
            catch (Exception Ex)
            {
                retVal = -1;
                MdiTrading.pLogger.WriteLine(LogType.Error, "Error in Cancel Order  -" + Ex.StackTrace.ToString());
            }
            return retVal;

        }

        /// <summary>
        /// Cancels every order whose status is PEXE or CONF through the bulk cancel queue. The
        /// OrderInfo objects in the dictionary are changed in place: their login and ordering user
        /// become the current user, and their send and order types become cancel. A failure on one
        /// order is logged and the loop moves on to the next.
        /// </summary>
        public void CancelAllOrder(Dictionary<string, OrderInfo> CancelAllOrd)
        {
            OrderInfo UpdOrdInfo;
            foreach (OrderInfo OrdInfo in CancelAllOrd.Values)
            {
                if (OrdInfo.SetGetstrOrdStatus.ToString().Equals("PEXE") || OrdInfo.SetGetstrOrdStatus.ToString().Equals("CONF"))
                {
                    try
                    {
                        // UpdOrdInfo refers to the same object as the dictionary entry, so the
                        // changes below are also visible to anyone else holding that order.
                        UpdOrdInfo = OrdInfo;
                        UpdOrdInfo.SetGetLogin_id = MdiTrading.UserDetails.m_UserCode;
                        UpdOrdInfo.SetGetOrdering_User_id = MdiTrading.UserDetails.m_UserCode;
                        UpdOrdInfo.SetGetSendOrderType = (int)OrderType.Cancel_Order;
                        UpdOrdInfo.SetGetOrder_type = (int)FieldType.OrderTypeValue.CANCEL_ORDER;
                        SendBulkCancelOrders(UpdOrdInfo);
                    }
                    catch (Exception Ex) { MdiTrading.pLogger.WriteLine(LogType.Error, "Error in CancelAll  - " + Ex.StackTrace.ToString()); }
                }

            }
        }
        #endregion

        #region Logging Methods
        /// <summary>
        /// Writes one info line with the order's fields before submission. Pending quantity appears
        /// only when it is set, and TransID only when it is positive, so new orders log neither.
        /// Any formatting exception is swallowed so logging cannot stop a send.
        /// </summary>
        public void LogBeforSubInformation(string m_orderType, OrderInfo NewOrdInfo)
        {
            try
            {
                string pendingQtyInfo = "";
                string transIDInfo = "";
                if (NewOrdInfo.SetGetPendingQty != null)
                {
                    pendingQtyInfo = " Pending Qty = " + NewOrdInfo.SetGetPendingQty.ToString();
                }
                if (NewOrdInfo.SetGetTransID > 0)
                {
                    transIDInfo = " TransID = " + NewOrdInfo.SetGetTransID;
                }
                MdiTrading.pLogger.WriteLine(LogType.Info, "Submitting " + m_orderType + " Message = { LoginID =\"" + NewOrdInfo.SetGetLogin_id
                                                            + "\"" + transIDInfo
                                                            + " Ordering client ID =\"" + NewOrdInfo.SetGetOrdering_client_id
                                                            + "\" Segment = \"" + NewOrdInfo.SetGetSegment
                                                            + "\" Exchange =\"" + NewOrdInfo.SetGetExchange
                                                            + "\" Symbol =\"" + NewOrdInfo.SetGetLookup_symbol
                                                            + "  " + NewOrdInfo.SetGetInstType
                                                            + "  " + NewOrdInfo.SetGetExpDate.ToString()
                                                            + "  " + NewOrdInfo.SetGetStrikePrice
                                                            + "  " + NewOrdInfo.SetGetCallPut
                                                            + "  " + NewOrdInfo.SetGetStyle
                                                            + "\" Scrip code =" + NewOrdInfo.SetGetScripCode
                                                            + " Buy/Sell =\"" + NewOrdInfo.SetGetBuy_sell.ToString()
                                                            + "\" Price =" + NewOrdInfo.SetGetPrice.ToString()
                                                            + " Qty =" + NewOrdInfo.SetGetQty.ToString()
                                                            + pendingQtyInfo
                                                            + " Price condition =\"" + NewOrdInfo.SetGetPrice_cond.ToString()
                                                            + "\" Disc Qty =" + NewOrdInfo.SetGetDiscQty.ToString()
                                                            + " Client type =\"" + NewOrdInfo.SetGetClient_type
                                                            + "\" Custodian ID = \"" + NewOrdInfo.SetGetCustodianID
                                                            + "\" Order Sub Type =\"" + NewOrdInfo.SetGetOrderSubType.ToString()
                                                            + "\" Order Source =\"" + NewOrdInfo.SetGetorder_source.ToString()
                                                            + "\" IOC =\"" + NewOrdInfo.SetGetbIOC
                                                            + "\" Product type =\"" + NewOrdInfo.SetGetProduct_type.ToString()
                                                            + "\" Trigger Price =" + NewOrdInfo.SetGetTriggerPrice.ToString()
                                                            + " Time Condition =\"" + NewOrdInfo.SetGetTime_cond.ToString() + "\"}\r\n");
            }
            catch
            {

            }
        }

        /// <summary>
        /// Copies fields from a new-order response into a new OrderInfo and writes them with
        /// OrderReplyLog. Fields the response does not supply, such as side, IOC and client type,
        /// keep the new object's defaults in the log. Any exception skips the log without a trace.
        /// </summary>
        public void LogAfterSubInformation(string m_orderType, OMSMessagingAPI.Messages.Order.response.NewOrderResponseDTO newOrdResponse)
        {
            try
            {
                // CheckOrdInfoNull turns null response values into an empty string before they are
                // assigned.
                OrderInfo ordInfo = new OrderInfo();
                ordInfo.SetGetOrdering_User_id = CheckOrdInfoNull(newOrdResponse.getEnteringUserCode()).ToString();
                ordInfo.SetGetOrdering_client_id = CheckOrdInfoNull(newOrdResponse.getOrderingUserCode()).ToString();
                ordInfo.SetGetExchange = CheckOrdInfoNull(newOrdResponse.getVenueCode()).ToString();
                ordInfo.SetGetSegment = CheckOrdInfoNull(newOrdResponse.getSegment());
                ordInfo.SetGetInstType = CheckOrdInfoNull(newOrdResponse.getInstrumentType()).ToString();
                ordInfo.SetGetLookup_symbol = CheckOrdInfoNull(newOrdResponse.getSecurityCode()).ToString();
                ordInfo.SetGetExpDate = CheckOrdInfoNull(newOrdResponse.getExpirationDate());
                ordInfo.SetGetStrikePrice = CheckOrdInfoNull(newOrdResponse.getStrikePrice());
                ordInfo.SetGetScripCode = CheckOrdInfoNull(newOrdResponse.getVenueScripCode()).ToString();
                ordInfo.SetGetDiscQty = CheckOrdInfoNull(newOrdResponse.getDiscloseQty());
                ordInfo.SetGetPrice_cond = CheckOrdInfoNull(newOrdResponse.getPriceCondition());
                ordInfo.SetGetProduct_type = CheckOrdInfoNull(newOrdResponse.getProductType());
                ordInfo.SetGetPrice = CheckOrdInfoNull(newOrdResponse.getPrice());
                ordInfo.SetGetQty = CheckOrdInfoNull(newOrdResponse.getQty());
                ordInfo.SetGetTriggerPrice = CheckOrdInfoNull(newOrdResponse.getTriggerPrice());
                ordInfo.SetGetTime_cond = CheckOrdInfoNull(newOrdResponse.getMktPhaseCD());
                ordInfo.SetGetTransID = newOrdResponse.getTransID();
                OrderReplyLog(m_orderType, ordInfo);
            }
            catch
            {

            }
        }
        /// <summary>
        /// Logs a modify reply. Instrument fields come from the request OrderInfo, and price,
        /// quantities, client and TransID come from the response, so the log shows what the service
        /// recorded for the values that changed. Exceptions are swallowed.
        /// </summary>
        public void LogAfterModify(string m_orderType, OrderInfo ModifyOrdInfo, OMSMessagingAPI.Messages.Order.response.ModifyOrderResponseDTO modifyOrdResponse)
        {
            try
            {
                OrderInfo ordInfo = new OrderInfo();
                ordInfo.SetGetOrdering_User_id = modifyOrdResponse.getEnteringUserCode();
                ordInfo.SetGetExchange = ModifyOrdInfo.SetGetExchange;
                ordInfo.SetGetSegment = ModifyOrdInfo.SetGetSegment;
                ordInfo.SetGetLookup_symbol = ModifyOrdInfo.SetGetLookup_symbol;
                ordInfo.SetGetInstType = ModifyOrdInfo.SetGetInstType;
                ordInfo.SetGetExpDate = ModifyOrdInfo.SetGetExpDate;
                ordInfo.SetGetStrikePrice = ModifyOrdInfo.SetGetStrikePrice;
                ordInfo.SetGetCallPut = ModifyOrdInfo.SetGetCallPut;
                ordInfo.SetGetStyle = ModifyOrdInfo.SetGetStyle;
                ordInfo.SetGetScripCode = ModifyOrdInfo.SetGetScripCode;
                ordInfo.SetGetDiscQty = modifyOrdResponse.getDiscloseQty();
                ordInfo.SetGetPrice_cond = modifyOrdResponse.getPriceCondition();
                ordInfo.SetGetPrice = modifyOrdResponse.getPrice();
                ordInfo.SetGetQty = modifyOrdResponse.getQty();
                ordInfo.SetGetOrdering_client_id = modifyOrdResponse.getOrderingUserCode();
                ordInfo.SetGetTriggerPrice = modifyOrdResponse.getTriggerPrice();
                ordInfo.SetGetTransID = modifyOrdResponse.getTransID();

                MdiTrading.pLogger.WriteLine(LogType.Info, m_orderType + " Message { Trans ID : \"" + ordInfo.SetGetTransID.ToString()
                    + "\" Login User code : \"" + ordInfo.SetGetOrdering_User_id.ToString()
                    + "\" Segment = \"" + ordInfo.SetGetSegment
                    + "\" Exchange =\"" + ordInfo.SetGetExchange
                    + "\" Symbol =\"" + ordInfo.SetGetLookup_symbol
                    + "  " + ordInfo.SetGetInstType
                    + "  " + ordInfo.SetGetExpDate.ToString()
                    + "  " + ordInfo.SetGetStrikePrice
                    + "  " + ordInfo.SetGetCallPut
                    + "  " + ordInfo.SetGetStyle
                    + "\" Scrip code =" + ordInfo.SetGetScripCode
                    + " Disc Qty : " + ordInfo.SetGetDiscQty.ToString()
                    + " Price condition : \"" + ordInfo.SetGetPrice_cond.ToString()
                    + "\" Price : " + ordInfo.SetGetPrice.ToString()
                    + " Qty : " + ordInfo.SetGetQty.ToString()
                    + " Ordering client ID : \"" + ordInfo.SetGetOrdering_client_id.ToString()
                    + "\" Trigger Price : " + ordInfo.SetGetTriggerPrice.ToString()
                    + "}\r\n");

            }
            catch
            {

            }
        }

        /// <summary>
        /// Logs a cancel reply with only the entering user, the client and, when it is positive,
        /// the TransID. Exceptions are swallowed.
        /// </summary>
        public void LogAfterCancel(string m_orderType, CancelOrderResponseDTO CancelOrdResponse)
        {
            try
            {
                string transIDInfo = "";
                OrderInfo ordInfo = new OrderInfo();
                ordInfo.SetGetOrdering_User_id = CancelOrdResponse.getEnteringUserCode();
                ordInfo.SetGetOrdering_client_id = CancelOrdResponse.getOrderingUserCode();
                ordInfo.SetGetTransID = CancelOrdResponse.getTransID();
                if (ordInfo.SetGetTransID > 0)
                {
                    transIDInfo = " TransID = " + ordInfo.SetGetTransID;
                }
                MdiTrading.pLogger.WriteLine(LogType.Info, m_orderType + " Message { Trans ID : \"" + transIDInfo
                            + "\" Login User code : \"" + ordInfo.SetGetOrdering_User_id.ToString()
                            + "\" Ordering client ID : \"" + ordInfo.SetGetOrdering_client_id.ToString()
                            + "\"}\r\n");
            }
            catch
            {

            }
        }

        /// <summary>
        /// Turns null into an empty string and returns any other value unchanged, so the ToString
        /// calls in LogAfterSubInformation do not fail on missing fields.
        /// </summary>
        private object CheckOrdInfoNull(object NewVal)
        {
            string ErrVal = "";
            if (NewVal == null)
            {
                return ErrVal;
            }
            return NewVal;
        }

        /// <summary>
        /// Formats a reply OrderInfo as one info log line. Each field is converted to text in
        /// place, and any exception is swallowed so the send path goes on.
        /// </summary>
        public void OrderReplyLog(string strOrdertype, OrderInfo NewOrdInfo)
        {
            try
            {
                MdiTrading.pLogger.WriteLine(LogType.Info, strOrdertype + " Message { Trans ID : \"" + NewOrdInfo.SetGetTransID.ToString()
                    + "\" LoginID =\"" + NewOrdInfo.SetGetLogin_id
                    + "\" Client Code =\"" + NewOrdInfo.SetGetOrdering_client_id
                    + "\" Segment = \"" + NewOrdInfo.SetGetSegment
                    + "\" Exchange =\"" + NewOrdInfo.SetGetExchange
                    + "\" Symbol =\"" + NewOrdInfo.SetGetLookup_symbol
                    + " " + NewOrdInfo.SetGetInstType
                    + "  " + NewOrdInfo.SetGetExpDate.ToString()
                    + "  " + NewOrdInfo.SetGetStrikePrice
                    + "  " + NewOrdInfo.SetGetCallPut
                    + "  " + NewOrdInfo.SetGetStyle
                    + "\"   Scrip code =" + NewOrdInfo.SetGetScripCode
                    + "\" Disc Qty =" + NewOrdInfo.SetGetDiscQty.ToString()
                    + "\" Client type =\"" + NewOrdInfo.SetGetClient_type
                    + "\" Buy/Sell =\"" + NewOrdInfo.SetGetBuy_sell.ToString()
                    + "\" IOC =\"" + NewOrdInfo.SetGetbIOC
                    + "\" Product type =\"" + NewOrdInfo.SetGetProduct_type.ToString()
                    + "\" Price condition =\"" + NewOrdInfo.SetGetPrice_cond.ToString()
                    + "\" Price =" + NewOrdInfo.SetGetPrice.ToString()
                    + "\" Qty =" + NewOrdInfo.SetGetQty.ToString()
                    + "\" Trigger Price =" + NewOrdInfo.SetGetTriggerPrice.ToString()
                    + "\" Time Condition =\"" + NewOrdInfo.SetGetTime_cond.ToString()

                    + "\"}\r\n");
            }
            catch
            {

            }
        }
        #endregion
    }

}
