/*
 * Collects the parameters of one request passed to IPluginHost.getReport. Free-form keyed values
 * go into four typed dictionaries, while named fields such as segment, region, product type and
 * the reply settings sit in properties. Each Set method adds a key only once and refuses a repeat,
 * whereas the properties can be overwritten at any time. Unset numeric fields hold int.MinValue or
 * Double.MinValue, so an unset value differs from a real zero.
 */
using System;
using System.Collections.Generic;

namespace PluginInterface.General
{
    public class RequestMap

    {
        /// <summary>
        /// The maps are public, so callers can also read or change them directly, outside the
        /// duplicate check in the Set methods.
        /// </summary>
        public Dictionary<String, int> intMap = new Dictionary<String, int>();
        public Dictionary<String, String> stringMap = new Dictionary<String, String>();
        public Dictionary<String, Boolean> boolMap = new Dictionary<String, Boolean>();
        public Dictionary<String, Double> DoubleMap = new Dictionary<String, Double>();

        string DtoName = string.Empty;
        string OMSTopic = string.Empty;
        private string QueryString = string.Empty;
        /// <summary>
        /// int.MinValue marks the value as not set: reading setgetSegment before assigning it gives
        /// -2147483648, not 0.
        /// </summary>
        private int Segment = int.MinValue;
        private string Region = string.Empty;
        private string Location = string.Empty;
        private string ClientType = string.Empty;
        private string BoClientType = string.Empty;
        private double MtmPercentage = Double.MinValue;

        public string SetGetDtoName
        {
            get { return DtoName; }
            set { DtoName = value; }
        }
        public string SetOmsTopc
        {
            get { return OMSTopic; }
            set { OMSTopic = value; }
        }
        /// <summary>
        /// Dictionary.Add throws on a key that is already present. The catch turns any failure,
        /// including a null key, into a plain Exception with the message "Duplicate data". For
        /// example, SetDouble("Price", 10) followed by SetDouble("Price", 12) keeps 10 and throws.
        /// </summary>
        public void SetDouble(String Key, double Value)
        {
            try
            {
                DoubleMap.Add(Key, Value);
            }
            catch
            {
                throw new Exception("Duplicate data");
            }
        }

        /// <summary>
        /// Same rule as SetDouble: a second add of an existing key throws and the first value stays
        /// in intMap.
        /// </summary>
        public void SetInt(String Key, int Value)
        {
            try
            {
                intMap.Add(Key, Value);
            }
            catch
            {
                throw new Exception("Duplicate data");
            }
        }

        /// <summary>
        /// Same duplicate rule, applied to stringMap.
        /// </summary>
        public void SetString(String Key, String Value)
        {
            try
            {
                stringMap.Add(Key, Value);
            }
            catch
            {
                throw new Exception("Duplicate data");
            }
        }

        /// <summary>
        /// Same duplicate rule, applied to boolMap.
        /// </summary>
        public void SetBool(String Key, Boolean Value)
        {
            try
            {
                boolMap.Add(Key, Value);
            }
            catch
            {
                throw new Exception("Duplicate data");
            }
        }

        public string SetQueryString { get { return QueryString; } set { QueryString = value; } }

        public int setgetSegment { get { return Segment; } set { Segment = value; } }

        public string setgetRegion { get { return Region; } set { Region = value; } }

        public string setgetLocation { get { return Location; } set { Location = value; } }

        public string setgetClientType { get { return ClientType; } set { ClientType = value; } }

        public string setgetBoClientType { get { return BoClientType; } set { BoClientType = value; } }

        /// <summary>
        /// Double.MinValue, the most negative double, is the marker for a value that was never set.
        /// </summary>
        public double setgetMtmPercentage { get { return MtmPercentage; } set { MtmPercentage = value; } }

        string Misc1 = string.Empty;
        public string setgetMisc1 { get { return Misc1; } set { Misc1 = value; } }

        string OrderingUserCode = string.Empty;
        public string setgetOrderingUserCode { get { return OrderingUserCode; } set { OrderingUserCode = value; } }


        int ProductType = int.MinValue;
        public Int32 SetGetProductType { get { return ProductType; } set { ProductType = value; } }

        string SecurityCode = string.Empty;
        public String SetGetSecurityCode { get { return SecurityCode; } set { SecurityCode = value; } }

        string VenueCode = string.Empty;
        public String SetGetVenueCode { get { return VenueCode; } set { VenueCode = value; } }

        string VenueScripCode = string.Empty;
        public String SetGetVenueScripCode { get { return VenueScripCode; } set { VenueScripCode = value; } }

        string Message =string.Empty;
        public string SetGetMessage { get { return Message; } set { Message = value; } }

        /// <summary>
        /// A bool field with no initializer, so it starts false.
        /// </summary>
        bool InitRequest;
        public bool SetGetInitRequest  { get { return InitRequest; } set { InitRequest = value; } }

        int Direction = int.MinValue;
        public int SetGetDirection { get { return Direction; } set { Direction = value; } }

        /// <summary>
        /// This flag and QueueTopic below both start true and stay on unless a caller clears them.
        /// </summary>
        bool boolReply = true;
        public bool SetGetDtoReply  { get { return boolReply; } set { boolReply = value; } }

        bool QueueTopic = true;
        public bool SetGetQueueTopic{ get { return QueueTopic; } set { QueueTopic = value; } }

        /// <summary>
        /// Typed as object, so whoever sets it and whoever reads it must agree on the actual type.
        /// It is null until set.
        /// </summary>
        object ReplyDestnation = null;
        public Object  SetGetReplyDestnation{ get { return ReplyDestnation; } set { ReplyDestnation = value; } }

        /// <summary>
        /// misc2 and misc3 start as empty strings rather than null.
        /// </summary>
        string misc2 = "";
        public string  SetGetMisc2 { get { return misc2; } set { misc2 = value; } }


        string misc3 = "";
        public string SetGetMisc3 { get { return misc3; } set { misc3 = value; } }

    }
}
