/*
 * Declares the contract a client uses to work with the order management system: setup through init
 * with an OMSConfig, login and logout, order entry, product-type conversion, password handling,
 * reports, credit and client-type requests, and risk queries. Most request methods take a typed
 * request object and hand back an OMSDTO. Several calls come in pairs, one plain and one with a
 * bool onLineRequest flag whose meaning is left to the implementer. Pushed messages reach the
 * caller through the OMSMessageListener given to registerListener, next to the int-returning
 * subscribe and unsubscribe calls.
 */
using OMSMessagingAPI;
using OMSMessagingAPI.LiveUpdation;
using OMSMessagingAPI.Messages;
using OMSMessagingAPI.Messages.AS.Request;
using OMSMessagingAPI.Messages.Order.Request;
using OMSMessagingAPI.Messages.Order.request;
using OMSMessagingAPI.Messages.Report.Request;
using OMSMessagingAPI.Messages.RMS.Request;
using OMSMessagingAPI.Messages.Risk.Request;

namespace OMSMessagingAPI.Services
{
    
  public interface OMSServices
  {
    void init(OMSConfig config);

    OMSDTO login(AuthenticationRequestDTO authReq);

    OMSDTO logout(LogoutRequestDTO logoutReqDTO);

    OMSDTO placeOrder(NewOrderDTO newOrdReq);
    
    /// <summary>
    /// Same request as the single-argument overload, with the onLineRequest flag passed through to
    /// the implementation.
    /// </summary>
    OMSDTO placeOrder(NewOrderDTO newOrdReq, bool onLineRequest);

    OMSDTO modifyOrder(ModifyOrderDTO mfyReqDTO);
    
    OMSDTO modifyOrder(ModifyOrderDTO mfyReqDTO, bool onLineRequest);

    OMSDTO cancelOrder(CancelOrderDTO canReqDTO);
    
    OMSDTO cancelOrder(CancelOrderDTO canReqDTO, bool onLineRequest);

    OMSDTO placeNestedOrder(NestedRequestDTO nestedOrdReqDTO);

    /// <summary>
    /// Unlike the other order calls this returns nothing, so any outcome can only arrive through a
    /// registered listener.
    /// </summary>
    void placeOneTouchOrder(OneTouchRequestDTO otrOrdDTO);

    OMSDTO ConvertProductType(ProductTypeConversionRequestDTO PTypeConversionRqstDTO);

    OMSDTO CancelProductTypeConversion(ProductTypeConversionCancelRequestDTO PTypeConversionCancelRqstDTO);

    OMSDTO changePassword(ChangePasswordRequestDTO cpReqDTO);

    OMSDTO resetPassword(ResetPasswordRequestDTO rpReqDTO);

    OMSDTO forgotPassword(ForgotPasswordRequestDTO rpReqDTO);

    /// <summary>
    /// The listener is the only channel this contract offers for messages that are not direct
    /// replies to a call.
    /// </summary>
    void registerListener(OMSMessageListener omsMessageListener);

    OMSDTO getOrderBook(OrderBookRequest rptReqDTO);

    OMSDTO getOrderBook(OrderBookRequest rptReqDTO, bool onLineRequest);

    OMSDTO getOrderDetails(OrderDetailsRequest rptReqDTO);
    
    OMSDTO getOrderDetails(OrderDetailsRequest rptReqDTO, bool onLineRequest);

    OMSDTO getTradeSummary(TradeSummaryRequest rptReqDTO);
    
    OMSDTO getTradeSummary(TradeSummaryRequest rptReqDTO, bool onLineRequest);

    OMSDTO getUserPosition(UserPositionRequest rptReqDTO);
    
    OMSDTO getUserPosition(UserPositionRequest rptReqDTO, bool onLineRequest);

    OMSDTO getDealerClients(DealerClientsRequest rptReqDTO);

    OMSDTO getUserProfile(UserProfileRequest rptReqDTO);

    OMSDTO getSecurityInfo(SecurityInfoRequest rptReqDTO);

    OMSDTO FindUser(FindUserRequest rptReqDTO);

    OMSDTO CorpTerminalOrders(CorpTerminalOrderRequest rptReqDTO);

    OMSDTO getDealerVolume(DealerVolumeRequest rptReqDTO);

    OMSDTO getOMSMessages(OmsMessagesReguest rptReqDTO);

    OMSDTO CreditRequest(CRRequestDTO crReqDTO);

    OMSDTO ClientRectification(ClientRectificationRequestDTO clTpChngReqDTO);

    OMSDTO CreditStatusRequest(CRStatusRequest crStReqDTO);

    OMSDTO ChangeClientType(CLTypeChangeRequestDTO clTypReqDTO);

    OMSDTO ClientRectificationSummary(ClientRectificationSummaryRequest cLRectReqDTO);

    OMSDTO ConvertToDelivery(ConvertToDeliveryRequest convToDelReqDTO);

    OMSDTO GeneralReport(GeneralMessageRequest generalMsgreqDTO);

    /// <summary>
    /// Overload that lets the caller name the OMSTopic instead of leaving the topic choice to the
    /// implementation.
    /// </summary>
    OMSDTO GeneralReport(GeneralMessageRequest generalMsgreqDTO, OMSTopic omsTopic);

    OMSDTO ClientTypeStatusRequest(CLTypeStatusRequest cLStReqDTO);

    /// <summary>
    /// The offline calls reuse the same DTO types as the online order calls, so one request object
    /// can feed either path.
    /// </summary>
    OMSDTO placeOfflineNewOrder(NewOrderDTO offlineOrdDTO);
    OMSDTO modifyOfflineOrder(ModifyOrderDTO mfyOfflineOrdDTO);
    OMSDTO cancelOfflineOrder(CancelOrderDTO canOfflineOrdDTO);

	#region TELNET_API
    /// <summary>
    /// The calls in this region take RMS, risk and report request types and each answers with an
    /// OMSDTO.
    /// </summary>
    OMSDTO getRMSClientMTM(MTMRequestDTO reportRequestDTO);
    OMSDTO getRMSClientPortfolio(PortfolioRequestDTO portfolioReportRequestDTO);
    OMSDTO getRMSMarginViolationRequestDTO(MarginViolationRequestDTO reportRequestDTO);
    OMSDTO getRMSOrderBook(OrderBookRequest rptReqDTO);
    OMSDTO getRMSOrderDetails(OrderDetailsRequest rptReqDTO);
    OMSDTO getRMSSegmtwisePortfolioRequestDTO(SegmtwisePortfolioRequestDTO rptReqDTO);
    OMSDTO oMSGeneralReportRequestDTO(OMSGeneralReportRequestDTO GeneralReportRequestDTO);

    OMSDTO placeSmartPlusOrder (SmartPlusOrderRequestDTO smartPlusOrderRequestDTO);

    OMSDTO getSecurityExposureRequestDTO(SecurityExposureRequestDTO SecurityExposureRequestDTO);

    OMSDTO getAssignmentValueRequestDTO(AssignmentValueRequestDTO AssignmentValueRequestDTO);
    OMSDTO placeSquareoffOrder(SquareOffRequestDTO squarOffOrdReqDTO);
    OMSDTO placeConditionalCancelOrders(ConditionalCancelOrderRequestDTO ConditionalCancelOrderRequestDTO);
    OMSDTO placeMultiLegOrder(MultiLegOrderRequestDTO ConditionalCancelOrderRequestDTO);
    OMSDTO placePositionMaintenanceRequest(PositionMaintenanceReqDTO PositionMaintenanceReqDTO);
		#endregion
    /// <summary>
    /// Works on a MessageMap in and out rather than on OMSDTO objects, unlike the request methods
    /// above.
    /// </summary>
    MessageMap GeneralUpdations(MessageMap MessageMap);

    /// <summary>
    /// Both subscription calls report their result only as an int, so the implementation's codes
    /// must be checked.
    /// </summary>
    int subscribeToService();

    int unsubscribeFromService();

    void StartTransaction();
        bool GetConnectionStatus();
        /// <summary>
        /// Takes an int ID naming the ActiveMQ session to remove.
        /// </summary>
        void DeleteActiveMQSesstion(int ID);
    OMSDTO sendRMSMarginViolationRequestDTO(MarginLossRequestDTO objMarginLossRqtDTO);

        /// <summary>
        /// Unlike most calls, this takes the OMSConfig for each call and returns an MSGDTO instead
        /// of an OMSDTO.
        /// </summary>
        MSGDTO SecurityStatus(SecurityStatusRequest securityStatusReqDTO, OMSConfig config);

        /// <summary>
        /// Returns nothing, so any order status result must come back through another channel such
        /// as the listener.
        /// </summary>
        void OrderStatus(OrderStatusRequest orderStatusReqDTO, OMSConfig config);
        MSGDTO TradingSessionStatus(TrdSessionStatusRequest tradingSessionReqDTO, OMSConfig config);
        OMSDTO GetUserMargin(MarginCalculateRequestDTO MarginCalculateRequestDTO);
        void closetheread();

    }
}
