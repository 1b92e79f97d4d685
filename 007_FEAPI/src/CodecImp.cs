/*
 * Converts between MDSMsg objects and a byte layout of FAST-encoded field ID/value pairs, using
 * the shared DataDictionary to find each field's type and decimal precision. encodeData writes
 * every element of every field as an ID followed by its value. It then builds a separate header
 * holding the MSG_LENGTH field ID and the element count, and returns a 4-byte big-endian length,
 * the header and the body, in that order. decodeData reads the header back, then reads ID/value
 * pairs until it has read the counted number or the buffer ends. It hands each pair to
 * MDSMsg.addField, which regroups repeated IDs into one multi-valued field.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using FEAPI.Common;
using System.Net;
using System.IO;

namespace FEAPI 
{
    public class CodecImp
    {
        /// <summary>
        /// Singleton dictionary shared with MDSMsg; it maps a field ID to a definition giving its
        /// type, name and precision.
        /// </summary>
        DataDictionary dataDictionary = null;
        
        public CodecImp()
        {
            dataDictionary = DataDictionary.getInstance();
            
        }
        /// <summary>
        /// Decoding starts at the first byte of buffer, so the caller must already have stripped
        /// the 4-byte length prefix that encodeData writes. An unknown field ID throws outside the
        /// try block, so that exception is not wrapped; a failure while decoding a value is wrapped
        /// as a codec deserialisation exception.
        /// </summary>
        public MDSMsg decodeData(byte[] buffer)
        {
             
                int i = 0;
                int fieldID = -1;
                int no_of_fields = 0;
                Object objFieldValue = new Object();
                MDSMsg oReceivedMsg = new MDSMsg();
                MemoryStream oStream = new MemoryStream(buffer);

                FASTEncodeDecode FASTOBJECT = new FASTEncodeDecode(oStream);
                ASCIIEncoding objEncoding = new ASCIIEncoding();
                fieldID = (int)FASTOBJECT.decodeUnsignedInteger();

                
                // A leading ID of 1 marks the header. Its value is the entry count, and i becomes
                // 1, so the loop runs for i = 1..count; with a count of 3 it reads three ID/value
                // pairs. encodeData writes the dictionary ID of MSG_LENGTH here, so that ID has to
                // be 1 for the header to be recognised.
                if (fieldID == 1) //Msg_Length
                {
                    no_of_fields = (int)FASTOBJECT.decodeUnsignedInteger();
                    i++;
                }
            
              

            
      
            // The position check ends the loop early when the buffer holds fewer entries than the
            // count says.
            while (i <= no_of_fields && oStream.Position < oStream.Length)
            {
                fieldID = (int)FASTOBJECT.decodeUnsignedInteger();

                i++;

                FieldDefenition oFieldDef = dataDictionary.getFieldDef(fieldID);
                if (oFieldDef == null)
                {
                    throw new Exception("Unknown field ID " + fieldID + " found in message");
                }
                try
                {
                    switch (oFieldDef.getFieldType())
                    {

                        case DictionaryFieldTypeValue.ALPHANUMERIC:
                            {
                                // ASCII text is decoded into a 1024-byte scratch buffer, and only
                                // the pnBuffsRead bytes written there become the string.
                                byte[] by_ppBuffer = new byte[1024];
                                int pnBuffsRead = FASTOBJECT.decodeString(by_ppBuffer);
                                objFieldValue = objEncoding.GetString(by_ppBuffer, 0, pnBuffsRead);
                                break;
                            }
                        case DictionaryFieldTypeValue.BINARY:
                            {
                                // Binary values are read into a 2048-byte scratch buffer. Only the
                                // first pnBuffsRead bytes are then copied into an array of exactly
                                // that length, so the stored value carries no unused tail.
                                byte[] by_ppBuffer = new byte[2048];
                                int pnBuffsRead = FASTOBJECT.decodeUnicode(by_ppBuffer);
                                MemoryStream oStreamReader = new MemoryStream(by_ppBuffer);
                                byte[] newbuffer = new byte[pnBuffsRead];
                                oStreamReader.Read(newbuffer, 0, pnBuffsRead);
                                objFieldValue = (Object)newbuffer;
                                break;
                            }
                        case DictionaryFieldTypeValue.NUMERIC:
                            {
                                // The number of decimal places comes from the dictionary
                                // definition; encodeData takes it from the same dictionary for the
                                // same ID, so both sides use the same scale.
                                int precision = oFieldDef.getFieldPrecision();
                                objFieldValue = (double)FASTOBJECT.decodeUnsignedDecimal(precision);
                                break;
                            }
                        case DictionaryFieldTypeValue.INTEGER:
                            {
                            objFieldValue = (int)FASTOBJECT.decodeUnsignedInteger();
                                break;
                            }
                        case DictionaryFieldTypeValue.LONGINTEGER:
                            {
                                // Unlike INTEGER there is no int cast here, so the value keeps
                                // whatever integer type decodeUnsignedInteger returns.
                                objFieldValue = FASTOBJECT.decodeUnsignedInteger();
                                break;
                            }
                        case DictionaryFieldTypeValue.SIGNEDINTEGER:
                            {
                                objFieldValue = (int)FASTOBJECT.decodeSignedInteger();
                                break;
                            }
                        case DictionaryFieldTypeValue.SIGNEDNUMERIC:
                            {
                                int precision = oFieldDef.getFieldPrecision();
                                objFieldValue = (double)FASTOBJECT.decodeSignedDecimal(precision);
                                break;
                            }
                        default:
                            {
                                throw new Exception("Invalid Message Type Found in message");
                            }
                  }
                }
                catch (Exception ex)
                {
                    throw new Exception("Codec deserialisation Exception", ex);
                }

                // addField appends to an existing Field when the ID was already seen. An ID that
                // encodeData wrote once per element therefore comes back as one field holding all
                // its elements in the order read.
                oReceivedMsg.addField(fieldID, objFieldValue);
            }

            return oReceivedMsg;
        }


       /// <summary>
       /// Every element of every field is counted, so a field with two values adds 2 to the count
       /// and writes its ID twice. An element cast to the wrong type for its field, or any other
       /// failure, is rethrown wrapped as a codec serialisation exception.
       /// </summary>
       public byte[] encodeData(MDSMsg msg)
        {
            byte[] buffer;
         try
            {
                int no_of_fields = 0;
                MemoryStream objecStream = new MemoryStream();
                MemoryStream objecStreamNumfield = new MemoryStream();
                FASTEncodeDecode objFastEncode = new FASTEncodeDecode();
                objFastEncode.FASTStartEncode();


                int fieldID = 0;

                // Fields come out in the message's hashtable order, so their byte order is not
                // fixed; decodeData does not depend on it.
                foreach (object currField in msg)
                {
                    Field objField = (Field)currField;
                    fieldID = objField.fieldID;
                    DictionaryFieldTypeValue  numfieldType = objField.getFieldType();
                    foreach(object currObj in objField)
                    {
                        no_of_fields++;



                        // Each element is written as its own ID/value pair, with the ID first.
                        objFastEncode.encodeUnsignedInteger(fieldID);
                        switch (numfieldType)
                        {
                            case DictionaryFieldTypeValue.ALPHANUMERIC:
                                {
                                    string string_value = (string)currObj;
                                    objFastEncode.encodeString(Encoding.ASCII.GetBytes(string_value), 0);
                                    break;
                                }
                            case DictionaryFieldTypeValue.BINARY:
                                {
                                    objFastEncode.encodeUnicode((byte[])currObj, 0);
                                    break;
                                }
                            case DictionaryFieldTypeValue.NUMERIC:
                                {
                                    int precision = dataDictionary.getFieldPrecision(fieldID);
                                    objFastEncode.encodeUnsignedDecimal((double)currObj, precision);
                                    break;
                                }
                            case DictionaryFieldTypeValue.INTEGER:
                                {
                                    objFastEncode.encodeUnsignedInteger((int)currObj);
                                    break;
                                }
                            case DictionaryFieldTypeValue.LONGINTEGER:
                                {
                                    objFastEncode.encodeUnsignedInteger((long)currObj);
                                    break;
                                }
                            case DictionaryFieldTypeValue.SIGNEDINTEGER:
                                {
                                    objFastEncode.encodeSignedInteger((int)currObj);
                                    break;
                                }
                            case DictionaryFieldTypeValue.SIGNEDNUMERIC:
                                {
                                    int precision = dataDictionary.getFieldPrecision(fieldID);
                                    objFastEncode.encodeSignedDecimal((double)currObj, precision);
                                    break;
                                }
                        }

                    }

                }

                //Add the MSG_LENGTH Field to the Message
                objFastEncode.flushBuffer(objecStream);
                objFastEncode.FASTEndEncode();

                 // The count is known only after the body is encoded. A second encoder therefore
                 // writes the header into its own stream, which lets the header be placed before
                 // the body in the output.
                 objFastEncode = new FASTEncodeDecode();
                objFastEncode.FASTStartEncode();
                objFastEncode.encodeUnsignedInteger((int)dataDictionary.getFieldID("MSG_LENGTH"));
                objFastEncode.encodeUnsignedInteger(no_of_fields);
                objFastEncode.flushBuffer(objecStreamNumfield);
                objFastEncode.FASTEndEncode();


                int Final_length = (int)objecStream.Length;
                int FinalFieldlength = (int)objecStreamNumfield.Length;
                // The output layout is length prefix, header, body. For a 40-byte body and a
                // 3-byte header the array is 47 bytes and the prefix holds 43, because the prefix
                // does not count its own 4 bytes.
                buffer = new byte[FinalFieldlength + Final_length + 4];

                int byteprocessed = 0;


                // HostToNetworkOrder swaps the int to big-endian on a little-endian host, and
                // GetBytes then lays it out in memory order, giving the four prefix bytes in
                // network byte order.
                BitConverter.GetBytes( IPAddress.HostToNetworkOrder(Final_length + FinalFieldlength)).CopyTo(buffer, 0);
                byteprocessed += 4;

                objecStreamNumfield.ToArray().CopyTo(buffer, byteprocessed);
                byteprocessed += FinalFieldlength;

                objecStream.ToArray().CopyTo(buffer, byteprocessed);

                byteprocessed += Final_length;



            }

        catch (Exception ex)
    {
        throw new Exception("Codec serialisation Exception", ex);
    }
          return buffer;
        }

    }

}
