/*
 * Passes each credit-request, client-type and report call through a public method that forwards
 * its arguments unchanged to a virtual method with the same parameters and returns that method's
 * result. The actual work therefore comes from whichever subclass overrides the virtual methods.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using OMSMessagingAPI.Messages.Report.Response;
using OMSMessagingAPI.Messages.Risk.Response;

namespace CreditRequest
{
	public class SendCreditReq
	{
		public virtual CRResponseDTO getCreditRequest(String Region, String Location, String TrdCode, String strReqAmount, String Narration)
		{
			throw new System.Exception("The method is not implemented.");
		}
		
		/// <summary>
		/// Passes all five arguments in the same order. The amount arrives as a string, so any
		/// parsing is left to the override.
		/// </summary>
		public CRResponseDTO CreditRequest(String Region, String Location, String TrdCode, String strReqAmount, String Narration)
		{
			return getCreditRequest(Region, Location, TrdCode, strReqAmount, Narration);
		}
		
		
		public virtual ReportResponse GetCreditReqReport(String Region, String Location, String strStatus, String TradeCode)
		{
			throw new System.Exception("The method is not implemented.");
		}
		
		public ReportResponse CreditRequestReport(String Region, String Location, String strStatus, String TradeCode)
		{
			return GetCreditReqReport(Region, Location, strStatus, TradeCode);
		}

		
		public virtual CLTypeChangeResponseDTO GetCLTypeRequest(String Region, String Location, String TrdCode, String RequestHNI, String Narration)
		{
			throw new System.Exception("The method is not implemented.");
		}

		/// <summary>
		/// The argument named strReqHNI here is passed as the RequestHNI parameter.
		/// </summary>
		public CLTypeChangeResponseDTO ClientTypeRequest(String Region, String Location, String TrdCode, String strReqHNI, String Narration)
		{
			return GetCLTypeRequest(Region, Location, TrdCode, strReqHNI, Narration);
		}

		
		public virtual ReportResponse GetCLTypeReport(String Region, String Location, String statusType, String TradeCode)
		{
			throw new System.Exception("The method is not implemented.");
		}

		public ReportResponse CLTypeReport(String Region, String Location, String statusType, String TradeCode)
		{
			return GetCLTypeReport(Region, Location, statusType, TradeCode);
		}

		
		/// <summary>
		/// Unlike the four calls above, this has no public forwarding wrapper. It takes a status
		/// text, a title and a colour, and returns nothing.
		/// </summary>
		public virtual void SetCreditReqMsg(String strCRreqStatus, String strTitle, Color MsgColor)
		{
			throw new System.Exception("The method is not implemented.");
		}
	}
}
