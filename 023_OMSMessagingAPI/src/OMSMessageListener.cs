/*
 * Declares the callbacks a consumer implements to receive messages: decoded messages arrive as
 * OMSDTO, CR data as a Hashtable, and BPUpdation, RMS and margin updates as raw Apache.NMS
 * IMessage objects.
 */
namespace OMSMessagingAPI
{
	using OMSMessagingAPI.Messages;
	using Apache.NMS;
	using System.Collections;

	public interface OMSMessageListener
	{
		void OnMessageReceived(OMSDTO omsMessage);
		void OnCRMessageReceived(Hashtable crMap);
		void OnRmsMessageReceived(OMSDTO rmsMessage);
		void BPUpdation(IMessage message);
		void OnStatusReceived(bool Status);
		void OnUpdatedActiveConnection(int id);
		void RMSUPDATION(IMessage message);
		void MarginViolationUPDATION(IMessage message);
		void RMSStatusUpdation(IMessage message);
	}
}
