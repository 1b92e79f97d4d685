using System;
using System.Collections;

namespace FEAPI.Common
{
    
    /// <summary>
    ///    this class defines a field. used as an element in MDSMsg
    /// </summary>
    [Serializable]
    public class Field : ICloneable, IEnumerable
    {

        /// <summary>
        /// fieldID is stored and referenced in it's raw format (int). But typically in display format like DSPLY_NME or FINANCIAL_STATUS_REASON or DOC_GROUP.
        /// To get dictionary key to this string value you can use  DataDictionary.getInstance().getKeyOnName("DOC_GROUP");
        /// you can get the string display value by DataDictionary.getInstance().getValue(<dict_key>);
        /// </summary>
        public int fieldID;

        // Every field can hold multiple values in the array list. To find how many values are available for a 
        // particular field you can find from  "NUMBER_OF_FIELDS"
        // msg.getField(MDSFields.NUMBER_OF_FIELDS).GetFirstElement(); retvla will tell you how many values are there in a particular field
        private ArrayList value = new ArrayList();
        /// <summary>
        /// This is set only by the one-argument constructor, setFieldType and the obsolete add
        /// methods. The (id, name) constructor leaves it at its default value.
        /// </summary>
        private DictionaryFieldTypeValue type;
       

        // Used for display purpose only
        // For Display Name like ROUTING and RTG. Typically the fields substituences are 
        // represented as displayname by FIDS for human directory
        public string fieldName;

        /// <summary>
        /// Constructs a field that represents a particular field's value type. 
        /// It is very essential to precisely represent a fields type while constructing the object itself.
        /// 
        /// 		The <paramref name="FieldType"/> specifies what value type the object holds. For example, if                
        /// you want this Field object to hold only Integers, you set DictionaryFieldTypeValue.INTEGER 
        /// to the FieldType.
        /// </summary>
        /// 
        /// <param name="FieldType">The FieldType attribute is used to describe value type of this field</param>
        public Field (DictionaryFieldTypeValue FieldType ) 
        {
            type = FieldType ; 
        }


        public Field(int fieldID, string fieldName)
        {
            this.fieldID = fieldID;
            this.fieldName = fieldName;
        }

        public DictionaryFieldTypeValue getFieldType()
        {
            return type ;
        }

        public void setFieldType(DictionaryFieldTypeValue fldTypeVal)
        {
            type = fldTypeVal ;
        }
		
        // adds a value for this field
        // <param name="element">
        // Value to be added to the list
        // </param>
        public void AddElement(object element)
        {            
            value.Add(element);
        }
    
        // 	Returns the first element of the list. Use this method when you need
        //	to get hold of a non array value ie. values which doesn't have multiple 
        //	values. For Example, PRODUCT_PERM comes with multiple values in the list where as a 
        //	DSPLY_NME comes with only a single value or the first element of a list holds the value required

        // 	<returns></returns>
        public object GetFirstElement()
        {
            // An empty list throws InvalidData. The "" default is never returned.
            object element = "";
            try
            {
                element = value[0];
            }
            catch (Exception e)
            {
                throw new InvalidData("Invalid data ", e);
            }
            return element;
        }

        /// <summary>
        /// Copies the values from newField in place. Extra old values are trimmed. For example, old
        /// [a,b,c] updated with [x] becomes [x]. Both fields must have the same type.
        /// </summary>
        public void Update(Field newField)
        {
            if (newField.getFieldType() != getFieldType())
            {
                throw new ArgumentException("Fields are of diffrent types.");
            }
            int count = 0;
            foreach (object obj in newField)
            {
                if (value.Count <= count)
                {
                    this.value.Add(obj);
                }
                else
                {
                    value[count] = obj;
                }
                count = count + 1;
            }
            if (value.Count > count)
            {
                value.RemoveRange(count, value.Count - count);
            }

        }

        public System.Collections.IEnumerator GetEnumerator()
        {
            return value.GetEnumerator();
        }
        
        public object Clone()
        {
            // The value list is cloned shallowly, so the clone shares the element objects with
            // this field.
            return new Field(getFieldType()) { fieldName = this.fieldName,
                                               fieldID = fieldID,
                                               value = (ArrayList)this.value.Clone()};
        }

        [Obsolete("This method has been Obsolete")]
        public int intValue()
        {
            int element = -1;
            try
            {
                element = (int)value[0];
            }
            catch (Exception e)
            {
                throw new InvalidData("Invalid data ", e);
            }
            return element;
        }

        [Obsolete("This method has been Obsolete")]
        public void addIntValue(int inVal)
        {
            try
            {
                value.Add(inVal);
                // Adding through this method also changes the field's type to match, and
                // overwrites any type set earlier.
                type = DictionaryFieldTypeValue.INTEGER;
            }
            catch (Exception e)
            {
                throw new InvalidData("Invalid data ", e);
            }
        }

        [Obsolete("This method has been Obsolete")]
        public double doubleValue()
        {
            double element = -1;
            try
            {
                element = (double)value[0];
            }
            catch (Exception e)
            {
                throw new InvalidData("Invalid data ", e);
            }
            return element;
        }

        [Obsolete("This method has been Obsolete")]
        public void addDoubleValue(double doubleVal)
        {
            try
            {
                value.Add(doubleVal);
                type = DictionaryFieldTypeValue.NUMERIC;
            }
            catch (Exception e)
            {
                throw new InvalidData("Invalid data ", e);
            }
        }

        [Obsolete("This method has been Obsolete")]
        public string stringValue()
        {
            string element = "";
            try
            {
                element = (string)value[0];
            }
            catch (Exception e)
            {
                throw new InvalidData("Invalid data ", e);
            }
            return element;
        }

        [Obsolete("This method has been Obsolete")]
        public void addStringValue(string stringVal)
        {
            try
            {
                value.Add(stringVal);
                type = DictionaryFieldTypeValue.ALPHANUMERIC;
            }
            catch (Exception e)
            {
                throw new InvalidData("Invalid data ", e);
            }
        }
    }

}
