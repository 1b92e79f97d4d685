/*
 * Wraps an integer type code in instances that only this class can construct, and maps a code back
 * to its instance by searching the class's static fields.
 */
using System;
using System.Reflection;

namespace FEAPI.Common
{
    public class DictionaryFieldType
    {
        private int numericCode;
        
        private DictionaryFieldType(int numericcode)
        {
            numericCode = (int)numericcode;
        }
         
        public int value()
        {
           return numericCode;
        }
    
        /// <summary>
        /// Reflects over every static field, public or not, and returns one holding a
        /// DictionaryFieldType with the given code, or null when none matches.
        /// </summary>
        public static DictionaryFieldType getFieldName(int value)
        {
            
            foreach (FieldInfo objField in typeof(DictionaryFieldType).GetFields(BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Static))
            {
                DictionaryFieldType objDictmsgValue = objField.GetValue(null) as DictionaryFieldType;
                if (objDictmsgValue != null && objDictmsgValue.value() == value)
                {
                    return objDictmsgValue;
                }
            }
            return null;
        }
        
    }
}
