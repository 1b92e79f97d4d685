/*
 * Describes a messaging topic subscription as a topic name plus a map of filter keys to value
 * prefixes. The filters can be read back as the live Hashtable, or rendered by getQuery(Boolean)
 * into a selector of "key LIKE 'value%'" clauses joined by AND. Equals compares topic names by
 * containment and then compares one filter key the two topics share by prefix. GetHashCode depends
 * only on loginID, which is set through setLoginID.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;

using OMSMessagingAPI.Messages.AS.Response;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Util;



namespace OMSMessagingAPI
{
    public class OMSTopic
    {
        private String topicName;
        private Hashtable filterMap;
        private Hashtable otherFilterMap;
        private String loginID;

        public OMSTopic(String topicName)
        {
            if (topicName == null)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.TOPIC_NAME_CAN_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "Topicname can not be null");
            }

            this.topicName = topicName;
            // Every constructor creates the map, so put and get can rely on filterMap being
            // non-null unless setFilterMap is later given null.
            filterMap = new Hashtable();
        }

        /// <summary>
        /// The first '#'-separated part of the subscribe topics becomes the LoginID filter.
        /// topicName is checked and stored.
        /// </summary>
        public OMSTopic(AuthenticationResponseDTO objSubscribe, String topicName)
        {
            // The split runs before the topicName check, so a null subscribe-topics string raises
            // NullReferenceException instead of the FrontEndException below.
            String[] arrTopic = objSubscribe.getSubscribeTopics().Split('#');
            String Key = "LoginID";
            // For "A#B" the LoginID filter becomes "A"; with no '#', the whole string is used.
            String Value = arrTopic[0];
            if (topicName == null)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.TOPIC_NAME_CAN_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "Topicname can not be null");
            }

            this.topicName = topicName;
            filterMap = new Hashtable();

            // put uses Hashtable.Add, so these five keys must stay distinct or construction throws
            // ArgumentException.
            put(Key, Value);
            // The UserCode filter is "OMS.SURV.RES." followed by the login ID from the
            // authentication response header.
            put("UserCode", "OMS.SURV.RES." + objSubscribe.getDTOHeader().getLoginID());
            put("General", "FLIP.COMMON.MSG");
            put("Rms", "RMS.CLIENTMARGIN.PUB");
            put("RmsStatus", "FLIP.WARN.>");
        }

        public String getTopicName()
        {
            return topicName;
        }

        public void setTopicName(String topicName)
        {
            this.topicName = topicName;
        }

        public String getLoginID()
        {
            return loginID;
        }

        public void setLoginID(String loginID)
        {
            this.loginID = loginID;
        }

        /// <summary>
        /// Hashtable.Add never overwrites. A key already present throws ArgumentException, and a
        /// null key throws ArgumentNullException.
        /// </summary>
        public void put(String key, String value)
        {
            filterMap.Add(key, value);
        }

        public String get(String key)
        {
            // A missing key makes the indexer return null, so ToString throws
            // NullReferenceException instead of returning null.
            return filterMap[key].ToString();
        }

        public ICollection keySet()
        {
            //Returns a Collection view of thekeys contained in this map
            return filterMap.Keys;
        }

        /// <summary>
        /// Returns the same Hashtable the topic uses, so changes made through it alter this topic's
        /// filters.
        /// </summary>
        public Hashtable getQuery()
        {
            return filterMap;
        }

        /// <summary>
        /// For filters LoginID "A" and General "B", the result is "LoginID LIKE 'A%' AND General
        /// LIKE 'B%'". Clause order follows Hashtable key order, which is not insertion order, and
        /// an empty map yields "".
        /// </summary>
        public String getQuery(Boolean Amq)
        {
            String query = "";
            int j = 0;
            ICollection c = filterMap.Keys;

            foreach (String key in c)
            {

                try
                {
                    // Single quotes are doubled so values stay inside the quoted literal, e.g.
                    // O'Neil becomes O''Neil. A null value makes ToString throw, and the error is
                    // logged and rethrown as "User Node Null".
                    query = query + key + " LIKE '" + filterMap[key].ToString().Replace("'", "''") + "%'";
                    j++;
                }
                catch (NullReferenceException e)
                {
                    Logger.WriteErrorLog(e);
                    throw new NullReferenceException("User Node Null", e);
                }
                // j counts the clauses written so far, so " AND " follows every clause except the
                // last.
                if (j < c.Count)
                {
                    query += " AND ";
                }
            }
            return query;
        }

        public Boolean containsKey(String key)
        {
            return filterMap.ContainsKey(key);
        }

        public Hashtable getFilterMap()
        {
            return filterMap;
        }

        /// <summary>
        /// Any exception raised during the comparison, such as a null topic name, is logged and
        /// rethrown as a FrontEndException.
        /// </summary>
        public override Boolean Equals(Object otherOb)
        {
            /*Checks whether this topic name contains the other topic name 
             *and then compares the value of the first filter key both topics share 
             **/
            try
            {
                if (!(otherOb is OMSTopic))
                {
                    return false;
                }

                OMSTopic otopic = (OMSTopic)otherOb;

                Hashtable otherHashtable = otopic.getFilterMap();

                // Containment, not equality, is tested: a name "OMS.ORDER" contains "OMS".
                if (topicName.Contains(otopic.getTopicName()))
                {
                    ICollection c = otherHashtable.Keys;
                    foreach (String key in c)
                    {
                        // Only the first key of the other topic's map that this topic also holds
                        // is compared. The method returns on that key, so later shared keys are
                        // never examined.
                        if (containsKey(key))
                        {
                            String thisKeyValue = get(key);
                            String thatKeyValue = otherHashtable[key].ToString();

                            //Check to see if the other topic has the same user node and return the result
                            if (thisKeyValue.IndexOf(thatKeyValue) != 0)
                            {
                                return false;
                            }
                            return true;
                        }
                    }
                }

            }
            catch (Exception e)
            {
                Logger.WriteErrorLog(e);
                throw new FrontEndException("Filtering Exception" + e.Message);
            }
            return true;
        }


        public void setFilterMap(Hashtable filterMap)
        {
            this.filterMap = filterMap;
        }

        public override int GetHashCode()
        {
            // Only loginID feeds the hash, and a null loginID hashes to 0.
            int result = (loginID == null ? 0 : loginID.GetHashCode());
            return result;
        }
    }
}
