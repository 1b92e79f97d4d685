/*
 * Reads Config/Index_File.txt under the application path, where each pipe-separated line gives an
 * exchange, an index and its subject. It groups these by exchange into the dictionary the caller
 * passes in. The first line for an exchange creates an IndexHelper for it, and later lines add to
 * that exchange's map. The caller's dictionary is filled in place, so entries it already holds are
 * extended. Errors are reported as in the field loader, and lines read before a failure stay.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.Windows.Forms;
using SubscribSymbols;

namespace SubscribSymbols.gclass
{
    /// <summary>
    /// Holds one exchange name and the map from each of its indexes to a subject.
    /// </summary>
    public class IndexHelper
    {
        public string m_Exchange;
        public Dictionary<string, string> IndexAndSubject = new Dictionary<string, string>();
    }

    public class ParseIndex
    {
        public void ParseIndexes(Dictionary<string, IndexHelper> m_IndexHelp)
        {
            string mTmpExchange; string mTmpIndex; string mTmpInd_Sub;
            string mPath = MdiTrading.AppPath;
            try
            {
                string mstrLine;
                string[] arrMarketData;
                // A missing file or folder raises an IOException subtype, so it produces the
                // dialog below.
                StreamReader m_StreamReader = new StreamReader(mPath + @"/Config/Index_File.txt");

                while (!m_StreamReader.EndOfStream)
                {
                    mstrLine = m_StreamReader.ReadLine();
                    // Empty lines are skipped;
                    // lines starting with '#' are comments.
                    if (mstrLine.Length > 0 && mstrLine[0] != '#')
                    {
                        // Example: "EX|IDX1|SUBJ1" gives m_IndexHelp["EX"].IndexAndSubject["IDX1"]
                        // = "SUBJ1"; fields after the third are ignored.
                        arrMarketData = mstrLine.Split('|');

                        mTmpExchange = arrMarketData[0];
                        mTmpIndex = arrMarketData[1];
                        mTmpInd_Sub = arrMarketData[2];

                        if (!m_IndexHelp.ContainsKey(mTmpExchange))
                        {
                            IndexHelper ihelp = new IndexHelper();
                            ihelp.m_Exchange = mTmpExchange;
                            ihelp.IndexAndSubject.Add(mTmpIndex, mTmpInd_Sub);

                            m_IndexHelp.Add(mTmpExchange, ihelp);
                        }
                        else
                        {
                            m_IndexHelp[mTmpExchange].m_Exchange = mTmpExchange;
                            // A repeated index under the same exchange throws here, and that stops
                            // the rest of the file being read.
                            m_IndexHelp[mTmpExchange].IndexAndSubject.Add(mTmpIndex, mTmpInd_Sub);
                        }
                    }
                }
                m_StreamReader.Close();
            }
            catch (IOException e)
            {
                MessageBox.Show("One of the file needed by Flip is used by another process.\r\nPlease close the file and restart application", MdiTrading.resources.GetString(MdiTrading.AppName), MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                MdiTrading.pLogger.WriteLine(LogType.Info, "Error  in index processing Indexhelper class" + e.ToString());
            }
            catch (System.Exception e)
            {
                // Lines with fewer than three fields and duplicate indexes end up here and are
                // only logged.
                MdiTrading.pLogger.WriteLine(LogType.Info, "Error  in index processing Indexhelper class" + e.ToString());
            }
        }
    }
}
