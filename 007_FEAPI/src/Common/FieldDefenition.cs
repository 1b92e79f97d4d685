/*
 * Holds the definition of one field (its name, type value, precision and numeric id) behind paired
 * get and set methods. Each setter stores its argument unchanged and each getter returns it, so a
 * new instance reads null, the type's default and zeros until set.
 */
using System;

namespace FEAPI.Common
{
    /// <summary>
    /// The attribute lets runtime serializers write the private fields below.
    /// </summary>
    [Serializable()]
    public class FieldDefenition
    {
        public FieldDefenition()
        {

        }

        private string fieldName;

        private DictionaryFieldTypeValue fieldType;

        private int fieldPrecision;

        private int fieldId;

        public string getFieldName()
        {
            return this.fieldName;
        }

        public void setFieldName(string fieldName)
        {
            this.fieldName = fieldName;
        }

        public DictionaryFieldTypeValue getFieldType()
        {
            return this.fieldType;
        }

        public void setFieldType(DictionaryFieldTypeValue fieldType)
        {
            this.fieldType = fieldType;
        }

        public int getFieldPrecision()
        {
            return this.fieldPrecision;
        }

        public void setFieldPrecision(int fieldPrecision)
        {
            this.fieldPrecision = fieldPrecision;
        }

        public void setFieldID(int fieldid)
        {
            this.fieldId = fieldid;

        }

        public int getFieldID()
        {
            return this.fieldId;

        }


    }


}
