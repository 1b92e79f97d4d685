/*
 * Holds one message as a Hashtable from field ID to Field, where each Field carries one or more
 * element values plus the name and type taken from the shared DataDictionary. Values are added by
 * ID or by dictionary name. Adding to an ID that is already present appends another element rather
 * than replacing it, while adding a whole Field replaces the old one with a clone. Enumerating the
 * message yields the Field objects, which is how the codec and the record manager walk it. The
 * send subject is kept apart from the fields.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace FEAPI.Common
{
    public class MDSMsg : IEnumerable
    {
        DataDictionary dataDictionary;
        Hashtable hRecord;

        string Subject;
        FileLogger Logger = FileLogger.getInstance();
        public MDSMsg()
        {
            dataDictionary = DataDictionary.getInstance();
            hRecord = new Hashtable();
        }
         

        /// <summary>
        /// Yields the Field values, not keys or entries, in hashtable order, which need not match
        /// the order they were added.
        /// </summary>
        public IEnumerator GetEnumerator()
        {
            foreach (DictionaryEntry entrySet in hRecord)
            {
                yield return entrySet.Value;
            }
        }

        public void setSendSubject(string Subject)
        {
            this.Subject = Subject;
        }

        public string getSendSubject()
        {
            return Subject;
        }

        internal bool Contains(int fieldId)
        {
            return hRecord.ContainsKey(fieldId);
        }

        internal bool Contains(String fieldName)
        {
            int fieldId = dataDictionary.getFieldID(fieldName);
            // An ID of 0 for the name is treated as no such field.
            if (fieldId == 0)
                return false;

            return hRecord.ContainsKey(fieldId);

        }


        /// <summary>
        /// Returns true whether or not the ID was present, since Hashtable.Remove ignores a missing
        /// key.
        /// </summary>
        public bool RemoveField(int fieldID)
        {
            hRecord.Remove(fieldID);
            return true;
        }




        public Field getField(int fieldID)
        {
            Field field = null;
            // Returns null when the message is empty, when the ID is not positive, or when the
            // field is absent; a caller chaining GetFirstElement on the result must allow for
            // that.
            if ((hRecord.Count > 0) && (fieldID > 0) && (hRecord.ContainsKey(fieldID)))
                field = (Field )hRecord[fieldID];

            return field;
        }



        public Field getField(String fieldName)
        {
            Field field = null;
            int fieldID = dataDictionary.getFieldID(fieldName);
            if ((hRecord.Count > 0) && (fieldID > 0) && (hRecord.ContainsKey(fieldID)))
                field = (Field)hRecord[fieldID];

            return field;

        }


        public void addField(int fieldID, object obj)
        {
            Field field = null;

            if (hRecord.ContainsKey(fieldID))
            {
                field = (Field)hRecord[fieldID];
            }

            // For the first value of this ID, a new Field is built from the dictionary definition
            // with its ID, name, type and this first element. Later values for the ID go to
            // AddElement below.
            if (field == null)
            {
                FieldDefenition fieldDef = dataDictionary.getFieldDef(fieldID);
                field = new Field(fieldDef.getFieldType());

                field.fieldID = fieldDef.getFieldID();
                field.fieldName = fieldDef.getFieldName();
                field.AddElement(obj);
                field.setFieldType(fieldDef.getFieldType());

                hRecord.Add(field.fieldID, field);

                return;
            }

            field.AddElement(obj);

        }

        public void addField(String FieldName, object obj)
        {
            Field field = null;
            int Id = dataDictionary.getFieldID(FieldName);
            if (hRecord.ContainsKey(Id))
            {
                field = (Field)hRecord[Id];
            }

            if (field == null)
            {
                FieldDefenition fieldDef = dataDictionary.getFieldDef(dataDictionary.getFieldID(FieldName));
                field = new Field(fieldDef.getFieldType());

                field.fieldID = fieldDef.getFieldID();
                field.fieldName = fieldDef.getFieldName();
                field.AddElement(obj);
                field.setFieldType(fieldDef.getFieldType());

                hRecord.Add(field.fieldID, field);

                return;
            }

            field.AddElement(obj);

        }

        /// <summary>
        /// Replaces any existing field with this ID rather than appending to it, and stores
        /// inField.Clone() rather than the caller's object.
        /// </summary>
        public void addField(Field inField)
        {
            if (hRecord.ContainsKey(inField.fieldID))
            {
                 hRecord.Remove(inField.fieldID);
            }
            hRecord.Add(inField.fieldID, inField.Clone());

        }

        public int no_of_Fields()
        {
            if (hRecord.Count > 0)
                return this.hRecord.Count;
            else
                return 0;
        }

        /// <summary>
        /// Merges another message into this one. Fields present in both are passed to Field.Update,
        /// and fields found only in inMsg are added as clones through addField(Field).
        /// </summary>
        public void UpdateMessage(MDSMsg inMsg)
        {
            Field field = null;
           foreach (Field infield in inMsg)
            {
                if (hRecord.ContainsKey(infield.fieldID))
                {
                    field = (Field)hRecord[infield.fieldID];
                    field.Update(infield);
                }
                else
                {
                    addField(infield);
                }
            }
        }

        /// <summary>
        /// Builds one line per field: the name, a colon, then each element followed by " | ". For
        /// example, a field X with elements 1.5 and 2 gives \r\nX:1.5 | 2 | .
        /// </summary>
        public string MsgToString()
        {
            StringBuilder oSb = new StringBuilder();
            foreach (DictionaryEntry kvp in hRecord)
            {
                Field pField = (Field)kvp.Value;
                oSb.Append("\r\n" + pField.fieldName + ":");
                foreach (Object obj in pField)
                {
                    oSb.Append(obj.ToString() + " | ");
                }
            }
            return oSb.ToString();
        }

    }
}
