/*
 * Reads numeric error codes and their texts from Config/ErrorCodes.txt under the application path
 * into m_Errorcode when an instance is constructed.
 */
using System;
using System.Collections.Generic;
using System.IO;
using C1.Win.C1FlexGrid;
using FEAPI;
using System.Windows.Forms;
using System.Xml.Serialization;
using PluginInterface;
using SubscribSymbols;

namespace SubscribSymbols.gclass
{
    public class ErrorCodeHelper
    {
        public Dictionary<int, string> m_Errorcode;
        public ErrorCodeHelper()
        {
            ParseErrorCode();
        }

        private void ParseErrorCode()
        {
            string appPath = MdiTrading.AppPath.ToString();
            try
            {
                // m_Errorcode stays null if the file cannot be opened, because the dictionary is
                // created after the reader.
                StreamReader sr = new StreamReader(appPath + "/Config/ErrorCodes.txt");
                m_Errorcode = new Dictionary<int, string>();
                while (!sr.EndOfStream)
                {
                    String errorstring;
                    errorstring = sr.ReadLine();
                    // Lines have the form "code|text"; blank lines and lines starting with '#' are
                    // skipped. Example: "101| Bad price " gives key 101 and value "Bad price".
                    if (errorstring.Length > 0 && errorstring[0] != '#')
                    {
                        string[] arrstrErrcodestring = errorstring.Split('|');

                        if (!arrstrErrcodestring[0].Equals(""))
                        {
                            int errorcode = Int32.Parse(arrstrErrcodestring[0].ToString());
                            string errordetail = arrstrErrcodestring[1].Trim();
                            // For a duplicate code, the first entry wins.
                            if (!m_Errorcode.ContainsKey(errorcode))
                            {
                                m_Errorcode.Add(errorcode, errordetail);
                            }
                        }
                    }
                }
            }
            catch
            {
                // A non-numeric code or a line without '|' also lands here and stops reading,
                // keeping the codes read before it.
                MdiTrading.pLogger.WriteLine(PluginInterface.LogType.Error, "Error in ErrorCode file reading");
            }
        }
    }
}
