/*
 * Loads a tab-separated field definition file into a map from integer field id to a type flag, 1
 * for NUMERIC and 0 for anything else. Callers read the map back through GetFIDDict. SetFID must
 * run first, and a missing file leaves the map empty. An I/O error shows a dialog and is logged;
 * any other error is only logged. Either way, reading stops at the failing line and entries added
 * before it stay.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using SubscribSymbols;

namespace SubscribSymbols.gclass
{
    public class FIDHelper
    {
        private string HelperName;
        /// <summary>
        /// Keys come from the first column of the file; values are 1 (numeric) or 0 (any other
        /// type).
        /// </summary>
        private Dictionary<int, int> FidList;

        public FIDHelper()
        {
            FidList = new Dictionary<int, int>();
        }

        public string SetGetHelperName
        {
            get
            {
                return HelperName;
            }
            set
            {
                HelperName = value;
            }
        }

        /// <summary>
        /// Adds to any existing entries, so reading a file whose ids are already present throws on
        /// the first duplicate and stops there.
        /// </summary>
        public void SetFID(string tszFile)
        {
            try
            {
                if (File.Exists(tszFile))
                {
                    int mTmpFID, mTmpType;
                    string[] tszArr;
                    string meubuffer;
                    StreamReader strfile = new System.IO.StreamReader(tszFile.ToString());

                    meubuffer = strfile.ReadLine();
                    while (meubuffer != null)
                    {
                        // Blank lines are skipped; '#' marks a
                        // comment line.
                        if (meubuffer.Length > 0 && meubuffer[0] != '#')
                        {
                            // Column 0 is the id and column 2 the type name; column 1 is not read.
                            // Example: "5\tX\tNUMERIC" adds 5 -> 1.
                            tszArr = meubuffer.Split('\t');
                            mTmpFID = int.Parse(tszArr[0]);
                            switch (tszArr[2])
                            {
                                case "NUMERIC":
                                    mTmpType = 1;
                                    break;
                                case "ALPHANUMERIC":
                                    mTmpType = 0;
                                    break;
                                // Any other type text, including lowercase "numeric", is treated
                                // like ALPHANUMERIC and maps to 0.
                                default:
                                    mTmpType = 0;
                                    break;
                            }
                            FidList.Add(mTmpFID, mTmpType);
                        }

                        meubuffer = strfile.ReadLine();
                    }
                    strfile.Close();
                }
            }
            catch (IOException e)
            {
                MessageBox.Show("One of the file needed by Flip is used by another process.\r\nPlease close the file and restart application", MdiTrading.resources.GetString(MdiTrading.AppName), MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                MdiTrading.pLogger.WriteLine(LogType.Info, "Error  in FID read processing FIDhelper class" + e.ToString());
            }
            catch (System.Exception e)
            {
                // A non-numeric id, a line with fewer than three columns or a duplicate id ends up
                // here and is only logged.
                MdiTrading.pLogger.WriteLine(LogType.Info, "Error  in FID read processing FIDhelper class" + e.ToString());
            }
        }

        /// <summary>
        /// Returns the live dictionary itself, so changes made by a caller are seen by this helper
        /// too.
        /// </summary>
        public Dictionary<int, int> GetFIDDict()
        {
            return FidList;
        }
    }
}
