/*
 * Converts a MessageType enum member to the integer code that the DTO constructors store through
 * setMessageType. The mapping is one fixed switch with no lookup table or state. Codes are not
 * contiguous: 41, 46 to 50, 75, 77 to 80, 82, 84 and 98 have no member. Any member without a case
 * maps to 0, and the validate methods of the request DTOs reject 0 as a missing message type. A
 * new member must therefore get a case here, or messages built with it fail validation.
 */
namespace OMSMessagingAPI.Messages
{
	/// <summary>
	/// The class is static and has no fields, so the same input always gives the same code.
	/// </summary>
	public static class MessageTypes
	{
		public static int getMessageType(MessageType op)
		{
			// Each case returns directly, so there is no fall-through between cases.
			switch (op)
			{
			// Codes 2 and 3, 4 and 5, 6 and 7, and 8 and 9 pair each request with its response as
			// consecutive numbers. For example, CHANGE_PASSWORD_REQUEST gives 6.
			case MessageType.OMS_GENERAL:	return 1;
			case MessageType.AUTHETICATION_REQUEST:	return 2;
			case MessageType.AUTHETICATION_RESPONSE: return 3;
		  case MessageType.LOGOUT_REQUEST: return 4;
		  case MessageType.LOGOUT_RESPONSE: return 5;
		  case MessageType.CHANGE_PASSWORD_REQUEST: return 6;
		  case MessageType.CHANGE_PASSWORD_RESPONSE: return 7;
		  case MessageType.RESET_PASSWORD_REQUEST: return 8;
		  case MessageType.RESET_PASSWORD_RESPONSE: return 9;
		  // The three order requests take 10 to 12 and their responses take 13 to 15. Requests and
		  // responses are not interleaved in this range.
		  case MessageType.NEW_ORDER_REQUEST: return 10;
		  case MessageType.MODIFY_ORDER_REQUEST: return 11;
		  case MessageType.CANCEL_ORDER_REQUEST: return 12;
		  case MessageType.NEW_ORDER_RESPONSE: return 13;
		  case MessageType.MODIFY_ORDER_RESPONSE: return 14;
		  case MessageType.CANCEL_ORDER_RESPONSE: return 15;
		  case MessageType.ORDER_STATUS: return 16;
		  case MessageType.REPORT_REQUEST: return 17;
		  case MessageType.REPORT_RESPONSE: return 18;
		  case MessageType.ONE_TOUCH_ORDER: return 19;
		  case MessageType.REPORT_SLNO_REQUEST: return 20;
    	case MessageType.CREDIT_REQUEST: return 21;
    	case MessageType.CREDIT_RESPONSE: return 22;
    	case MessageType.CL_TYPE_CHANGE_REQUEST: return 23;
    	case MessageType.CL_TYPE_CHANGE_RESPONSE: return 24;
    	case MessageType.CLIENT_RECTIFICATION_REQUEST: return 25;
    	case MessageType.CLIENT_RECTIFICATION_RESPONSE: return 26;
    	case MessageType.ORDER_BOOK_REQUEST: return 27;
    	case MessageType.ORDER_DETAILS_REQUEST: return 28;
    	case MessageType.USER_PROFILE_REQUEST: return 29;
    	case MessageType.TRADE_SUMMARY_REQUEST: return 30;
    	case MessageType.USER_POSITION_REQUEST: return 31;
    	case MessageType.SECURITY_INFO_REQUEST: return 32;
    	case MessageType.WATCH_DETAILS_REQUEST: return 33;
    	case MessageType.ADD_SCRIP_TO_WATCH_REQUEST: return 34;
    	case MessageType.CREATE_WATCH_REQUEST: return 35;
    	case MessageType.DELETE_WATCH_DETAILS_REQUEST: return 36;
    	case MessageType.SECURITY_INFO_WEB_REQUEST: return 37;
    	case MessageType.CLIENT_RECTIFICATION_SUMMARY_REQUEST: return 38;
    	case MessageType.FORGOT_PASSWORD_REQUEST: return 39;
    	case MessageType.FORGOT_PASSWORD_RESPONSE: return 40;
    	// The numbering skips 41 here, going from 40 to 42.
    	case MessageType.DEALER_REQUEST: return 42;
    	case MessageType.DEALER_RESPONSE: return 43;
      case MessageType.NESTED_REQUEST: return 44;
      case MessageType.NESTED_RESPONSE: return 45;
    	// The offline order codes start at 51 after a gap of 46 to 50. Each offline request is
    	// followed by its response, for example 53 then 54.
    	case MessageType.OFFLINE_ORDER_REQUEST: return 51;
    	case MessageType.OFFLINE_ORDER_RESPONSE: return 52;
      case MessageType.MODIFY_OFFLINE_ORDER_REQUEST: return 53;
      case MessageType.MODIFY_OFFLINE_ORDER_RESPONSE: return 54;
      case MessageType.CANCEL_OFFLINE_ORDER_REQUEST: return 55;
      case MessageType.CANCEL_OFFLINE_ORDER_RESPONSE: return 56;
    	// The two product type conversion requests take 57 and 58, and their responses take 59 and
    	// 60 in the same order.
    	case MessageType.PRODUCTTYPE_CONVERSION_REQUEST: return 57;
    	case MessageType.PRODUCTTYPE_CONVERSION_CANCEL_REQUEST: return 58;
    	case MessageType.PRODUCTTYPE_CONVERSION_RESPONSE: return 59;
    	case MessageType.PRODUCTTYPE_CONVERSION_CANCEL_RESPONSE: return 60;
    	case MessageType.BTST_HISTORY_REQUEST: return 61;
    	case MessageType.PROD_CONVERSION_STATUS_REQUEST: return 62;
    	case MessageType.OFFLINE_ORDER_BOOK_REQUEST: return 63;
    	case MessageType.WORKSPACE_PROCESS_REQUEST: return 64;
    	case MessageType.WIDGET_PROCESS_REQUEST: return 65;
    	case MessageType.WORKSPACE_DETAILS_REQUEST: return 66;
    	case MessageType.RMS_MARGIN_LOSS_REQUEST: return 67;
    	case MessageType.RMS_MARGIN_LOSS_RESPONSE: return 68;
    	case MessageType.RMS_SQUARE_OFF_REQUEST:	return 69;
    	case MessageType.RMS_CANCEL_ORDER_REQUEST:	return 70;
    	case MessageType.LOGIN_HISTORY_REQUEST:	return 71;
    	case MessageType.RMS_MARGIN_VIOLATION_REQUEST:	return 72;
    	case MessageType.RMS_CLIENT_MTM_REQUEST:	return 73;
    	case MessageType.RMS_PORTFOLIO_REQUEST:	return 74;
    	// The numbering jumps from 74 to 76, then to 81 and 83.
    	case MessageType.RMS_SEGMT_PORTFOLIO_REQUEST:	return 76;
    	case MessageType.RMS_SECURITYEXPOSURE_REQUEST:	return 81;
    	case MessageType.GET_GENERAL_REPORT_REQUEST:	return 83;
    	
    	// The multi-leg and conditional-cancel pairs take 85 to 88, and their leg member takes 89.
    	case MessageType.MULTI_LEG_ORDER_REQUEST:	return 85;
    	case MessageType.MULTI_LEG_ORDER_RESPONSE:	return 86;
    	
    	case MessageType.CONDITIONAL_CANCEL_ORDER_REQUEST:	return 87;
    	case MessageType.CONDITIONAL_CANCEL_ORDER_RESPONSE:	return 88;
    	
    	case MessageType.ML_ORDER_LEG:	return 89;
    	
    	case MessageType.CLIENT_RECTIFICATION_STATUS:	return 90;
    	case MessageType.SMARTPLUS_ORDER_REQUEST: return 91;
    	case MessageType.SMARTPLUS_ORDER_RESPONSE: return 92;
    	case MessageType.SMARTPLUS_ORDER_LEG: return 93;
    	case MessageType.PRODUCTTYPE_CONVERSION_STATUS: return 94;
    	case MessageType.POS_MAINTENANCE_REQ: return 95;
    	case MessageType.POS_MAINTENANCE_RESPONSE: return 96;
      case MessageType.POS_MAINTENANCE_STATUS: return 97;
      // The numbering skips 98 between POS_MAINTENANCE_STATUS (97) and MARGIN_CALCULATE_REQUEST
      // (99).
      case MessageType.MARGIN_CALCULATE_REQUEST: return 99;
      case MessageType.MARGIN_CALCULATE_RESPONSE: return 100;
      case MessageType.PORTFOLIO_LEG: return 101;
		  
		  // Any member without a case, or an integer cast to MessageType that matches no case,
		  // returns 0. Validation treats 0 as a missing type.
		  default:	return 0;
			}	
		}
	}
}
