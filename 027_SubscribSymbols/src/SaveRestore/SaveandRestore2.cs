/*
 * Keeps market watch windows and the active workspace name in an in-memory XML document under a
 * WorkspaceInformation root, writes it to a plain working file, and then DES-encrypts that file
 * into WorkspaceDetails.wsp. The constructor loads the working file. SaveWatch appends one View
 * element per watch form, holding FormName, Row, Column and ColorFont children, and
 * SaveActiveWrkSpc records which workspace to reopen. CloseFile(true) writes the document,
 * encrypts it and deletes the plain copy; Decrypt writes the plaintext back to the working file,
 * which LoadXML must then read for the saved content to be seen. On restore, LoadWorkSpaceForms or
 * Loads hands each View element to LoadWatch, which rebuilds one Watch form.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Xml;
using System.Windows.Forms;
using System.IO;
using C1.Win.C1FlexGrid;
using C1.Win.C1FlexGrid.Classic;
using SubscribSymbols.gclass;
using SubscribSymbols.MarketWatch;
using System.Drawing;
using System.Security.Cryptography;

namespace SubscribSymbols.SaveRestore
{
    public class SaveAndRestore2
    {
        public MdiTrading frmMain;
        public MdiTrading m_frmMdi;
        /// <summary>
        /// Shared by every load and save method; the constructor creates it and LoadXML fills it.
        /// </summary>
        public XmlDocument m_xmlDoc;
        /// <summary>
        /// Document element set by LoadXML; SaveWatch, SaveActiveWrkSpc and ResetDoc all append to
        /// or clear it, so LoadXML must have run first.
        /// </summary>
        private XmlNode m_xmlRoot;
        public FileStream m_fstream;
        /// <summary>
        /// Relative path, so the plain XML working file is resolved against the process's current
        /// directory.
        /// </summary>
        public string m_FileName = "WorkspaceDetails.xml";
        public static string m_FileNameSave = "WorkspaceDetails.wsp";
        
        #region Constructors
        /// <summary>
        /// Loads the working file straight away, so m_xmlRoot is set before any save or restore
        /// call.
        /// </summary>
        public SaveAndRestore2(MdiTrading frmMdi)
        {
            this.m_frmMdi = frmMdi;
            this.m_xmlDoc = new XmlDocument();
            OpenFile();
        }
        #endregion

        /// <summary>
        /// Removes every View element whose Type attribute equals the given name; other Views and
        /// the ActiveWorkspace node stay in the document.
        /// </summary>
        public void Clear(string strWrkSpc)
        {
            XmlNodeList wrkSpcList = this.m_xmlDoc.SelectNodes("/WorkspaceInformation/View[@Type='" + strWrkSpc + "']");
            foreach (XmlNode node in wrkSpcList)
            {
                node.ParentNode.RemoveChild(node);
            }
        }
        
        /// <summary>
        /// FileMode.Create truncates any existing working file before the new root is written to
        /// it.
        /// </summary>
        private void CreateStream()
        {
            m_fstream = new FileStream(m_FileName, FileMode.Create, FileAccess.ReadWrite, FileShare.ReadWrite);
            XmlNode rootNode = m_xmlDoc.CreateElement("WorkspaceInformation");
            // The root is added only to the in-memory document, which is then written through the
            // stream and closed.
            m_xmlDoc.PrependChild(rootNode);
            m_xmlDoc.Save(m_fstream);
            m_fstream.Close();
        }

        /// <summary>
        /// Both branches call LoadXML; in the second branch, LoadXML's fallback writes a file with
        /// an empty root, and the next line deletes that file while the in-memory root is kept.
        /// </summary>
        private void OpenFile()
        {
            if (File.Exists(m_FileName))
            {
                LoadXML();
            }
            else
            {
                LoadXML();
                File.Delete(m_FileName);
            }
        }

        /// <summary>
        /// Loads the saved workspace ( XML ) file
        /// if file loading fails, creates the root node in memory
        /// </summary>
        public void LoadXML()
        {
            // A missing file or malformed XML makes Load throw, which sends control to the
            // fallback below.
            try
            {
                m_xmlDoc.Load(m_FileName);
                m_xmlRoot = m_xmlDoc.DocumentElement;
            }
            catch (Exception)
            {
                // Fallback: writes a document with only an empty WorkspaceInformation root and
                // reloads it, so m_xmlRoot is never left null after a failed load.
                XmlNode rootNode = m_xmlDoc.CreateElement("WorkspaceInformation");
                m_xmlDoc.PrependChild(rootNode);
                m_xmlDoc.Save(m_FileName);
                m_xmlDoc.Load(m_FileName);
                m_xmlRoot = m_xmlDoc.DocumentElement;
            }
        }

        /// <summary>
        /// Drops all Views, the ActiveWorkspace node and the root's attributes, leaving an empty
        /// root ready for a fresh round of SaveWatch calls.
        /// </summary>
        public void ResetDoc()
        {
            m_xmlRoot.RemoveAll();
        }

        /// <summary>
        /// Flushes the contents in memory to XML file
        /// </summary>
        /// <param name="bSave"></param>
        public void CloseFile(bool bSave)
        {
            // With bSave false nothing is written, and the in-memory changes are lost when the
            // object is dropped.
            if (bSave)
            {
                this.m_xmlDoc.Save(m_FileName);
                // Reopens the saved file in append mode to add one line terminator after the XML
                // before encryption.
                StreamWriter wr = new StreamWriter(m_FileName, true);
                wr.WriteLine();
                wr.Close();

                // Encrypt the output file
                Encrypt();
            }
        }

        /// <summary>
        /// Removes only the plain working file; the encrypted .wsp file is left untouched.
        /// </summary>
        public void DeleteExistFile()
        {
            File.Delete(m_FileName);
        }

        /// <summary>
        /// Encrypts the input file with DESCryptoService
        /// </summary>
        public void Encrypt()
        {
            // Reads the plain working file that CloseFile has just written.
            FileStream fin = new FileStream(m_FileName, System.IO.FileMode.Open, System.IO.FileAccess.Read);
            // FileMode.Create overwrites any previous encrypted workspace.
            FileStream fout = new FileStream("WorkspaceDetails.wsp", System.IO.FileMode.Create,
                                                System.IO.FileAccess.Write);

            DESCryptoServiceProvider provider = DES.Create() as DESCryptoServiceProvider;
            // DES needs an 8-byte key and IV; Decrypt sets the same values, so the two methods
            // must be changed together or saved workspaces can no longer be read.
            provider.Key = System.Text.Encoding.ASCII.GetBytes("CHANGEME");
            provider.IV = System.Text.Encoding.ASCII.GetBytes("CHANGEME");

            ICryptoTransform transform = provider.CreateEncryptor();
            // Bytes written to this stream are encrypted on their way into fout; Close flushes the
            // final padded block.
            CryptoStream output = new CryptoStream(fout, transform, CryptoStreamMode.Write);

            // The buffer is one byte shorter than the file, so everything except the file's final
            // byte is encrypted.
            byte[] buffer = new byte[fin.Length - 1];
            fin.Read(buffer, 0, buffer.Length);
            output.Write(buffer, 0, buffer.Length);

            output.Close();
            fin.Close();
            fout.Close();
            // After this the only copy of the saved workspace is the encrypted .wsp file.
            File.Delete(m_FileName);
        }

        /// <summary>
        /// Decrypts the saved file.
        /// </summary>
        public void Decrypt()
        {
            // Creating the writer truncates or creates the working file before any decryption, so
            // its old contents are gone even if decryption then fails.
            StreamWriter wr = new StreamWriter(m_FileName);

            try
            {
                DESCryptoServiceProvider provider = DES.Create() as DESCryptoServiceProvider;
                provider.Key = System.Text.Encoding.ASCII.GetBytes("CHANGEME");
                provider.IV = System.Text.Encoding.ASCII.GetBytes("CHANGEME");
                ICryptoTransform transform = provider.CreateDecryptor();
                // The .wsp file takes priority; a file named WorkspaceDetails with no extension is
                // tried only when the .wsp file is absent.
                if (File.Exists("WorkspaceDetails.wsp"))
                {
                    FileStream fin = new FileStream("WorkspaceDetails.wsp",
                            System.IO.FileMode.Open, System.IO.FileAccess.Read);
                    CryptoStream output = new CryptoStream(fin, transform, CryptoStreamMode.Read);
                    wr.Write(new StreamReader(output).ReadToEnd());
                    wr.Close();
                    fin.Close();
                }
                else if (File.Exists("WorkspaceDetails"))
                {
                    // Same decryption as above, applied to the file with no extension.
                    FileStream fin = new FileStream("WorkspaceDetails",
                            System.IO.FileMode.Open, System.IO.FileAccess.Read);
                    CryptoStream output = new CryptoStream(fin, transform, CryptoStreamMode.Read);
                    wr.Write(new StreamReader(output).ReadToEnd());
                    wr.Close();
                    fin.Close();
                }
                else
                {
                    // With no encrypted file, the empty working file is deleted and recreated
                    // holding only a root element.
                    wr.Close();
                    File.Delete(m_FileName);
                    CreateStream();
                }
                
            }
            catch
            {
            }
        }
        
        /// <summary>
        /// Restores all the forms saved in a workspace
        /// </summary>
        /// <param name="a_wrkSpcForms"></param>
        public void LoadWorkSpaceForms(Workspace pWrkSpc, System.Collections.ArrayList a_wrkSpcForms)
        {
            // Any exception here, such as a missing Visible or CustomWsp attribute, is logged, and
            // the Views not yet processed are not restored.
            try
            {

                string wrkSpcName = pWrkSpc.m_wrkSpcName;
                // The workspace's own View element, matched by Type, only supplies its tab
                // visibility and custom flags.
                XmlNode wrkSpcNode = m_xmlDoc.SelectSingleNode("/WorkspaceInformation/View[@Type='" + wrkSpcName + "']");

                if (wrkSpcNode != null)
                {
                    // Restores the visible state of the workspace ( in Tab page )
                    bool visible = bool.Parse(wrkSpcNode.Attributes.GetNamedItem("Visible").Value);
                    bool customWsp = bool.Parse(wrkSpcNode.Attributes.GetNamedItem("CustomWsp").Value);
                    pWrkSpc.m_bVisibleInTab = visible;
                    pWrkSpc.m_bCustomWsp = customWsp;
                }
                // Counts Watch views in document order, so the Nth saved Watch is loaded into the
                // Nth form of a Sector or MiniWatch workspace; e.g. the third Watch View goes to
                // m_wrkSpcForms[2].
                int watchIndex = 0;
                XmlNodeList nodeList = m_xmlDoc.SelectNodes("/WorkspaceInformation/View");
                foreach (XmlNode node in nodeList)
                {
                    // Only Views whose Type is "Watch" are restored; other types fall through the
                    // switch untouched.
                    if (node.Name == "View" && node.Attributes.GetNamedItem("Type") != null)
                    {
                        string viewValue = node.Attributes.GetNamedItem("Type").Value;
                        switch (viewValue)
                        {
                            case "Watch":
                                Watch frmWatch;
                                // In other workspaces every Watch View is loaded into the same
                                // single form, so a later View overwrites what an earlier one set.
                                if (wrkSpcName.Equals("Sector") || wrkSpcName.Equals("MiniWatch"))
                                {
                                    frmWatch = (Watch)pWrkSpc.m_wrkSpcForms[watchIndex];
                                    watchIndex++;
                                }
                                else
                                {
                                    frmWatch = pWrkSpc.m_frmWatch;
                                }
                                LoadWatch(wrkSpcName, ref frmWatch, node);
                                break;
                        }
                    }
                }
            }
            catch (Exception)
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "Exception in LoadWorkSpaceForms .");
            }

        }
        
        /// <summary>
        /// Loads the saved workspace ( Restores the Views)
        /// </summary>
        /// <param name="forms"></param>
        public void Loads(ref System.Collections.ArrayList forms)
        {
            // Unlike LoadWorkSpaceForms, this creates a new Watch form for every View that has a
            // Type attribute, whatever that type is.
            XmlNodeList nodeList = m_xmlDoc.SelectNodes("/WorkspaceInformation/View");

            Watch frmWatch;
#pragma warning disable 219
            string strWrkSpcName;
#pragma warning restore 219
            foreach (XmlNode node in nodeList)
            {
                if (node.Name == "View" && node.Attributes.GetNamedItem("Type") != null)
                {
#pragma warning disable 219
                    string viewValue = node.Attributes.GetNamedItem("Type").Value;
#pragma warning restore 219
                    // An empty workspace name means LoadWatch uses neither the Sector branch nor a
                    // named log message.
                    frmWatch = new Watch(m_frmMdi);
                    strWrkSpcName = "";
                    LoadWatch(strWrkSpcName, ref frmWatch, node);
                    forms.Add(frmWatch);
                }
            }
        }

        /// <summary>
        /// Restores all the Watches.
        /// </summary>
        /// <param name="frmWatch"></param>
        /// <param name="xNode"></param>
        public void LoadWatch(string strWrkSpcName, ref Watch frmWatch, XmlNode xNode)
        {
            // Three dictionaries are collected from the View and handed to the form only after all
            // its children are parsed.
            Dictionary<string, bool> dictVisibilty = new Dictionary<string, bool>();
            Dictionary<int, CiRecord> dictWl = new Dictionary<int, CiRecord>();
            Dictionary<string, int> dictWidth = new Dictionary<string, int>();

            XmlNodeList symbolList;
            CiRecord rec = null;
            // The key starts at 1 and grows only when a record is kept, so the kept records get
            // keys 1..n in saved order.
            int key = 1;
            ExchangeHelper exch = null;

            // A missing FormName element or Name attribute leaves the form's title unchanged.
            XmlNode headNode = xNode.SelectSingleNode(".//FormName");

            try
            {
                frmWatch.Text = headNode.Attributes.GetNamedItem("Name").Value;
            }
            catch (Exception)
            {

            }

            // Rows whose Exchange is not in MdiTrading.CurrentExchanges are skipped without a log
            // entry.
            symbolList = xNode.SelectNodes(".//Row");
            string strExch;
            string strSeries;
            foreach (XmlNode node in symbolList)
            {
                strExch = node.Attributes.GetNamedItem("Exchange").Value;

                // Any missing required attribute or parse failure below skips just that row and
                // logs it; later rows still load.
                if (MdiTrading.CurrentExchanges.ContainsKey(strExch))
                {

                    try
                    {
                        rec = new CiRecord();
                        rec.p_Exchange = strExch;
                        if (MdiTrading.CurrentExchanges.ContainsKey(strExch))
                        {
                            exch = MdiTrading.CurrentExchanges[strExch];
                        }
                        rec.p_strName = node.Attributes.GetNamedItem("Name").Value;
                        strSeries = node.Attributes.GetNamedItem("Series").Value;
                        rec.p_strSeries = strSeries;
                        rec.p_Key = key;
                        rec.p_RowIndex = key;
                        // The record takes its precision formatter from the row's exchange.
                        rec.setVenueDisplayFormat = exch.SetGetPrecision;
                        rec.p_SetAlert = bool.Parse(node.Attributes.GetNamedItem("Set").Value);

                        if (rec.p_SetAlert)
                        {
                            // A missing or empty AlertToDate is treated as today, so such an alert
                            // is restored for the current day.
                            rec.p_SetAlertToDate = (node.Attributes.GetNamedItem("AlertToDate") == null) ? DateTime.Now.Date.ToString() : (!node.Attributes.GetNamedItem("AlertToDate").Value.Equals("")) ? node.Attributes.GetNamedItem("AlertToDate").Value : DateTime.Now.Date.ToString();
                            DateTime retToDate = Convert.ToDateTime(rec.p_SetAlertToDate);
                            // An alert is kept while its end date is today or later; e.g. an end
                            // date of yesterday gives a negative comparison and clears the alert.
                            if (DateTime.Compare(retToDate.Date, DateTime.Now.Date) >= 0)
                            {
                                rec.p_ShowAlert = false;
                                rec.p_Alert = node.Attributes.GetNamedItem("Alert").Value;
                                rec.p_AlertField = int.Parse(node.Attributes.GetNamedItem("AlertFid").Value);
                                rec.p_AlertTime = node.Attributes.GetNamedItem("AlertTime").Value;
                                rec.p_AlertValue = double.Parse(node.Attributes.GetNamedItem("Value").Value);
                            }
                            else
                            {
                                // An expired alert is dropped and its end date reset to today; its
                                // other alert attributes are not read.
                                rec.p_SetAlert = false;
                                rec.p_SetAlertToDate = DateTime.Now.Date.ToString();

                            }
                        }
                        rec.p_instType = node.Attributes.GetNamedItem("InstType").Value;
                        rec.p_strikePrice = node.Attributes.GetNamedItem("Strike").Value;
                        rec.p_expDate = node.Attributes.GetNamedItem("Expiry").Value;
                        rec.p_optType = node.Attributes.GetNamedItem("OptType").Value;
                        if (node.Attributes.GetNamedItem("ScripCode") != null)
                        {
                            rec.p_strScripcode = node.Attributes.GetNamedItem("ScripCode").Value;
                        }
                        exch.GetRIC(ref rec, "FD");


                        // A record is kept only once GetRIC has filled a scrip code; without one
                        // the key is not used up, so the next row gets the same number.
                        if (!string.IsNullOrEmpty(rec.p_strScripcode))
                        {
                            dictWl.Add(key++, rec);
                        }
                    }
                    catch
                    {
                        MdiTrading.pLogger.WriteLine(LogType.Error, " Error reading record : " + rec.p_strName + " of WorkSpace : " + strWrkSpcName);
                    }
                }
            }
            try
            {
                // Width and visibility are kept per column name; a duplicate name makes Add throw,
                // which ends this loop and is logged, keeping the entries read so far.
                symbolList = xNode.SelectNodes(".//Column");

                foreach (XmlNode node in symbolList)
                {
                    string name = node.Attributes.GetNamedItem("Name").Value;
                    bool visible = bool.Parse(node.Attributes.GetNamedItem("Visible").Value);
                    int width = int.Parse(node.Attributes.GetNamedItem("Width").Value);
                    // Relies on the Name attribute; a missing Name, Visible or Width attribute
                    // throws and is logged in the same way.
                    dictVisibilty.Add(name, visible);
                    dictWidth.Add(name, width);
                }
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, " Error in Watch Column settings of WorkSpace : " + strWrkSpcName);
            }


            try
            {
                // Every ColorFont attribute except GridSelRowClr is required; a missing one
                // throws, is logged, and the form keeps its current colors and fonts.
                XmlNode ColorFont = xNode.SelectSingleNode(".//ColorFont");
                if (ColorFont != null)
                {
                    string strGridSelectedRowColor = null;
                    string strHeadClr = ColorFont.Attributes.GetNamedItem("HeadColor").Value;
                    string strHeadFont = ColorFont.Attributes.GetNamedItem("HeadFont").Value;
                    string strHeadFontClr = ColorFont.Attributes.GetNamedItem("HeadFontColor").Value;
                    string strFont = ColorFont.Attributes.GetNamedItem("Font").Value;
                    string strFontClr = ColorFont.Attributes.GetNamedItem("FontColor").Value;
                    string strBackClr = ColorFont.Attributes.GetNamedItem("BackColor").Value;
                    string strBackClrAlternate = ColorFont.Attributes.GetNamedItem("BackColorAlternate").Value;
                    string strGridBackClr = ColorFont.Attributes.GetNamedItem("GridBackColor").Value;
                    XmlNode GridSelectedRowColor = null;
                    // An older file without GridSelRowClr passes null to SetColorFont for the
                    // selected-row color.
                    GridSelectedRowColor = ColorFont.Attributes.GetNamedItem("GridSelRowClr");
                    if (GridSelectedRowColor != null)
                        strGridSelectedRowColor = ColorFont.Attributes.GetNamedItem("GridSelRowClr").Value;
                    string strGridCellCheck = ColorFont.Attributes.GetNamedItem("GridCellCheck").Value;
                    string strIsClassic = ColorFont.Attributes.GetNamedItem("IsClassic").Value;
                    // b_isClassic is set before SetColorFont, which receives the remaining color
                    // and font strings as saved.
                    frmWatch.b_isClassic = Boolean.Parse(strIsClassic);
                    frmWatch.SetColorFont(strHeadClr, strBackClr, strBackClrAlternate, strHeadFont, strFont, strFontClr, strHeadFontClr, strGridBackClr, strGridCellCheck, strGridSelectedRowColor);
                }
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, " Error in Watch Column Color and Font of WorkSpace : " + strWrkSpcName);
            }

            try
            {
                // This order is kept: the records go to the form before the symbols are loaded,
                // and the column settings come after; a throw at any step skips the steps after
                // it.
                frmWatch.SetSymbolsRec(dictWl);
                frmWatch.LoadFidAll();
                frmWatch.LoadSymbolsToWatch();
                frmWatch.LoadColumnDetails(dictVisibilty);
                frmWatch.RestoreWidth(dictWidth);

            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, " Error in Load and restore width of WorkSpace : " + strWrkSpcName);
            }

            try
            {

                string strTreeSector = null;
                // Only Sector workspaces read a Sector attribute, taken from the View element
                // itself.
                if (strWrkSpcName.Equals("Sector"))
                {
                    strTreeSector = xNode.Attributes.GetNamedItem("Sector").Value;
                    frmWatch.SetGetSector = strTreeSector;
                    frmWatch.SetToolstripName();
                }
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, " Error in Sector Watch of WorkSpace : " + strWrkSpcName);
            }
        }

        /// <summary>
        /// Save the Watch and Activewatchlist details in XML format
        /// </summary>
        /// <param name="ViewNode"></param>
        /// <param name="frm"></param>
        /// <param name="pWrkSpc"></param>
        public void SaveWatch(XmlElement ViewNode, Form frm, string pWrkSpc)
        {
            // The Type attribute written here is what LoadWorkSpaceForms matches for restore.
            ViewNode.SetAttribute("Type", "Watch");
            Watch watch = (Watch)frm;
            C1FlexGridClassic grdWatch = watch.fgcMarketAll;

            Dictionary<int, CiRecord> dictWl = watch.GetSymbolsRec();
            CiRecord rec;


            // Element order under the View is FormName, then Row, then Column, then ColorFont;
            // LoadWatch finds each by name.
            XmlElement formNode = m_xmlDoc.CreateElement("FormName");
            formNode.SetAttribute("Name", frm.Text);
            ViewNode.AppendChild(formNode);

            // Save the Row in the Grid
            for (int i = 1; i < grdWatch.Rows; i++)
            {

                // The loop starts at row 1, skipping row 0; each row's Key cell links it to its
                // record, and rows whose key is not in the dictionary are not saved.
                int key = int.Parse((((C1FlexGridBase)grdWatch).GetData(i, "Key").ToString()));
                if (dictWl.ContainsKey(key))
                {
                    rec = dictWl[key];
                    XmlElement rowNode = m_xmlDoc.CreateElement("Row");
                    rowNode.SetAttribute("Name", rec.p_strName);
                    rowNode.SetAttribute("Series", rec.p_strSeries);
                    rowNode.SetAttribute("Index", rec.p_RowIndex.ToString());
                    rowNode.SetAttribute("Set", rec.p_SetAlert.ToString());
                    // Alert attributes are written only for rows with an alert set, which matches
                    // LoadWatch reading them only when Set is true.
                    if (rec.p_SetAlert)
                    {
                        rowNode.SetAttribute("Alert", rec.p_Alert);
                        rowNode.SetAttribute("AlertFid", rec.p_AlertField.ToString());
                        rowNode.SetAttribute("AlertTime", rec.p_AlertTime.ToString());
                        rowNode.SetAttribute("AlertToDate", rec.p_SetAlertToDate);
                        rowNode.SetAttribute("Value", rec.p_AlertValue.ToString());
                        rowNode.SetAttribute("ShowAlert", rec.p_ShowAlert.ToString());
                    }
                    rowNode.SetAttribute("Exchange", rec.p_Exchange);
                    rowNode.SetAttribute("InstType", rec.p_instType);
                    rowNode.SetAttribute("Strike", rec.p_strikePrice);
                    rowNode.SetAttribute("Expiry", rec.p_expDate);
                    rowNode.SetAttribute("OptType", rec.p_optType);
                    rowNode.SetAttribute("ScripCode", rec.p_strScripcode);

                    ViewNode.AppendChild(rowNode);
                }
            }

            C1FlexGridClassic grid1 = watch.fgcMarketAll;
            // Columns are read from index 0, so every column is saved with its name, visibility
            // and width.
            for (int i = 0; i < grid1.Cols; i++)
            {
                XmlElement Columns = m_xmlDoc.CreateElement("Column");
                Columns.SetAttribute("Name", grid1.ColumnCollection[i].Name);
                Columns.SetAttribute("Visible", grid1.ColumnCollection[i].Visible.ToString());
                Columns.SetAttribute("Width", grid1.ColumnCollection[i].Width.ToString());
                ViewNode.AppendChild(Columns);
            }

            //Saving Watch Head and Column Colors and Fonts
            XmlElement nodeColorFont = m_xmlDoc.CreateElement("ColorFont");
            // Colors are stored as ARGB integers; the head font is written as "name:size".
            nodeColorFont.SetAttribute("HeadColor", grid1.BackColorFixed.ToArgb().ToString());
            nodeColorFont.SetAttribute("HeadFont", grid1.Styles.Fixed.Font.Name + ":" + grid1.Styles.Fixed.Font.Size.ToString());
            nodeColorFont.SetAttribute("HeadFontColor", grid1.Styles.Fixed.ForeColor.ToArgb().ToString());

            // The body font is written as "name:size:bold:italic", for SetColorFont to read back.
            nodeColorFont.SetAttribute("Font", grid1.Font.Name + ":" + grid1.Font.Size.ToString() + ":" + grid1.Font.Bold + ":" + grid1.Font.Italic);
            nodeColorFont.SetAttribute("FontColor", grid1.ForeColor.ToArgb().ToString());
            nodeColorFont.SetAttribute("BackColor", grid1.BackColor.ToArgb().ToString());
            nodeColorFont.SetAttribute("BackColorAlternate", grid1.BackColorAlternate.ToArgb().ToString());
            nodeColorFont.SetAttribute("GridBackColor", (grid1.BackColorBkg.ToArgb()).ToString());
            nodeColorFont.SetAttribute("GridSelRowClr", grid1.BackColorSel.ToArgb().ToString());
            nodeColorFont.SetAttribute("GridCellCheck", grid1.GridLines.ToString());
            nodeColorFont.SetAttribute("IsClassic", watch.b_isClassic.ToString());
            ViewNode.AppendChild(nodeColorFont);

            // Only the in-memory document changes; nothing reaches disk until CloseFile or
            // SaveActiveWrkSpc saves it.
            m_xmlRoot.AppendChild(ViewNode);
        }

        public void SaveActiveWrkSpc(Workspace pWrkSpc)
        {
            string strActiveWorkspaceToSave = "";
            // The listed workspaces and conditional workspaces are recorded as "Classic", so only
            // the remaining workspaces are reopened by name at startup.
            if (pWrkSpc.GetName().Equals("Graph") ||
                pWrkSpc.GetName().Equals("MarketRoundup") ||
                pWrkSpc.GetName().Equals("Customer Care") ||
                pWrkSpc.GetName().Equals("Fund Transfer") ||
                pWrkSpc.GetName().Equals("TopRankings") ||
                pWrkSpc.GetName().Equals("Symbol View") ||
                pWrkSpc.GetName().Equals("StartPage") ||
                pWrkSpc.GetName().Equals("Batch Order") ||
                pWrkSpc.GetName().Equals("My Portfolio") ||
                pWrkSpc.GetName().Equals("Company Profile") ||
                pWrkSpc.GetName().Equals("Technical Analysis") ||
                pWrkSpc.GetName().Equals("World Indices") ||
                pWrkSpc.m_bConditional)
            {
                strActiveWorkspaceToSave = "Classic";
            }
            else
            {
                strActiveWorkspaceToSave = pWrkSpc.GetName();
            }
            XmlElement qNode = m_xmlDoc.CreateElement("ActiveWorkspace");
            qNode.SetAttribute("Name", strActiveWorkspaceToSave);
            // Each call appends another ActiveWorkspace node unless ResetDoc ran first;
            // GetActiveWrkSpc reads the first one found.
            m_xmlRoot.AppendChild(qNode);
            // Saves the plain XML only; it is not encrypted until CloseFile runs.
            m_xmlDoc.Save(m_FileName);

        }
        public string GetActiveWrkSpc()
        {
            // Selects the first ActiveWorkspace element directly under the root.
            XmlNode activeWorkSpaceNode = m_xmlDoc.SelectSingleNode("/WorkspaceInformation/ActiveWorkspace");
            if (activeWorkSpaceNode != null)
            {
                string strActiveWorkSpace = activeWorkSpaceNode.Attributes.GetNamedItem("Name").Value;
                return strActiveWorkSpace;
            }
            else
            {
                // Files with no ActiveWorkspace node fall back to "Classic", the same value
                // SaveActiveWrkSpc records for the listed workspaces.
                return "Classic";
            }
        }
    }
}
