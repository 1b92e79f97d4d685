/*
 * Turns an OMSFrontEndErrorCodes member into the integer error code that the validate methods in
 * the DTO classes pass as the first argument of FrontEndException, paired with a category from
 * ErrorCategory. The whole mapping is one switch with a hard-coded number per case, so each code
 * is fixed here and not by the enum's own underlying values. A member with no case falls to the
 * default branch, and the method then returns 0, a value no listed case returns.
 */
namespace OMSMessagingAPI.Exceptions
{
    /// <summary>
    /// Static class with no state, so the lookup needs no setup and gives the same answer for the
    /// same member on every call.
    /// </summary>
    public static class OMSFrontEndErrorCode
    {
        /// <summary>
        /// The parameter is an enum, so there is no null case. An integer cast to
        /// OMSFrontEndErrorCodes that matches no member still compiles and ends up at the default
        /// branch. Example: getErrorCode(OMSFrontEndErrorCodes.USER_CODE_SHOULD_NOT_BE_NULL)
        /// matches its case below and returns 1223.
        /// </summary>
        public static int getErrorCode(OMSFrontEndErrorCodes op)
        {
            // The switch reads this local copy; nothing in the method changes it.
            OMSFrontEndErrorCodes omsErrorCode = op;
            switch (omsErrorCode)
            {
                // Codes 1001 to 1008 are for message-level and transport-level failures: a missing
                // body or header, a header without an error code or category, a timeout, and
                // naming, JMS and unknown errors. None of them names a DTO field.
                case OMSFrontEndErrorCodes.NO_MESSAGE_BODY_FOUND:
                    {
                        return 1001;
                    }
                case OMSFrontEndErrorCodes.NO_MESSAGE_HEADER_FOUND:
                    {
                        return 1002;
                    }
                case OMSFrontEndErrorCodes.MESSAGE_HEADER_DOES_NOT_CONTAIN_ERROR_CODE:
                    {
                        return 1003;
                    }
                case OMSFrontEndErrorCodes.MESSAGE_HEADER_DOES_NOT_CONTAIN_ERROR_CATEGORY:
                    {
                        return 1004;
                    }
                case OMSFrontEndErrorCodes.REQUEST_TIMEOUT:
                    {
                        return 1005;
                    }
                // Each number is returned by only one case, so a catcher can tell these two
                // transport failures apart by the code alone: 1006 against 1007.
                case OMSFrontEndErrorCodes.FROND_END_NAMING_EXCEPTION:
                    {
                        return 1006;
                    }
                case OMSFrontEndErrorCodes.FRONT_END_JMS_EXCEPTION:
                    {
                        return 1007;
                    }
                case OMSFrontEndErrorCodes.UNKNOWN_EXCEPTION:
                    {
                        // 1008 is a real code for UNKNOWN_EXCEPTION and differs from the 0 of the
                        // default branch. A caller can therefore tell an explicitly unknown
                        // failure apart from a member that has no case here.
                        return 1008;
                    }
                // Codes 1101 to 1104 cover FAST encoding, FAST decoding and the two directions of
                // mapping between DTOs and messages.
                case OMSFrontEndErrorCodes.FAST_ENCODING_EXCEPTION:
                    {
                        return 1101;
                    }
                case OMSFrontEndErrorCodes.FAST_DECODING_EXCEPTION:
                    {
                        return 1102;
                    }
                case OMSFrontEndErrorCodes.DTO_TO_MESSAGE_MAPPING_EXCEPTION:
                    {
                        return 1103;
                    }
                case OMSFrontEndErrorCodes.MESSAGE_TO_DTO_MAPPING_EXCEPTION:
                    {
                        return 1104;
                    }
                // Field validation codes begin at 1201. When a field has both a SHOULD_NOT_BE_NULL
                // and a NOT_FOUND member, the not-found code is usually the null code plus one, as
                // with MESSAGE_TYPE at 1202 and 1203.
                case OMSFrontEndErrorCodes.IOC_INVALID:
                    {
                        return 1201;
                    }
                // ForgotPasswordRequestDTO.validate and ClientRectificationRequestDTO.validate
                // return 1202 when the header's message type reads 0. So this member, named for
                // null, also covers a zero integer.
                case OMSFrontEndErrorCodes.MESSAGE_TYPE_SHOULD_NOT_BE_NULL:
                    {
                        return 1202;
                    }
                case OMSFrontEndErrorCodes.MESSAGE_TYPE_NOT_FOUND:
                    {
                        return 1203;
                    }
                case OMSFrontEndErrorCodes.CREATION_TIME_SHOULD_NOT_BE_NULL:
                    {
                        return 1204;
                    }
                case OMSFrontEndErrorCodes.CREATION_TIME_NOT_FOUND:
                    {
                        return 1205;
                    }
                // 1206 comes from the first check in the validate methods of both
                // ForgotPasswordRequestDTO and ClientRectificationRequestDTO. A header without a
                // login ID fails with this code before any body field is looked at.
                case OMSFrontEndErrorCodes.LOGIN_ID_SHOULD_NOT_BE_NULL:
                    {
                        return 1206;
                    }
                case OMSFrontEndErrorCodes.LOGIN_ID_NOT_FOUND:
                    {
                        return 1207;
                    }
                case OMSFrontEndErrorCodes.SESSION_KEY_SHOULD_NOT_BE_NULL:
                    {
                        return 1208;
                    }
                case OMSFrontEndErrorCodes.SESSION_KEY_NOT_FOUND:
                    {
                        return 1109;
                    }
                case OMSFrontEndErrorCodes.LOGIN_PASSWORD_SHOULD_NOT_BE_NULL:
                    {
                        return 1210;
                    }
                case OMSFrontEndErrorCodes.LOGIN_PASSWORD_NOT_FOUND:
                    {
                        return 1211;
                    }
                case OMSFrontEndErrorCodes.ERROR_CODE_NOT_FOUND:
                    {
                        return 1212;
                    }
                case OMSFrontEndErrorCodes.ERROR_CATEGORY_NOT_FOUND:
                    {
                        return 1213;
                    }
                // Range rules start here. 1214 is for a quantity below one, while the price and
                // quantity members at 1217 to 1222 are for values below zero. This method only
                // names the rule; it makes no comparison itself.
                case OMSFrontEndErrorCodes.QUANTITY_SHOULD_NOT_BE_LESS_THAN_ONE:
                    {
                        return 1214;
                    }
                case OMSFrontEndErrorCodes.VENUE_SCRIPECODE_SHOULD_NOT_BE_NULL:
                    {
                        return 1215;
                    }
                case OMSFrontEndErrorCodes.VENUE_SCRIPECODE_NOT_FOUND:
                    {
                        return 1216;
                    }
                case OMSFrontEndErrorCodes.PRICE_SHOULD_NOT_BE_LESS_THAN_ZERO:
                    {
                        return 1217;
                    }
                case OMSFrontEndErrorCodes.TRIGER_PRICE_SHOULD_NOT_BE_LESS_THAN_ZERO:
                    {
                        return 1218;
                    }
                case OMSFrontEndErrorCodes.STOP_PRICE_SHOULD_NOT_BE_LESS_THAN_ZERO:
                    {
                        return 1219;
                    }
                case OMSFrontEndErrorCodes.LOWER_LIMIT_PRICE_SHOULD_NOT_BE_LESS_THAN_ZERO:
                    {
                        return 1220;
                    }
                case OMSFrontEndErrorCodes.DISCLOSED_QUANTITY_SHOULD_NOT_BE_LESS_THAN_ZERO:
                    {
                        return 1221;
                    }
                case OMSFrontEndErrorCodes.MIN_FILL_QUANTITY_SHOULD_NOT_BE_LESS_THAN_ZERO:
                    {
                        return 1222;
                    }
                // 1223 is what ForgotPasswordRequestDTO and UserProfileRequest raise when their
                // userCode field is null.
                case OMSFrontEndErrorCodes.USER_CODE_SHOULD_NOT_BE_NULL:
                    {
                        return 1223;
                    }
                case OMSFrontEndErrorCodes.USER_CODE_NOT_FOUND:
                    {
                        return 1224;
                    }
                case OMSFrontEndErrorCodes.PRO_CLIENT_SHOULD_NOT_BE_NULL:
                    {
                        return 1225;
                    }
                case OMSFrontEndErrorCodes.PRO_CLIENT_NOT_FOUND:
                    {
                        return 1226;
                    }
                case OMSFrontEndErrorCodes.PRODUCT_TYPE_SHOULD_NOT_BE_NULL:
                    {
                        return 1227;
                    }
                case OMSFrontEndErrorCodes.PRODUCT_TYPE_NOT_FOUND:
                    {
                        return 1228;
                    }
                case OMSFrontEndErrorCodes.MARKET_TYPE_SHOULD_NOT_BE_NULL:
                    {
                        return 1229;
                    }
                case OMSFrontEndErrorCodes.MARKET_TYPE_NOT_FOUND:
                    {
                        return 1230;
                    }
                case OMSFrontEndErrorCodes.VENUE_CODE_SHOULD_NOT_BE_NULL:
                    {
                        return 1231;
                    }
                case OMSFrontEndErrorCodes.VENUE_CODE_NOT_FOUND:
                    {
                        return 1232;
                    }
                case OMSFrontEndErrorCodes.SECURITY_CODE_SHOULD_NOT_BE_NULL:
                    {
                        return 1233;
                    }
                case OMSFrontEndErrorCodes.SECURITY_CODE_NOT_FOUND:
                    {
                        return 1234;
                    }
                case OMSFrontEndErrorCodes.BUY_SELL_SHOULD_NOT_BE_NULL:
                    {
                        return 1235;
                    }
                case OMSFrontEndErrorCodes.BUY_SELL_NOT_FOUND:
                    {
                        return 1236;
                    }
                case OMSFrontEndErrorCodes.PRICE_CONDITION_SHOULD_NOT_BE_NULL:
                    {
                        return 1237;
                    }
                case OMSFrontEndErrorCodes.PRICE_CONDITION_NOT_FOUND:
                    {
                        return 1238;
                    }
                // 1239 is for an invalid message type and is separate from both the null code
                // (1202) and the not-found code (1203) for message types.
                case OMSFrontEndErrorCodes.INVALID_MESSAGE_TYPE:
                    {
                        return 1239;
                    }
                case OMSFrontEndErrorCodes.TOPIC_NAME_CAN_NOT_BE_NULL:
                    {
                        return 1240;
                    }
                case OMSFrontEndErrorCodes.USER_ACCESS_KEY_NOT_BE_NULL:
                    {
                        return 1241;
                    }
                case OMSFrontEndErrorCodes.NEW_PASSWORD_NOT_BE_NULL:
                    {
                        return 1242;
                    }
                case OMSFrontEndErrorCodes.OLD_PASSWORD_NOT_BE_NULL:
                    {
                        return 1243;
                    }
                // ForgotPasswordRequestDTO raises 1244 when its integer channel is not accepted by
                // Channel.validType. In that use the code covers an out-of-range number, not only
                // a missing one.
                case OMSFrontEndErrorCodes.CHANNEL_SHOULD_NOT_BE_NULL:
                    {
                        return 1244;
                    }
                case OMSFrontEndErrorCodes.CHANNEL_NOT_FOUND:
                    {
                        return 1245;
                    }
                // ForgotPasswordRequestDTO.validate raises 1246 when emailID is null.
                case OMSFrontEndErrorCodes.EMAILID_SHOULD_NOT_BE_NULL:
                    {
                        return 1246;
                    }
                case OMSFrontEndErrorCodes.EMAILID_NOT_FOUND:
                    {
                        return 1247;
                    }
                case OMSFrontEndErrorCodes.TRANS_ID_SHOULD_NOT_BE_NULL:
                    {
                        return 1248;
                    }
                // ClientRectificationRequestDTO.validate raises 1249 when transID equals 0, the
                // default of that long field. An unset transaction ID is thus reported as not
                // found rather than as null.
                case OMSFrontEndErrorCodes.TRANS_ID_NOT_FOUND:
                    {
                        return 1249;
                    }
                // ClientRectificationRequestDTO raises 1250 for a null entering user code. That
                // class's validate never raises the ordering user code counterpart, 1252.
                case OMSFrontEndErrorCodes.ENTERING_USER_CODE_SHOULD_NOT_BE_NULL:
                    {
                        return 1250;
                    }
                case OMSFrontEndErrorCodes.ENTERING_USER_CODE_NOT_FOUND:
                    {
                        return 1251;
                    }
                case OMSFrontEndErrorCodes.ORDERING_USER_CODE_SHOULD_NOT_BE_NULL:
                    {
                        return 1252;
                    }
                case OMSFrontEndErrorCodes.ORDERING_USER_CODE_NOT_FOUND:
                    {
                        return 1253;
                    }
                case OMSFrontEndErrorCodes.ORDER_STATUS_SHOULD_NOT_BE_NULL:
                    {
                        return 1254;
                    }
                case OMSFrontEndErrorCodes.ORDER_STATUS_NOT_FOUND:
                    {
                        return 1255;
                    }
                case OMSFrontEndErrorCodes.EXTERNAL_TRANS_ID_NOT_FOUND:
                    {
                        return 1256;
                    }
                case OMSFrontEndErrorCodes.CUSTODIAN_ID_NOT_FOUND:
                    {
                        return 1257;
                    }
                case OMSFrontEndErrorCodes.INVALID_STOP_LOSS_TRIGGED:
                    {
                        return 1258;
                    }
                case OMSFrontEndErrorCodes.METHOD_NAME_SHOULD_NOT_BE_NULL:
                    {
                        return 1259;
                    }
                case OMSFrontEndErrorCodes.METHOD_NAME_NOT_FOUND:
                    {
                        return 1260;
                    }
                case OMSFrontEndErrorCodes.TIFCD_SHOULD_NOT_BE_NULL:
                    {
                        return 1261;
                    }
                case OMSFrontEndErrorCodes.TIFCD_NOT_FOUND:
                    {
                        return 1262;
                    }
                case OMSFrontEndErrorCodes.SEGMENT_SHOULD_NOT_BE_NULL:
                    {
                        return 1263;
                    }
                case OMSFrontEndErrorCodes.SEGMENT_NOT_FOUND:
                    {
                        return 1264;
                    }
                case OMSFrontEndErrorCodes.REQ_AMOUNT_SHOULD_NOT_BE_ZERO:
                    {
                        return 1265;
                    }
                // Codes from 1300 cover product type conversion: an invalid target type, an
                // invalid source type, and a pair that cannot be converted. 1303 follows them for
                // a missing request ID.
                case OMSFrontEndErrorCodes.INVALID_TO_PRODUCT_TYPE:
                    {
                        return 1300;
                    }
                case OMSFrontEndErrorCodes.INVALID_FROM_PRODUCT_TYPE:
                    {
                        return 1301;
                    }
                case OMSFrontEndErrorCodes.INVALID_PRODUCT_TYPE_CONVERSION:
                    {
                        return 1302;
                    }
                case OMSFrontEndErrorCodes.REQUEST_ID_NOT_FOUND:
                    {
                        return 1303;
                    }
                // The last two listed codes are 1306 and 1307, for the authentication request type
                // and the one-time password; no case here returns 1304 or 1305.
                case OMSFrontEndErrorCodes.AUTH_REQ_TYPE_SHOULD_NOT_BE_NULL:
                    {
                        return 1306; 
                    }
                case OMSFrontEndErrorCodes.ONE_TIME_PASSWORD_SHOULD_NOT_BE_NULL:
                    {
                        return 1307;
                    }
                // Any member without a case lands here, including a member added to the enum
                // without a matching case, and leaves the switch with no code chosen.
                default:
                    {
                        break;
                    }
            }
            // A caller that builds an exception from an unmapped member gets code 0 instead of an
            // error. A new member needs its own case to get a distinct code.
            return 0;
        }

    }
}
