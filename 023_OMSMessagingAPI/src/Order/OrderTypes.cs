/*
 * Defines string names for message and order event kinds. Each constant's value is the same text
 * as its field name. The fields are public static but neither const nor readonly, so any code can
 * reassign one, and every later reader sees the new value. All members are static, so the empty
 * constructor yields an instance that carries nothing.
 */
namespace OMSMessagingAPI.Order
{
	/// <summary>
	/// Summary description for OrderTypes.
	/// </summary>
	public class OrderTypes
	{
		public OrderTypes()
		{
		}
		
		/// <summary>
		/// These string values are separate from the integer codes produced by MessageTypes.
		/// Nothing in this class converts between the two.
		/// </summary>
		public static string OMS_GENERAL = "OMS_GENERAL";
		
		/// <summary>
		/// The value keeps the spelling AUTHETICATION, so a comparison against the correctly
		/// spelled word will not match.
		/// </summary>
		public static string AUTHETICATION_REQUEST = "AUTHETICATION_REQUEST";
		public static string AUTHETICATION_RESPONSE = "AUTHETICATION_RESPONSE";
		
		/// <summary>
		/// The order kinds have no _REQUEST suffix, unlike the matching MessageType members. For
		/// example, the value here is NEW_ORDER rather than NEW_ORDER_REQUEST.
		/// </summary>
		public static string NEW_ORDER = "NEW_ORDER"; 
		public static string MODIFY_ORDER = "MODIFY_ORDER";
		public static string CANCEL_ORDER = "CANCEL_ORDER";

		public static string NEW_ORDER_RESPONSE = "NEW_ORDER_RESPONSE";
		public static string MODIFY_ORDER_RESPONSE = "MODIFY_ORDER_RESPONSE";
		public static string CANCEL_ORDER_RESPONSE = "CANCEL_ORDER_RESPONSE";

		/// <summary>
		/// These two are status words rather than request or response names.
		/// </summary>
		public static string MODIFIED = "MODIFIED";
		public static string CANCELLED = "CANCELLED";

		/// <summary>
		/// The _SE, _CONFIRM and _REJECT groups each hold one constant for new, modify and cancel,
		/// in that order.
		/// </summary>
		public static string NEW_ORDER_SE = "NEW_ORDER_SE"; 
		public static string MODIFY_ORDER_SE = "MODIFY_ORDER_SE";
		public static string CANCEL_ORDER_SE = "CANCEL_ORDER_SE";
		
		public static string NEW_ORDER_CONFIRM = "NEW_ORDER_CONFIRM"; 
		public static string MODIFY_ORDER_CONFIRM = "MODIFY_ORDER_CONFIRM";
		public static string CANCEL_ORDER_CONFIRM = "CANCEL_ORDER_CONFIRM";
		
		/// <summary>
		/// ORDER_EXECUTION has no new, modify or cancel variants, unlike the groups around it.
		/// </summary>
		public static string ORDER_EXECUTION = "ORDER_EXECUTION"; 
		
		
		
		public static string NEW_ORDER_REJECT = "NEW_ORDER_REJECT"; 
		public static string MODIFY_ORDER_REJECT = "MODIFY_ORDER_REJECT";
		public static string CANCEL_ORDER_REJECT = "CANCEL_ORDER_REJECT";
		
		public static string REPORT_REQUEST = "REPORT_REQUEST";
		public static string REPORT_RESPONSE = "REPORT_RESPONSE";
		public static string ORDER_STATUS = "ORDER_STATUS";

		public static string LOGOUT_REQUEST = "LOGOUT_REQUEST";
		public static string LOGOUT_RESPONSE = "LOGOUT_RESPONSE";

		/// <summary>
		/// USER_LOGIN and USER_LOGOUT are separate strings from LOGOUT_REQUEST and LOGOUT_RESPONSE,
		/// so a comparison against one set will not match the other.
		/// </summary>
		public static string USER_LOGIN = "USER_LOGIN";
		public static string USER_LOGOUT = "USER_LOGOUT";
		public static string CHANGE_PASSWORD_REQUEST = "CHANGE_PASSWORD_REQUEST";
		public static string CHANGE_PASSWORD_RESPONSE = "CHANGE_PASSWORD_RESPONSE";
		
		public static string RESET_PASSWORD_REQUEST = "RESET_PASSWORD_REQUEST";
		public static string RESET_PASSWORD_RESPONSE = "RESET_PASSWORD_RESPONSE";

		
	}
}
