/*
 * Hands out blank message objects for orders, authentication, reports, risk checks and RMS
 * queries, and for many of their responses, through one shared factory instance. Callers reach the
 * factory only through getInstance, because the constructor is private, and then call one get
 * method for each message kind. Every typed get method builds a new object with that type's
 * constructor and returns it, so two calls never hand back the same object. The factory sets no
 * fields itself and keeps no state apart from its own instance. getobjectDTO is the one lookup by
 * name and recognises a single name.
 */
namespace OMSMessagingAPI.Messages
{
    /// <summary>
    /// The only instance lives in the static field below, so no other code can create a second
    /// factory and every caller shares it.
    /// </summary>
    public class OMSDTOFactory
    {
       
        /// <summary>
        /// The static field initializer runs once, when the CLR initialises the type and before any
        /// static member is used. Because of that, getInstance always finds this field set and
        /// needs no lock or lazy check.
        /// </summary>
        static private OMSDTOFactory dTOFactory = new OMSDTOFactory();
        /// <summary>
        /// Being private, new OMSDTOFactory() compiles only inside this class. The empty body means
        /// the instance carries no setup or settings, so sharing it shares nothing but its methods.
        /// </summary>
        private OMSDTOFactory()
        {

        }
        /// <summary>
        /// Returns the same object on every call. The factory's only field is this instance, so the
        /// callers that share it share no message data.
        /// </summary>
        public static OMSDTOFactory getInstance()
        {
            return dTOFactory;
        }

        /// <summary>
        /// Order.request, in lower case, is a different namespace from the Order.Request used
        /// further down, because C# names are case-sensitive. Any type added here must use the
        /// exact casing of the namespace it is declared in.
        /// </summary>
        public Order.request.NewOrderDTO getNewOrderDTO()
        {
            Order.request.NewOrderDTO NewOrderDTO = new Order.request.NewOrderDTO();

            return NewOrderDTO;
        }
        public Order.request.ModifyOrderDTO getModifyOrderDTO()
        {
            Order.request.ModifyOrderDTO ModifyOrderDTO = new Order.request.ModifyOrderDTO();

            return ModifyOrderDTO;
        }
        public Order.request.CancelOrderDTO getCancelOrderDTO()
        {
            Order.request.CancelOrderDTO CancelOrderDTO = new Order.request.CancelOrderDTO();

            return CancelOrderDTO;
        }

        public Order.request.OneTouchRequestDTO getOneTouchRequestDTO()
        {
            Order.request.OneTouchRequestDTO OneTouchRequestDTO = new Order.request.OneTouchRequestDTO();

            return OneTouchRequestDTO;
        }

        /// <summary>
        /// The new, modify and cancel responses sit in lower-case Order.response. The SmartPlus,
        /// nested, multi-leg and conversion responses below use capitalised Order.Response.
        /// </summary>
        public Order.response.NewOrderResponseDTO getNewOrderResponseDTO()
        {
            Order.response.NewOrderResponseDTO NewOrderResponseDTO = new Order.response.NewOrderResponseDTO();

            return NewOrderResponseDTO;
        }
        public Order.response.ModifyOrderResponseDTO getModifyOrderResponseDTO()
        {
            Order.response.ModifyOrderResponseDTO ModifyOrderResponseDTO = new Order.response.ModifyOrderResponseDTO();

            return ModifyOrderResponseDTO;
        }
        public Order.response.CancelOrderResponseDTO getCancelOrderResponseDTO()
        {
            Order.response.CancelOrderResponseDTO CancelOrderResponseDTO = new Order.response.CancelOrderResponseDTO();

            return CancelOrderResponseDTO;
        }
        /// <summary>
        /// Authentication types come from AS.Request and AS.Response. The returned object is empty,
        /// so the caller must set its fields before sending it.
        /// </summary>
        public AS.Request.AuthenticationRequestDTO getAuthenticationRequestDTO()
        {
            AS.Request.AuthenticationRequestDTO AuthenticationRequestDTO = new AS.Request.AuthenticationRequestDTO();

            return AuthenticationRequestDTO;
        }
        public AS.Response.AuthenticationResponseDTO getAuthenticationResponseDTO()
        {
            AS.Response.AuthenticationResponseDTO AuthenticationResponseDTO = new AS.Response.AuthenticationResponseDTO();

            return AuthenticationResponseDTO;
        }
        /// <summary>
        /// OMSGeneralMessageDTO is written without a prefix. It therefore resolves through this
        /// file's own namespace, OMSMessagingAPI.Messages, or an enclosing one.
        /// </summary>
        public OMSGeneralMessageDTO getOMSGeneralMessageDTO()
        {
            OMSGeneralMessageDTO OMSGeneralMessageDTO = new OMSGeneralMessageDTO();

            return OMSGeneralMessageDTO;
        }
        
        /// <summary>
        /// Report requests are built without arguments. Any value a report needs must be set on the
        /// returned object by the caller.
        /// </summary>
        public Report.Request.OrderBookRequest getOrderBookRequest()
        {
            Report.Request.OrderBookRequest OrderBookRequest = new Report.Request.OrderBookRequest();
                        return OrderBookRequest;
        }

        /// <summary>
        /// This is the only getter in the class that returns a Report.Response type, so the report
        /// requests here have no response getters of their own.
        /// </summary>
        public Report.Response.ReportResponse getReportResponse()
        {
           Report.Response.ReportResponse ReportResponse = new Report.Response.ReportResponse();
            return ReportResponse;

        }

        public Report.Request.OrderDetailsRequest getOrderDetailsRequest()
        {
            Report.Request.OrderDetailsRequest OrderDetailsRequest = new Report.Request.OrderDetailsRequest();
                        return OrderDetailsRequest;
        }

        public Report.Request.UserProfileRequest getUserProfileRequest()
        {
            Report.Request.UserProfileRequest UserProfileRequest = new Report.Request.UserProfileRequest();
            return UserProfileRequest;
        }

        public Report.Request.TradeSummaryRequest getTradeSummaryRequest()
        {
            Report.Request.TradeSummaryRequest TradeSummaryRequest = new Report.Request.TradeSummaryRequest();
            return TradeSummaryRequest;
        }

        /// <summary>
        /// The parameterless overload calls UserPositionRequest's default constructor.
        /// </summary>
        public Report.Request.UserPositionRequest getUserPositionRequest()
        {
            Report.Request.UserPositionRequest UserPositionRequest = new Report.Request.UserPositionRequest();
            return UserPositionRequest;
        }

        /// <summary>
        /// This overload hands Online_portfolio unchanged to the other constructor. The factory
        /// adds no logic, so whatever the flag changes is decided inside UserPositionRequest.
        /// </summary>
        public Report.Request.UserPositionRequest getUserPositionRequest(bool Online_portfolio)
        {
            Report.Request.UserPositionRequest UserPositionRequest = new Report.Request.UserPositionRequest(Online_portfolio);
            return UserPositionRequest;
        }

        public Report.Request.DealerClientsRequest getDealerClientsRequest()
        {
            Report.Request.DealerClientsRequest DealerClientsRequest = new Report.Request.DealerClientsRequest();
            return DealerClientsRequest;
        }

        public Report.Request.DealerVolumeRequest getDealerVolumeRequest()
        {
            Report.Request.DealerVolumeRequest DealerVolumeRequest = new Report.Request.DealerVolumeRequest();
            return DealerVolumeRequest;
        }

        public Report.Request.OmsMessagesReguest getOmsMessagesReguest()
        {
            Report.Request.OmsMessagesReguest OMSMessagesReguest = new Report.Request.OmsMessagesReguest();
            return OMSMessagesReguest;
        }

        public Report.Request.SecurityInfoRequest getSecurityInfoRequest()
        {
            Report.Request.SecurityInfoRequest SecurityInfoRequest = new Report.Request.SecurityInfoRequest();
            return SecurityInfoRequest;
        }

        /// <summary>
        /// The SmartPlus request and response come from capitalised Order.Request and
        /// Order.Response. The new, modify and cancel orders above use the lower-case namespaces
        /// instead.
        /// </summary>
        public Order.Request.SmartPlusOrderRequestDTO getSmartPlusOrderRequestDTO()
        {
            Order.Request.SmartPlusOrderRequestDTO OMSSmartPlusOrderDTO = new Order.Request.SmartPlusOrderRequestDTO();
            return OMSSmartPlusOrderDTO;
        }

        public Order.Response.SmartPlusOrderResponseDTO getSmartPlusOrderResponseDTO()
        {
            Order.Response.SmartPlusOrderResponseDTO OMSSmartPlusOrderResponseDTO = new Order.Response.SmartPlusOrderResponseDTO();
            return OMSSmartPlusOrderResponseDTO;
        }

        public Report.Request.FindUserRequest getFindUserRequest()
        {
            Report.Request.FindUserRequest FindUserRequest = new Report.Request.FindUserRequest();
            return FindUserRequest;
        }
       
        public Report.Request.CorpTerminalOrderRequest getCorpTerminalOrderRequest()
        {
            Report.Request.CorpTerminalOrderRequest CorpTerminalOrderRequest = new Report.Request.CorpTerminalOrderRequest();
            return CorpTerminalOrderRequest;
        }

        /// <summary>
        /// The CR and CLType status queries are built from Report.Request. The matching change
        /// requests come from Risk.Request further down.
        /// </summary>
        public Report.Request.CRStatusRequest getCRStatusRequest()
        {
            Report.Request.CRStatusRequest CRStatusRequest = new Report.Request.CRStatusRequest();
            return CRStatusRequest;
        }

        public Report.Request.CLTypeStatusRequest getCLTypeStatusRequest()
        {
            Report.Request.CLTypeStatusRequest CLTypeStatusRequest = new Report.Request.CLTypeStatusRequest();
            return CLTypeStatusRequest;
        }

        /// <summary>
        /// Logout has a request and a response getter in AS. Like the others, both objects come
        /// back empty.
        /// </summary>
        public AS.Request.LogoutRequestDTO getLogoutRequestDTO()
        {
            AS.Request.LogoutRequestDTO LogoutRequestDTO = new AS.Request.LogoutRequestDTO();

            return LogoutRequestDTO;
        }
        public AS.Response.LogoutResponseDTO getLogoutResponseDTO()
        {
            AS.Response.LogoutResponseDTO LogoutResponseDTO = new AS.Response.LogoutResponseDTO();

            return LogoutResponseDTO;
        }
        /// <summary>
        /// OrderStatusDTO is a response-side type from Order.Response. It is separate from
        /// OrderStatusRequest, which getOrderStatusReqDTO builds from Order.request.
        /// </summary>
        public Order.Response.OrderStatusDTO getOrderStatusDTO()
        {
            Order.Response.OrderStatusDTO OrderStatusDTO = new Order.Response.OrderStatusDTO();

            return OrderStatusDTO;

        }
        /// <summary>
        /// Change, reset and forgot password each have a request and a response getter in AS. All
        /// six return a new, empty object.
        /// </summary>
        public AS.Request.ChangePasswordRequestDTO getChangePasswordRequestDTO()
        {
            AS.Request.ChangePasswordRequestDTO dto = new AS.Request.ChangePasswordRequestDTO();

            return dto;

        }

        public AS.Response.ChangePasswordResponseDTO getChangePasswordResponseDTO()
        {
            AS.Response.ChangePasswordResponseDTO dto = new AS.Response.ChangePasswordResponseDTO();

            return dto;

        }

        /// <summary>
        /// The method name getResetPasswdRequestDTO differs from the type it builds,
        /// ResetPasswordRequestDTO. To trace its callers, search for both spellings.
        /// </summary>
        public AS.Request.ResetPasswordRequestDTO getResetPasswdRequestDTO()
        {
            AS.Request.ResetPasswordRequestDTO dto = new AS.Request.ResetPasswordRequestDTO();

            return dto;

        }

        public AS.Response.ResetPasswordResponseDTO getResetPasswordResponseDTO()
        {
            AS.Response.ResetPasswordResponseDTO dto = new AS.Response.ResetPasswordResponseDTO();

            return dto;

        }
        public AS.Request.ForgotPasswordRequestDTO getForgotPasswordRequestDTO()
        {
            AS.Request.ForgotPasswordRequestDTO dto = new AS.Request.ForgotPasswordRequestDTO();

            return dto;

        }

       public AS.Response.ForgotPasswordResponseDTO getForgotPasswordResponseDTO()
       {
           AS.Response.ForgotPasswordResponseDTO dto = new AS.Response.ForgotPasswordResponseDTO();

            return dto;

       }

       /// <summary>
       /// getCRRequstDTO and getCLTypChangeRequstDTO build Risk types whose names are spelled
       /// differently from the methods. A search by type name finds these methods only through
       /// their bodies.
       /// </summary>
       public Risk.Request.CRRequestDTO getCRRequstDTO()
       {
           Risk.Request.CRRequestDTO CRRequestDTO = new Risk.Request.CRRequestDTO();
           return CRRequestDTO;
       }

       public Risk.Response.CRResponseDTO getCRResponseDTO()
       {
           Risk.Response.CRResponseDTO CRResponseDTO = new Risk.Response.CRResponseDTO();
           return CRResponseDTO;
       }

       public Risk.Request.CLTypeChangeRequestDTO getCLTypChangeRequstDTO()
       {
           Risk.Request.CLTypeChangeRequestDTO CLTypChangeRequestDTO = new Risk.Request.CLTypeChangeRequestDTO();
           return CLTypChangeRequestDTO;
       }

       public Risk.Response.CLTypeChangeResponseDTO getCLTypChangeResponseDTO()
       {
           Risk.Response.CLTypeChangeResponseDTO CLTypChangeResponseDTO = new Risk.Response.CLTypeChangeResponseDTO();
           return CLTypChangeResponseDTO;
       }

        /// <summary>
        /// getClientRectificationRequest returns Order.Request.ClientRectificationRequestDTO even
        /// though its name lacks the DTO suffix. The response comes from
        /// getClientRectificationResponse and the status from getClientRectificationStatusDTO.
        /// </summary>
        public Order.Request.ClientRectificationRequestDTO getClientRectificationRequest() 
        {
            Order.Request.ClientRectificationRequestDTO ClientRectificationRequestDTO = new Order.Request.ClientRectificationRequestDTO();
            return ClientRectificationRequestDTO;
        }
        public Report.Request.ConvertToDeliveryRequest getConvertToDeliveryRequest()
        {
            Report.Request.ConvertToDeliveryRequest ConvertToDeliveryRequest = new Report.Request.ConvertToDeliveryRequest();
            return ConvertToDeliveryRequest;
        }
        public Report.Request.GeneralMessageRequest getGeneralMessageRequest()
        {
            Report.Request.GeneralMessageRequest GeneralMessageRequest = new Report.Request.GeneralMessageRequest();
            return GeneralMessageRequest;
        }
        /// <summary>
        /// The rectification summary is a report request from Report.Request. The rectification
        /// request and response pair comes from the Order namespaces.
        /// </summary>
        public Report.Request.ClientRectificationSummaryRequest getClientRectificationSummaryRequest()
        { 
            Report.Request.ClientRectificationSummaryRequest ClientRectificationSummaryRequest = new Report.Request.ClientRectificationSummaryRequest();
                        return ClientRectificationSummaryRequest;
        }
        public Order.Response.ClientRectificationResponseDTO getClientRectificationResponse()
        {
            Order.Response.ClientRectificationResponseDTO ClientRectificationResponseDTO = new Order.Response.ClientRectificationResponseDTO();
            return ClientRectificationResponseDTO;
        }



        /// <summary>
        /// Maps a type name to a new, empty DTO. The comparison is an exact, case-sensitive ordinal
        /// match, and only the text "NewOrderRequestDTO" is recognised. For that name the object
        /// comes from getNewOrderDTO, so a caller gets the new-order request typed as
        /// OMSDTO. Any other string, an empty string or null falls through to return null, so
        /// callers must check the result before using it.
        /// </summary>
        public OMSDTO getobjectDTO(string objName)
        {
            // Plain string equality is used, so recognising another name means adding another
            // branch before the final return. The text compared is not the class name NewOrderDTO,
            // so callers must pass exactly this text.
            if (objName == "NewOrderRequestDTO")
            {
                return getNewOrderDTO();
            }
            return null;

        }
        /// <summary>
        /// The nested and multi-leg orders each have a request in Order.Request and a response in
        /// Order.Response. Both are built empty, and the caller fills in any contents.
        /// </summary>
        public Order.Request.NestedRequestDTO getNestedRequestDTO()
        {
            Order.Request.NestedRequestDTO newDTO = new Order.Request.NestedRequestDTO();
            return newDTO;
        }
        public Order.Response.NestedResponseDTO getNestedResponseDTO()
        {
            Order.Response.NestedResponseDTO NestedResponseDTO = new Order.Response.NestedResponseDTO();
            return NestedResponseDTO;
        }
        public Order.Request.MultiLegOrderRequestDTO getMultiLegOrderRequestDTO()
        {
            Order.Request.MultiLegOrderRequestDTO MultiLegOrderRequestDTO = new Order.Request.MultiLegOrderRequestDTO();
            return MultiLegOrderRequestDTO;
        }
        public Order.Response.MultiLegOrderResponseDTO getMultiLegOrderResponseDTO()
        {
            Order.Response.MultiLegOrderResponseDTO MultiLegOrderResponseDTO = new Order.Response.MultiLegOrderResponseDTO();
            return MultiLegOrderResponseDTO;
        }
        /// <summary>
        /// Product type conversion and its cancel each have their own request and response getters.
        /// The cancel pair uses separate types rather than reusing the conversion types.
        /// </summary>
        public Order.Request.ProductTypeConversionRequestDTO getProductTypeConversionRequestDTO()
        {
            Order.Request.ProductTypeConversionRequestDTO ProductTypeConversionReqDTO = new Order.Request.ProductTypeConversionRequestDTO();
            return ProductTypeConversionReqDTO;
        }
        public Order.Response.ProductTypeConversionResponseDTO getProductTypeConversionResponseDTO()
        {
            Order.Response.ProductTypeConversionResponseDTO ProductTypeConversionRespDTO = new Order.Response.ProductTypeConversionResponseDTO();
            return ProductTypeConversionRespDTO;
        }
       public Order.Request.ProductTypeConversionCancelRequestDTO getProductTypeConversionCancelRequestDTO()
        {
            Order.Request.ProductTypeConversionCancelRequestDTO PTCConversionCancelReqDTO = new Order.Request.ProductTypeConversionCancelRequestDTO();
            return PTCConversionCancelReqDTO;
        }
        public Order.Response.ProductTypeConversionCancelResponseDTO getProductTypeConversionCancelResponseDTO()
        {
            Order.Response.ProductTypeConversionCancelResponseDTO PTCConversionCancelRespDTO = new Order.Response.ProductTypeConversionCancelResponseDTO();
            return PTCConversionCancelRespDTO;
        }

        /// <summary>
        /// Only request getters exist here for the RMS types. None of the RMS methods in this class
        /// returns a response object.
        /// </summary>
        public RMS.Request.MarginLossRequestDTO getMarginLossRequestDTO()
        {
            RMS.Request.MarginLossRequestDTO marginLossRequestDTO = new RMS.Request.MarginLossRequestDTO();
            return marginLossRequestDTO;
        }

        public RMS.Request.SquareOffRequestDTO getSquareOffRequestDTO()
        {
            RMS.Request.SquareOffRequestDTO squareOffRequestDTO = new RMS.Request.SquareOffRequestDTO();
            return squareOffRequestDTO;
        }

        public RMS.Request.GenerateCancelOrderRequestDTO getGenerateCancelOrderRequestDTO()
        {
            RMS.Request.GenerateCancelOrderRequestDTO generateCancelOrderRequestDTO = new RMS.Request.GenerateCancelOrderRequestDTO();
            return generateCancelOrderRequestDTO;
        }

        public RMS.Request.MTMRequestDTO getMTMRequestDTO()
        {
            RMS.Request.MTMRequestDTO mTMRequestDTO = new RMS.Request.MTMRequestDTO();
            return mTMRequestDTO;
        }

        public RMS.Request.PortfolioRequestDTO getPortfolioRequestDTO()
        {
            RMS.Request.PortfolioRequestDTO portfolioRequestDTO = new RMS.Request.PortfolioRequestDTO();
            return portfolioRequestDTO;
        }
        public RMS.Request.MarginViolationRequestDTO getMarginViolationRequestDTO()
        {
            RMS.Request.MarginViolationRequestDTO marginViolationRequestDTO = new RMS.Request.MarginViolationRequestDTO();
            return marginViolationRequestDTO;
        }
        public RMS.Request.SegmtwisePortfolioRequestDTO getSegmtwisePortfolioRequestDTO()
        {
            RMS.Request.SegmtwisePortfolioRequestDTO segmtPortfolioRequestDTO = new RMS.Request.SegmtwisePortfolioRequestDTO();
            return segmtPortfolioRequestDTO;
        }

        /// <summary>
        /// Unlike its neighbours, this method's name has no get prefix and starts with a lower-case
        /// o. Callers must use oMSGeneralReportRequestDTO exactly as written.
        /// </summary>
        public Report.Request.OMSGeneralReportRequestDTO oMSGeneralReportRequestDTO()
        {
            Report.Request.OMSGeneralReportRequestDTO dTO = new Report.Request.OMSGeneralReportRequestDTO();
            return dTO;
        }

        public RMS.Request.SecurityExposureRequestDTO getSecurityExposureRequestDTO()
        {
            RMS.Request.SecurityExposureRequestDTO securityExposureRequestDTO = new RMS.Request.SecurityExposureRequestDTO();
            return securityExposureRequestDTO;
        }

        public RMS.Request.AssignmentValueRequestDTO getAssignmentValueRequestDTO()
        {
            RMS.Request.AssignmentValueRequestDTO assignmentValueRequestDTO = new RMS.Request.AssignmentValueRequestDTO();
            return assignmentValueRequestDTO;
        }
        /// <summary>
        /// getConditionalCancelOrderDTO returns the request type even though its name has no
        /// Request in it. The matching response comes from getConditionalCancelOrderResponseDTO.
        /// </summary>
        public Order.Request.ConditionalCancelOrderRequestDTO getConditionalCancelOrderDTO()
        {
            Order.Request.ConditionalCancelOrderRequestDTO conditionalCancelOrderRequestDTO = new Order.Request.ConditionalCancelOrderRequestDTO();
            return conditionalCancelOrderRequestDTO;
        }
        public Order.Response.ConditionalCancelOrderResponseDTO getConditionalCancelOrderResponseDTO()
        {
            Order.Response.ConditionalCancelOrderResponseDTO conditionalCancelOrderResponseDTO = new Order.Response.ConditionalCancelOrderResponseDTO();
            return conditionalCancelOrderResponseDTO;
        }

        public Order.Response.ClientRectificationStatusDTO getClientRectificationStatusDTO()
        {
            Order.Response.ClientRectificationStatusDTO ClientRectificationStatusDTO = new Order.Response.ClientRectificationStatusDTO();
            return ClientRectificationStatusDTO;
        }

        /// <summary>
        /// SecurityStatusRequest and TrdSessionStatusRequest live in Order.Request, but
        /// OrderStatusRequest lives in Order.request. The three status queries therefore come from
        /// two different namespaces.
        /// </summary>
        public Order.Request.SecurityStatusRequest getSecurityStatusReqDTO()
        {
            Order.Request.SecurityStatusRequest secStatusReqDTO = new Order.Request.SecurityStatusRequest();
            return secStatusReqDTO;
        }

        public Order.request.OrderStatusRequest getOrderStatusReqDTO()
        {
            Order.request.OrderStatusRequest orderStatusReqDTO = new Order.request.OrderStatusRequest();
            return orderStatusReqDTO;
        }

        public Order.Request.TrdSessionStatusRequest getTradingSessReqDTO()
        {
            Order.Request.TrdSessionStatusRequest tradingSessStatusReqDTO = new Order.Request.TrdSessionStatusRequest();
            return tradingSessStatusReqDTO;
        }

        /// <summary>
        /// MarginCalculateRequestDTO is built from AS.Request, next to the authentication and
        /// password types rather than with the RMS requests. Only a request getter exists for it.
        /// </summary>
        public AS.Request.MarginCalculateRequestDTO getMarginCalculateRequestDTO()
        {
            AS.Request.MarginCalculateRequestDTO marCalcReqDTO = new AS.Request.MarginCalculateRequestDTO();
            return marCalcReqDTO;
        }

    }

}
