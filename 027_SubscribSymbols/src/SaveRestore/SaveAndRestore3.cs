/*
 * Keeps per-form UI layout (grid columns, grid colors and fonts, form position, status-bar font
 * and an order-form option) in one XML document. On disk the document lives DES-encrypted in a
 * file named "FormInformation", and it is decrypted to FormDetails.xml while in use. The
 * constructor decrypts and loads it, or builds an empty FormInformation root, and then deletes the
 * decrypted copy. Each Save/set method edits m_xmlDoc in memory and writes it back as plain XML;
 * CloseFile saves once more, re-encrypts and removes the plain file. Load methods only read
 * m_xmlDoc and swallow any exception, so ref outputs can come back partly filled.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Xml;
using System.Windows.Forms;
using System.IO;
using C1.Win.C1FlexGrid.Classic;
using System.Drawing;
using System.Security.Cryptography;

namespace SubscribSymbols.SaveRestore
{
    /// <summary>
    /// All state is the loaded document and its root, so every instance works on its own in-memory
    /// copy read from disk at construction.
    /// </summary>
    public class SaveAndRestore3
    {
        /// <summary>
        /// Path of the decrypted XML, relative to the working directory. Being public static,
        /// changing it redirects every instance. Decrypt's fallback still deletes the literal
        /// "FormDetails.xml", and Encrypt always writes "FormInformation"; neither follows this
        /// field.
        /// </summary>
        public static string m_FileName = "FormDetails.xml";

        /// <summary>
        /// The whole settings tree. Every Load and Save method reads or edits this in-memory copy.
        /// </summary>
        private XmlDocument m_xmlDoc;
        /// <summary>
        /// Set only by OpenFile or LoadXML. Methods that append to m_xmlRoot, and ResetDoc, need
        /// one of them to have run first; the constructor runs OpenFile.
        /// </summary>
        private XmlNode m_xmlRoot;
        /// <summary>
        /// Opened and closed only inside CreateStream.
        /// </summary>
        private FileStream m_fstream;

        /// <summary>
        /// Constructor which inilaizes the XmlDocument and opens a file. This constructor is to be 
        /// called while any of the Save functions is to be called.
        /// </summary>
        public SaveAndRestore3()
        {
            // Must exist before OpenFile, because Decrypt's fallback path calls CreateStream,
            // which writes through m_xmlDoc.
            m_xmlDoc = new XmlDocument();

            // After this returns, the document is in memory and the decrypted file on disk has
            // been deleted. The next plain write comes from a Save/set method or CloseFile.
            OpenFile();
        }

        /// <summary>
        /// Function which creates the stream to be used for saved form details.
        /// </summary>
        private void CreateStream()
        {
            // FileMode.Create truncates any existing file, so the file always ends up holding only
            // the new root.
            m_fstream = new FileStream(m_FileName, FileMode.Create, FileAccess.ReadWrite, FileShare.ReadWrite);
            XmlNode node = m_xmlDoc.CreateElement("FormInformation");
            // PrependChild makes the element the document element of the still-empty m_xmlDoc. An
            // XmlDocument accepts only one document element, so this relies on nothing having been
            // loaded yet.
            m_xmlDoc.PrependChild(node);
            m_xmlDoc.Save(m_fstream);

            // Closed so that OpenFile's following Load by path can open the file.
            m_fstream.Close();
        }

        /// <summary>
        /// Same load-or-create as OpenFile, but it reads FormDetails.xml directly. It neither
        /// decrypts first nor deletes the file afterwards, so it works on a plain file already on
        /// disk.
        /// </summary>
        public void LoadXML()
        {
            try
            {
                // Any failure, such as a missing file or malformed XML, falls into the catch.
                m_xmlDoc.Load(m_FileName);
                m_xmlRoot = m_xmlDoc.DocumentElement; //to locate the root element
            }
            catch (Exception)
            {
                //create a root element (FormInformation) and save the document.

                XmlNode node = m_xmlDoc.CreateElement("FormInformation");
                m_xmlDoc.PrependChild(node);
                // Saving and then reloading leaves memory and disk matching, with FormInformation
                // as the root.
                m_xmlDoc.Save(m_FileName);

                m_xmlDoc.Load(m_FileName);
                m_xmlRoot = m_xmlDoc.DocumentElement; //to locate the root element
                return;
            }
        }

        /// <summary>
        /// Function to open existing stream or to create a new stream if it doesn't exists. The stream
        /// opend is used to save/load form details.
        /// </summary>
        public void OpenFile()
        {
            FileInfo fileDelete = new FileInfo(m_FileName);
            // Decrypt runs first so that FormDetails.xml holds the decrypted content, or a fresh
            // root, before Load reads it.
            Decrypt();
            try
            {
                // If Decrypt's catch left the file empty or partly written, Load throws. The catch
                // then starts over with a bare FormInformation root, and earlier settings are
                // dropped.
                m_xmlDoc.Load(m_FileName);
                m_xmlRoot = m_xmlDoc.DocumentElement; //to locate the root element
            }
            catch (Exception)
            {
                //create a root element (FormInformation) and save the document.

                XmlNode node = m_xmlDoc.CreateElement("FormInformation");
                m_xmlDoc.PrependChild(node);
                m_xmlDoc.Save(m_FileName);

                m_xmlDoc.Load(m_FileName);
                m_xmlRoot = m_xmlDoc.DocumentElement; //to locate the root element
                // The return still runs the finally block, so the file created in this branch is
                // deleted too.
                return;
            }
            finally {
                // Deleting the decrypted file on every path means the settings sit on disk only in
                // encrypted form until a Save/set method or CloseFile writes the XML again.
                File.Delete(m_FileName); 
            }


        }

        /// <summary>
        /// Function to delete all contents in the XmlDocument.
        /// </summary>
        public void ResetDoc()
        {
            // Removes all children and attributes of the FormInformation root but keeps the
            // element itself, so later saves can still append to m_xmlRoot. Nothing reaches disk
            // until a Save/set method or CloseFile runs.
            m_xmlRoot.RemoveAll();
        }

        /// <summary>
        /// Function to close the current stream.
        /// </summary>
        public void CloseFile()
        {
            // Writes the current document so Encrypt has a file to read. Encrypt opens it with
            // FileMode.Open and would throw if it were missing.
            m_xmlDoc.Save(m_FileName);
            // Opens in append mode and adds one line terminator. Encrypt's Length - 1 read leaves
            // out the final byte, which is therefore part of this terminator rather than of the
            // XML.
            StreamWriter writer = new StreamWriter(m_FileName, true);
            writer.WriteLine();
            writer.Close();
            // Encrypt deletes FormDetails.xml after writing "FormInformation", so after CloseFile
            // only the encrypted file remains.
            Encrypt();
        }

        /// <summary>
        /// Reads the decrypted XML file, writes its DES-encrypted bytes to "FormInformation" in the
        /// working directory (replacing any earlier one), then deletes the plain file. There is no
        /// catch, so an I/O or crypto failure reaches the caller and the plain file stays on disk.
        /// </summary>
        public void Encrypt()
        {


            // Throws if m_FileName does not exist. CloseFile saves it just before calling this
            // method.
            FileStream pfilestream = new FileStream(m_FileName, FileMode.Open, FileAccess.Read);
            // FileMode.Create truncates any earlier encrypted file, so the new output fully
            // replaces it.
            FileStream encpfilestream = new FileStream("FormInformation", FileMode.Create, FileAccess.Write);

            DESCryptoServiceProvider cryptic = (DESCryptoServiceProvider)DES.Create();

            // DES takes an 8-byte key and an 8-byte IV. Decrypt sets the same bytes, and the two
            // must stay identical or a stored file can no longer be read back.
            cryptic.Key = ASCIIEncoding.ASCII.GetBytes("CHANGEME");
            cryptic.IV = ASCIIEncoding.ASCII.GetBytes("CHANGEME");

            ICryptoTransform desencrypt = cryptic.CreateEncryptor();

            // Bytes written to this stream pass through the encryptor into encpfilestream.
            CryptoStream cryptostream = new CryptoStream(encpfilestream, desencrypt, CryptoStreamMode.Write);

            // Example: a 1,200-byte file gives a 1,199-byte buffer, so its last byte, from
            // CloseFile's trailing line terminator, is not encrypted. A zero-length file would
            // give a size of -1, and the allocation throws.
            byte[] bytearrayinput = new byte[pfilestream.Length - 1];
            pfilestream.Read(bytearrayinput, 0, bytearrayinput.Length);
            cryptostream.Write(bytearrayinput, 0, bytearrayinput.Length);
            // The CryptoStream must be closed before the underlying stream, because closing it
            // writes the final padded block.
            cryptostream.Close();
            pfilestream.Close();
            encpfilestream.Close();

            // Leaves only the encrypted copy on disk.
            File.Delete(m_FileName);

        }

        /// <summary>
        /// Turns "FormInformation" back into m_FileName. If no encrypted file exists yet, it writes
        /// a new file holding only an empty FormInformation root, via CreateStream. Any exception,
        /// for example from a damaged file or different key bytes, is swallowed and leaves
        /// m_FileName empty or partly written. OpenFile's Load then fails and falls back to a new
        /// root.
        /// </summary>
        public void Decrypt()
        {


            // A StreamWriter opened on a path overwrites an existing file. m_FileName is therefore
            // created or truncated before anything else happens, and stale plain XML is discarded.
            StreamWriter writer = new StreamWriter(m_FileName);
            FileStream fsread = null;
            try
            {
                DESCryptoServiceProvider cryptic = (DESCryptoServiceProvider)DES.Create();

                cryptic.Key = ASCIIEncoding.ASCII.GetBytes("CHANGEME");
                cryptic.IV = ASCIIEncoding.ASCII.GetBytes("CHANGEME");
                ICryptoTransform desencrypt = cryptic.CreateDecryptor();

                // False on a first run, before any CloseFile has produced the encrypted file.
                if (File.Exists("FormInformation"))
                {
                    fsread = new FileStream("FormInformation", FileMode.Open, FileAccess.Read);
                    // Reading through the decryptor yields the original bytes; the StreamReader
                    // turns them into text that the writer stores in m_FileName.
                    CryptoStream crptostream = new CryptoStream(fsread, desencrypt, CryptoStreamMode.Read);
                    StreamReader reader = new StreamReader(crptostream);


                    // The whole decrypted document passes through this one string.
                    writer.Write(reader.ReadToEnd());
                    writer.Close();
                    fsread.Close();
                }
                else
                {
                    // The writer still holds the file open, so it must be closed before the delete
                    // that follows.
                    writer.Close();
                    // Deletes by literal file name rather than m_FileName. CreateStream then
                    // recreates m_FileName with FileMode.Create.
                    File.Delete("FormDetails.xml");
                    // Also puts a FormInformation root into m_xmlDoc and saves it to m_FileName,
                    // which OpenFile loads next.
                    CreateStream();
                }


            }
            catch
            {
                // Releases m_FileName so OpenFile can open it. A file left empty this way makes
                // the next Load fail and fall back to a new root.
                writer.Close();
                if (fsread != null) fsread.Close(); // a file it cannot decrypt stays open otherwise
            }
        }

        /// <summary>
        /// Restores a grid layout saved by Save from the Form element whose Name equals FormName.
        /// Columns gets each saved column's visibility keyed by column name. width gets the widths
        /// of visible columns only, in document order. colorFont gets 16 strings per ColorFont
        /// entry: header color, header font, header font color, font, font color, back color,
        /// alternate back color, grid back color, grid lines, row-select color, focus color, form
        /// width, form height, isMBPRestre, form X and form Y. A missing attribute or unparsable
        /// value throws into the empty catch, and the outputs keep whatever was added so far.
        /// </summary>
        public void LoadCols(String FormName, C1FlexGridClassic cFlex, C1FlexGridClassic cFlex1, ref Dictionary<string, bool> Columns, ref List<int> width, ref List<string> colorFont, bool isLoadMBP)
        {
            try
            {

                string ClassName = null;
                string name = null;
                bool isMbpRestre = bool.Parse("True");

                XmlNodeList nodeList;

                XmlNodeList FormDetails = m_xmlDoc.SelectNodes("/FormInformation/Form");
                //This XmlNodeCollection contains all the Column details for the form

                if (FormDetails != null && FormDetails.Count != 0)
                {
                    foreach (XmlNode formdetails in FormDetails)
                    {
                        // Every Form element needs a Name attribute. Without it GetNamedItem
                        // returns null, .Value throws, and the method stops.
                        ClassName = formdetails.Attributes.GetNamedItem("Name").Value;
                        //To retrieve the form name from the attribute Name in form node

                        if (ClassName.Equals(FormName))
                        //if the retrieved form name = selected form name, then retrieve all the column details from that form.
                        {
                            // Querying from the document root with the Name predicate limits the
                            // result to ColumnDetails of the matching form.
                            XmlNodeList FlexDetails = m_xmlDoc.SelectNodes("/FormInformation/Form[@Name='" + ClassName + "']" + "/ColumnDetails");
                            //This XmlNodeCollection contains all the Column details for the form

                            if (FlexDetails != null && FlexDetails.Count != 0)
                            {
                                foreach (XmlNode node in FlexDetails)
                                {
                                    name = node.Attributes.GetNamedItem("Name").Value;

                                    // SelectSingleNode returns the first ColumnDetails with this
                                    // name. If a form holds two with the same name, the first
                                    // one's columns are read twice.
                                    XmlNode columndetails = m_xmlDoc.SelectSingleNode("/FormInformation/Form[@Name='" + ClassName + "']/ColumnDetails[@Name='" + name + "']");
                                    //the above will select the node with the selected name.
                                    if (columndetails != null)
                                    {
                                        // ".//Column" finds Column elements at any depth under
                                        // this ColumnDetails.
                                        nodeList = columndetails.SelectNodes(".//Column");

                                        //If the flexgrid name is equal to selected name then retrieve all the col details from that flexgrid.
                                        if (nodeList != null)
                                        {
                                            //To loop all the columns inside the flexgrid.
                                            foreach (XmlNode node1 in nodeList)
                                            {

                                                string colName = node1.Attributes.GetNamedItem("Name").Value;
                                                // bool.Parse accepts "True"/"False" in any case, as
                                                // Boolean.ToString writes them in Column_Save; any
                                                // other text throws.
                                                bool isVisible = bool.Parse(node1.Attributes.GetNamedItem("Visible").Value);
                                                int Width = int.Parse(node1.Attributes.GetNamedItem("Width").Value);

                                                // Hidden columns add nothing to width, so its
                                                // entries line up with visible columns only.
                                                // Example: A (visible, 80), B (hidden, 40) and C
                                                // (visible, 120) give width [80, 120] and Columns
                                                // {A:true, B:false, C:true}.
                                                if (isVisible)
                                                    width.Add(Width);
                                                // The indexer adds or overwrites, so a column name
                                                // repeated across both grids keeps the last value
                                                // read.
                                                Columns[colName] = isVisible;
                                            }
                                        }
                                    }

                                }

                                nodeList = null;

                                // ColorFont entries are read only after all ColumnDetails. With
                                // two grids colorFont receives 32 strings, the first 16 for
                                // whichever grid's ColorFont comes first in the document.
                                nodeList = m_xmlDoc.SelectNodes("/FormInformation/Form[@Name='" + ClassName + "']" + "/ColorFont");
                                if (nodeList != null && nodeList.Count != 0)
                                {
                                    foreach (XmlNode doc in nodeList)
                                    {
                                        name = doc.Attributes.GetNamedItem("Name").Value;

                                        XmlNode doc1 = m_xmlDoc.SelectSingleNode("/FormInformation/Form[@Name='" + ClassName + "']" + "/ColorFont[@Name='" + name + "']" + "/ColorFontDetails");

                                        if (doc1 != null)
                                        {
                                            // Values come back as stored text. Colors are ToArgb
                                            // integers, and fonts are "Name:Size:Bold:Italic"
                                            // strings as written by Column_Save and InitSave.
                                            string Headclr = doc1.Attributes.GetNamedItem("HeadColor").Value;
                                            colorFont.Add(Headclr);
                                            string HeadFont = doc1.Attributes.GetNamedItem("HeadFont").Value;
                                            colorFont.Add(HeadFont);
                                            string HeadFontClr = doc1.Attributes.GetNamedItem("HeadFontColor").Value;
                                            colorFont.Add(HeadFontClr);
                                            string FontColor = doc1.Attributes.GetNamedItem("Font").Value;
                                            colorFont.Add(FontColor);
                                            string FontOriginalColor = doc1.Attributes.GetNamedItem("FontColor").Value;
                                            colorFont.Add(FontOriginalColor);
                                            string backClr = doc1.Attributes.GetNamedItem("BackColor").Value;
                                            colorFont.Add(backClr);

                                            string backClralt = doc1.Attributes.GetNamedItem("BackColorAlternate").Value;
                                            colorFont.Add(backClralt);

                                            string GridBackClr = doc1.Attributes.GetNamedItem("GridBackColor").Value;
                                            colorFont.Add(GridBackClr);
                                            string GridCellChk = doc1.Attributes.GetNamedItem("GridCellCheck").Value;
                                            colorFont.Add(GridCellChk);

                                            // With isLoadMBP the row-select and focus colors are
                                            // not read. Two empty strings fill slots 9 and 10
                                            // (zero-based) so that FormWidth stays at slot 11 and
                                            // every later slot keeps its index.
                                            if (!isLoadMBP)
                                            {
                                                string RowSelClr = doc1.Attributes.GetNamedItem("RowSelectClr").Value;
                                                colorFont.Add(RowSelClr);
                                                string CellFocusClr = doc1.Attributes.GetNamedItem("CellFocusClr").Value;
                                                colorFont.Add(CellFocusClr);

                                            }
                                            else
                                            {
                                                colorFont.Add("");
                                                colorFont.Add("");
                                            }


                                            string FormWidth = doc1.Attributes.GetNamedItem("FormWidth").Value;
                                            colorFont.Add(FormWidth);

                                            string FormHeight = doc1.Attributes.GetNamedItem("FormHeight").Value;
                                            colorFont.Add(FormHeight);

                                            // The attribute is spelled "isMBPRestre" here and in
                                            // both save methods; reading and writing must keep
                                            // that exact spelling.
                                            string isMBPRestore = doc1.Attributes.GetNamedItem("isMBPRestre").Value;
                                            colorFont.Add(isMBPRestore);

                                            string frmX1 = doc1.Attributes.GetNamedItem("FrmXvalue").Value;
                                            colorFont.Add(frmX1);
                                            string frmY1 = doc1.Attributes.GetNamedItem("FrmYvalue").Value;
                                            colorFont.Add(frmY1);
                                        }
                                    }
                                }
                            }
                        }

                    }

                }
            }
            catch
            {
            }

        }//end of LoadCols

        /// <summary>
        /// The same for a form that may sit in a workspace (OneTouchOrder). Layouts are saved per
        /// form only, so the workspace name and path select nothing here.
        /// </summary>
        public void LoadCols(String FormName, C1FlexGridClassic cFlex, C1FlexGridClassic cFlex1, ref Dictionary<string, bool> Columns, ref List<int> width, ref List<string> colorFont, bool isLoadMBP, ref string pWrkSpcPath, string wrkSpcName)
        {
            // Gives the same results as the shorter overload; the extra ref and value parameters
            // are left untouched.
            LoadCols(FormName, cFlex, cFlex1, ref Columns, ref width, ref colorFont, isLoadMBP);
        }

        /// <summary>
        /// Reads the position stored by setFormPosition for the entry whose FormName equals
        /// frmPos.Name. xVal and yVal come back as stored strings, and isItalic and isBold as
        /// parsed booleans. With no saved entry, all four ref values stay as passed. A missing
        /// attribute or a value bool.Parse rejects throws into the empty catch, possibly after xVal
        /// and yVal were already set.
        /// </summary>
        public void LoadFormPosition(Form frmPos, ref string xVal, ref string yVal, ref bool isItalic, ref bool isBold)
        {
            XmlNode frmPosDetails;
            string frmName = null;
            XmlNodeList FormDetails = m_xmlDoc.SelectNodes("/FormInformation/FormPositionDetails");
            try
            {
                if (FormDetails != null && FormDetails.Count != 0)
                {
                    foreach (XmlNode formdetails in FormDetails)
                    {
                        frmName = formdetails.Attributes.GetNamedItem("FormName").Value;
                        if (frmName.Equals(frmPos.Name))
                        {
                            // Only the first FormPosition/FormPosVal under that entry is read.
                            frmPosDetails = m_xmlDoc.SelectSingleNode("/FormInformation/FormPositionDetails[@FormName='" + frmName + "']" + "/FormPosition/FormPosVal");
                            if (frmPosDetails != null)
                            {
                                xVal = frmPosDetails.Attributes.GetNamedItem("FormXvalue").Value;
                                yVal = frmPosDetails.Attributes.GetNamedItem("FormYvalue").Value;
                                isItalic = bool.Parse(frmPosDetails.Attributes.GetNamedItem("isItalic").Value);
                                isBold = bool.Parse(frmPosDetails.Attributes.GetNamedItem("isBold").Value);
                            }
                        }
                    }
                }
            }
            catch
            {
            }

        }//end of LoadFormPosition
        /// <summary>
        /// Reads the first StatusBarDatas under any StatusBarDetails, without checking
        /// StatusStripName, and passes back its font name, size and style flags. With no such node,
        /// all four values stay as passed.
        /// </summary>
        public void LoadStatusBarFont(ref string fntName, ref float fntSize, ref bool isBold, ref bool isItalic)
        {
            XmlNode StausBarDtls = m_xmlDoc.SelectSingleNode("/FormInformation/StatusBarDetails/Statusbar/StatusBarDatas");
            try
            {
                if (StausBarDtls != null)
                {
                    fntName = StausBarDtls.Attributes.GetNamedItem("FontName").Value;
                    // TryParse always assigns its out argument, so a size that does not parse sets
                    // fntSize to 0 rather than keeping the caller's value; isBold and isItalic
                    // likewise become false. The size is parsed in the current culture, the same
                    // way setStatusBarDtls formats it, e.g. "9.75".
                    float.TryParse(StausBarDtls.Attributes.GetNamedItem("FontSize").Value, out fntSize);
                    bool.TryParse(StausBarDtls.Attributes.GetNamedItem("IsBold").Value, out isBold);
                    bool.TryParse(StausBarDtls.Attributes.GetNamedItem("IsItalic").Value, out isItalic);
                }

            }
            catch
            {

            }

        }//end of LoadStatusBarFont
        /// <summary>
        /// Reads the first OrderForm/BoolValue under any isOrdFrmShrtCut element. With none, the
        /// three ref values are left unchanged; a flag TryParse rejects becomes false.
        /// </summary>
        public void LoadOrerFormChangeStat(ref bool isChanged,ref string chkBoxName,ref bool isChecked) 
        {
            XmlNode OrderFormDetails = m_xmlDoc.SelectSingleNode("/FormInformation/isOrdFrmShrtCut/OrderForm/BoolValue");
            try
            {
                if (OrderFormDetails != null)
                {
                    bool.TryParse(OrderFormDetails.Attributes.GetNamedItem("isOrderFormChange").Value, out isChanged);
                    chkBoxName = OrderFormDetails.Attributes.GetNamedItem("chkBoxName").Value;
                    bool.TryParse(OrderFormDetails.Attributes.GetNamedItem("isChecked").Value, out isChecked);
                }
            }
            catch
            {
            }
        }//end of LoadOrerFormChangeStat


        /// <summary>
        /// Restores column data saved by setColumnDetails from the FormColumnDetails element named
        /// FormName followed directly by flexgrid.Name; e.g. "frmOrders" and "grid1" give
        /// "frmOrdersgrid1". Every Column under every ColumnDetails of that element is read, so a
        /// second grid saved under the same element is appended after the first, and hidden columns
        /// are included. Missing attributes and parse failures end the method in the empty catch.
        /// </summary>
        public void LoadColumnDtls(string FormName, C1FlexGridClassic flexgrid, C1FlexGridClassic flexgrid1, ref List<int> ColWidth,ref string isMbpRestre,ref List<int> formSize)
        {
            string name = null;
            string className = null;
            
            XmlNodeList FormDetails = m_xmlDoc.SelectNodes("/FormInformation/FormColumnDetails");
            //This XmlNodeCollection contains all the Column details for the form

            try
            {
                if (FormDetails != null && FormDetails.Count != 0)
                {
                    XmlNodeList ColDetails, FlexDetails;
                    XmlNode root;
                    foreach (XmlNode formdetails in FormDetails)
                    {
                        className = formdetails.Attributes.GetNamedItem("Name").Value;
                        //To retrieve the form name from the attribute Name in form node

                        if (className.Equals(FormName+flexgrid.Name))
                        //if the retrieved form name = selected form name, then retrieve all the column details from that form.
                        {
                            ColDetails = m_xmlDoc.SelectNodes("/FormInformation/FormColumnDetails[@Name='" + className + "']" + "/ColumnDetails");
                            //This XmlNodeCollection contains all the Column details for the form

                            if (ColDetails != null && ColDetails.Count != 0)
                            {
                                foreach (XmlNode node in ColDetails)
                                {
                                    name = node.Attributes.GetNamedItem("Name").Value;

                                    root = m_xmlDoc.SelectSingleNode("/FormInformation/FormColumnDetails[@Name='" + className + "']" + "/ColumnDetails[@Name='" + name + "']");
                                    //the above will select the node with the selected name.
                                    if (root != null)
                                    {
                                        FlexDetails = root.SelectNodes(".//Column");

                                        //If the flexgrid name is equal to selected name then retrieve all the col details from that flexgrid.
                                        if (FlexDetails != null)
                                        {
                                            //To loop all the columns inside the flexgrid.
                                            foreach (XmlNode node1 in FlexDetails)
                                            {
                                                int Width = int.Parse(node1.Attributes.GetNamedItem("Width").Value);
                                                // Unlike LoadCols, widths of hidden columns are
                                                // added too, so ColWidth has one entry per saved
                                                // column.
                                                ColWidth.Add(Width);
                                              string isMbps=  node1.Attributes.GetNamedItem("isMBPRestore").Value;

                                              // Overwritten for each column, so the last column
                                              // read decides the result.
                                              isMbpRestre = isMbps;

                                              int FrmWidth = int.Parse(node1.Attributes.GetNamedItem("FormWidth").Value);
                                              // formSize gains a width/height pair for every
                                              // column. Example: three columns saved from an
                                              // 800×600 form give [800, 600, 800, 600, 800, 600],
                                              // so the first two entries already hold the form
                                              // size.
                                              formSize.Add(FrmWidth);
                                             int FrmHeight = int.Parse(node1.Attributes.GetNamedItem("FormHeight").Value);
                                             formSize.Add(FrmHeight);

                                            }
                                        }
                                    }

                                }

                            }
                        }
                    }
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Writes one grid's layout into an existing Form element: one Column per grid column under
        /// ColumnDtls, then a ColorFont element named after the grid that holds one
        /// ColorFontDetails. Save calls it for a newly built Form after attaching ColumnDtls to it.
        /// </summary>
        public void Column_Save(C1FlexGridClassic Cflex, XmlDocument Doc, XmlElement ColumnDtls, XmlElement frmDnode, Form Name, bool isMBP)
        {
            for (int j = 0; j < Cflex.Cols; j++)
            {
                XmlElement ColumnNode = Doc.CreateElement("Column");
                ColumnNode.SetAttribute("Name", Cflex.ColumnCollection[j].Name);
                ColumnNode.SetAttribute("Visible", Cflex.ColumnCollection[j].Visible.ToString());
                ColumnNode.SetAttribute("Width", Cflex.ColumnCollection[j].Width.ToString());
                ColumnDtls.AppendChild(ColumnNode);
                // ColumnDtls is already a child of frmDnode. AppendChild on an existing child
                // moves it to the end rather than copying it, which keeps it ahead of the
                // ColorFont appended below.
                frmDnode.AppendChild(ColumnDtls);
            }
            XmlElement FontClrNode = Doc.CreateElement("ColorFont");
            FontClrNode.SetAttribute("Name", Cflex.Name);

            XmlElement ColorFontDtls = Doc.CreateElement("ColorFontDetails");
            // ToArgb packs alpha, red, green and blue into one int, so opaque colors come out
            // negative; Color.White is stored as "-1".
            ColorFontDtls.SetAttribute("HeadColor", Cflex.BackColorFixed.ToArgb().ToString());
            // Flattens the font to "Name:Size:Bold:Italic", e.g. "Arial:8.25:True:False". The size
            // uses the current culture's decimal separator.
            ColorFontDtls.SetAttribute("HeadFont", Cflex.Styles.Fixed.Font.Name + ":" + Cflex.Styles.Fixed.Font.Size.ToString() + ":"
                               + Cflex.Styles.Fixed.Font.Bold + ":" + Cflex.Styles.Fixed.Font.Italic);
            ColorFontDtls.SetAttribute("HeadFontColor", Cflex.Styles.Fixed.ForeColor.ToArgb().ToString());
            ColorFontDtls.SetAttribute("Font", Cflex.Font.Name + ":" + Cflex.Font.Size.ToString() + ":"
                               + Cflex.Font.Bold + ":" + Cflex.Font.Italic);
            ColorFontDtls.SetAttribute("FontColor", Cflex.ForeColor.ToArgb().ToString());
            ColorFontDtls.SetAttribute("BackColor", Cflex.BackColor.ToArgb().ToString());
            ColorFontDtls.SetAttribute("BackColorAlternate", Cflex.BackColorAlternate.ToArgb().ToString());
            ColorFontDtls.SetAttribute("GridBackColor", Cflex.BackColorBkg.ToArgb().ToString());
            // GridLines is written as its enum member name.
            ColorFontDtls.SetAttribute("GridCellCheck", Cflex.GridLines.ToString());
            ColorFontDtls.SetAttribute("RowSelectClr", Cflex.BackColorSel.ToArgb().ToString());
            ColorFontDtls.SetAttribute("CellFocusClr", Cflex.Styles.Focus.BackColor.ToArgb().ToString());
            // Form size and location are stored inside every grid's ColorFontDetails, so with two
            // grids they are written twice.
            ColorFontDtls.SetAttribute("FormWidth", Name.Size.Width.ToString());
            ColorFontDtls.SetAttribute("FormHeight", Name.Size.Height.ToString());
            ColorFontDtls.SetAttribute("isMBPRestre", isMBP.ToString());
            ColorFontDtls.SetAttribute("FrmXvalue", Name.Location.X.ToString());
            ColorFontDtls.SetAttribute("FrmYvalue", Name.Location.Y.ToString());
            FontClrNode.AppendChild(ColorFontDtls);
            frmDnode.AppendChild(FontClrNode);

        }
        /// <summary>
        /// Produces the same output as Column_Save but creates the ColumnDetails element itself;
        /// Save uses it to rewrite a grid inside a Form element that already exists. The
        /// ColumnDetails is attached inside the loop, so a grid with zero columns gets only its
        /// ColorFont entry.
        /// </summary>
        public void InitSave(XmlDocument doc, C1FlexGridClassic Cflex, XmlNode xmlNode, Form fName, bool isMBP)
        {

            XmlElement ColumnDtls = doc.CreateElement("ColumnDetails");
            ColumnDtls.SetAttribute("Name", Cflex.Name);
            for (int j = 0; j < Cflex.Cols; j++)
            {
                XmlElement ColumnNode = doc.CreateElement("Column");
                ColumnNode.SetAttribute("Name", Cflex.ColumnCollection[j].Name);
                ColumnNode.SetAttribute("Visible", Cflex.ColumnCollection[j].Visible.ToString());
                ColumnNode.SetAttribute("Width", Cflex.ColumnCollection[j].Width.ToString());
                ColumnDtls.AppendChild(ColumnNode);
                // Appending an existing child only moves it to the end; after the first pass this
                // changes nothing.
                xmlNode.AppendChild(ColumnDtls);
            }

            XmlElement FontClrNode = doc.CreateElement("ColorFont");
            FontClrNode.SetAttribute("Name", Cflex.Name);


            XmlElement ColorFontDtls = doc.CreateElement("ColorFontDetails");
            ColorFontDtls.SetAttribute("HeadColor", Cflex.BackColorFixed.ToArgb().ToString());
            ColorFontDtls.SetAttribute("HeadFont", Cflex.Styles.Fixed.Font.Name + ":" + Cflex.Styles.Fixed.Font.Size.ToString() + ":"
                               + Cflex.Styles.Fixed.Font.Bold + ":" + Cflex.Styles.Fixed.Font.Italic);
            ColorFontDtls.SetAttribute("HeadFontColor", Cflex.Styles.Fixed.ForeColor.ToArgb().ToString());
            ColorFontDtls.SetAttribute("Font", Cflex.Font.Name + ":" + Cflex.Font.Size.ToString() + ":"
                               + Cflex.Font.Bold + ":" + Cflex.Font.Italic);

            ColorFontDtls.SetAttribute("FontColor", Cflex.ForeColor.ToArgb().ToString());
            ColorFontDtls.SetAttribute("BackColor", Cflex.BackColor.ToArgb().ToString());
            ColorFontDtls.SetAttribute("BackColorAlternate", Cflex.BackColorAlternate.ToArgb().ToString());
            ColorFontDtls.SetAttribute("GridBackColor", Cflex.BackColorBkg.ToArgb().ToString());
            ColorFontDtls.SetAttribute("GridCellCheck", Cflex.GridLines.ToString());
            ColorFontDtls.SetAttribute("RowSelectClr", Cflex.BackColorSel.ToArgb().ToString());
            ColorFontDtls.SetAttribute("CellFocusClr", Cflex.Styles.Focus.BackColor.ToArgb().ToString());
            ColorFontDtls.SetAttribute("FormWidth", fName.Size.Width.ToString());
            ColorFontDtls.SetAttribute("FormHeight", fName.Size.Height.ToString());
            ColorFontDtls.SetAttribute("isMBPRestre", isMBP.ToString());
            ColorFontDtls.SetAttribute("FrmXvalue", fName.Location.X.ToString());
            ColorFontDtls.SetAttribute("FrmYvalue", fName.Location.Y.ToString());

            FontClrNode.AppendChild(ColorFontDtls);
            xmlNode.AppendChild(FontClrNode);

        }

        /// <summary>
        /// Stores the layout of one or two grids under the Form element named after the form, then
        /// writes the document to m_FileName as plain XML. For a form already present, each grid's
        /// old ColumnDetails and ColorFont are removed and fresh ones appended. Otherwise a new
        /// Form is built with ColumnDetails followed by ColorFont for each grid in turn. Cflexgrid1
        /// may be null; Cflexgrid's Name is read unconditionally. Any exception is swallowed, and
        /// then nothing is written.
        /// </summary>
        public void Save(Form formName, C1FlexGridClassic Cflexgrid, C1FlexGridClassic Cflexgrid1, bool isMbpRestre)
        {
            bool found = false;
            XmlNode root;
            string className = null;

            XmlElement FormNode = m_xmlDoc.CreateElement("Form");
            XmlElement FrmDet = m_xmlDoc.CreateElement("Form");
            XmlElement ColumnDtls = m_xmlDoc.CreateElement("ColumnDetails");
            XmlElement FrmColumnDtls = m_xmlDoc.CreateElement("ColumnDetails");

            XmlNodeList FormDetails = m_xmlDoc.SelectNodes("/FormInformation/Form");
            try
            {
                if (FormDetails != null && FormDetails.Count != 0)
                {
                    foreach (XmlNode box in FormDetails)
                    {
                        className = box.Attributes.GetNamedItem("Name").Value;

                        // Matches on the form's Name property, its design name, not its caption.
                        if (className.Equals(formName.Name))
                        {
                            found = true;


                            // SelectSingleNode finds, and the code removes, only the first
                            // matching entry for this grid.
                            root = m_xmlDoc.SelectSingleNode("/FormInformation/Form[@Name='" + className + "']" + "/ColumnDetails[@Name='" + Cflexgrid.Name + "']");

                            if (root != null)
                            {
                                String flexname = root.Attributes.GetNamedItem("Name").Value;
                                if (flexname.Equals(Cflexgrid.Name))
                                    box.RemoveChild(root);
                            }

                            root = m_xmlDoc.SelectSingleNode("/FormInformation/Form[@Name='" + className + "']" + "/ColorFont[@Name='" + Cflexgrid.Name + "']");
                            if (root != null)
                            {
                                String flexname = root.Attributes.GetNamedItem("Name").Value;
                                if (flexname.Equals(Cflexgrid.Name))
                                    box.RemoveChild(root);
                            }


                            // InitSave appends after the remaining children, so the rewritten grid
                            // moves to the end of the Form element. Because LoadCols reads in
                            // document order, the grid order in its outputs can change after
                            // saving only one grid.
                            InitSave(m_xmlDoc, Cflexgrid, box,  formName, isMbpRestre);

                            if (Cflexgrid1 != null)
                            {
                                root = m_xmlDoc.SelectSingleNode("/FormInformation/Form[@Name='" + className + "']" + "/ColumnDetails[@Name='" + Cflexgrid1.Name + "']");

                                if (root != null)
                                {
                                    String flexname = root.Attributes.GetNamedItem("Name").Value;
                                    if (flexname.Equals(Cflexgrid1.Name))
                                        box.RemoveChild(root);
                                }
                                root = null;

                                root = m_xmlDoc.SelectSingleNode("/FormInformation/Form[@Name='" + className + "']" + "/ColorFont[@Name='" + Cflexgrid1.Name + "']");
                                if (root != null)
                                {
                                    String flexname = root.Attributes.GetNamedItem("Name").Value;
                                    if (flexname.Equals(Cflexgrid1.Name))
                                        box.RemoveChild(root);
                                }

                                InitSave(m_xmlDoc, Cflexgrid1, box,  formName, isMbpRestre);
                            }

                        }
                    }
                    // Reached only when Form elements exist but none carries this form's name.
                    if (found.Equals(bool.Parse("False")))
                    {
                        FormNode = m_xmlDoc.CreateElement("Form");
                        FormNode.SetAttribute("Name", formName.Name); //the attribute name of the node Form is set to the form name, will help to dissticntuish between different forms

                        FrmColumnDtls.SetAttribute("Name", Cflexgrid.Name); //Setting the name of the flexgrid to the Attribute name of  the flexgrid details node
                        FormNode.AppendChild(FrmColumnDtls);      //name of the child element kept as ColDetails
                        // m_xmlRoot must have been set by OpenFile or LoadXML. If it is null, the
                        // exception lands in the catch and nothing is saved.
                        m_xmlRoot.AppendChild(FormNode);          //the above created childnode will now be appended to the root node         
                        found = false;
                        Column_Save(Cflexgrid, m_xmlDoc, FrmColumnDtls, FormNode,formName, isMbpRestre);

                        if (Cflexgrid1 != null)
                        {
                            XmlElement Flex2ClssDtls = m_xmlDoc.CreateElement("ColumnDetails");
                            Flex2ClssDtls.SetAttribute("Name", Cflexgrid1.Name); //Setting the name of the flexgrid to the Attribute name of  the flexgrid details node
                            FormNode.AppendChild(Flex2ClssDtls);      //name of the child element kept as ColDetails
                            // FormNode is already attached; appending it again only moves it to
                            // the end.
                            m_xmlRoot.AppendChild(FormNode);          //the above created childnode will now be appended to the root node         
                            Column_Save(Cflexgrid1, m_xmlDoc, Flex2ClssDtls, FormNode, formName, isMbpRestre);
                        }
                        

                    }//end of found if loop
                }
                else
                {
                    // First Form ever stored; built the same way as in the not-found branch above.
                    FrmDet = m_xmlDoc.CreateElement("Form");
                    FrmDet.SetAttribute("Name", formName.Name); //the attribute name of the node Form is set to the form name, will help to dissticntuish between different forms
                    XmlElement clsDetails = m_xmlDoc.CreateElement("ColumnDetails");
                    clsDetails.SetAttribute("Name", Cflexgrid.Name); //Setting the name of the flexgrid to the Attribute name of  the flexgrid details node
                    FrmDet.AppendChild(clsDetails);      //name of the child element kept as ColDetails
                    m_xmlRoot.AppendChild(FrmDet);          //the above created childnode will now be appended to the root node         
                    Column_Save(Cflexgrid, m_xmlDoc, clsDetails, FrmDet, formName, isMbpRestre);

                    if (Cflexgrid1 != null)
                    {
                        XmlElement Flex2ClsDetails = m_xmlDoc.CreateElement("ColumnDetails");
                        Flex2ClsDetails.SetAttribute("Name", Cflexgrid1.Name); //Setting the name of the flexgrid to the Attribute name of  the flexgrid details node
                        FrmDet.AppendChild(Flex2ClsDetails);      //name of the child element kept as ColDetails
                        m_xmlRoot.AppendChild(FrmDet);          //the above created childnode will now be appended to the root node         
                        Column_Save(Cflexgrid1, m_xmlDoc, Flex2ClsDetails, FrmDet, formName, isMbpRestre);
                    }

                }
                // The plain XML stays on disk until CloseFile encrypts and removes it, or a new
                // instance's Decrypt overwrites it.
                m_xmlDoc.Save(m_FileName);

            }
            catch
            {
            }
        }

        /// <summary>
        /// Builds a new FormColumnDetails element named after the form plus the first grid and
        /// appends it to Xnod, with one ColumnDetails per grid. Each Column carries its name,
        /// visibility, width, the isMBPRestore flag and the form's width and height. The FrmDet
        /// argument is reassigned at once, so the element the caller passed is not used.
        /// </summary>
        public void SetColumn(XmlElement FrmDet, XmlDocument doc, XmlNode Xnod, C1FlexGridClassic c1Flex, Form frmName, bool isMBP,C1FlexGridClassic c1Flex1)
        {
            FrmDet = doc.CreateElement("FormColumnDetails");
            // Example: form "frmOrders" with grid "grid1" gives "frmOrdersgrid1". LoadColumnDtls
            // and setColumnDetails look entries up by this same concatenation.
            FrmDet.SetAttribute("Name", frmName.Name+c1Flex.Name);

            XmlElement clsDetails = doc.CreateElement("ColumnDetails");
            clsDetails.SetAttribute("Name", c1Flex.Name);

            FrmDet.AppendChild(clsDetails);
            Xnod.AppendChild(FrmDet);

            for (int j = 0; j < c1Flex.Cols; j++)
            {
                XmlElement ColumnNode = doc.CreateElement("Column");
                ColumnNode.SetAttribute("Name", c1Flex.ColumnCollection[j].Name);
                ColumnNode.SetAttribute("Visible", c1Flex.ColumnCollection[j].Visible.ToString());
                ColumnNode.SetAttribute("Width", c1Flex.ColumnCollection[j].Width.ToString());
                ColumnNode.SetAttribute("isMBPRestore", isMBP.ToString());
                ColumnNode.SetAttribute("FormWidth", frmName.Size.Width.ToString());
                ColumnNode.SetAttribute("FormHeight", frmName.Size.Height.ToString());
                clsDetails.AppendChild(ColumnNode);
                
            }

            if (c1Flex1 != null)
            {
                // The second grid's columns go under the same FormColumnDetails, which is named
                // after the first grid only.
                XmlElement clsDetails1 = doc.CreateElement("ColumnDetails");

                clsDetails1.SetAttribute("Name", c1Flex1.Name); //Setting the name of the flexgrid to the Attribute name of  the flexgrid details node


                FrmDet.AppendChild(clsDetails1);
                // FrmDet is already a child of Xnod; this only moves it to the end.
                Xnod.AppendChild(FrmDet);

                for (int j = 0; j < c1Flex1.Cols; j++)
                {
                    XmlElement ColumnNode = doc.CreateElement("Column");
                    ColumnNode.SetAttribute("Name", c1Flex1.ColumnCollection[j].Name);
                    ColumnNode.SetAttribute("Visible", c1Flex1.ColumnCollection[j].Visible.ToString());
                    ColumnNode.SetAttribute("Width", c1Flex1.ColumnCollection[j].Width.ToString());
                    ColumnNode.SetAttribute("isMBPRestore", isMBP.ToString());
                    ColumnNode.SetAttribute("FormWidth", frmName.Size.Width.ToString());
                    ColumnNode.SetAttribute("FormHeight", frmName.Size.Height.ToString());
                    clsDetails1.AppendChild(ColumnNode);

                }
            }
        }

        /// <summary>
        /// Appends one grid's ColumnDetails, with the same per-column attributes as SetColumn, to
        /// an existing FormColumnDetails element; setColumnDetails uses it when rewriting an entry.
        /// The append happens inside the loop, so a grid with zero columns adds nothing.
        /// </summary>
        public void InitColumn(XmlDocument Doc, C1FlexGridClassic Cflex, Form Name, bool isMBP,XmlNode Node)
        {
            XmlElement ColumnDtls = Doc.CreateElement("ColumnDetails");
            ColumnDtls.SetAttribute("Name", Cflex.Name);

            for (int j = 0; j < Cflex.Cols; j++)
            {
                XmlElement ColumnNode = Doc.CreateElement("Column");
                ColumnNode.SetAttribute("Name", Cflex.ColumnCollection[j].Name);
                ColumnNode.SetAttribute("Visible", Cflex.ColumnCollection[j].Visible.ToString());
                ColumnNode.SetAttribute("Width", Cflex.ColumnCollection[j].Width.ToString());
                ColumnNode.SetAttribute("isMBPRestore", isMBP.ToString());
                ColumnNode.SetAttribute("FormWidth", Name.Size.Width.ToString());
                ColumnNode.SetAttribute("FormHeight", Name.Size.Height.ToString());
                ColumnDtls.AppendChild(ColumnNode);

                Node.AppendChild(ColumnDtls);
            }
        }

        /// <summary>
        /// Saves column layout in the FormColumnDetails shape read by LoadColumnDtls, keyed by form
        /// name plus first grid name, then writes the plain XML file. For an existing entry, the
        /// first ColumnDetails of each grid is removed and rebuilt at the end; a missing entry is
        /// created by SetColumn. Exceptions are swallowed, and then nothing is written.
        /// </summary>
        public void setColumnDetails(C1FlexGridClassic c1FlexGrid,C1FlexGridClassic c1FlexGrid1, Form formName, bool isMBPRestore)
        {
            bool found = false;
            XmlNode root;
            // Handed to SetColumn, which creates its own element in its place.
            XmlElement frmColDetails = m_xmlDoc.CreateElement("FormColumnDetails");

            XmlNodeList FormDetails = m_xmlDoc.SelectNodes("/FormInformation/FormColumnDetails");
            try
            {
                if (FormDetails != null && FormDetails.Count != 0)
                {
                    string classname;
                    foreach (XmlNode doc in FormDetails)
                    {
                        classname = doc.Attributes.GetNamedItem("Name").Value;
                        // The key includes only c1FlexGrid's name, so saving the same form with a
                        // different first grid creates a separate entry.
                        if (classname.Equals(formName.Name + c1FlexGrid.Name))
                        {
                            found = true;

                            root = m_xmlDoc.SelectSingleNode("/FormInformation/FormColumnDetails[@Name='" + classname + "']" + "/ColumnDetails[@Name='" + c1FlexGrid.Name + "']");
                            if (root != null)
                            {
                                String flexname = root.Attributes.GetNamedItem("Name").Value;
                                if (flexname.Equals(c1FlexGrid.Name))
                                    doc.RemoveChild(root);
                            }
                            // Cleared so that, when there is no second grid, the check below
                            // cannot act on the first grid's node that was just removed.
                            root = null;
                            if (c1FlexGrid1 != null)
                                root = m_xmlDoc.SelectSingleNode("/FormInformation/FormColumnDetails[@Name='" + classname + "']" + "/ColumnDetails[@Name='" + c1FlexGrid1.Name + "']");
                            if (root != null)
                            {
                                String flexname = root.Attributes.GetNamedItem("Name").Value;
                                if (flexname.Equals(c1FlexGrid1.Name))
                                    doc.RemoveChild(root);
                            }
                            

                            // Appended in grid order after any remaining children.
                            InitColumn(m_xmlDoc, c1FlexGrid, formName, isMBPRestore,doc);
                            if (c1FlexGrid1 != null)
                                InitColumn(m_xmlDoc, c1FlexGrid1, formName, isMBPRestore, doc);
                        }
                    }
                    // Entries exist, but none matches this form and grid.
                    if (found.Equals(bool.Parse("False")))
                    {
                        SetColumn(frmColDetails, m_xmlDoc, m_xmlRoot, c1FlexGrid, formName, isMBPRestore, c1FlexGrid1);
                    }
                }

                else
                {
                    SetColumn(frmColDetails, m_xmlDoc, m_xmlRoot, c1FlexGrid, formName, isMBPRestore, c1FlexGrid1);
                }
                m_xmlDoc.Save(m_FileName);
            }
            catch
            {
            }

        }//end of setColumnDetails

        /// <summary>
        /// Appends a new FormPositionDetails for frmName, holding FormPosition/FormPosVal with X,
        /// Y, italic and bold. With isPos the given xpos and ypos are stored; otherwise the form's
        /// current Location is used. FormPosVal is created from m_xmlDoc, so doc must be m_xmlDoc,
        /// or appending a node from another document throws.
        /// </summary>
        public void position(XmlDocument doc, XmlNode Xnod, Form frmName, bool isPos, int xpos, int ypos, bool isBold)
        {
            XmlElement frmPosDtls = doc.CreateElement("FormPositionDetails");
            frmPosDtls.SetAttribute("FormName", frmName.Name);

            XmlElement frmpos = doc.CreateElement("FormPosition");

            frmPosDtls.AppendChild(frmpos);
            Xnod.AppendChild(frmPosDtls);

            XmlElement frmposVal = m_xmlDoc.CreateElement("FormPosVal");
            if (isPos)
            {
                frmposVal.SetAttribute("FormXvalue", xpos.ToString());
                frmposVal.SetAttribute("FormYvalue", ypos.ToString());
            }
            else
            {
                frmposVal.SetAttribute("FormXvalue", frmName.Location.X.ToString());
                frmposVal.SetAttribute("FormYvalue", frmName.Location.Y.ToString());
            }
            // Italic comes from the form's own font and bold from the caller. Example: a form at
            // (120, 40) with isPos false and isBold true stores "120", "40", the font's italic
            // flag and "True".
            frmposVal.SetAttribute("isItalic", frmName.Font.Italic.ToString());
            frmposVal.SetAttribute("isBold", isBold.ToString());

            frmpos.AppendChild(frmposVal);
        }
        /// <summary>
        /// Stores a form's position and font style flags under FormPositionDetails, keyed by
        /// Form.Name, then writes the plain XML. An existing entry has its first FormPosition
        /// replaced; a new form gets one through position. isNwPos selects the passed coordinates
        /// over the form's current Location.
        /// </summary>
        public void setFormPosition(Form form, bool isBold, int xPosition, int yPosition, bool isNwPos)
        {
            bool found = false;
            XmlNode root;

            XmlElement FormPosDtls = m_xmlDoc.CreateElement("FormPositionDetails");

            XmlNodeList FormDetails = m_xmlDoc.SelectNodes("/FormInformation/FormPositionDetails");
            try
            {
                if (FormDetails != null && FormDetails.Count != 0)
                {
                    string formname;
                    foreach (XmlNode doc in FormDetails)
                    {
                        formname = doc.Attributes.GetNamedItem("FormName").Value;

                        if (formname.Equals(form.Name))
                        {
                            found = true;

                            root = null;
                            // Only the first FormPosition is removed. Since LoadFormPosition also
                            // reads only the first, this keeps one FormPosition per entry.
                            root = m_xmlDoc.SelectSingleNode("/FormInformation/FormPositionDetails[@FormName='" + formname + "']" + "/FormPosition");
                            if (root != null)
                            {
                                doc.RemoveChild(root);
                            }

                            XmlElement frmpos = m_xmlDoc.CreateElement("FormPosition");

                            XmlElement frmposVal = m_xmlDoc.CreateElement("FormPosVal");
                            if (isNwPos)
                            {
                                frmposVal.SetAttribute("FormXvalue", xPosition.ToString());
                                frmposVal.SetAttribute("FormYvalue", yPosition.ToString());
                            }
                            else
                            {
                                frmposVal.SetAttribute("FormXvalue", form.Location.X.ToString());
                                frmposVal.SetAttribute("FormYvalue", form.Location.Y.ToString());
                            }
                            frmposVal.SetAttribute("isItalic",form.Font.Italic.ToString());
                            frmposVal.SetAttribute("isBold", isBold.ToString());

                            frmpos.AppendChild(frmposVal);

                            // Rebuilt inline in the same shape that position produces.
                            doc.AppendChild(frmpos);
                        }
                    }
                    if (found.Equals(bool.Parse("False")))
                    {
                        position(m_xmlDoc, m_xmlRoot, form, isNwPos, xPosition, yPosition, isBold);
                    }
                }
                else
                {
                    position(m_xmlDoc, m_xmlRoot, form, isNwPos, xPosition, yPosition, isBold);
                }
                m_xmlDoc.Save(m_FileName);
            }
            catch
            {
            }
        }//end of setFormPosition
        /// <summary>
        /// Saves a StatusStrip's font name, size, bold and italic flags under StatusBarDetails,
        /// then writes the plain XML. With no StatusBarDetails yet, one is created and named after
        /// the strip. Otherwise every existing StatusBarDetails gets a fresh Statusbar appended.
        /// Only one whose StatusStripName matches has its first old Statusbar removed first, and no
        /// new StatusBarDetails is added for a strip with a different name.
        /// </summary>
        public void setStatusBarDtls(StatusStrip statusStrip)
        {
            XmlNode root;

            XmlNodeList FormDetails = m_xmlDoc.SelectNodes("/FormInformation/StatusBarDetails");
            try
            {
                if (FormDetails != null && FormDetails.Count != 0)
                {
                    string formName;
                    foreach (XmlNode doc in FormDetails)
                    {
                        formName = doc.Attributes.GetNamedItem("StatusStripName").Value;

                        if (formName.Equals(statusStrip.Name))
                        {
                            root = null;
                            root = m_xmlDoc.SelectSingleNode("/FormInformation/StatusBarDetails[@StatusStripName='" + formName + "']" + "/Statusbar");
                            if (root != null)
                            {
                                doc.RemoveChild(root);
                            }
                        }
                        //status bar details
                        XmlElement strBar = m_xmlDoc.CreateElement("Statusbar");

                        XmlElement strBarDtls = m_xmlDoc.CreateElement("StatusBarDatas");
                        strBarDtls.SetAttribute("FontName", statusStrip.Font.Name.ToString());
                        // Font.Size is a float formatted in the current culture, e.g. "9.75";
                        // LoadStatusBarFont parses it back the same way.
                        strBarDtls.SetAttribute("FontSize", statusStrip.Font.Size.ToString());
                        strBarDtls.SetAttribute("IsBold", statusStrip.Font.Bold.ToString());
                        strBarDtls.SetAttribute("IsItalic", statusStrip.Font.Italic.ToString());
                        strBar.AppendChild(strBarDtls);
                        doc.AppendChild(strBar);
                    }
                }
                else
                {
                    XmlElement StripDetail = m_xmlDoc.CreateElement("StatusBarDetails");
                    StripDetail.SetAttribute("StatusStripName", statusStrip.Name);
                    //status bar details
                    XmlElement strBar = m_xmlDoc.CreateElement("Statusbar");
                    StripDetail.AppendChild(strBar);
                    m_xmlRoot.AppendChild(StripDetail);
                    XmlElement strBarDtls = m_xmlDoc.CreateElement("StatusBarDatas");
                    strBarDtls.SetAttribute("FontName", statusStrip.Font.Name.ToString());
                    strBarDtls.SetAttribute("FontSize", statusStrip.Font.Size.ToString());
                    strBarDtls.SetAttribute("IsBold", statusStrip.Font.Bold.ToString());
                    strBarDtls.SetAttribute("IsItalic", statusStrip.Font.Italic.ToString());
                    strBar.AppendChild(strBarDtls);
                }
                m_xmlDoc.Save(m_FileName);

            }
            catch
            {
            }
        }//end of setStatusBarDtls
        /// <summary>
        /// Saves the radio button's checked state and Name, and the check box's checked state, as
        /// one BoolValue under isOrdFrmShrtCut/OrderForm, then writes the plain XML. The first call
        /// creates the isOrdFrmShrtCut element and sets its attribute to the radio button's Name.
        /// Later calls keep that attribute and replace the OrderForm inside each existing element.
        /// </summary>
        public void SetisOrdFrmShortCut(RadioButton isOrdFmShrtcutChange, CheckBox chkChecked)
        {
            XmlNode root;

            XmlNodeList OrdFormDetails = m_xmlDoc.SelectNodes("/FormInformation/isOrdFrmShrtCut");
            try
            {
                if (OrdFormDetails != null && OrdFormDetails.Count != 0)
                {
                    string isOrdFormShrtChange;
                    foreach (XmlNode doc in OrdFormDetails)
                    {
                        isOrdFormShrtChange = doc.Attributes.GetNamedItem("isOrdFrmShrtCut").Value;

                            root = null;
                            // The lookup uses this node's own attribute value, so it finds the
                            // first isOrdFrmShrtCut carrying that value and removes its first
                            // OrderForm.
                            root = m_xmlDoc.SelectSingleNode("/FormInformation/isOrdFrmShrtCut[@isOrdFrmShrtCut='" + isOrdFormShrtChange + "']" + "/OrderForm");
                            if (root != null)
                            {
                                doc.RemoveChild(root);
                            }
                        
                        //OrderForm details
                        XmlElement OrderForm = m_xmlDoc.CreateElement("OrderForm");

                        XmlElement OrderFormDtls = m_xmlDoc.CreateElement("BoolValue");
                        // Stored as "True"/"False" by Boolean.ToString; LoadOrerFormChangeStat
                        // reads them back with bool.TryParse.
                        OrderFormDtls.SetAttribute("isOrderFormChange", isOrdFmShrtcutChange.Checked.ToString());
                        OrderFormDtls.SetAttribute("chkBoxName", isOrdFmShrtcutChange.Name.ToString());
                        OrderFormDtls.SetAttribute("isChecked", chkChecked.Checked.ToString());
                        OrderForm.AppendChild(OrderFormDtls);
                        doc.AppendChild(OrderForm);
                    }
                }
                else
                {
                    XmlElement isOrderFormChange = m_xmlDoc.CreateElement("isOrdFrmShrtCut");
                    // Set only when the element is first created; later calls never update this
                    // attribute.
                    isOrderFormChange.SetAttribute("isOrdFrmShrtCut", isOrdFmShrtcutChange.Name); //chkBoxName for chkBox text as name
                    //OrderForm details
                    XmlElement OrderForm = m_xmlDoc.CreateElement("OrderForm");
                    isOrderFormChange.AppendChild(OrderForm);
                    m_xmlRoot.AppendChild(isOrderFormChange);
                    XmlElement OrderFormDtls = m_xmlDoc.CreateElement("BoolValue");
                    OrderFormDtls.SetAttribute("isOrderFormChange", isOrdFmShrtcutChange.Checked.ToString());
                    OrderFormDtls.SetAttribute("chkBoxName", isOrdFmShrtcutChange.Name.ToString());
                    OrderFormDtls.SetAttribute("isChecked", chkChecked.Checked.ToString());
                    OrderForm.AppendChild(OrderFormDtls);
                }
                m_xmlDoc.Save(m_FileName);

            }
            catch
            {
            }
        }//end of SetisOrdFrmShortCut
    }
}
