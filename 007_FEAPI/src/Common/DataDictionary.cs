using System;
using System.Collections.Generic;
using System.IO;

namespace FEAPI.Common
{
    /// <summary>
    /// Field dictionary shared by the codec and MDSMsg, read from Config.DefinitionFile. Each line
    /// is "id TAB NAME TAB TYPE" with an optional "TAB precision"; TYPE is a
    /// DictionaryFieldTypeValue name; lines starting with '#' and blank lines are skipped.
    /// </summary>
    public class DataDictionary
    {
        private static readonly object SyncRoot = new object();
        private static string defFile = "./Config/FIELDS.DEF";
        private static DataDictionary instance;

        private Dictionary<int, FieldDefenition> fieldsById = new Dictionary<int, FieldDefenition>();
        private Dictionary<string, int> fieldIdsByName = new Dictionary<string, int>();

        /// <summary>
        /// A different file makes the next getInstance read the dictionary again.
        /// </summary>
        public static void setDefFile(string fileName)
        {
            lock (SyncRoot)
            {
                if (instance == null || defFile != fileName)
                {
                    defFile = fileName;
                    instance = null;
                }
            }
        }

        public static DataDictionary getInstance()
        {
            lock (SyncRoot)
            {
                if (instance == null)
                {
                    instance = new DataDictionary(defFile);
                }
                return instance;
            }
        }

        private DataDictionary(string fileName)
        {
            foreach (string line in File.ReadAllLines(fileName))
            {
                if (line.Trim().Length == 0 || line.TrimStart().StartsWith("#"))
                {
                    continue;
                }
                string[] parts = line.Split('\t');
                FieldDefenition def = new FieldDefenition();
                def.setFieldID(int.Parse(parts[0].Trim()));
                def.setFieldName(parts[1].Trim());
                def.setFieldType((DictionaryFieldTypeValue)Enum.Parse(typeof(DictionaryFieldTypeValue), parts[2].Trim(), true));
                if (parts.Length > 3 && parts[3].Trim().Length > 0)
                {
                    def.setFieldPrecision(int.Parse(parts[3].Trim()));
                }
                fieldsById[def.getFieldID()] = def;
                fieldIdsByName[def.getFieldName()] = def.getFieldID();
            }
        }

        /// <summary>
        /// Null for an ID the dictionary does not hold.
        /// </summary>
        public FieldDefenition getFieldDef(int fieldID)
        {
            FieldDefenition def;
            fieldsById.TryGetValue(fieldID, out def);
            return def;
        }

        /// <summary>
        /// 0 for a name the dictionary does not hold.
        /// </summary>
        public int getFieldID(string fieldName)
        {
            int id;
            if (fieldName != null && fieldIdsByName.TryGetValue(fieldName, out id))
            {
                return id;
            }
            return 0;
        }

        public int getFieldPrecision(int fieldID)
        {
            FieldDefenition def = getFieldDef(fieldID);
            return def == null ? 0 : def.getFieldPrecision();
        }
    }
}
