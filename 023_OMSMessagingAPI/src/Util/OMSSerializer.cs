/*
 * Converts a message, held as an object array indexed by field key, into FAST-encoded bytes and
 * back again. encodeToByte starts an encoder, and encode writes a field count, then a key, type
 * code and value for each non-null slot, recursing for nested maps and repeating groups. The
 * buffer is then flushed into a MemoryStream. decodeToMap reverses this: decode reads the count
 * and then key/type/value triples into a new fixed-size array, recursing on the same stream. The
 * encoder takes types from OMSFEDictionary, while the decoder trusts the type code on the wire.
 */
using System;
using System.IO;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Text;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Util.FastFixEncodeDecode;

namespace OMSMessagingAPI.Util
{
    public class OMSSerializer
    {

        /// <summary>
        /// Shared dictionary that gives each key its DataType; the encoder writes whatever type it
        /// returns, and decode never consults it.
        /// </summary>
        OMSFEDictionary omsFEDictionary;
        public OMSSerializer()
        {
            omsFEDictionary = OMSFEDictionary.getInstance();
        }

        /// <summary>
        /// Writes one map level. Nested OBJECT and REPEATING values reuse the same encoder, so they
        /// appear inline in the byte stream. arrayCounter lives outside the try so that both catch
        /// blocks can name the failing key.
        /// </summary>
        private void encode(object[] messageMap,FASTEncodeDecode fastEncodeDecode)
        {
            ASCIIEncoding ascii = new ASCIIEncoding();
            int arrayCounter = 1;
            try
            {
                // The number of non-null fields is written first and bare, with no key or type
                // before it; the decoder reads it back as the number of fields that follow.
                int fieldCount = 0;
                // Counting starts at 1 to match the write loop, so slot 0 is neither counted nor
                // written. Example: a length-5 map with slots 1 and 3 set writes 2, then key 1
                // with its data, then key 3 with its data.
                for (int i = 1; i < messageMap.Length; i++)
                {
                    if (messageMap[i] != null) fieldCount++;
                }
                fastEncodeDecode.encodeUnsignedInteger(fieldCount);
                // Index 0 is not a field, so fields start at key 1; the array index is the
                // wire key.
                for (; arrayCounter < messageMap.Length; arrayCounter++)
                {


                    if (messageMap[arrayCounter] != null )
                    {
                        fastEncodeDecode.encodeUnsignedInteger(arrayCounter);
                        fastEncodeDecode.encodeUnsignedInteger((int)omsFEDictionary.getFieldType(arrayCounter));



                        switch (omsFEDictionary.getFieldType(arrayCounter))
                        {
                            case (DataType.STRING):
                                // Values pass through ToString and are parsed back, so the int 7
                                // and the string "7" encode alike for numeric types; a value that
                                // does not parse throws and is reported for this key.
                                fastEncodeDecode.encodeString(ascii.GetBytes(messageMap[arrayCounter].ToString()), 0);
                                break;
                            case (DataType.DOUBLE):
                                fastEncodeDecode.encodeUnsignedDecimal(Double.Parse(messageMap[arrayCounter].ToString()));
                                break;
                            case (DataType.SDOUBLE):
                                fastEncodeDecode.encodeSignedDecimal(Double.Parse(messageMap[arrayCounter].ToString()));
                                break;
                            case (DataType.NUMERIC):
                                fastEncodeDecode.encodeUnsignedNumeric(Double.Parse(messageMap[arrayCounter].ToString()));
                                break;
                            case (DataType.SNUMERIC):
                                fastEncodeDecode.encodeSignedNumeric(Double.Parse(messageMap[arrayCounter].ToString()));
                                break;
                            case (DataType.INTEGER):
                                fastEncodeDecode.encodeUnsignedInteger(Int64.Parse(messageMap[arrayCounter].ToString()));
                                break;
                            case (DataType.SINTEGER):
                                fastEncodeDecode.encodeSignedInteger(Int64.Parse(messageMap[arrayCounter].ToString()));
                                break;
                            case (DataType.LONG):
                                fastEncodeDecode.encodeUnsignedInteger(Int64.Parse(messageMap[arrayCounter].ToString()));
                                break;
                            case (DataType.SLONG):
                                fastEncodeDecode.encodeSignedInteger(Int64.Parse(messageMap[arrayCounter].ToString()));
                                break;
                            case (DataType.BOOLEAN):
                                fastEncodeDecode.encodeBoolean(Boolean.Parse(messageMap[arrayCounter].ToString()));
                                break;
                            case (DataType.DATETIME):

                                DateTime datetime = Convert.ToDateTime(messageMap[arrayCounter]);
                                // Dates go out as 17 ASCII digits: day, month, four-digit year,
                                // hours, minutes, seconds and milliseconds. Decode case 12 parses
                                // the same pattern.
                                fastEncodeDecode.encodeString(ascii.GetBytes(datetime.ToString("ddMMyyyyHHmmssfff")), 0);
                                break;
                            case (DataType.OBJECT):
                                object[] datamap = (object[])messageMap[arrayCounter];
                                encode(datamap, fastEncodeDecode);
                                break;
                            case (DataType.BYTESARRAY):
                                byte[][] byteArray  = (byte[][])messageMap[arrayCounter];
                                // The array count comes first so the decoder knows how many byte
                                // arrays to read back.
                                fastEncodeDecode.encodeUnsignedInteger(byteArray.Length);
                                for (int i = 0; i < byteArray.Length; i++)
                                {
                                    fastEncodeDecode.encodeBytes(byteArray[i]);
                                }
                                break;
                            case (DataType.UNICODE):
                                fastEncodeDecode.encodeUnicode((string)messageMap[arrayCounter]);
                                break;

                            case (DataType.REPEATING):
                                // Each group element must itself be an object[] map, and each is
                                // written as a full nested level with its own field count.
                                object[] repeatingGroup = (object[])messageMap[arrayCounter];
                                fastEncodeDecode.encodeUnsignedInteger(repeatingGroup.Length);
                                for (int i = 0; i < repeatingGroup.Length; i++)
                                {
                                    encode((object[])repeatingGroup[i], fastEncodeDecode);
                                }
                                break;


                        }
                    }
                }
            }
            catch (OMSSerializerException ex)
            {
                // Failures from nested levels arrive here and are wrapped again with this level's
                // key prepended to the inner message, and the FAST_ENCODING code replaces the
                // inner code.
                Logger.WriteErrorLog(ex);
                throw new OMSSerializerException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.FAST_ENCODING_EXCEPTION), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_SERIALIZING_EXCEPTION), "Error in Key :" + arrayCounter+ex.Message);
            }
            catch (Exception ex)
            {
                // Anything else, such as a parse failure or a wrong cast, becomes a serializer
                // exception with the UNKNOWN_EXCEPTION code that names the key.
                Logger.WriteErrorLog(ex);
                throw new OMSSerializerException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.UNKNOWN_EXCEPTION), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_SERIALIZING_EXCEPTION), "Error in Key :" + arrayCounter+ex.Message);
            }

        }

        /// <summary>
        /// encodes the given message map to byte 
        /// </summary>
        /// <param name="messageMap"></param>
        /// <returns></returns>
        /// 
        public byte[] encodeToByte(object[] messageMap)
        {
            // The encoder buffers its output, which reaches this stream only at flushBuffer;
            // ToArray returns a copy of the contents.
            MemoryStream byteArrayOutputStream = new MemoryStream();
            FASTEncodeDecode fastEncodeDecode = new FASTEncodeDecode();
            // FASTStartEncode must run before encode, and FASTEndEncode after the flush; the catch
            // blocks rethrow, so a failure leaves before FASTEndEncode.
            fastEncodeDecode.FASTStartEncode();
            try
            {
                encode(messageMap, fastEncodeDecode);
                fastEncodeDecode.flushBuffer(byteArrayOutputStream);

            }
            catch (OMSSerializerException ex)
            {
                // Exceptions from encode already carry a code and key, so they are logged again
                // and passed on unchanged.
                Logger.WriteErrorLog(ex);
                throw ex;
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex);
                throw new OMSSerializerException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.UNKNOWN_EXCEPTION), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_SERIALIZING_EXCEPTION), ex.Message);

            }
            fastEncodeDecode.FASTEndEncode();
            return byteArrayOutputStream.ToArray();

        }



        /// <summary>
        /// decodes the given byte message as object array
        /// </summary>
        /// <param name="byteMessage"></param>
        /// <returns></returns>
        public object[] decodeToMap(byte[] byteMessage)
        {

            // A null byteMessage makes the MemoryStream constructor throw ArgumentNullException
            // here, outside the try.
            MemoryStream byteArrayInputStream = new MemoryStream(byteMessage);
            FASTEncodeDecode fastEncodeDecode = new FASTEncodeDecode(byteArrayInputStream);
            try
            {
                // decode wraps failures inside its own try as OMSSerializerException, which is the
                // only type caught here.
                return decode(byteArrayInputStream, fastEncodeDecode);
            }
            catch (OMSSerializerException ex)
            {
                Logger.WriteErrorLog(ex);
                throw ex;
            }


        }

        /// <summary>
        /// Reads one map level from the shared stream into a new array of FE_DICTIONARY_LENGTH
        /// slots, where keys that never arrive stay null. Recursive calls read nested maps and
        /// group elements and advance the same stream.
        /// </summary>
        private object[] decode(MemoryStream byteArrayInputStream, FASTEncodeDecode fastEncodeDecode)
        {
            int size = 0;
            int key = 0;
            int fieldType = 0;
            object[] map = new object[OMSFEDictionary.FE_DICTIONARY_LENGTH];
            ASCIIEncoding ascii = new ASCIIEncoding();
            // This one buffer serves every string and date field at this level, and each is turned
            // into a string before the next read.
            byte[] bytes = new byte[1024];
            Object obj = null;
            try
            {
                // Throws InsufficientExecutionStackException when nesting gets too deep, and the
                // general catch turns that into an UNKNOWN_EXCEPTION serializer exception.
                RuntimeHelpers.EnsureSufficientExecutionStack();

                int maplen = (int)fastEncodeDecode.decodeUnsignedInteger();
                // Stops after maplen fields or when no bytes remain, whichever comes first; a
                // count of 3 in a stream that ends right after two fields returns those two.
                while ((byteArrayInputStream.Length - byteArrayInputStream.Position) > 0 && maplen > 0)
                {

                    obj = null;
                    if (maplen > -1)
                        maplen--; //to skip -1
                    key = (int)fastEncodeDecode.decodeUnsignedInteger(); ;
                    fieldType = (int)fastEncodeDecode.decodeUnsignedInteger(); ;
                    // The case numbers must equal the integer DataType codes the encoder writes; a
                    // code with no case leaves obj null, and nothing is stored for it.
                    switch (fieldType)
                    {
                        case (1):
                            size = fastEncodeDecode.decodeString(bytes);
                            obj = ascii.GetString(bytes, 0, size);
                            break;
                        case (3):
                            obj = fastEncodeDecode.decodeUnsignedDecimal();
                            break;
                        case (4):
                            obj = fastEncodeDecode.decodeSignedDecimal();
                            break;
                        case (5):
                            obj = fastEncodeDecode.decodeUnsignedNumeric();
                            break;
                        case (6):
                            obj = fastEncodeDecode.decodeSignedNumeric();
                            break;
                        case (7):
                            obj = (int)fastEncodeDecode.decodeUnsignedInteger();
                            break;
                        case (8):
                            obj = fastEncodeDecode.decodeSignedInteger();
                            break;
                        case (9):
                            obj = fastEncodeDecode.decodeUnsignedInteger();
                            break;
                        case (10):
                            obj = fastEncodeDecode.decodeSignedInteger();
                            break;
                        case (11):
                            obj = fastEncodeDecode.decodeBoolean();
                            break;
                        case (12):
                            size = fastEncodeDecode.decodeString(bytes);
                            obj = DateTime.ParseExact(ascii.GetString(bytes, 0, size), "ddMMyyyyHHmmssfff", null);
                            break;
                        case (13):
                            obj = decode(byteArrayInputStream, fastEncodeDecode);
                            break;
                        case (15):
                            int len = (int)fastEncodeDecode.decodeUnsignedInteger();
                            // Checked before allocating so that a corrupt count cannot size
                            // byte[len][] beyond the bytes left.
                            checkElementCount(len, byteArrayInputStream);
                            byte[][] ba = new byte[len][];
                            for (int i = 0; i < len; i++)
                            {
                                ba[i] = fastEncodeDecode.decodeBytes();
                            }
                            obj = ba;
                            break;
                        case (16):
                            obj = fastEncodeDecode.decodeUnicode();
                            break;

                        case (17):
                            int replen = (int)fastEncodeDecode.decodeUnsignedInteger();
                            checkElementCount(replen, byteArrayInputStream);

                            // Group elements come back as an ArrayList of object[] maps, not as
                            // the object[] the encoder takes for a repeating field.
                            ArrayList replist = new ArrayList();
                            for (int i = 0; i < replen; i++)
                            {
                                replist.Add(decode(byteArrayInputStream, fastEncodeDecode));
                            }
                            obj = replist;

                            break;


                    }
                    // A key at or beyond the array length is read and then dropped, so the
                    // fixed-size map is never overrun.
                    if (obj != null && key < map.Length) map[key] = obj;
                }
            }
            catch (OMSSerializerException ex)
            {
                Logger.WriteErrorLog(ex);
                // Nested failures are wrapped again with this level's key and value, and the
                // FAST_DECODING code replaces the inner one.
                throw new OMSSerializerException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.FAST_DECODING_EXCEPTION), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_SERIALIZING_EXCEPTION), "Error in key " + key + "value :" + obj + ex.Message);
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex);
                throw new OMSSerializerException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.UNKNOWN_EXCEPTION), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_SERIALIZING_EXCEPTION), "Error in key " + key + "value :" + obj + ex.Message);
            }
            return map;
        }

        private static void checkElementCount(int count, MemoryStream byteArrayInputStream)
        {
            // Rejects a count below 0 or above the unread byte count: with 10 bytes left, 1000
            // throws and 10 passes. A large unsigned value cast to int can come out negative, and
            // the first test catches that.
            if (count < 0 || count > byteArrayInputStream.Length - byteArrayInputStream.Position)
            {
                throw new OMSSerializerException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.FAST_DECODING_EXCEPTION), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_SERIALIZING_EXCEPTION), "Invalid element count " + count);
            }
        }
    }
}
