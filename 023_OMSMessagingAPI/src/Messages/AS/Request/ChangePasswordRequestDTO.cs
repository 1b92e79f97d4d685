/*
 * Builds a change-password request. The constructor stamps the header with the current time and
 * message type code 6 from MessageTypes. Each password setter runs the text through SHA1Encryption
 * and stores what its getpassword returns, so the getters never hand back the text that was passed
 * in. validate then checks the header and the fields in a fixed order and throws a
 * FrontEndException at the first failure.
 */
using System;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Messages.FieldType;
using OMSMessagingAPI.Util;

namespace OMSMessagingAPI.Messages.AS.Request
{
	/// <summary>
	/// Summary description for ChangePasswordRequestDTO.
	/// </summary>
	public class ChangePasswordRequestDTO: OMSDTO
	{
		/// <summary>
		/// Holds the result of SHA1Encryption.getpassword, not the argument given to
		/// setOldPassword; it stays null until that setter is called.
		/// </summary>
		private string oldPassword;
		private string newPassword;

		private string clientIP;
		private int channel;

    public ChangePasswordRequestDTO()
		{
			// Every instance gets a header with type 6 before any setter runs. The login ID is not
			// set here, so the caller must set it before validate.
			OMSDTOHeader omsdtoheader = new OMSDTOHeader();
			omsdtoheader.setCreationTime(System.DateTime.Now);
      omsdtoheader.setMessageType(MessageTypes.getMessageType(MessageType.CHANGE_PASSWORD_REQUEST));
			setDTOHeader(omsdtoheader);
		}

		public string getOldPassword()
		{
			return oldPassword;
		}

		public void setOldPassword(string oldPassword)
		{
            // A new SHA1Encryption is made on each call, so no state carries over between the old
            // and new password.
            SHA1Encryption sha1 = new SHA1Encryption();
            sha1.setpassword(oldPassword);
            this.oldPassword = sha1.getpassword();
            }

    
		public string getNewPassword()
		{
			return newPassword;
		}

		public void setNewPassword(string newPassword)
		{
            SHA1Encryption sha1 = new SHA1Encryption();
            sha1.setpassword(newPassword);
            this.newPassword = sha1.getpassword();
        }

		public string getClientIP()
		{
			return clientIP;
		}
		public void setClientIP(string clientIP)
		{
			this.clientIP=clientIP;
		}

		public void setChannel(int channel)
		{
			this.channel=channel;
		}
		public int getChannel()
		{
			return channel;
		}

		public void validate()
		{
			DateTime creationTime = getDTOHeader().getCreationTime();
			// The checks run top to bottom and the first failure throws. The two header checks
			// come first and use the FRONT_END_EXCEPTION category.
			if(getDTOHeader().getLoginID()==null){
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.LOGIN_ID_SHOULD_NOT_BE_NULL),
					ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION),
					"Login ID Should not be Null");
			}

			// Zero is what MessageTypes returns for a type it has no case for. The constructor
			// sets 6, so this check fails only if the header was replaced.
			if(getDTOHeader().getMessageType()==0){
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.MESSAGE_TYPE_SHOULD_NOT_BE_NULL),
					ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION),
					"Message ID Should not be Null");
			}

			// The new password is checked before the old one, so when both are missing the error
			// reports NEW_PASSWORD_NOT_BE_NULL.
			if(getNewPassword()==null){
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.NEW_PASSWORD_NOT_BE_NULL),
					ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION),
					"New Password Should not be Null");
			}
			if(getOldPassword()==null){
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.OLD_PASSWORD_NOT_BE_NULL),
					ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION),
					"Old Password Should not be Null");
			}

			// The channel defaults to 0 when setChannel is never called. Whether that passes is up
			// to Channel.validType. This is the only check here that uses
			// FRONT_END_VALIDATION_EXCEPTION.
			if(!Channel.validType(getChannel()))
			{
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.CHANNEL_SHOULD_NOT_BE_NULL),
					ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION),
					"Invalid Channel");
			}
			// This is reached only when every check above passes.
			setInitialValidation(true);
		}
	}
}
