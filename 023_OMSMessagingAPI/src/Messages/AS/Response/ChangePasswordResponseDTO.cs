/*
 * Carries the reply to a change-password request. The constructor stamps the header with the
 * current time and message type code 7. The status string and expiry date are stored as given, and
 * validate does no checks before setting initial validation.
 */
using System;

namespace OMSMessagingAPI.Messages.AS.Response
{
	/// <summary>
	/// Summary description for ChangePasswordResponseDTO.
	/// </summary>
	public class ChangePasswordResponseDTO: OMSDTO
	{
		private string changePasswdStatus;
		
		/// <summary>
		/// Until setPasswordExpiryDate is called, the getter returns DateTime.MinValue rather than
		/// a real date.
		/// </summary>
		private DateTime passwdExpiryDate = DateTime.MinValue;
		public ChangePasswordResponseDTO()
		{
			OMSDTOHeader omsdtoheader = new OMSDTOHeader();
			omsdtoheader.setCreationTime(System.DateTime.Now);
      omsdtoheader.setMessageType(MessageTypes.getMessageType(MessageType.CHANGE_PASSWORD_RESPONSE));
			setDTOHeader(omsdtoheader);
		}

		public string getChangePasswordStatus()
		{
			return changePasswdStatus;
		}

		public void setChangePasswordStatus( string changePasswdStatus)
		{
			this.changePasswdStatus = changePasswdStatus;
		}

		public DateTime getPasswordExpiryDate()
		{
			return passwdExpiryDate;
		}

		public void setPasswordExpiryDate( DateTime passwdExpiryDate)   
		{
			this.passwdExpiryDate = passwdExpiryDate;
		}
    
		public void validate()
		{
			// Nothing is checked here, so a reply with a null status still counts as validated.
			setInitialValidation(true);
		}
	}
}
