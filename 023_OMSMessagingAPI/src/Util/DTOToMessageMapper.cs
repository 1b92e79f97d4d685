/*
 * Turns request DTOs into XML text bodies for ActiveMQ messages. getMessage picks a converter by
 * comparing the header's message-type string with names from MessageTypeTadawul. Each converter
 * flattens the DTO through DTOToDataSet into one data table and one MessageHeader table, writes
 * that DataSet as XML and puts the text on the caller's message. The one shared instance holds no
 * state between calls.
 */
using Apache.NMS;
using Apache.NMS.ActiveMQ.Commands;
using OMSMessagingAPI.Messages;
using OMSMessagingAPI.Messages.Order.Request;
using OMSMessagingAPI.Messages.Order.request;
using OMSMessagingAPI.Messages.Order.response;
using OMSMessagingAPI.Exceptions;
using System;
using System.Data;
using System.IO;
using System.Reflection;
using System.Text;


namespace OMSMessagingAPI.Util
{
    public class DTOToMessageMapper
    {
        /// <summary>
        /// Created when the class is first used. The private constructor leaves getInstance as the
        /// only way to obtain it.
        /// </summary>
        private static DTOToMessageMapper _dtoToMessageConverter = new DTOToMessageMapper();

        private DTOToMessageMapper()
        {
        }

        public static DTOToMessageMapper getInstance()
        {
            return _dtoToMessageConverter;
        }
        
        /// <summary>
        /// Fills the given message in place. When the type string matches none of the three names,
        /// the message is left untouched and nothing is thrown. When it matches, the DTO must be of
        /// the matching request class, or the cast throws InvalidCastException.
        /// </summary>
        public void getMessage(MSGDTO msgDTO, IMessage message)
        {
            if (msgDTO.getDTOHeader().getMsgType() == MessageTypeTadawul.TradeSessionStatusRequest.ToString())
            {
                this.getTradingSessionXMLMsg((TrdSessionStatusRequest)msgDTO, message);

            }
            if (msgDTO.getDTOHeader().getMsgType() == MessageTypeTadawul.SecurityStatusRequest.ToString())
            {
                this.getSecurityStatusXMLMsg((SecurityStatusRequest)msgDTO, message);

            }
            if (msgDTO.getDTOHeader().getMsgType() == MessageTypeTadawul.OrderStatusRequest.ToString())
            {
                this.getOrderStatusXMLMsg((OrderStatusRequest)msgDTO, message);

            }
        }
       
        /// <summary>
        /// Reflects over every public method of the DTO, inherited ones included. Any method whose
        /// name contains "get" anywhere is treated as a getter and invoked with no arguments, so
        /// such methods must take no parameters. The column name is the method name minus its first
        /// three characters.
        /// </summary>
        private void DTOToDataSet(Object DTo, DataSet ds)
        {
            // Caps the number of data columns. colItems starts at length 1 and grows only while it
            // is shorter than the cap. Trace with a cap of 3: the first value keeps length 1 at
            // index 0, the second resizes to 2, the third to 3, and a fourth is refused because 3
            // < 3 is false. Three values are kept, or four for SecurityStatusRequest, in the order
            // GetMethods returns them.
            int noOfMethods = 3;
            DataTable dt = new DataTable(DTo.GetType().Name);

            if (dt.TableName.ToString() == "SecurityStatusRequest")
            {
                noOfMethods = 4;
            }
            DataTable dtHeader = new DataTable("MessageHeader");

            MethodInfo[] mib = DTo.GetType().GetMethods();
            String methodName = "";

            Object[] colItems = new Object[1];

            int dataColsLoop = 1;

            for (int mibCnt = 0; mibCnt < mib.Length; mibCnt++)
            {
                methodName = mib[mibCnt].Name;
                if (methodName.IndexOf("get") != -1)
                {
                    String colname = methodName.Substring(3).Trim();

                    Object val = mib[mibCnt].Invoke(DTo, null);

                    // A getter that returns null gets no column, so the table's shape follows
                    // which fields are set.
                    if (val != null)
                    {
                        // This matches on the exact runtime type name, so a header of any other
                        // type name is handled as an ordinary data value.
                        if (val.GetType().Name == "MSGDTOHeader")
                        {
                            MethodInfo[] mib1 = val.GetType().GetMethods();

                            Object[] dtHeaderValues = new Object[1];

                            int dtHeaderLoop = 1;

                            for (int mibCnt1 = 0; mibCnt1 < mib1.Length; mibCnt1++)
                            {
                                methodName = mib1[mibCnt1].Name;
                                // Only methods whose names start with getMsg become header
                                // columns. Substring(0, 6) throws for any public method on the
                                // header type whose name is shorter than six characters.
                                if (methodName.Substring(0, 6) == "getMsg")
                                {
                                    String colname1 = methodName.Substring(3).Trim();
                                  
                                    Object val1 = mib1[mibCnt1].Invoke((MSGDTOHeader)val, null);

                                    if (val1 != null)
                                    {

                                        dtHeader.Columns.Add(colname1);
                                        Array.Resize(ref dtHeaderValues, dtHeaderLoop);
                                        dtHeaderValues[(dtHeaderLoop - 1)] = val1;

                                        dtHeaderLoop++;
                                    }
                                }
                            }
                            // Adds one row and then overwrites it with the collected values, one
                            // per column added above.
                            dtHeader.Rows.Add("");
                            dtHeader.Rows[0].ItemArray = dtHeaderValues;

                        }
                        else if (colItems.Length < noOfMethods)
                        {

                            Array.Resize(ref colItems, dataColsLoop);
                            dt.Columns.Add(colname);
                            colItems[(dataColsLoop - 1)] = val;

                            dataColsLoop++;
                        }


                    }

                }

            }
          

            dt.Rows.Add("");
            dt.Rows[0].ItemArray = colItems;


            // The data table is added first, then MessageHeader. If no header value was found,
            // MessageHeader is added with no columns and no rows.
            ds.Tables.Add(dt);
            ds.Tables.Add(dtHeader);
           

        }
            
        public void getSecurityStatusXMLMsg(SecurityStatusRequest secStatusRrqDTO, IMessage message)
        {
            try
            {
                DataSet ds = new DataSet("SecurityStatusRequestMSG");

                DTOToDataSet(secStatusRrqDTO, ds);

                MemoryStream memoryStream = new MemoryStream();
                ds.WriteXml(memoryStream);

                // Decoding with ASCIIEncoding turns every byte above 127 into '?', so non-ASCII
                // text in any field does not survive into the message body.
                ASCIIEncoding encoding = new ASCIIEncoding();

                string MsgString = encoding.GetString(memoryStream.ToArray());

                // The cast needs an ActiveMQTextMessage. Any other IMessage throws
                // InvalidCastException, which the NMSException catch below does not handle.
                ActiveMQTextMessage mytextMessage = (ActiveMQTextMessage)message;
                mytextMessage.Text = MsgString;

                // Reassigns only the local parameter. The caller sees the new text because the
                // object it passed in was changed.
                message = mytextMessage;

                // The request id is copied into the ReqID property so that it can be read without
                // parsing the XML.
                message.Properties.SetString("ReqID", secStatusRrqDTO.getSecurityStatusReqID());
            }
            catch (NMSException webException)
            {
                // The exception is written to the console and swallowed, so the caller gets no
                // sign that the text or the property may not have been set.
                Console.Write(webException.Message);
            }

        }

        /// <summary>
        /// Follows the same steps as getSecurityStatusXMLMsg, with the trading-session request id
        /// used as ReqID.
        /// </summary>
        public void getTradingSessionXMLMsg(TrdSessionStatusRequest trdSessionReqDTO, IMessage message)
        {
            try
            {

                DataSet ds = new DataSet("TrdSessionStatusRequestMSG");

                DTOToDataSet(trdSessionReqDTO, ds);

                MemoryStream memoryStream = new MemoryStream();
                ds.WriteXml(memoryStream);

                ASCIIEncoding encoding = new ASCIIEncoding();

                string MsgString = encoding.GetString(memoryStream.ToArray());

                ActiveMQTextMessage mytextMessage = (ActiveMQTextMessage)message;
                mytextMessage.Text = MsgString;

                message = mytextMessage;

                message.Properties.SetString("ReqID", trdSessionReqDTO.getTrdSessReqID());
            }
            catch (NMSException webException)
            {
                Console.Write(webException.Message);
            }

        }
        /// <summary>
        /// Follows the same steps as the other two converters, but sets no ReqID property on the
        /// message.
        /// </summary>
        public void getOrderStatusXMLMsg(OrderStatusRequest ordStatusReqDTO, IMessage message)
        {
            try
            {

                DataSet ds = new DataSet("OrderStatusRequestMSG");

                DTOToDataSet(ordStatusReqDTO, ds);

                MemoryStream memoryStream = new MemoryStream();
                ds.WriteXml(memoryStream);

                ASCIIEncoding encoding = new ASCIIEncoding();

                string MsgString = encoding.GetString(memoryStream.ToArray());

                ActiveMQTextMessage mytextMessage = (ActiveMQTextMessage)message;
                mytextMessage.Text = MsgString;

                message = mytextMessage;
            }
            catch (NMSException webException)
            {
                Console.Write(webException.Message);
            }

        }
    }
}
