/*
 * Wraps a Transporter so that callers can send typed request DTOs to named OMS topics and get the
 * replies back. init must run first: it gets the transporter for the configured ID, initialises it
 * with the config, and then builds each request topic from a config value or from a fixed default
 * name. StartTransaction connects the transporter. A login whose reply has error code 0 builds the
 * two update topics that subscribeToService hands to the transporter, together with the listener
 * stored by registerListener. Each request method picks one topic and either the order timeout or
 * the report timeout, optionally calls validate() first, and returns what requestReply gives back;
 * where a method tests isEncoding(), both branches make the same call.
 */
using OMSMessagingAPI.LiveUpdation;
using OMSMessagingAPI.Messages;
using OMSMessagingAPI.Messages.AS.Request;
using OMSMessagingAPI.Messages.Order.request;
using OMSMessagingAPI.Messages.Order.Request;
using OMSMessagingAPI.Messages.Report.Request;
using OMSMessagingAPI.Messages.RMS.Request;
using OMSMessagingAPI.Messages.Risk.Request;
using OMSMessagingAPI.Transport;
using System;
using System.Collections;

namespace OMSMessagingAPI.Services
{
    /// <summary>
    /// One instance holds one config, one transporter and the set of topics built from that config.
    /// The only static member is the factory method, so separate instances never share any of this
    /// state.
    /// </summary>
    public class OMSServiceProvider : OMSServices
    {
        /// <summary>
        /// Set by init. Every request method reads isEncoding() and a timeout from this object, so
        /// a request made before init fails here with a NullReferenceException.
        /// </summary>
        private OMSConfig omsConfig = null;

        private bool multiThread;

        /// <summary>
        /// Taken from TransporterFactory in init or replaced through setTransporter.
        /// StartTransaction sets it back to null when connect fails, and every method that calls it
        /// fails until a new one is supplied.
        /// </summary>
        private Transporter transporter;

        private Hashtable properties;
        /// <summary>
        /// Stays null until registerListener is called. subscribeToService and
        /// unsubscribeFromService pass whatever listener is held here at the moment they are
        /// called.
        /// </summary>
        private OMSMessageListener omsMessageListener = null;


        /// <summary>
        /// Shared by login, logout and the three password requests. Those requests differ only by
        /// the DTO type sent, and all of them wait with the order timeout.
        /// </summary>
        private OMSTopic asReqTopic;
        /// <summary>
        /// Not built in init. It stays null until a login reply with error code 0 arrives, because
        /// it is built from that reply together with the front-end admin topic name.
        /// </summary>
        private OMSTopic feAdmTopic;
        /// <summary>
        /// Named by the session key from a successful login reply. It is the second topic that
        /// subscribeToService passes to subscribe.
        /// </summary>
        private OMSTopic authTopic;
        /// <summary>
        /// Carries plain new orders from placeOrder and multi-leg orders from placeMultiLegOrder.
        /// </summary>
        private OMSTopic newOrdTopic;
        private OMSTopic modOrdTopic;
        /// <summary>
        /// Used by cancelOrder and by placeConditionalCancelOrders, so both kinds of cancel reach
        /// the same destination.
        /// </summary>
        private OMSTopic cnclOrdTopic;
        /// <summary>
        /// The destination for most report queries, which pass the report timeout from
        /// getRptTimeOut() rather than the order timeout.
        /// </summary>
        private OMSTopic rptReqTopic;
        private OMSTopic otrReqTopic;
        /// <summary>
        /// Used by CreditRequest and ChangeClientType, both with the order timeout.
        /// </summary>
        private OMSTopic riskReqTopic;
        /// <summary>
        /// Filled in init, but SecurityStatus, OrderStatus and TradingSessionStatus read the eApi
        /// topic from the config argument they receive rather than from this field.
        /// </summary>
        private OMSTopic eAPIReqTopic;
        private OMSTopic cli_rect_Topic;
        /// <summary>
        /// Receives the new, modify and cancel requests from the overloads that take an
        /// onLineRequest flag.
        /// </summary>
        private OMSTopic onLineOrderTopic;
        /// <summary>
        /// Receives the report overloads that take an onLineRequest flag, and also
        /// ConvertToDelivery.
        /// </summary>
        private OMSTopic onLineQueryTopic;
        private OMSTopic onGeneralQueryTopic;
        /// <summary>
        /// Built from the same config getter and the same default name as newOrdTopic, so both
        /// fields name one destination. Only placeSmartPlusOrder sends through this field.
        /// </summary>
        private OMSTopic new_Ord_Topic;
        private OMSTopic onOMSGeneralQueryTopic;
        private OMSTopic fixSellSideReqTopic;

        /* Required to Place the Nested Orders */
        private OMSTopic nestedOrdTopic;

        /* Required to Convert the Product Type */
        private OMSTopic productConversionTopic;

        /* Required to Cancel the Product Conversion Request */
        private OMSTopic productConversionCancelTopic;

        /* Required to Offline New Order Placement */
        private OMSTopic offlineNewTopic;

        /* Required to Offline Modify Order Placement */
        private OMSTopic offlineMfyTopic;

        /* Required to Offline Cancel Order Placement */
        private OMSTopic offlineCanTopic;

        /* Required to RMS Requests  */
        private OMSTopic rms_Rpt_Req_Topic = null;

        /* Required to SquareOff Order Placement */
        private OMSTopic squaroffOrdTopic;

        /* Position Maintenance Order Placement */
        private OMSTopic PositionMaintananceTopic;

        /* RMS Margin Voilation Request */
        private OMSTopic MarginVoilationTopic;

        /* NCDEX Margin Calculation API*/
        private OMSTopic Margin_Req_Topic = null;

        /* Ncdex-Risk Monitoring System*/
        private OMSTopic Ncdex_Risk_Topic = null;

        /// <summary>
        /// Private, so instances come only from getInstance. A new instance has no config,
        /// transporter or topics, so it cannot send anything until init runs.
        /// </summary>
        private OMSServiceProvider()
        {
            //Intentionally left blank
        }
        /// <summary>
        /// Builds the transporter and all request topics from the config. Each configurable topic
        /// follows one pattern: a non-null config value is used as the topic name, otherwise a
        /// fixed default name is used. Any exception, whether from the transporter or from topic
        /// creation, is rethrown wrapped as "Topic Creation Error" with the original kept as the
        /// inner exception.
        /// </summary>
        public void init(OMSConfig config)
        {

            try
            {
                // A null config skips this block, and the next call on config then throws a
                // NullReferenceException. The catch below wraps that exception like any other
                // failure.
                if (config != null)
                {
                    omsConfig = config;
                    // The transporter is chosen by the configured ID and initialised before any
                    // topic is built. If it fails, init stops here, and on a fresh instance every
                    // topic field stays null.
                    transporter = TransporterFactory.getInstance().getTransporter(config.getTransporteID());
                    transporter.init(omsConfig);
                }

                // Example: when the config returns null for this getter, the topic gets the
                // default name; when it returns any other value, that value is used as the name
                // unchanged.
                if (config.getAsReqTopic() != null)
                {
                    // Init Topic of Authentication Service Request.
                    asReqTopic = new OMSTopic(config.getAsReqTopic());

                }
                else
                {
                    // Init Topic of Authentication Service Request.
                    asReqTopic = new OMSTopic("OMS.AS.REQ");
                }

                // Plain new orders and multi-leg orders use this topic; smart-plus orders use a
                // second field built from the same getter further below.
                if (config.getNewOrdTopic() != null)
                {
                    // Init Topic of New Order Service Request.
                    newOrdTopic = new OMSTopic(config.getNewOrdTopic());
                }
                else
                {
                    // Init Topic of New Order Service Request.
                    newOrdTopic = new OMSTopic("OMS.ORD.NEW");

                }
                if (config.getModOrdTopic() != null)
                {
                    // Init Topic of Modify Order Service Request.
                    modOrdTopic = new OMSTopic(config.getModOrdTopic());
                }
                else
                {
                    // Init Topic of Modify Order Service Request.
                    modOrdTopic = new OMSTopic("OMS.ORD.MOD");

                }
                if (config.getCancelOrdTopic() != null)
                {
                    // Init Topic of Cancel Order Service Request.
                    cnclOrdTopic = new OMSTopic(config.getCancelOrdTopic());
                }
                else
                {
                    // Init Topic of Cancel Order Service Request.
                    cnclOrdTopic = new OMSTopic("OMS.ORD.CNCL");
                }
                // Most report queries share this single topic and are told apart only by their
                // DTO.
                if (config.getReportReqTopic() != null)
                {
                    // Init Order Book Service Topic.
                    rptReqTopic = new OMSTopic(config.getReportReqTopic());
                }
                else
                {
                    // Init Order Book Service Topic.
                    rptReqTopic = new OMSTopic("OMS.RPT.REQ");
                }
                if (config.getOtrReqTopic() != null)
                {
                    // Init One Touch Order Topic.
                    otrReqTopic = new OMSTopic(config.getOtrReqTopic());
                }
                else
                {
                    // Init One Touch Order Topic.
                    otrReqTopic = new OMSTopic("OMS.OTO.ORD.REQ");
                }
                if (config.getRiskReqTopic() != null)
                {
                    // Init Risk Request Subject.
                    riskReqTopic = new OMSTopic(config.getRiskReqTopic());

                }
                else
                {
                    // Init Risk Request Subject.
                    riskReqTopic = new OMSTopic("OMS.RSK.REQ");
                }
                // The eApi request methods near the end of the class do not read this field. They
                // take the topic from the config object passed to them.
                if (config.getEAPIReqTopic() != null)
                {
                    // Init eApi Request Subject.
                    eAPIReqTopic = new OMSTopic(config.getEAPIReqTopic());
                }
                else
                {
                    // Init eApi Request Subject.
                    eAPIReqTopic = new OMSTopic("OMS.ADMIN.TADAWUL.REQ");
                }

                if (config.getCliRectTopic() != null)
                {
                    // Init Client Type Rectification Topic.
                    cli_rect_Topic = new OMSTopic(config.getCliRectTopic());
                }
                else
                {
                    // Init Client Type Rectification Topic.
                    cli_rect_Topic = new OMSTopic("OMS.RECT.REQ");
                }
                // The online order topic serves new, modify and cancel requests alike.
                if (config.getOnLineOrderTopic() != null)
                {
                    // New And Modify Order On Line.
                    onLineOrderTopic = new OMSTopic(config.getOnLineOrderTopic());
                }
                else
                {
                    // New And Modify Order On Line.
                    onLineOrderTopic = new OMSTopic("GP.ORDERS");
                }
                if (config.getOnLineQueryTopic() != null)
                {
                    // On Line Query Topic.
                    onLineQueryTopic = new OMSTopic(config.getOnLineQueryTopic());
                }
                else
                {
                    // On Line Query Topic.
                    onLineQueryTopic = new OMSTopic("GP.QUERIES");
                }
                // Reads the same getNewOrdTopic value as newOrdTopic above, and falls back to the
                // same default name.
                if (config.getNewOrdTopic() != null)
                {
                    // OnLine Place Order Request
                    new_Ord_Topic = new OMSTopic(config.getNewOrdTopic());

                }
                else
                {
                    // OnLine Place Order Request
                    new_Ord_Topic = new OMSTopic("OMS.ORD.NEW");
                }
                if (config.getOnGeneralQueryTopic() != null)
                {
                    // OnLine General Reports Query Request
                    onGeneralQueryTopic = new OMSTopic(config.getOnGeneralQueryTopic());

                }
                else
                {
                    // OnLine General Reports Query Request
                    onGeneralQueryTopic = new OMSTopic("GP.GENERAL.QUERIES");
                }

                /* Required to Place the Nested Orders */
                if (config.getNestedOrdTopic() != null)
                {
                    // Used only by placeNestedOrder, which sends without calling validate().
                    nestedOrdTopic = new OMSTopic(config.getNestedOrdTopic());
                }
                else
                {
                    nestedOrdTopic = new OMSTopic("OMS.ORD.NESTED");
                }
                /* END - Required to Place the Nested Orders */

                /* Required to Convert the Product Type */
                if (config.getProductConversionTopic() != null)
                {
                    productConversionTopic = new OMSTopic(config.getProductConversionTopic());
                }
                else
                {
                    // Conversion requests go out with the order timeout and no validate() call.
                    productConversionTopic = new OMSTopic("OMS.PRODCONV.REQ");
                }
                /* END - Required to Convert the Product Type */

                /* Required to Cancel the Product Conversion Request */

                if (config.getProductConversionCancelTopic() != null)
                {
                    productConversionCancelTopic = new OMSTopic(config.getProductConversionCancelTopic());
                }
                else
                {
                    // This default matches productConversionTopic's default. Without config
                    // values, conversion requests and cancel-conversion requests therefore go to
                    // one topic name.
                    productConversionCancelTopic = new OMSTopic("OMS.PRODCONV.REQ");
                }
                /* END - Required to Cancel the Product Conversion Request */

                /* Required to Offline NEW Order Placement */
                if (config.getNewOfflineOrdTopic() != null)
                {
                    offlineNewTopic = new OMSTopic(config.getNewOfflineOrdTopic());
                }
                else
                {
                    // New, modify and cancel offline orders use three separate fields, but all
                    // three fall back to this same name. Only distinct config values send them to
                    // different topics.
                    offlineNewTopic = new OMSTopic("OMS.ORD.OFFLINE");
                }
                /* END - Required to Offline NEW Order Placement */

                /* Required to Offline Modify Order Placement */
                if (config.getMfyOfflineOrdTopic() != null)
                {
                    offlineMfyTopic = new OMSTopic(config.getMfyOfflineOrdTopic());
                }
                else
                {
                    offlineMfyTopic = new OMSTopic("OMS.ORD.OFFLINE");
                }
                /* END - Required to Offline Modify Order Placement */

                /* Required to Offline Cancel Order Placement */
                if (config.getCanOfflineOrdTopic() != null)
                {
                    offlineCanTopic = new OMSTopic(config.getCanOfflineOrdTopic());
                }
                else
                {
                    offlineCanTopic = new OMSTopic("OMS.ORD.OFFLINE");
                }
                /* END - Required to Offline Cancel Order Placement */

                /* Required to RMS Reports  */
                if (config.getRmsRptReqTopic() != null)
                {
                    // Most RMS report calls below first fill in the header message type, bean name
                    // and method number before sending on this topic.
                    rms_Rpt_Req_Topic = new OMSTopic(config.getRmsRptReqTopic());
                }
                else
                {
                    rms_Rpt_Req_Topic = new OMSTopic("RMS.RPT.REQ");
                }
                /* END - Required to RMS Reports */

                /* Required to SquareOff Order Placement */
                if (config.getSquareOffOrdTopic() != null)
                {
                    squaroffOrdTopic = new OMSTopic(config.getSquareOffOrdTopic());
                }
                else
                {
                    // The default for square-off orders is a separate name from the default for
                    // new orders.
                    squaroffOrdTopic = new OMSTopic("RMS.ORD.NEW");
                }
                /* END - Required to SquareOff Order Placement */

                /* Required to PositionsSquareOff */
                if (config.getPossitionMaintananceTopic() != null)
                {
                    PositionMaintananceTopic = new OMSTopic(config.getPossitionMaintananceTopic());
                }
                else
                {
                    // Position maintenance requests are sent without calling validate().
                    PositionMaintananceTopic = new OMSTopic("OMS.GENERAL.REQ");
                }
                /* END - PositionSquareOff */

                MarginVoilationTopic = new OMSTopic("OMS.SURV.RES");

                // NCDEX Margin Calculation API
                if (config.getMarginReqTopic() != null)
                {
                    Margin_Req_Topic = new OMSTopic(config.getMarginReqTopic());
                }
                else
                {
                    // Margin calculation requests are validated, then sent here with the order
                    // timeout.
                    Margin_Req_Topic = new OMSTopic("OMS.FO.MARGIN.REQ");
                }

                // Ncdex Risk Monitoring System
                Ncdex_Risk_Topic = new OMSTopic("NCDEX.RISK.MSG");
            }
            catch (Exception ex)
            {
                // Callers see a plain Exception with this message. The actual cause, including the
                // NullReferenceException from a null config, is available as InnerException.
                throw new Exception("Topic Creation Error", ex);
            }
        }
        /// <summary>
        /// Must follow init, which supplies the transporter that this method connects.
        /// </summary>
        public void StartTransaction()
        {
            try
            {
                transporter.connect();
            }
            catch (Exception ex)
            {
                // After a failed connect the transporter is dropped, so every later call that uses
                // it throws a NullReferenceException until init or setTransporter supplies a new
                // one.
                transporter = null;
                throw ex;
            }
        }
        /// <summary>
        /// Sends the authentication DTO and, when the reply reports success, prepares the update
        /// topics that subscribeToService needs. Login must therefore succeed before a subscription
        /// can work.
        /// </summary>
        public OMSDTO login(AuthenticationRequestDTO authReqDTO)
        {
            authReqDTO.validate();
            if (omsConfig.isEncoding())
            {
                // The reply is cast to AuthenticationResponseDTO. If the transporter returns any
                // other type, this line throws an InvalidCastException instead of returning.
                var response = (Messages.AS.Response.AuthenticationResponseDTO)transporter.requestReply(
                      asReqTopic, authReqDTO, omsConfig.getTimeOut());

                // Only error code 0 counts as success. For any other code, feAdmTopic and
                // authTopic keep their earlier values, which are null if no login has succeeded
                // yet.
                if (response.getDTOHeader().getErrorCode() == 0)
                {
                    // The topic is built from the reply and a name: the configured front-end admin
                    // name, or the default name when none is configured.
                    if (omsConfig.getFeAdminTopic() != null)
                    {
                        // eApi Topic for listenting to the Front End Administrative Updations 
                        feAdmTopic = new OMSTopic(response, omsConfig.getFeAdminTopic());
                    }
                    else
                    {
                        // eApi Topic for listenting to the Front End Administrative Updations 
                        feAdmTopic = new OMSTopic(response, "OMS.FE.UPD");
                    }

                    // eApi Topic for listenting to the Front End Order Book Related Updations 
                    authTopic = new OMSTopic(response.getDTOHeader().getSessionKey());
                }
                // The reply is returned whatever its error code, so callers must check the header
                // themselves to tell a failed login from a successful one.
                return response;
            }
            else
            {
                // The reply is the same AuthenticationResponseDTO without encoding, so the update
                // topics that subscribeToService listens on are built here too.
                var response = (Messages.AS.Response.AuthenticationResponseDTO)transporter.requestReply(
                      asReqTopic, authReqDTO, omsConfig.getTimeOut());
                if (response.getDTOHeader().getErrorCode() == 0)
                {
                    // This gives the same result as the encoding branch: ?? falls back to the
                    // default name only when the configured value is null.
                    feAdmTopic = new OMSTopic(response, omsConfig.getFeAdminTopic() ?? "OMS.FE.UPD");
                    authTopic = new OMSTopic(response.getDTOHeader().getSessionKey());
                }
                return response;
            }
        }

        /// <summary>
        /// Logout goes to the same topic as login. It does not clear feAdmTopic or authTopic, so a
        /// later subscribeToService still uses the topics from the previous session.
        /// </summary>
        public OMSDTO logout(LogoutRequestDTO logoutReqDTO)
        {
            logoutReqDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(asReqTopic, logoutReqDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(asReqTopic, logoutReqDTO, omsConfig.getTimeOut());
            }
        }
        /// <summary>
        /// This overload sends to newOrdTopic with the order timeout. The overload that takes
        /// onLineRequest sends the same kind of DTO to onLineOrderTopic instead.
        /// </summary>
        public OMSDTO placeOrder(NewOrderDTO newOrdReqDTO)
        {
            newOrdReqDTO.validate();
            // Both branches make the same call, so the value of isEncoding() changes neither the
            // topic, the DTO nor the timeout.
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(newOrdTopic, newOrdReqDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(newOrdTopic, newOrdReqDTO, omsConfig.getTimeOut());
            }
        }

        /* Required to Place the Nested Orders */
        public OMSDTO placeNestedOrder(NestedRequestDTO nestedOrdReqDTO)
        {
            // No validate() call is made here, unlike in placeOrder, so the nested-order DTO goes
            // out exactly as the caller built it.
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(nestedOrdTopic, nestedOrdReqDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(nestedOrdTopic, nestedOrdReqDTO, omsConfig.getTimeOut());
            }
        }
        /* END - Required to Place the Nested Orders */

        /* Required to Convert the Product Type */
        public OMSDTO ConvertProductType(ProductTypeConversionRequestDTO PTypeConversionRqstDTO)
        {
            // No validate() call is made. The request goes to productConversionTopic and waits for
            // the order timeout.
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(productConversionTopic, PTypeConversionRqstDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(productConversionTopic, PTypeConversionRqstDTO, omsConfig.getTimeOut());
            }
        }
        /* END - Required to Convert the Product Type */

        /* Required to Cancel Product Type Conversion */
        public OMSDTO CancelProductTypeConversion(ProductTypeConversionCancelRequestDTO PTypeConversionCancelRqstDTO)
        {
            // Cancel-conversion requests have their own topic field, but by default that field
            // names the same topic as conversion requests.
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(productConversionCancelTopic, PTypeConversionCancelRqstDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(productConversionCancelTopic, PTypeConversionCancelRqstDTO, omsConfig.getTimeOut());
            }
        }
        /* END - Required to Cancel Product Type Conversion */

        public OMSDTO placeOrder(NewOrderDTO newOrdReqDTO, bool onLineRequest)
        {
            // The onLineRequest flag is never read. Choosing this overload is what routes the
            // order to onLineOrderTopic instead of newOrdTopic, so passing false routes it the
            // same way as passing true.
            newOrdReqDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(onLineOrderTopic, newOrdReqDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(onLineOrderTopic, newOrdReqDTO, omsConfig.getTimeOut());
            }
        }

        /// <summary>
        /// A plain modify goes to modOrdTopic. The overload with onLineRequest below sends to
        /// onLineOrderTopic instead.
        /// </summary>
        public OMSDTO modifyOrder(ModifyOrderDTO mfyOrdDTO)
        {
            mfyOrdDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(modOrdTopic, mfyOrdDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(modOrdTopic, mfyOrdDTO, omsConfig.getTimeOut());
            }
        }

        public OMSDTO modifyOrder(ModifyOrderDTO mfyOrdDTO, bool onLineRequest)
        {
            // This request shares onLineOrderTopic with online new and cancel requests. The flag
            // value is ignored, and only the overload choice decides the topic.
            mfyOrdDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(onLineOrderTopic, mfyOrdDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(onLineOrderTopic, mfyOrdDTO, omsConfig.getTimeOut());
            }
        }

        /// <summary>
        /// Plain cancels share cnclOrdTopic with placeConditionalCancelOrders and wait with the
        /// order timeout.
        /// </summary>
        public OMSDTO cancelOrder(CancelOrderDTO canOrdDTO)
        {
            canOrdDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(cnclOrdTopic, canOrdDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(cnclOrdTopic, canOrdDTO, omsConfig.getTimeOut());
            }
        }

        public OMSDTO cancelOrder(CancelOrderDTO canOrdDTO, bool onLineRequest)
        {
            // Online cancels use the same topic as online new and modify orders. The unread flag
            // only selects this overload.
            canOrdDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(onLineOrderTopic, canOrdDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(onLineOrderTopic, canOrdDTO, omsConfig.getTimeOut());
            }
        }

        /// <summary>
        /// Fire-and-forget: no reply is awaited.
        /// </summary>
        public void placeOneTouchOrder(OneTouchRequestDTO otrOrdDTO)
        {
            // Validation still runs, but sending uses request rather than requestReply, so no
            // timeout is passed and there is no reply to return.
            otrOrdDTO.validate();
            if (omsConfig.isEncoding())
            {
                transporter.request(otrReqTopic, otrOrdDTO);
            }
            else
            {
                transporter.request(otrReqTopic, otrOrdDTO);
            }

        }

        /// <summary>
        /// Password changes, password resets and forgotten-password requests all travel on the
        /// authentication topic and wait with the order timeout.
        /// </summary>
        public OMSDTO changePassword(ChangePasswordRequestDTO cpReqDTO)
        {
            cpReqDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(asReqTopic, cpReqDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(asReqTopic, cpReqDTO, omsConfig.getTimeOut());
            }
        }
        public OMSDTO resetPassword(ResetPasswordRequestDTO rpReqDTO)
        {
            // The reset request reuses the authentication topic, so the server distinguishes it
            // from login only by its DTO.
            rpReqDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(asReqTopic, rpReqDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(asReqTopic, rpReqDTO, omsConfig.getTimeOut());

            }
        }
        public OMSDTO forgotPassword(ForgotPasswordRequestDTO rpReqDTO)
        {
            // The parameter name repeats the one in resetPassword, but the DTO sent here is a
            // ForgotPasswordRequestDTO.
            rpReqDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(asReqTopic, rpReqDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(asReqTopic, rpReqDTO, omsConfig.getTimeOut());
            }
        }
        /// <summary>
        /// Report queries pass getRptTimeOut() instead of getTimeOut(), so reports can be given a
        /// different wait than order calls without either setting affecting the other.
        /// </summary>
        public OMSDTO getOrderBook(OrderBookRequest rptReqDTO)
        {
            rptReqDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(rptReqTopic, rptReqDTO, omsConfig.getRptTimeOut());
            }
            else
            {
                return transporter.requestReply(rptReqTopic, rptReqDTO, omsConfig.getRptTimeOut());
            }
        }
        public OMSDTO getOrderBook(OrderBookRequest rptReqDTO, bool onLineRequest)
        {
            // The unread flag selects onLineQueryTopic. The report timeout still applies, as in
            // the plain overload.
            rptReqDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(onLineQueryTopic, rptReqDTO, omsConfig.getRptTimeOut());
            }
            else
            {
                return transporter.requestReply(onLineQueryTopic, rptReqDTO, omsConfig.getRptTimeOut());
            }
        }

        public OMSDTO getOrderDetails(OrderDetailsRequest rptReqDTO)
        {
            // Order details go to the shared report topic, and the reply's type depends on the
            // request the server receives.
            rptReqDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(rptReqTopic, rptReqDTO, omsConfig.getRptTimeOut());
            }
            else
            {
                return transporter.requestReply(rptReqTopic, rptReqDTO, omsConfig.getRptTimeOut());
            }
        }
        public OMSDTO getOrderDetails(OrderDetailsRequest rptReqDTO, bool onLineRequest)
        {
            // The online variant differs from the plain one only by topic, using onLineQueryTopic
            // instead of rptReqTopic.
            rptReqDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(onLineQueryTopic, rptReqDTO, omsConfig.getRptTimeOut());
            }
            else
            {
                return transporter.requestReply(onLineQueryTopic, rptReqDTO, omsConfig.getRptTimeOut());
            }
        }

        public OMSDTO getTradeSummary(TradeSummaryRequest rptReqDTO)
        {
            // Trade summaries use the report topic and the report timeout, like the order book.
            rptReqDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(rptReqTopic, rptReqDTO, omsConfig.getRptTimeOut());
            }
            else
            {
                return transporter.requestReply(rptReqTopic, rptReqDTO, omsConfig.getRptTimeOut());
            }
        }

        public OMSDTO getTradeSummary(TradeSummaryRequest rptReqDTO, bool onLineRequest)
        {
            // The same onLineRequest pattern applies: the flag is ignored and the overload decides
            // the topic.
            rptReqDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(onLineQueryTopic, rptReqDTO, omsConfig.getRptTimeOut());
            }
            else
            {
                return transporter.requestReply(onLineQueryTopic, rptReqDTO, omsConfig.getRptTimeOut());
            }
        }

        public OMSDTO getUserPosition(UserPositionRequest rptReqDTO)
        {
            // User positions are fetched from the shared report topic after validation.
            rptReqDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(rptReqTopic, rptReqDTO, omsConfig.getRptTimeOut());
            }
            else
            {
                return transporter.requestReply(rptReqTopic, rptReqDTO, omsConfig.getRptTimeOut());
            }
        }

        public OMSDTO getUserPosition(UserPositionRequest rptReqDTO, bool onLineRequest)
        {
            // Online user-position queries share onLineQueryTopic with the other online report
            // overloads.
            rptReqDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(onLineQueryTopic, rptReqDTO, omsConfig.getRptTimeOut());
            }
            else
            {
                return transporter.requestReply(onLineQueryTopic, rptReqDTO, omsConfig.getRptTimeOut());
            }
        }

        public OMSDTO getDealerClients(DealerClientsRequest rptReqDTO)
        {
            // Dealer client lists go to the report topic. This method does not inspect the reply
            // and passes it back unchanged.
            rptReqDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(rptReqTopic, rptReqDTO, omsConfig.getRptTimeOut());
            }
            else
            {
                return transporter.requestReply(rptReqTopic, rptReqDTO, omsConfig.getRptTimeOut());
            }
        }

        public OMSDTO getDealerVolume(DealerVolumeRequest rptReqDTO)
        {
            // Dealer volume requests follow the same validate, send and return path as the other
            // report queries.
            rptReqDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(rptReqTopic, rptReqDTO, omsConfig.getRptTimeOut());
            }
            else
            {
                return transporter.requestReply(rptReqTopic, rptReqDTO, omsConfig.getRptTimeOut());
            }
        }

        public OMSDTO getOMSMessages(OmsMessagesReguest rptReqDTO)
        {
            // OMS message queries use the report topic and the report timeout.
            rptReqDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(rptReqTopic, rptReqDTO, omsConfig.getRptTimeOut());
            }
            else
            {
                return transporter.requestReply(rptReqTopic, rptReqDTO, omsConfig.getRptTimeOut());
            }
        }

        public OMSDTO placeSmartPlusOrder(SmartPlusOrderRequestDTO smartPlusOrderRequestDTO)
        {
            // Smart-plus orders go through new_Ord_Topic, which carries the same configured name
            // as newOrdTopic, and wait with the order timeout.
            smartPlusOrderRequestDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(new_Ord_Topic, smartPlusOrderRequestDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(new_Ord_Topic, smartPlusOrderRequestDTO, omsConfig.getTimeOut());
            }
        }

        public OMSDTO getUserProfile(UserProfileRequest rptReqDTO)
        {
            // Profile requests are validated, then sent to the report topic.
            rptReqDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(rptReqTopic, rptReqDTO, omsConfig.getRptTimeOut());
            }
            else
            {
                return transporter.requestReply(rptReqTopic, rptReqDTO, omsConfig.getRptTimeOut());
            }
        }

        public OMSDTO getSecurityInfo(SecurityInfoRequest rptReqDTO)
        {
            // From here on, several report calls skip validate() and send the DTO unchanged to
            // rptReqTopic with the report timeout.
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(rptReqTopic, rptReqDTO, omsConfig.getRptTimeOut());
            }
            else
            {
                return transporter.requestReply(rptReqTopic, rptReqDTO, omsConfig.getRptTimeOut());
            }
        }

        public OMSDTO FindUser(FindUserRequest rptReqDTO)
        {
            // User search has no validate() call and is sent as built to the report topic.
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(rptReqTopic, rptReqDTO, omsConfig.getRptTimeOut());
            }
            else
            {
                return transporter.requestReply(rptReqTopic, rptReqDTO, omsConfig.getRptTimeOut());
            }
        }

        public OMSDTO CorpTerminalOrders(CorpTerminalOrderRequest rptReqDTO)
        {
            // Corporate terminal order queries follow the same path with no validation.
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(rptReqTopic, rptReqDTO, omsConfig.getRptTimeOut());
            }
            else
            {
                return transporter.requestReply(rptReqTopic, rptReqDTO, omsConfig.getRptTimeOut());
            }
        }

        public OMSDTO CreditStatusRequest(CRStatusRequest crStReqDTO)
        {
            // The credit status query is treated as a report and uses rptReqTopic. The credit
            // request itself, below, goes to riskReqTopic instead.
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(rptReqTopic, crStReqDTO, omsConfig.getRptTimeOut());
            }
            else
            {
                return transporter.requestReply(rptReqTopic, crStReqDTO, omsConfig.getRptTimeOut());
            }
        }

        public OMSDTO CreditRequest(CRRequestDTO crReqDTO)
        {
            // Credit requests go to the risk topic with the order timeout rather than the report
            // timeout.
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(riskReqTopic, crReqDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(riskReqTopic, crReqDTO, omsConfig.getTimeOut());
            }
        }

        public OMSDTO ClientRectification(ClientRectificationRequestDTO clTpChngReqDTO)
        {
            // The rectification request is validated and sent on cli_rect_Topic. The status and
            // summary of rectifications are fetched through rptReqTopic by the methods below.
            clTpChngReqDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(cli_rect_Topic, clTpChngReqDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(cli_rect_Topic, clTpChngReqDTO, omsConfig.getTimeOut());
            }
        }

        public OMSDTO ChangeClientType(CLTypeChangeRequestDTO clTypReqDTO)
        {
            // Client type changes share riskReqTopic with credit requests and are sent without
            // validation.
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(riskReqTopic, clTypReqDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(riskReqTopic, clTypReqDTO, omsConfig.getTimeOut());
            }
        }

        public OMSDTO ClientTypeStatusRequest(CLTypeStatusRequest cLStReqDTO)
        {
            // Client type status is a report query and therefore uses the report timeout.
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(rptReqTopic, cLStReqDTO, omsConfig.getRptTimeOut());
            }
            else
            {
                return transporter.requestReply(rptReqTopic, cLStReqDTO, omsConfig.getRptTimeOut());
            }
        }

        public OMSDTO ClientRectificationSummary(ClientRectificationSummaryRequest cLRectReqDTO)
        {
            // Rectification summaries come from the report topic, not from cli_rect_Topic.
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(rptReqTopic, cLRectReqDTO, omsConfig.getRptTimeOut());
            }
            else
            {
                return transporter.requestReply(rptReqTopic, cLRectReqDTO, omsConfig.getRptTimeOut());
            }
        }

        public OMSDTO ConvertToDelivery(ConvertToDeliveryRequest convToDelReqDTO)
        {
            // Unlike the product conversion calls, this request goes to onLineQueryTopic and waits
            // with the report timeout.
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(onLineQueryTopic, convToDelReqDTO, omsConfig.getRptTimeOut());
            }
            else
            {
                return transporter.requestReply(onLineQueryTopic, convToDelReqDTO, omsConfig.getRptTimeOut());
            }
        }
        public OMSDTO GeneralReport(GeneralMessageRequest generalMsgreqDTO)
        {
            // General report queries have their own topic, onGeneralQueryTopic, and are sent
            // without validation.
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(onGeneralQueryTopic, generalMsgreqDTO, omsConfig.getRptTimeOut());
            }
            else
            {
                return transporter.requestReply(onGeneralQueryTopic, generalMsgreqDTO, omsConfig.getRptTimeOut());
            }
        }

        public OMSDTO GeneralReport(GeneralMessageRequest generalMsgreqDTO, OMSTopic omsTopic)
        {
            // The caller picks the topic here, and it is used as is. None of this instance's topic
            // fields are consulted.
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(omsTopic, generalMsgreqDTO, omsConfig.getRptTimeOut());
            }
            else
            {
                return transporter.requestReply(omsTopic, generalMsgreqDTO, omsConfig.getRptTimeOut());
            }
        }

        public void registerListener(OMSMessageListener omsMessageListener)
        {
            // Only stores the listener. It takes effect at the next subscribe or unsubscribe call,
            // and a second call replaces the first listener.
            this.omsMessageListener = omsMessageListener;
        }

        public int subscribeToService()
        {


            // Needs a successful login first, so that feAdmTopic and authTopic exist, and
            // registerListener first, so that a listener is passed. The transporter's int result
            // is returned unchanged.
            return transporter.subscribe(feAdmTopic, authTopic, omsMessageListener);
        }


        public int unsubscribeFromService()
        {
            // Only feAdmTopic is passed here; authTopic is not given to unSubscribe. The listener
            // must be the one that was registered when subscribing.
            return transporter.unSubscribe(feAdmTopic, omsMessageListener);
        }
        /// <summary>
        /// Returns a new object on every call, so each caller gets its own config, transporter and
        /// topics rather than a shared instance.
        /// </summary>
        public static OMSServiceProvider getInstance()
        {
            return new OMSServiceProvider();
        }
        public Transporter getTransporter()
        {
            // Returns the live transporter, which is null after a failed StartTransaction and
            // before init.
            return transporter;
        }
        public void setTransporter(Transporter transporter)
        {
            // Replaces the transporter used by every following call. A later init replaces it
            // again whenever the config passed to init is non-null.
            this.transporter = transporter;
        }

        public OMSDTO placeOfflineNewOrder(NewOrderDTO newOfflineDTO)
        {

            // Offline orders are validated and sent on offlineNewTopic with the order timeout.
            newOfflineDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(offlineNewTopic, newOfflineDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(offlineNewTopic, newOfflineDTO, omsConfig.getTimeOut());
            }
        }

        public OMSDTO modifyOfflineOrder(ModifyOrderDTO modOfflineDTO)
        {
            // Offline modifications use offlineMfyTopic, which has the same default name as the
            // other two offline topics.
            modOfflineDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(offlineMfyTopic, modOfflineDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(offlineMfyTopic, modOfflineDTO, omsConfig.getTimeOut());
            }
        }
        public OMSDTO cancelOfflineOrder(CancelOrderDTO canOfflineDTO)
        {
            // Offline cancels complete the offline trio. With no config values, all three requests
            // reach the same topic name.
            canOfflineDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(offlineCanTopic, canOfflineDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(offlineCanTopic, canOfflineDTO, omsConfig.getTimeOut());
            }
        }

        /* Required to RMS Requests  */
        public OMSDTO getRMSClientMTM(Messages.RMS.Request.MTMRequestDTO reportRequestDTO)
        {
            // The header message type, bean name and method number are written into the caller's
            // DTO before validate(), so validate() sees them filled in. The caller's object is
            // therefore changed by this call.
            reportRequestDTO.getDTOHeader().setMessageType(MessageTypes.getMessageType(OMSMessagingAPI.Messages.MessageType.RMS_CLIENT_MTM_REQUEST));
            reportRequestDTO.setBeanName("ReportBean");
            // The method number is fixed per RMS request kind: 31 here, 32 for portfolio, 40 for
            // margin violation, 42 for segment-wise portfolio, 46 for security exposure and 48 for
            // assignment value.
            reportRequestDTO.setMethodName(31);
            reportRequestDTO.validate();
            if (omsConfig.isEncoding())
            {
                // RMS requests wait with the order timeout, except getRMSOrderBook and
                // getRMSOrderDetails, which use the report timeout.
                return transporter.requestReply(rms_Rpt_Req_Topic, reportRequestDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(rms_Rpt_Req_Topic, reportRequestDTO, omsConfig.getTimeOut());
            }
        }

        public OMSDTO getRMSClientPortfolio(Messages.RMS.Request.PortfolioRequestDTO portfolioReportRequestDTO)
        {
            // The same fill-then-validate order applies as for MTM, with the portfolio message
            // type and method number.
            portfolioReportRequestDTO.getDTOHeader().setMessageType(MessageTypes.getMessageType(OMSMessagingAPI.Messages.MessageType.RMS_PORTFOLIO_REQUEST));
            portfolioReportRequestDTO.setBeanName("ReportBean");
            portfolioReportRequestDTO.setMethodName(32);
            portfolioReportRequestDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(rms_Rpt_Req_Topic, portfolioReportRequestDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(rms_Rpt_Req_Topic, portfolioReportRequestDTO, omsConfig.getTimeOut());
            }
        }

        public OMSDTO getRMSMarginViolationRequestDTO(Messages.RMS.Request.MarginViolationRequestDTO reportRequestDTO)
        {
            // The margin violation report sets its own message type and method number, then
            // validates before sending on the RMS topic.
            reportRequestDTO.getDTOHeader().setMessageType(MessageTypes.getMessageType(OMSMessagingAPI.Messages.MessageType.RMS_MARGIN_VIOLATION_REQUEST));
            reportRequestDTO.setBeanName("ReportBean");
            reportRequestDTO.setMethodName(40);
            reportRequestDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(rms_Rpt_Req_Topic, reportRequestDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(rms_Rpt_Req_Topic, reportRequestDTO, omsConfig.getTimeOut());
            }
        }

        public OMSDTO getRMSOrderBook(OrderBookRequest rptReqDTO)
        {
            // Unlike the RMS calls around it, this method leaves the header, bean and method
            // untouched. The OrderBookRequest is sent as built, but to the RMS topic.
            rptReqDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(rms_Rpt_Req_Topic, rptReqDTO, omsConfig.getRptTimeOut());
            }
            else
            {
                return transporter.requestReply(rms_Rpt_Req_Topic, rptReqDTO, omsConfig.getRptTimeOut());
            }
        }

        public OMSDTO getRMSOrderDetails(OrderDetailsRequest rptReqDTO)
        {
            // Order details are also sent unchanged to the RMS topic, and they wait with the
            // report timeout.
            rptReqDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(rms_Rpt_Req_Topic, rptReqDTO, omsConfig.getRptTimeOut());
            }
            else
            {
                return transporter.requestReply(rms_Rpt_Req_Topic, rptReqDTO, omsConfig.getRptTimeOut());
            }
        }

        public OMSDTO getRMSSegmtwisePortfolioRequestDTO(Messages.RMS.Request.SegmtwisePortfolioRequestDTO reportRequestDTO)
        {
            // The header, bean and method are filled in as in the other RMS calls, but the request
            // is sent without calling validate().
            reportRequestDTO.getDTOHeader().setMessageType(MessageTypes.getMessageType(OMSMessagingAPI.Messages.MessageType.RMS_SEGMT_PORTFOLIO_REQUEST));
            reportRequestDTO.setBeanName("ReportBean");
            reportRequestDTO.setMethodName(42);
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(rms_Rpt_Req_Topic, reportRequestDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(rms_Rpt_Req_Topic, reportRequestDTO, omsConfig.getTimeOut());
            }
        }

        public OMSDTO oMSGeneralReportRequestDTO(OMSGeneralReportRequestDTO GeneralReqDTO)
        {

            // Goes to rptReqTopic, not the RMS topic, with the report timeout and no validate()
            // call.
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(rptReqTopic, GeneralReqDTO, omsConfig.getRptTimeOut());
            }
            else
            {
                return transporter.requestReply(rptReqTopic, GeneralReqDTO, omsConfig.getRptTimeOut());
            }
        }
        /* END - Required to RMS Requests */

        /* Required to RMS for getting Security Exposure for Perticular Client */

        public OMSDTO getSecurityExposureRequestDTO(Messages.RMS.Request.SecurityExposureRequestDTO reportRequestDTO)
        {
            // Security exposure requests fill the header, bean and method but skip validate()
            // before sending.
            reportRequestDTO.getDTOHeader().setMessageType(MessageTypes.getMessageType(OMSMessagingAPI.Messages.MessageType.RMS_SECURITYEXPOSURE_REQUEST));
            reportRequestDTO.setBeanName("ReportBean");
            reportRequestDTO.setMethodName(46);
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(rms_Rpt_Req_Topic, reportRequestDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(rms_Rpt_Req_Topic, reportRequestDTO, omsConfig.getTimeOut());
            }
        }

        public OMSDTO getAssignmentValueRequestDTO(Messages.RMS.Request.AssignmentValueRequestDTO reportRequestDTO)
        {
            // Assignment value requests are filled first and then validated, like the MTM request.
            reportRequestDTO.getDTOHeader().setMessageType(MessageTypes.getMessageType(OMSMessagingAPI.Messages.MessageType.RMS_ASSIGNMENTVALUE_REQUEST));
            reportRequestDTO.setBeanName("ReportBean");
            reportRequestDTO.setMethodName(48);
            reportRequestDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(rms_Rpt_Req_Topic, reportRequestDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(rms_Rpt_Req_Topic, reportRequestDTO, omsConfig.getTimeOut());
            }
        }
        /* END - Required to RMS Reports */

        /* RMS - SquareOff Order Placement */
        public OMSDTO placeSquareoffOrder(SquareOffRequestDTO squarOffOrdReqDTO)
        {
            // Square-off orders are validated, then sent to squaroffOrdTopic with the order
            // timeout.
            squarOffOrdReqDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(squaroffOrdTopic, squarOffOrdReqDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(squaroffOrdTopic, squarOffOrdReqDTO, omsConfig.getTimeOut());
            }
        }
        /*END - SquareOff Order Placement*/


        /* Required to Place the Conditional Cancel Request */
        public OMSDTO placeConditionalCancelOrders(ConditionalCancelOrderRequestDTO ConditionalCancelOrderRequestDTO)
        {
            // Conditional cancels reuse the plain cancel topic, so the server tells the two apart
            // by the DTO.
            ConditionalCancelOrderRequestDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(cnclOrdTopic, ConditionalCancelOrderRequestDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(cnclOrdTopic, ConditionalCancelOrderRequestDTO, omsConfig.getTimeOut());
            }
        }
        /* END - Required to Place the Conditional Cancel Request */

        public OMSDTO placeMultiLegOrder(MultiLegOrderRequestDTO MultiLegOrderRequestDTO)
        {
            // Multi-leg orders share newOrdTopic with plain new orders and are sent without
            // validation.
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(newOrdTopic, MultiLegOrderRequestDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(newOrdTopic, MultiLegOrderRequestDTO, omsConfig.getTimeOut());
            }
        }



        /* WTT-FO MulticastUpdation */
        public MessageMap GeneralUpdations(MessageMap MessageMap)
        {
            // Uses the MessageMap overload of requestReply, which takes no topic, and skips the
            // isEncoding() check. The reply comes back as a MessageMap rather than an OMSDTO.
            return transporter.requestReply(MessageMap, omsConfig.getTimeOut());
        }
        /* END- WTT-FO MulticastUpdation*/

        /* WTT-Position Maintance */
        public OMSDTO placePositionMaintenanceRequest(PositionMaintenanceReqDTO PositionMaintenanceReqDTO)
        {
            // Position maintenance requests go to PositionMaintananceTopic with the order timeout
            // and no validation.
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(PositionMaintananceTopic, PositionMaintenanceReqDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(PositionMaintananceTopic, PositionMaintenanceReqDTO, omsConfig.getTimeOut());
            }
        }
        /* END- WTT-Position Maintance */

        /* ActiveMQ connection Closing */

        public bool GetConnectionStatus()
        {
            // Delegates directly to the transporter. After a failed StartTransaction the
            // transporter is null, so this throws a NullReferenceException rather than returning
            // false.
            return transporter.getConnectionStatus();
        }

        public void DeleteActiveMQSesstion(int ID)
        {
            // Passes the ID through unchanged, since this class keeps no session IDs of its own.
            transporter.DeleteActiveMQSesstion(ID);
        }
        /* END- ActiveMQ connection Closing */

        /* RMS Margin Voilation */

        public OMSDTO sendRMSMarginViolationRequestDTO(Messages.RMS.Request.MarginLossRequestDTO objMarginLossRqtDTO)
        {
            // init sets this topic's name without consulting the config, so its destination does
            // not depend on OMSConfig.
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(MarginVoilationTopic, objMarginLossRqtDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(MarginVoilationTopic, objMarginLossRqtDTO, omsConfig.getTimeOut());
            }

        }

        /* END - RMS Margin Voilation */
        public MSGDTO SecurityStatus(SecurityStatusRequest securityStatusReqDTO, OMSConfig config)
        {
            // The topic comes from the config argument, while the encoding flag and the report
            // timeout come from the config given to init, and the two configs can differ. The
            // trailing true is passed to requestReply, and the MSGDTO it returns goes back to the
            // caller.
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(config.getEAPIReqTopic(), securityStatusReqDTO, omsConfig.getRptTimeOut(), true);
            }
            else
            {
                return transporter.requestReply(config.getEAPIReqTopic(), securityStatusReqDTO, omsConfig.getRptTimeOut(), true);
            }
        }

        public void OrderStatus(OrderStatusRequest orderStatusReqDTO, OMSConfig config)
        {
            if (omsConfig.isEncoding())
            {
                // Passes false and discards whatever requestReply returns, so callers get no
                // result from this method.
                transporter.requestReply(config.getEAPIReqTopic(), orderStatusReqDTO, omsConfig.getRptTimeOut(), false);
            }
            else
            {
                transporter.requestReply(config.getEAPIReqTopic(), orderStatusReqDTO, omsConfig.getRptTimeOut(), false);
            }
        }

        public MSGDTO TradingSessionStatus(TrdSessionStatusRequest tradingSessionReqDTO, OMSConfig config)
        {
            if (omsConfig.isEncoding())
            {
                // Mirrors SecurityStatus: the topic comes from the argument config, the trailing
                // argument is true, and the returned MSGDTO goes back to the caller.
                return transporter.requestReply(config.getEAPIReqTopic(), tradingSessionReqDTO, omsConfig.getRptTimeOut(), true);
            }
            else
            {
                return transporter.requestReply(config.getEAPIReqTopic(), tradingSessionReqDTO, omsConfig.getRptTimeOut(), true);
            }
        }


        // NCDEX Margin Calculation API
        public OMSDTO GetUserMargin(MarginCalculateRequestDTO MarginCalculateRequestDTO)
        {
            // Margin calculation requests are validated, then sent on Margin_Req_Topic with the
            // order timeout.
            MarginCalculateRequestDTO.validate();
            if (omsConfig.isEncoding())
            {
                return transporter.requestReply(Margin_Req_Topic, MarginCalculateRequestDTO, omsConfig.getTimeOut());
            }
            else
            {
                return transporter.requestReply(Margin_Req_Topic, MarginCalculateRequestDTO, omsConfig.getTimeOut());
            }
        }

        public void closetheread()
        {
            // Delegates to the transporter and throws a NullReferenceException if the transporter
            // has been cleared or was never set.
            transporter.closetheread();
        }
    }
}
