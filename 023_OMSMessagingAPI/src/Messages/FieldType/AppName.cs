/*
 * Numbers the application kinds from 1, so the default 0 matches neither member.
 */
namespace OMSMessagingAPI.Messages.FieldType
{
	public enum AppName
	{
		APP = 1,
		WEB = 2
	}
}
