/*
 * Wraps an integer reply-type code; validType accepts a code only if it equals the numeric value
 * of some OtReplyTypeValue enum member.
 */
using System;

namespace OMSMessagingAPI.Messages.FieldType
{
	public class OtReplyType
	{
		private int otReplyType;

		private OtReplyType(int otReplyType)
		{
			this.otReplyType = otReplyType;
		}

		public int value()
		{
			return otReplyType;
		}

		public static bool validType(int otReplyType)
		{
			bool valid = false;
			foreach (int x in Enum.GetValues(typeof(OtReplyTypeValue)))
			{
				if (x == otReplyType)
				{
					valid = true;
					break;
				}
			}
			return valid;
		}
	}
}
