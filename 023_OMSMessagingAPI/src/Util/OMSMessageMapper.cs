/*
 * Converts DTO objects to flat message arrays and back, using reflection and a shared field
 * dictionary. Outbound, dTOToMap walks a DTO's public getters, asks the dictionary for each
 * property's slot number and type, and writes the values into an Object array, recursing into
 * nested and repeating DTOs; slot 0 of each array holds the count of fields written. Inbound,
 * mapToDTO reads the message type from the array and looks up a class name in the table the
 * constructor built. It creates that class from the loaded assembly, and generateDTO fills it by
 * calling setters whose names the dictionary knows. The assembly and the type table are built once
 * per mapper and shared by all later calls.
 */
using System;
using System.Reflection;
using System.Collections;
using OMSMessagingAPI.Messages;
using OMSMessagingAPI.Exceptions;
using System.Collections.Generic;
using OMSMessagingAPI.Messages.Order;
using OMSMessagingAPI.Messages.Report.Response;
namespace OMSMessagingAPI.Util
{
	/// <summary>
	/// One instance holds the loaded assembly and the message-type table, so the constructor must
	/// succeed before either mapping direction can be used.
	/// </summary>
	public class OMSMessageMapper
	{
        /// <summary>
        /// Index of the message type inside the array that carries it: inside the sub-array at slot
        /// 50 for a top-level message, and directly inside each element of an ArrayList in
        /// generateDTO.
        /// </summary>
        static int MESSAGE_TYPE = 2;
        /// <summary>
        /// Set by the constructor and used for every lookup of a type by name in mapToDTO and
        /// generateDTO, so every class name those methods resolve must exist in this assembly.
        /// </summary>
        private Assembly assembly;
        /// <summary>
        /// Maps the values returned by MessageTypes.getMessageType to fully qualified class names;
        /// the Hashtable indexer returns null for a type code that has no entry.
        /// </summary>
        Hashtable DTOStore = new Hashtable();
        /// <summary>
        /// Shared dictionary that turns property names into slot numbers, slot numbers back into
        /// names, and names into a DataType; throughout this class a slot number of 0 marks a name
        /// it does not know.
        /// </summary>
        OMSFEDictionary dictionary = OMSFEDictionary.getInstance();
        public OMSMessageMapper()
		{
            try
            {
                // The DLL is loaded by path from the application's base directory, so every class
                // name in the table below must exist in that file; a missing file fails here and
                // is rethrown by the catch.
                assembly = Assembly.LoadFrom(AppDomain.CurrentDomain.BaseDirectory + @"//OMSMessagingAPI.dll");

                //Load the message type to DTO class mapping into the hashtable for runtime reflection
                DTOStore.Add(MessageTypes.getMessageType(MessageType.OMS_GENERAL), "OMSMessagingAPI.Messages.OMSGeneralMessageDTO");
                // Every key must be distinct, because Hashtable.Add throws ArgumentException on a
                // repeated key; that exception lands in the catch below and stops construction.
                DTOStore.Add(MessageTypes.getMessageType(MessageType.AUTHETICATION_REQUEST), "OMSMessagingAPI.Messages.AS.Request.AuthenticationRequestDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.AUTHETICATION_RESPONSE), "OMSMessagingAPI.Messages.AS.Response.AuthenticationResponseDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.LOGOUT_REQUEST), "OMSMessagingAPI.Messages.AS.Request.LogoutRequestDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.LOGOUT_RESPONSE), "OMSMessagingAPI.Messages.AS.Response.LogoutResponseDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.CHANGE_PASSWORD_REQUEST), "OMSMessagingAPI.Messages.AS.Request.ChangePasswordRequestDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.CHANGE_PASSWORD_RESPONSE), "OMSMessagingAPI.Messages.AS.Response.ChangePasswordResponseDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.RESET_PASSWORD_REQUEST), "OMSMessagingAPI.Messages.AS.Request.ResetPasswordRequestDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.RESET_PASSWORD_RESPONSE), "OMSMessagingAPI.Messages.AS.Response.ResetPasswordResponseDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.FORGOT_PASSWORD_REQUEST), "OMSMessagingAPI.Messages.AS.Request.ForgotPasswordRequestDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.FORGOT_PASSWORD_RESPONSE), "OMSMessagingAPI.Messages.AS.Response.ForgotPasswordResponseDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.NEW_ORDER_REQUEST), "OMSMessagingAPI.Messages.Order.request.NewOrderDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.MODIFY_ORDER_REQUEST), "OMSMessagingAPI.Messages.Order.request.ModifyOrderDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.CANCEL_ORDER_REQUEST), "OMSMessagingAPI.Messages.Order.request.CancelOrderDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.NEW_ORDER_RESPONSE), "OMSMessagingAPI.Messages.Order.response.NewOrderResponseDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.MODIFY_ORDER_RESPONSE), "OMSMessagingAPI.Messages.Order.response.ModifyOrderResponseDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.CANCEL_ORDER_RESPONSE), "OMSMessagingAPI.Messages.Order.response.CancelOrderResponseDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.ORDER_STATUS), "OMSMessagingAPI.Messages.Order.Response.OrderStatusDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.REPORT_REQUEST), "OMSMessagingAPI.Messages.Report.Request.ReportRequest");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.REPORT_RESPONSE), "OMSMessagingAPI.Messages.Report.Response.ReportResponse");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.CREDIT_REQUEST), "OMSMessagingAPI.Messages.Risk.Request.CRRequestDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.CREDIT_RESPONSE), "OMSMessagingAPI.Messages.Risk.Response.CRResponseDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.CL_TYPE_CHANGE_REQUEST), "OMSMessagingAPI.Messages.Risk.Request.CLTypeChangeRequestDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.CL_TYPE_CHANGE_RESPONSE), "OMSMessagingAPI.Messages.Risk.Response.CLTypeChangeResponseDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.CLIENT_RECTIFICATION_REQUEST), "OMSMessagingAPI.Messages.Order.Request.ClientRectificationRequestDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.CLIENT_RECTIFICATION_RESPONSE), "OMSMessagingAPI.Messages.Order.Response.ClientRectificationResponseDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.NESTED_REQUEST), "OMSMessagingAPI.Messages.Order.Request.NestedRequestDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.NESTED_RESPONSE), "OMSMessagingAPI.Messages.Order.Response.NestedResponseDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.PRODUCTTYPE_CONVERSION_REQUEST), "OMSMessagingAPI.Messages.Order.Request.ProductTypeConversionRequestDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.PRODUCTTYPE_CONVERSION_RESPONSE), "OMSMessagingAPI.Messages.Order.Response.ProductTypeConversionResponseDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.PRODUCTTYPE_CONVERSION_CANCEL_REQUEST), "OMSMessagingAPI.Messages.Order.Request.ProductTypeConversionCancelRequestDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.PRODUCTTYPE_CONVERSION_CANCEL_RESPONSE), "OMSMessagingAPI.Messages.Order.Response.ProductTypeConversionCancelResponseDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.RMS_SQUARE_OFF_REQUEST), "OMSMessagingAPI.Messages.RMS.Request.SquareOffRequestDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.RMS_MARGIN_LOSS_REQUEST), "OMSMessagingAPI.Messages.RMS.Request.MarginLossRequestDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.RMS_CANCEL_ORDER_REQUEST), "OMSMessagingAPI.Messages.RMS.Request.GenerateCancelOrderRequestDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.CONDITIONAL_CANCEL_ORDER_RESPONSE), "OMSMessagingAPI.Messages.Order.Response.ConditionalCancelOrderResponseDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.MULTI_LEG_ORDER_REQUEST), "OMSMessagingAPI.Messages.Order.Request.MultiLegOrderRequestDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.MULTI_LEG_ORDER_RESPONSE), "OMSMessagingAPI.Messages.Order.Response.MultiLegOrderResponseDTO");
                // Besides top-level messages, the table also resolves the elements of repeating
                // lists, since generateDTO looks up each ArrayList element's own type code here.
                DTOStore.Add(MessageTypes.getMessageType(MessageType.ML_ORDER_LEG), "OMSMessagingAPI.Messages.Order.MLOrderLeg");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.CLIENT_RECTIFICATION_STATUS), "OMSMessagingAPI.Messages.Order.Response.ClientRectificationStatusDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.PRODUCTTYPE_CONVERSION_STATUS), "OMSMessagingAPI.Messages.Order.Response.ProductTypeConversionStatusDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.POS_MAINTENANCE_REQ), "OMSMessagingAPI.Messages.Order.Request.PositionMaintenanceReqDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.POS_MAINTENANCE_RESPONSE), "OMSMessagingAPI.Messages.Order.Response.PositionMaintenanceResponseDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.MARGIN_CALCULATE_REQUEST), "OMSMessagingAPI.Messages.AS.Request.MarginCalculateRequestDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.PORTFOLIO_LEG), "OMSMessagingAPI.Messages.AS.Request.MarginPortfolio");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.MARGIN_CALCULATE_RESPONSE), "OMSMessagingAPI.Messages.AS.Response.MarginCalculateResponseDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.SMARTPLUS_ORDER_REQUEST), "OMSMessagingAPI.Messages.Order.Request.SmartPlusOrderRequestDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.SMARTPLUS_ORDER_RESPONSE), "OMSMessagingAPI.Messages.Order.Response.SmartPlusOrderResponseDTO");
                DTOStore.Add(MessageTypes.getMessageType(MessageType.SMARTPLUS_ORDER_LEG), "OMSMessagingAPI.Messages.Order.SmartPlusOrderLeg");
            }
            catch (Exception ex)
            {
                // Construction failures are logged and rethrown, so a caller never receives a
                // mapper with a partly filled table.
                Logger.WriteLog("Error  :Exception in OMSMessageMapper():" + ex.Message + ", Stack Trace:" + ex.StackTrace);
                throw ex;
            }
		}

        /// <summary>
        /// This is the public interface of the DTO to Message Mapper.
        /// </summary>
        public Object[] dTOToMap(OMSDTO inDTO)
        {
            // Sized from the dictionary length so that any slot number the dictionary returns
            // fits; slots whose getter yields null or an empty string stay null.
            Object[] messageData = new Object[OMSFEDictionary.FE_DICTIONARY_LENGTH];

            try {
                // Fills messageData in place; the array is returned even if no field matched, with
                // slot 0 then holding 0.
                dTOMapping(inDTO, messageData);                
            }catch(MapperException ex) {
                Logger.WriteLog("Error  :Exception in dTOMapping():" + ex.Message + ", Stack Trace:" + ex.StackTrace);
                // Only a MapperException is translated into the DTO_TO_MESSAGE_MAPPING_EXCEPTION
                // code; other exceptions pass through to the caller untranslated.
                throw new MapperException("DTO_TO_MESSAGE_MAPPING_EXCEPTION", OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.DTO_TO_MESSAGE_MAPPING_EXCEPTION));
            }

            return messageData;

        }

        /// <summary>
        /// This method does the actual DTO to Message mapping, this is a recursive method which supports mapping nested DTOs.
        /// Note:The mapping uses the field numbers from the dictionary, the field number is the
        /// unique field number and sets the position of the value inside FIX object (an Array in this case).
        /// </summary>
        /// <param name="inDTO"> This carries the DTO object form the front end </param>
        /// <param name="messageData"> This is the FIX object (an Array in this case)</param>

        private void dTOMapping(Object inDTO, Object[] messageData)
        {
            // Counts only the fields written at this nesting level; each nested array gets its own
            // count in its own slot 0.
            int fieldCount=0;
            try
            {
                // GetMethods returns public methods, inherited ones included, in no guaranteed
                // order; order does not matter because each value goes to its own dictionary slot.
                MethodInfo[] methodsCollection = inDTO.GetType().GetMethods();
                String varName = "";
                Object[] nestedMessage = null;
                for (int i = 0; i < methodsCollection.Length; i++)
                {
                    varName = methodsCollection[i].Name;
                    // Matches names containing lowercase "get" anywhere; the next step drops the
                    // first three characters, so getRegion is looked up as "Region".
                    if (varName.IndexOf("get") != -1)
                    {
                        varName = varName.Substring(3).Trim();
                        // A slot number of 0 means the dictionary has no slot for this name, so
                        // the getter is not called at all.
                        int sNo = dictionary.getFieldID(varName);
                        if (sNo != 0)
                        {
                            try
                            {
                                // Getters are invoked with no arguments, and value types come back
                                // boxed.
                                var value = methodsCollection[i].Invoke(inDTO, null);
                                // Nulls and values whose text is empty are skipped. Value-type
                                // fields are never null, so an unset int or double such as
                                // OrderBookRequest's orderStatus or strikePrice is still written
                                // as 0 when its name is in the dictionary, while an unset nullable
                                // expirationDate is skipped.
                                if (value != null && !value.ToString().Equals(""))
                                {
                                    fieldCount++;
                                    // An OBJECT field is replaced by its own mapped array, so the
                                    // parent slot holds a dictionary-length Object[] rather than
                                    // the DTO itself.
                                    if (dictionary.getFieldType(varName)== DataType.OBJECT)
                                    {
                                        nestedMessage = new Object[OMSFEDictionary.FE_DICTIONARY_LENGTH];
                                        dTOMapping(value, nestedMessage);
                                        value = nestedMessage;
                                    }
                                    else if (dictionary.getFieldType(varName) == DataType.REPEATING)
                                    {
                                        // A REPEATING field must be a List<RepeatingType>,
                                        // otherwise this cast fails and ends up in the outer
                                        // catch. Each element becomes its own dictionary-length
                                        // array, and the slot receives an Object[] of those arrays
                                        // in list order; an empty list gives an empty array that
                                        // still counts as a field.
                                        List<RepeatingType> x = (List<RepeatingType>)value;
                                        Object[] nestedMessageArray = new Object[x.Count];
                                        int count = 0;
                                        foreach (RepeatingType cFL in x)
                                        {
                                            nestedMessage = new Object[OMSFEDictionary.FE_DICTIONARY_LENGTH];
                                            dTOMapping(cFL, nestedMessage);
                                            nestedMessageArray[count] = nestedMessage;
                                            count++;
                                        }
                                        value = nestedMessageArray;
                                    }
                                    // Primitives and strings are stored as the boxed value the
                                    // getter returned, with no conversion.
                                    messageData[sNo] = value;
                                }
                            }
                            catch (ArgumentNullException e)
                            {
                                // These handlers log and rethrow, and the outer catch logs again,
                                // so a failure deep in a nested DTO is logged once per enclosing
                                // level.
                                Logger.WriteLog("Error  :ArgumentNullException in dTOMapping():" + e.Message + ", Stack Trace:" + e.StackTrace);
                                throw new ArgumentNullException(e.Message);
                            }
                            catch (AccessViolationException e)
                            {
                                Logger.WriteLog("Error  :AccessViolationException in dTOMapping():" + e.Message + ", Stack Trace:" + e.StackTrace);
                                throw new TargetInvocationException(e);
                            }
                            catch (TargetInvocationException e)
                            {
                                Logger.WriteLog("Error  :TargetInvocationException in dTOMapping():" + e.Message + ", Stack Trace:" + e.StackTrace);
                                throw new TargetInvocationException(e);
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Every failure in this method, including a failed cast in the REPEATING branch,
                // is logged here under the same prefix and rethrown.
                Logger.WriteLog("Error  :ReflectionTypeLoadException in dTOMapping():" + ex.Message + ", Stack Trace:" + ex.StackTrace);
                throw ex;
            }
        
            // Written after the loop, so slot 0 holds the final count; if two getters produced
            // non-empty values, it holds 2.
            messageData[0] = fieldCount;
        }

        /// <summary>
        /// This is the public interface of the Message to DTO Mapper.
        /// </summary>
        public OMSDTO mapToDTO(Object[] map)
        {
            // Stays null when the resolved type is not an OMSDTO, because the as cast yields null.
            OMSDTO oMSDTO = null;
            try
            {
                Type t = null;
                // Slot 50 must hold an Object[] whose element 2 is a boxed int, or these casts
                // throw. Example: if that element equals the value for REPORT_RESPONSE, the class
                // name found is OMSMessagingAPI.Messages.Report.Response.ReportResponse.
                Object messageType = ((Object[])map[50])[MESSAGE_TYPE];
                // A type code with no entry gives a null class name, and the GetType call below
                // then throws.
                String fullyQualifiedClassName = (String)DTOStore[(int)messageType];
                try
                {
                    // Passing true makes an unknown class name throw instead of returning null.
                    t = assembly.GetType(fullyQualifiedClassName, true);
                    // Passing true lets a non-public parameterless constructor be used.
                    oMSDTO = Activator.CreateInstance(t, true) as OMSDTO;

                } catch(ReflectionTypeLoadException e)
                {
                    // Only ReflectionTypeLoadException is caught here; it is logged and written to
                    // the console, and execution continues.
                    Logger.WriteLog("Error  :ReflectionTypeLoadException in generateDTO():" + e.Message + ", Stack Trace:" + e.StackTrace);
                    Console.Write(e.Message);
                }
                OMSDTOFactory.getInstance();
                // Populates the new instance in place. generateDTO reports its own failures as a
                // plain Exception, which the MapperException handler below does not catch.
                generateDTO(map, oMSDTO);
            }
            catch (MapperException e)
            {
                Logger.WriteLog("Error  :MapperException in generateDTO():" + e.Message + ", Stack Trace:" + e.StackTrace);
                throw new MapperException("MESSAGE_TO_DTO_MAPPING_EXCEPTION", OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.MESSAGE_TO_DTO_MAPPING_EXCEPTION), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION));
            }
            return oMSDTO;
        }

        /// <summary>
        /// This method does the actual Message to DTO mapping, this is a recursive method which supports mapping nested DTOs.
        /// Note:The mapping uses the field numbers from the dictionary, the field number is the
        /// unique field number and sets the position of the value inside FIX object (an Array in this case).
        /// </summary>        
        /// <param name="map"> This is the FIX object (an Array in this case)</param>
        /// <param name="outDTO"> This carries the DTO object. This is a parameter to the method to maintain recursion</param>
        private void generateDTO(Object[] map, Object outDTO)
        {
            String varName = "";
            try
            {
                // Only public methods of the runtime type, inherited ones included, are
                // considered, so a field is filled only through a public setter.
                MethodInfo[] methodsCollection = outDTO.GetType().GetMethods();
                for (int i = 0; i < methodsCollection.Length; i++)
                {
                    varName = methodsCollection[i].Name;
                    // Only names that start with "set" qualify; setBoClientType is looked up as
                    // "BoClientType".
                    if (varName.Substring(0, 3) == "set")
                    {
                        varName = varName.Substring(3);
                        int sNo = dictionary.getFieldID(varName);
                        // A field ID of 0 means the dictionary does not know the name. Slot 0 is
                        // kept for the field count, so such setters are skipped.
                        if (sNo != 0 && map[sNo] != null)
                        {
                            Object[] param = new Object[1];
                            // Each branch compares the exact runtime type of the stored value, so
                            // the value's type, not the setter's parameter type, chooses the
                            // conversion; a value of any type not listed falls through to the last
                            // branch unchanged.
                            if (map[sNo].GetType() == typeof(System.Int32))
                            {
                                // The int, long and double branches round-trip the value through
                                // its text and yield a value of the same type.
                                param.SetValue(int.Parse(map[sNo].ToString()), 0);
                                
                            }
                            else if (map[sNo].GetType() == typeof(System.Int64))
                            {
                                param.SetValue(Int64.Parse(map[sNo].ToString()), 0);

                            }
                            else if (map[sNo].GetType() == typeof(String))
                            {
                                param.SetValue(map[sNo].ToString(), 0);
                            }
                            else if (map[sNo].GetType() == typeof(Double))
                            {
                                param.SetValue(Double.Parse(map[sNo].ToString()), 0);
                            }
                            else if (map[sNo].GetType() == typeof(Object[]))
                            {
                                
                                Type nt = null;
                                Object nextOutDTO=null;
                                // A nested Object[] is treated as one nested DTO. Its class comes
                                // from the return type of the matching getter on outDTO, so the
                                // parent needs a public get method for the same field name.
                                Object[] inMessege = (Object[])map[sNo];
                                String fieldName = dictionary.getFieldName(sNo);
                                // ReturnType.ToString gives the namespace-qualified name, which
                                // must name a class in the loaded assembly.
                                String className = outDTO.GetType().GetMethod("get" + fieldName).ReturnType.ToString();
                             
                                try
                                {
                                    nt = assembly.GetType(className, true);
                                    nextOutDTO = Activator.CreateInstance(nt, true);
                                }
                                catch (ReflectionTypeLoadException e)
                                {
                                    Logger.WriteLog("Error  :ReflectionTypeLoadException in generateDTO():" + e.Message + ", Stack Trace:" + e.StackTrace);
                                    Console.Write(e.Message);
                                }
                                // Recurses with the nested array as the map, so the nested array
                                // uses the same slot numbering as the top level.
                                generateDTO(inMessege, nextOutDTO);
                                param.SetValue(nextOutDTO, 0);
                            }
                            else if (map[sNo].GetType() == typeof(System.Collections.ArrayList) )
                            {
                                // An ArrayList is read as a repeating group. Each element must be
                                // an Object[] that carries its own type code at index
                                // MESSAGE_TYPE, and that code picks the element's class from
                                // DTOStore, independently of the parent's getter.
                                List<RepeatingType> nestedOutDTO = new List<RepeatingType>();
                                foreach (Object[] inOMSDTO in (System.Collections.ArrayList)map[sNo])
                                {
                                    Type nt = null;
                                    Object messageType1 = inOMSDTO[MESSAGE_TYPE];
                                    String fullyQualifiedClassName = (String)DTOStore[(int)messageType1];
                                    nt = assembly.GetType(fullyQualifiedClassName, true);
                                    RepeatingType tempNestedOutDTO = Activator.CreateInstance(nt, true) as RepeatingType;
                                    generateDTO(inOMSDTO, tempNestedOutDTO);
                                    nestedOutDTO.Add(tempNestedOutDTO);
                                }
                                param.SetValue(nestedOutDTO, 0);
                            }
                            else if (map[sNo].GetType().Name == "List`1")
                            {
                                List<OMSDTO> nestedOutDTO = new List<OMSDTO>();
                                // This branch needs exactly a List<object>. Each element is a
                                // complete message decoded through mapToDTO, so each must carry
                                // its own type code under slot 50.
                                List<object> inList = (List<object>)(map[sNo]);
                                foreach (object inOMSDTO in inList)
                                {
                                    OMSDTO tempNestedOutDTO = mapToDTO((Object[])inOMSDTO);
                                    nestedOutDTO.Add(tempNestedOutDTO);
                                }
                                param.SetValue(nestedOutDTO, 0);
                            }
                            else
                            {
                                // Any other type, such as a boxed bool or DateTime, is passed to
                                // the setter as it is.
                                param.SetValue(map[sNo], 0);
                            }
                            try
                            {
                                // Calls the setter with the single converted value; if the
                                // argument does not match the parameter type, Invoke throws
                                // ArgumentException, which reaches the outer catch.
                                methodsCollection[i].Invoke(outDTO, param);
                                
                            }
                            catch (ArgumentNullException e)
                            {
                                Logger.WriteLog("Error  :ArgumentNullException in generateDTO():" + e.Message + ", Stack Trace:" + e.StackTrace);
                                // The slot number is appended to the message to show which field
                                // failed.
                                throw new ArgumentNullException(e.Message + sNo);
                            }
                            catch (AccessViolationException e)
                            {
                                Logger.WriteLog("Error  :AccessViolationException in generateDTO():" + e.Message + ", Stack Trace:" + e.StackTrace);
                                throw new TargetInvocationException(e);
                            }
                            catch (TargetInvocationException e)
                            {
                                Logger.WriteLog("Error  :TargetInvocationException in generateDTO():" + e.Message + ", Stack Trace:" + e.StackTrace);
                                throw new TargetInvocationException(e);
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Logger.WriteLog("Error  :Exception in generateDTO():" + ex.Message + ", Stack Trace:" + ex.StackTrace);
                // Every failure leaves as a plain Exception whose message starts with this text,
                // including those rethrown above and those from nested levels; a nested failure
                // therefore carries the prefix once per level.
                throw new Exception("Exception while Parsing of header" + ex.Message);
            }
        }
    }
}
