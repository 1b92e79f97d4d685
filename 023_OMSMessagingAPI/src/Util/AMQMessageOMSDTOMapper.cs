/*
 * Converts between ActiveMQ messages (through the NMS API) and the OMS DTOs, Hashtables and
 * MessageMaps used by the rest of the API. Incoming report replies go through getReportResponse,
 * which reads an error code and a response type from message properties and builds a
 * ReportResponse holding a DataSet or an array of decoded DTOs. Outgoing data is written into
 * message properties: one-touch order fields by getMessage and admin request maps by
 * SetActiveMqAdminMessage. Trading Console text messages are parsed from XML into a DataSet, and
 * reflection then calls a DTO's setter methods with the matching columns. A single eagerly built
 * instance is shared, and its assembly field is rewritten on each Trading Console conversion.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Reflection;
using Apache.NMS;
using Apache.NMS.ActiveMQ.Commands;
using OMSMessagingAPI.LiveUpdation;
using OMSMessagingAPI.Messages;
using OMSMessagingAPI.Messages.FieldType;
using OMSMessagingAPI.Messages.Order.request;
using OMSMessagingAPI.Messages.Order.Response;
using OMSMessagingAPI.Messages.Report.Response;
namespace OMSMessagingAPI.Util
{
    internal class AMQMessageOMSDTOMapper
    {
        /// <summary>
        /// Set by DataSetToDTO whenever a MessageHeader table is present, and used only there to
        /// look up response classes by full name.
        /// </summary>
        private Assembly assembly;
        /// <summary>
        /// Turns field names such as "ErrorCode" into the field IDs whose string form is used as
        /// the property key in report replies.
        /// </summary>
        private OMSFEDictionary omsFEDictionary = OMSFEDictionary.getInstance();

        /// <summary>
        /// Built when the class is first used; with the constructor private, getInstance is the
        /// only way to reach a mapper.
        /// </summary>
        private static AMQMessageOMSDTOMapper _mapMessageToDTOConverter = new AMQMessageOMSDTOMapper();

        private AMQMessageOMSDTOMapper()
        {
        }

        public static AMQMessageOMSDTOMapper getInstance()
        {
            return _mapMessageToDTOConverter;
        }

        /// <summary>
        /// Treats every message as a report reply. An NMSException is logged and rethrown by
        /// getReportResponse, written to the console a second time here, and then becomes a null
        /// result; other exception types pass through to the caller.
        /// </summary>
        public OMSDTO getOMSDTO(IMessage message)
        {
            try
            {
                return getReportResponse(message);
            }
            catch (NMSException e)
            {
                Console.Write(e.Message);
            }

            return null;
        }

        /// <summary>
        /// Copies eleven fixed properties into a Hashtable under the same key names. ReqId is read
        /// as a long here, so callers get a boxed long, while getHNIResponse reads it as a string.
        /// </summary>
        public Hashtable getCRResponse(IMapMessage message)
        {
            try
            {
                Hashtable outputResult = new Hashtable();

                outputResult.Add("ReqId", message.Properties.GetLong("ReqId"));
                outputResult.Add("ReqTime", message.Properties.GetString("ReqTime"));
                outputResult.Add("OrderingUserCode", message.Properties.GetString("OrderingUserCode"));
                outputResult.Add("EnteringUserCode", message.Properties.GetString("EnteringUserCode"));
                outputResult.Add("ApprovedUserCode", message.Properties.GetString("ApprovedUserCode"));
                outputResult.Add("ApprovedTime", message.Properties.GetString("ApprovedTime"));
                outputResult.Add("RequesterRemarks", message.Properties.GetString("RequesterRemarks"));
                outputResult.Add("CRResponse", message.Properties.GetString("CRResponse"));
                outputResult.Add("Status", message.Properties.GetString("Status"));
                outputResult.Add("ApproverRemarks", message.Properties.GetString("ApproverRemarks"));
                outputResult.Add("D", message.Properties.GetString("D"));

                return outputResult;
            }
            catch (NMSException e)
            {
                throw e;
            }

        }
        /// <summary>
        /// Same layout as getCRResponse, except that the reply text is under "HNIResponse" and
        /// ReqId is read with GetString.
        /// </summary>
        public Hashtable getHNIResponse(IMapMessage message)
        {
            try
            {
                Hashtable outputResult = new Hashtable();

                outputResult.Add("ReqId", message.Properties.GetString("ReqId"));
                outputResult.Add("ReqTime", message.Properties.GetString("ReqTime"));
                outputResult.Add("OrderingUserCode", message.Properties.GetString("OrderingUserCode"));
                outputResult.Add("EnteringUserCode", message.Properties.GetString("EnteringUserCode"));
                outputResult.Add("ApprovedUserCode", message.Properties.GetString("ApprovedUserCode"));
                outputResult.Add("ApprovedTime", message.Properties.GetString("ApprovedTime"));
                outputResult.Add("RequesterRemarks", message.Properties.GetString("RequesterRemarks"));
                outputResult.Add("HNIResponse", message.Properties.GetString("HNIResponse"));
                outputResult.Add("Status", message.Properties.GetString("Status"));
                outputResult.Add("ApproverRemarks", message.Properties.GetString("ApproverRemarks"));
                outputResult.Add("D", message.Properties.GetString("D"));

                return outputResult;
            }
            catch (NMSException e)
            {
                throw e;
            }

        }


        /// <summary>
        /// Only ONE_TOUCH_ORDER DTOs are written; for any other type the message comes back
        /// unchanged. A numeric field equal to 0 or a string field equal to null counts as unset
        /// and is skipped, so a real value of 0 is never sent. Each property key is the name of an
        /// OneTouchFieldsValues member. The same message instance is returned, or null if NMS
        /// throws while a property is being set.
        /// </summary>
        public IMapMessage getMessage(OMSDTO omsDto, IMapMessage message)
        {
            try
            {
                if (omsDto.getDTOHeader().getMessageType() == MessageTypes.getMessageType(MessageType.ONE_TOUCH_ORDER))
                {
                    // A DTO whose header says ONE_TOUCH_ORDER but which is not a
                    // OneTouchRequestDTO throws InvalidCastException here, which the NMSException
                    // handler does not catch.
                    OneTouchRequestDTO reqOneTouchDTO = (OneTouchRequestDTO)omsDto;
                    if (reqOneTouchDTO.getTransID() != 0) message.Properties.SetLong(((OneTouchFieldsValues.TransID)).ToString(), reqOneTouchDTO.getTransID());
                    if (reqOneTouchDTO.getVenueCode() != null) message.Properties.SetString(((OneTouchFieldsValues.VenueSystem)).ToString(), reqOneTouchDTO.getVenueCode());
                    if (reqOneTouchDTO.getOrdReqSerialNo() != 0) message.Properties.SetLong(((OneTouchFieldsValues.OrdReqSerialNo)).ToString(), reqOneTouchDTO.getOrdReqSerialNo());
                    // The rejection message type is written under the MsgType key.
                    if (reqOneTouchDTO.getRejMessageType() != 0) message.Properties.SetInt(((OneTouchFieldsValues.MsgType)).ToString(), reqOneTouchDTO.getRejMessageType());
                    if (reqOneTouchDTO.getOtReplyType() != 0) message.Properties.SetInt(((OneTouchFieldsValues.OtReplyType)).ToString(), reqOneTouchDTO.getOtReplyType());
                    if (reqOneTouchDTO.getErrorCode() != null) message.Properties.SetString(((OneTouchFieldsValues.ErrorCode)).ToString(), reqOneTouchDTO.getErrorCode());
                    if (reqOneTouchDTO.getErrorData() != null) message.Properties.SetString(((OneTouchFieldsValues.ErrorData)).ToString(), reqOneTouchDTO.getErrorData());
                    if (reqOneTouchDTO.getFromCD() != null) message.Properties.SetString(((OneTouchFieldsValues.FromCD)).ToString(), reqOneTouchDTO.getFromCD());
                    if (reqOneTouchDTO.getLmUniqueID() != null) message.Properties.SetString(((OneTouchFieldsValues.LmUniqueID)).ToString(), reqOneTouchDTO.getLmUniqueID());
                    if (reqOneTouchDTO.getOrderReplyTime() != null) message.Properties.SetString(((OneTouchFieldsValues.OrderReplyTime)).ToString(), reqOneTouchDTO.getOrderReplyTime());
                    if (reqOneTouchDTO.getLastVenueModTime() != null) message.Properties.SetString(((OneTouchFieldsValues.LastVenueModTime)).ToString(), reqOneTouchDTO.getLastVenueModTime());
                    // The order ID goes out under the ExecVenueID key, not under a key named after
                    // the getter.
                    if (reqOneTouchDTO.getOrderID() != null) message.Properties.SetString(((OneTouchFieldsValues.ExecVenueID)).ToString(), reqOneTouchDTO.getOrderID());
                    if (reqOneTouchDTO.getMsgSerialNo() != 0) message.Properties.SetLong(((OneTouchFieldsValues.MsgSerialNo)).ToString(), reqOneTouchDTO.getMsgSerialNo());
                    if (reqOneTouchDTO.getUserCode() != null) message.Properties.SetString(((OneTouchFieldsValues.UserCode)).ToString(), reqOneTouchDTO.getUserCode());
                }

            }
            catch (NMSException)
            {
                return null;
            }
            return message;
        }
        /// <summary>
        /// this method get a reportresponse from report response messag and return report response object using factory method.
        /// </summary>
        /// <param name="reportMessage"></param>
        /// <returns></returns>
        public ReportResponse getReportResponse(IMessage reportMessage)
        {
            // The response comes from the factory before parsing starts, so each branch below only
            // fills it in and the same object is returned on every path that does not throw.
            OMSDTOFactory dtoFactory = OMSDTOFactory.getInstance();
            ReportResponse repResponse = dtoFactory.getReportResponse();
            try
            {
                // Both the header error code and the response type are read with GetInt, using the
                // numeric field ID as the property name.
                int errorCode = reportMessage.Properties.GetInt(omsFEDictionary.getFieldID("ErrorCode").ToString());
                int responseMsgtype = reportMessage.Properties.GetInt(omsFEDictionary.getFieldID("RptResponseMsgType").ToString());
                // Type 1 carries an XML body in entry "D". A header error code other than 0 is
                // stored and the body is not read.
                if (responseMsgtype == 1)
                {
                    if (errorCode == 0)
                    {
                        IDictionary map = reportMessage.Properties.GetDictionary("Body");
                        if (map.Count > 0)
                        {
                            // The body's own status takes over from the header: in the first row
                            // of the first table, the second value becomes the error code. For
                            // example, with a header code of 0 and a first row of {x, 5}, the code
                            // becomes 5 and no DataSet is attached.
                            DataSet ds = XmlDatasetConverter.XmltoDataset((map["D"]).ToString());
                            errorCode = Convert.ToInt32(ds.Tables[0].Rows[0].ItemArray[1]);
                            repResponse.setErrorCode(errorCode);

                            if (errorCode == 0)
                            {
                                repResponse.setDataset(ds);
                            }
                            else
                            {
                                repResponse.setErrorCode(errorCode);
                            }
                        }
                        else
                        {
                            // An empty body leaves the header's code of 0 as the result, with no
                            // DataSet.
                            repResponse.setErrorCode(errorCode);
                        }
                    }
                    else
                    {
                        repResponse.setErrorCode(errorCode);
                    }
                }
                else if (responseMsgtype == 2)
                {
                    // Type 2 accepts negative header codes as well as 0, and its success path sets
                    // only the DataSet, not the error code. The body is plain text: records are
                    // split on '\r' and fields on '\x0001'.
                    if (errorCode <= 0)
                    {
                        IDictionary map = reportMessage.Properties.GetDictionary("Body");
                        if (map.Count > 0)
                        {
                            string body = (map["D"]).ToString();
                            string[] lines = body.Split('\r');
                            DataSet ds = new DataSet();
                            ds.Tables.Add("recordCount");
                            ds.Tables["recordCount"].Columns.Add(new DataColumn("Rows"));
                            ds.Tables["recordCount"].Columns.Add(new DataColumn("QryID"));
                            ds.Tables["recordCount"].Columns.Add(new DataColumn("QrySubject"));
                            string recordRow = lines[0];
                            ds.Tables["recordCount"].Rows.Add(recordRow.Split('\x0001'));
                            ds.Tables.Add("Result");
                            string collumnRow = lines[1];
                            for (int j = 0; j < collumnRow.Split('\x0001').Length; j++)
                            {
                                ds.Tables["Result"].Columns.Add(new DataColumn(collumnRow.Split('\x0001')[j]));
                            }
                            // Every line is added, including the two header lines, and the first
                            // two rows are then removed. Example:
                            // "3\x0001Q1\x0001S\rA\x0001B\x0001C\r1\x00012\x00013" gives the
                            // columns A, B and C, three rows are added, and only {1, 2, 3} is
                            // left. A line with more fields than Result has columns makes Rows.Add
                            // throw an ArgumentException.
                            foreach (string line in lines)
                            {
                                ds.Tables["Result"].Rows.Add(line.Split('\x0001'));
                            }
                            ds.Tables["Result"].Rows.RemoveAt(0);
                            ds.Tables["Result"].Rows.RemoveAt(0);
                            repResponse.setDataset(ds);
                        }
                        else
                        {
                            repResponse.setErrorCode(errorCode);
                        }
                    }
                    else
                    {
                        repResponse.setErrorCode(errorCode);
                    }
                }
                else if (responseMsgtype == 3)
                {
                    // Type 3 carries serialized DTOs under the keys D0, D1 and so on. The array
                    // length equals the body's entry count, so the keys must run without gaps from
                    // D0. Any other response type gets back the ReportResponse with nothing set in
                    // this method.
                    if (errorCode <= 0)
                    {
                        IDictionary map = reportMessage.Properties.GetDictionary("Body");
                        int length = map.Count;
                        OMSDTO[] dtoArray = new OMSDTO[length];
                        for (int i = 0; i < length; i++)
                        {
                            // Each entry must be a byte array; the cast throws
                            // InvalidCastException for any other value.
                            OMSDTO dto = MessageTransformerHelper.decode((byte[])map["D" + i]);
                            dtoArray[i] = dto;
                        }
                        repResponse.setDtoArray(dtoArray);
                    }
                    else
                    {
                        repResponse.setErrorCode(errorCode);
                    }
                }
            }
            catch (NMSException e)
            {
                // The NMS exception is written to the console and then rethrown, so callers can
                // tell a failure from an empty reply.
                Console.Write(e.Message);
                throw;
            }
            return repResponse;
        }
        /// <summary>
        /// MESSAGETYPE is always read. MISC1 to MISC5 are read only when the property count exceeds
        /// 2 to 6 respectively and the value is not empty. For example, with four properties only
        /// MISC1 and MISC2 are considered. Each value has NUL characters turned into spaces and
        /// trailing whitespace removed, so "HALT\0\0" becomes "HALT".
        /// </summary>
        public OMSDTO GetGeneralMessage(IMapMessage message)
        {
            OMSGeneralMessageDTO objGenMessDTO = new OMSGeneralMessageDTO();
            objGenMessDTO.setAdminMessage("MESSAGETYPE", message.Properties.GetString("MESSAGETYPE").Replace('\0', ' ').TrimEnd());
            if (message.Properties.Count > 2 && (!message.Properties.GetString("MISC1").Equals("")))
            {
                objGenMessDTO.setAdminMessage("MISC1", message.Properties.GetString("MISC1").Replace('\0', ' ').TrimEnd());
            }
            if (message.Properties.Count > 3 && (!message.Properties.GetString("MISC2").Equals("")))
            {
                objGenMessDTO.setAdminMessage("MISC2", message.Properties.GetString("MISC2").Replace('\0', ' ').TrimEnd());
            }
            if (message.Properties.Count > 4 && (!message.Properties.GetString("MISC3").Equals("")))
            {
                objGenMessDTO.setAdminMessage("MISC3", message.Properties.GetString("MISC3").Replace('\0', ' ').TrimEnd());
            }
            if (message.Properties.Count > 5 && (!message.Properties.GetString("MISC4").Equals("")))
            {
                objGenMessDTO.setAdminMessage("MISC4", message.Properties.GetString("MISC4").Replace('\0', ' ').TrimEnd());
            }
            if (message.Properties.Count > 6 && (!message.Properties.GetString("MISC5").Equals("")))
            {
                objGenMessDTO.setAdminMessage("MISC5", message.Properties.GetString("MISC5").Replace('\0', ' ').TrimEnd());
            }
            return objGenMessDTO;
        }
        /// <summary>
        /// Writes the string, int, bool and double maps of the MessageMap into the message
        /// properties, in that order. The ref parameter is never reassigned; only the properties of
        /// the referenced message change.
        /// </summary>
        public void SetActiveMqAdminMessage(MessageMap objRequestProperties, ref IMapMessage mapMessage)
        {
            try
            {
                foreach (KeyValuePair<string, string> stringItem in objRequestProperties.stringMap)
                {
                    mapMessage.Properties.SetString(stringItem.Key.ToString(), stringItem.Value.ToString());
                }
                foreach (KeyValuePair<string, int> intItem in objRequestProperties.intMap)
                {
                    mapMessage.Properties.SetInt(intItem.Key.ToString(), Convert.ToInt32(intItem.Value));
                }
                foreach (KeyValuePair<string, Boolean> boolItem in objRequestProperties.boolMap)
                {
                    mapMessage.Properties.SetBool(boolItem.Key.ToString(), Convert.ToBoolean(boolItem.Value));
                }
                foreach (KeyValuePair<string, double> doubleItem in objRequestProperties.DoubleMap)
                {
                    mapMessage.Properties.SetDouble(doubleItem.Key.ToString(), Convert.ToDouble(doubleItem.Value));
                }
            }
            catch (Exception exp)
            {
                throw exp;
            }
        }
        /// <summary>
        /// Returns null for a null message. ErrorCode arrives as a string and goes through
        /// Convert.ToInt32, so a null string gives 0 and non-numeric text throws FormatException.
        /// Message is read only when the code is positive.
        /// </summary>
        public MessageMap SetActiveMqAdminResponce(IMapMessage mapMsg)
        {
            try
            {
                MessageMap objMap = new MessageMap();
                if (mapMsg != null)
                {
                    objMap.ErrorCode = Convert.ToInt32(mapMsg.Properties.GetString("ErrorCode"));
                    objMap.ErrorCategory = (mapMsg.Properties.GetString("ErrorCategory"));
                    if (objMap.ErrorCode > 0)
                    {
                        objMap.Message = (mapMsg.Properties.GetString("Message"));
                    }
                }
                else
                {
                    objMap = null;
                }
                return objMap;
            }
            catch (Exception exp)
            {
                throw exp;
            }
        }
        #region for Trading Console
        /// <summary>
        /// Only ActiveMQTextMessage instances are handled; any other message kind fails the cast
        /// and the exception is rethrown. The text is XML that becomes a DataSet before the DTO is
        /// built.
        /// </summary>
        public MSGDTO getMSGDTO(IMessage message)
        {
            try
            {
                string text = "";
                DataSet ds = new DataSet();
                ActiveMQTextMessage textMessage = (ActiveMQTextMessage)message;
                text = textMessage.Text;
                ds = XmlDatasetConverter.XmltoDataset(text);
                return DataSetToDTO(ds);
            }
            catch (Exception exp)
            {
                throw exp;
            }
        }

        /// <summary>
        /// Needs a MessageHeader table and uses its first row. The response class is chosen by
        /// comparing the header's MsgType with the names of two MessageTypeTadawul members; any
        /// other type, or a missing header table, gives null. OMSMessagingAPI.dll is loaded from
        /// the application base directory, and the class is created even if its constructor is not
        /// public.
        /// </summary>
        private MSGDTO DataSetToDTO(DataSet ds)
        {

            MSGDTO outDTO = null;
            Type classtype = null;
            if (ds.Tables.Contains("MessageHeader"))
            {
                DataRow hdrRow = ds.Tables["MessageHeader"].Rows[0];
                assembly = Assembly.LoadFrom(AppDomain.CurrentDomain.BaseDirectory + "//OMSMessagingAPI.dll");
                if (hdrRow["MsgType"].ToString() == MessageTypeTadawul.TradeSessionStatusResponse.ToString())
                {
                    classtype = assembly.GetType("OMSMessagingAPI.Messages.Order.Response.TrdSessionStatusResponse", true);
                    outDTO = Activator.CreateInstance(classtype, true) as MSGDTO;
                    OMSDTOFactory.getInstance();
                    // The data row comes from a table named after the response class. The header
                    // is filled in first, and the body fields after it.
                    DataRow dtRow = ds.Tables["TrdSessionStatusResponse"].Rows[0];
                    parseHeader(outDTO, hdrRow);
                    generateDTO(outDTO, dtRow);
                    return outDTO;
                }
                else if (hdrRow["MsgType"].ToString() == MessageTypeTadawul.SecurityStatusResponse.ToString())
                {
                    classtype = assembly.GetType("OMSMessagingAPI.Messages.Order.Response.SecurityStatusResponse", true);
                    outDTO = Activator.CreateInstance(classtype, true) as MSGDTO;
                    OMSDTOFactory.getInstance();
                    DataRow dtRow = ds.Tables["SecurityStatusResponse"].Rows[0];
                    parseHeader(outDTO, hdrRow);
                    generateDTO(outDTO, dtRow);
                    return outDTO;
                }
            }
            return null;
        }

        /// <summary>
        /// Every public method whose name starts with "set" is paired with the column that has the
        /// rest of its name. For example, setPrice receives dtrow["Price"] when a Price column
        /// exists. The cell value is passed as-is, so DBNull comes through for empty cells and the
        /// setter's parameter type must accept the cell's type. MSGDTOHeader is left out because
        /// parseHeader fills the header.
        /// </summary>
        private void generateDTO(object outDTO, DataRow dtrow)
        {
            try
            {
                string methName = "";
                MethodInfo[] methods = outDTO.GetType().GetMethods();
                for (int iCounter = 0; iCounter < methods.Length; iCounter++)
                {
                    methName = methods[iCounter].Name;
                    if (methName.Substring(0, 3) == "set")
                    {
                        methName = methName.Substring(3);
                        if (dtrow.Table.Columns.Contains(methName) && methName != "MSGDTOHeader")
                        {
                            object[] objInvoke = new object[1];
                            objInvoke.SetValue(dtrow[methName], 0);
                            try
                            {
                                methods[iCounter].Invoke(outDTO, objInvoke);
                            }
                            catch (System.ArgumentNullException e)
                            {
                                throw new System.ArgumentNullException(e.Message);
                            }
                            catch (System.AccessViolationException e)
                            {
                                throw new TargetInvocationException(e);
                            }
                            catch (TargetInvocationException e)
                            {
                                throw new TargetInvocationException(e);
                            }
                        }
                    }
                }
            }
            catch (Exception exp)
            {
                // Every failure, including one in a body setter, comes out as a plain Exception
                // whose text is this prefix followed by the inner message only.
                throw new Exception("Exception while Parsing of header" + exp.Message);
            }
        }

        /// <summary>
        /// Fills the DTO header by reflection from the MessageHeader row. Every public header
        /// method whose name begins with "setMsg" is called, and the lookup keeps the "Msg" part,
        /// so setMsgType reads the MsgType column.
        /// </summary>
        private void parseHeader(MSGDTO outDTO, DataRow dr)
        {

            object dtoHeader = outDTO.getDTOHeader();
            try
            {
                MethodInfo[] methods = dtoHeader.GetType().GetMethods();
                string methName = "";
                for (int iCounter = 0; iCounter < methods.Length; iCounter++)
                {
                    methName = methods[iCounter].Name;
                    if (methName.Substring(0, 6) == "setMsg")
                    {

                        methName = methName.Substring(3);
                        object[] objInvoke = new object[1];
                        // There is no column check here, unlike generateDTO. A header setter
                        // without a matching column makes the DataRow indexer throw, and that
                        // exception is wrapped below.
                        objInvoke.SetValue(dr[methName], 0);
                        try
                        {
                            methods[iCounter].Invoke(dtoHeader, objInvoke);
                        }
                        catch (System.ArgumentNullException e)
                        {
                            throw new System.ArgumentNullException(e.Message);
                        }
                        catch (System.AccessViolationException e)
                        {
                            throw new TargetInvocationException(e);
                        }
                        catch (TargetInvocationException e)
                        {
                            throw new TargetInvocationException(e);
                        }
                    }
                }
            }
            catch (Exception exp)
            {
                // This wrapper appends the whole inner exception, stack trace included, whereas
                // generateDTO appends only the inner message.
                throw new Exception("Exception while Parsing of header" + exp);
            }
        }

        #endregion
    }
}
