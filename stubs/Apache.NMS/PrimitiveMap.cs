// Stand-in for Apache.NMS.Util.PrimitiveMap: the typed key/value map behind message properties
// and map-message bodies. Values keep their .NET types (string, int, long, bool, double, byte[],
// nested IDictionary) and travel that way through the STOMP codec (Stomp.cs).
using System;
using System.Collections;
using System.Globalization;

namespace Apache.NMS.Util
{
    public class PrimitiveMap : IPrimitiveMap
    {
        private readonly Hashtable dictionary = new Hashtable();

        public bool Contains(object key) { return dictionary.ContainsKey(key); }
        public int Count { get { return dictionary.Count; } }
        public ICollection Keys { get { return dictionary.Keys; } }

        public object this[string key]
        {
            get { return dictionary[key]; }
            set { dictionary[key] = value; }
        }

        // As the ActiveMQ client's property reader: a missing key reads as null for strings and
        // fails for value types; a string value converts to the asked type.
        private object GetValue(string key, Type type)
        {
            object value = dictionary[key];
            if (value == null)
                throw new NMSException("Property " + key + " is not set (expected " + type.Name + ")");
            if (type.IsInstanceOfType(value))
                return value;
            try
            {
                return Convert.ChangeType(value, type, CultureInfo.InvariantCulture);
            }
            catch (Exception e)
            {
                throw new NMSException("Property " + key + " is not a " + type.Name + " but " + value.GetType().Name, e);
            }
        }

        public string GetString(string key)
        {
            object value = dictionary[key];
            if (value == null) return null;
            if (value is string) return (string)value;
            if (value is byte[] || value is IDictionary)
                throw new NMSException("Property " + key + " is not a String");
            return Convert.ToString(value, CultureInfo.InvariantCulture);
        }

        public void SetString(string key, string value) { dictionary[key] = value; }
        public bool GetBool(string key) { return (bool)GetValue(key, typeof(bool)); }
        public void SetBool(string key, bool value) { dictionary[key] = value; }
        public int GetInt(string key) { return (int)GetValue(key, typeof(int)); }
        public void SetInt(string key, int value) { dictionary[key] = value; }
        public long GetLong(string key) { return (long)GetValue(key, typeof(long)); }
        public void SetLong(string key, long value) { dictionary[key] = value; }
        public double GetDouble(string key) { return (double)GetValue(key, typeof(double)); }
        public void SetDouble(string key, double value) { dictionary[key] = value; }
        public byte[] GetBytes(string key) { return (byte[])dictionary[key]; }
        public void SetBytes(string key, byte[] value) { dictionary[key] = value; }
        public IDictionary GetDictionary(string key) { return (IDictionary)dictionary[key]; }
        public void SetDictionary(string key, IDictionary value) { dictionary[key] = value; }
    }
}
