/*
 * Describes a report request with status and location filters. The constructor stamps the header
 * with the current time and the REPORT_REQUEST code 17. It also sets the bean name, method number
 * and response message type through the ReportRequest setters. The five string filters are stored
 * as given, with no checks in this class.
 */
using System;
using OMSMessagingAPI.Messages;

namespace OMSMessagingAPI.Messages.Report.Request
{
	/// <summary>
	/// Summary description for CLTypeStatusRquest.
	/// </summary>
	public class CLTypeStatusRequest : ReportRequest
	{
		private string enteringUserCode;
		private string orderingUserCode;
		/// <summary>
		/// The status, region and location filters are stored unchecked, so null or empty values
		/// pass through.
		/// </summary>
		private string cRStatus;
		private string region;
		private string location;

		public CLTypeStatusRequest()
		{
			OMSDTOHeader omsdtoheader = new OMSDTOHeader();
			omsdtoheader.setCreationTime(System.DateTime.Now);
			omsdtoheader.setMessageType(MessageTypes.getMessageType(MessageType.REPORT_REQUEST));
			setDTOHeader(omsdtoheader);
			// These three values are fixed for every instance, and no member of this class changes
			// them afterwards.
			setBeanName("ReportBean");
			// The method number 11 and response message type 2 are passed as bare integers rather
			// than through an enum or MessageTypes.
			setMethodName(11);
			setRptResponseMsgType(2);
		}

		public string getOrderingUserCode()
		{
			return orderingUserCode;
		}

		public void setOrderingUserCode(string orderingUserCode)
		{
			this.orderingUserCode = orderingUserCode;
		}

		public string getEnteringUserCode()
		{
			return enteringUserCode;
		}

		public void setEnteringUserCode(string enteringUserCode)
		{
			this.enteringUserCode = enteringUserCode;		
		}

		public string getCRStatus()
		{
			return cRStatus;
		}

		public void setCRStatus(string cRStatus)
		{
			this.cRStatus = cRStatus;
		}

		public string getRegion()
		{
			return region;
		}
		public void setRegion(string region)
		{
			this.region = region;
		}

		public string getLocation()
		{
			return location;
		}
		public void setLocation(string location)
		{
			this.location = location;
		}
	}
}
