/*
 * Converts between DTOs and wire bytes in two steps. encode maps a DTO to an object array with
 * OMSMessageMapper and serializes it with OMSSerializer, and decode runs the same two steps in
 * reverse. Both use one static mapper and one static serializer shared by all calls, and both log
 * every failure before throwing.
 */
using System;
using OMSMessagingAPI.Messages;
using OMSMessagingAPI.Exceptions;

namespace OMSMessagingAPI.Util
{
    public class MessageTransformerHelper
    {
        /// <summary>
        /// Created once when the class is first used and shared by every encode and decode call.
        /// </summary>
        private static OMSSerializer omsSerializer = new OMSSerializer();
        private static OMSMessageMapper omsMessageMapper = new OMSMessageMapper();

        public MessageTransformerHelper()
        {
        }

        public static byte[] encode(OMSDTO omsDTO)
        {
            // Each failure kind maps to its own error code, so a mapping failure and an encoding
            // failure stay distinguishable; any other exception, including other FrontEndException
            // types, is reported as UNKNOWN_EXCEPTION.
            try
            {
                Object[] map = omsMessageMapper.dTOToMap(omsDTO);
                byte[] omsByteObject = omsSerializer.encodeToByte(map);
                return omsByteObject;
            }
            catch (MapperException ex)
            {

                Logger.WriteErrorLog(ex);
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.DTO_TO_MESSAGE_MAPPING_EXCEPTION),
                    ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_SERIALIZING_EXCEPTION), ex.Message);
            }
            catch (OMSSerializerException ex)
            {
                Logger.WriteErrorLog(ex);
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.FAST_ENCODING_EXCEPTION),
                    ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_SERIALIZING_EXCEPTION), ex.Message);
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex);
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.UNKNOWN_EXCEPTION),
                    ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), ex.Message);
            }
        }

        public static OMSDTO decode(byte[] byteMessage)
        {
            try
            {
                Object[] map = omsSerializer.decodeToMap(byteMessage);
                OMSDTO omsDTO = omsMessageMapper.mapToDTO(map);
                return omsDTO;
            }
            catch (MapperException ex)
            {
                Logger.WriteErrorLog(ex);
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.MESSAGE_TO_DTO_MAPPING_EXCEPTION),
                    ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_SERIALIZING_EXCEPTION), ex.Message);

            }
            catch (OMSSerializerException ex)
            {
                // This clause must stay ahead of the FrontEndException clause:
                // OMSSerializerException derives from FrontEndException, and C# rejects a catch
                // for a derived type placed after one for its base.
                Logger.WriteErrorLog(ex);
                throw ex;
            }
            catch (FrontEndException ex)
            {
                Logger.WriteErrorLog(ex);
                throw ex;
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex);
                throw ex;
            }
        }
    }
}
