using System;
using System.Collections.Generic;
using System.Xml;
using System.Windows.Forms;
using System.IO;

namespace PellaRa
{
    //xml reader class
    class XmlDataReader
    {
        XmlDocument m_xmlDoc;
        XmlNode m_xmlRoot;
        FileStream m_fstream;

        public XmlDataReader()
        {

            //create a new doc
            m_xmlDoc = new XmlDocument();
            // Clearing the resolver stops Load from fetching external DTDs or entities named in
            // the settings file.
            m_xmlDoc.XmlResolver = null;
            //load it from a method
            OpenFile();
        }
        private void CreateStream()
        {
            //copy new doc to stream object
            m_fstream = new FileStream(m_FileName, FileMode.Create, FileAccess.ReadWrite, FileShare.ReadWrite);

            XmlNode xno = m_xmlDoc.CreateElement("ChatSettings");

            m_xmlDoc.PrependChild(xno);

            m_xmlDoc.Save(m_fstream);

            m_fstream.Close();
        }

        public void OpenFile()
        {
            // Any failure to load, whether the file is missing or unreadable, drops into the
            // catch, which starts a fresh ChatSettings root.
            try
            {
                // try to open file if file already exists
                m_xmlDoc.Load(m_FileName);

                //set the root of the doc
                m_xmlRoot = m_xmlDoc.DocumentElement;



                if (File.Exists(m_FileName))
                {
                    // A successful load is written straight back through CloseFile, so the file is
                    // re-saved on every start.
                    CloseFile();
                }
            }
            catch (Exception e)
            {
                // create file if doesnt exist
                if (m_xmlDoc.DocumentElement == null)
                {
                    XmlNode xno = m_xmlDoc.CreateElement("ChatSettings");
                    m_xmlDoc.PrependChild(xno);

                    m_xmlDoc.Save(m_FileName);
                    m_xmlDoc.Load(m_FileName);
                }
                m_xmlRoot = m_xmlDoc.DocumentElement;
            }
        }

        public void CloseFile()
        {
            //save the file
            m_xmlDoc.Save(m_FileName);
            // Append mode adds one empty line after the XML that Save just wrote.
            StreamWriter swr = new StreamWriter(m_FileName, true);
            swr.WriteLine();
            swr.Close();
        }

        public string GetNetwork()
        {
            try
            {
                XmlNode Node = m_xmlDoc.SelectSingleNode("/ChatSettings/Network");//read the server section

                string Value = "";
                if (Node != null)
                {
                    // SetServerIP stores the address as the element's text, so this loop sees one
                    // text child. If there are several children, only the last one's text is kept.
                    foreach (XmlNode ch in Node.ChildNodes)
                    {
                        Value = ch.InnerText;//get the Value from each branch
                    }
                    return Value;
                }
                else
                {
                    return "";//used if the server section doesnt exist
                }
            }
            catch
            {
                return "";//used if the server section cant be read
            }
        }

        public List<string> GetMembers()
        {
            List<string> Value = new List<string>();
            try
            {
                XmlNode Node = m_xmlDoc.SelectSingleNode("/ChatSettings/Members");//read the members section

                if (Node != null)
                {
                    foreach (XmlNode ch in Node.ChildNodes)
                    {
                        Value.Add(ch.InnerText);//get the Value from each branch
                    }
                    return Value;
                }
                else
                {
                    return Value;//used if the members section doesnt exist
                }
            }
            catch
            {
                // Callers get an empty list when the section is missing but null when reading
                // fails, so they must check for both.
                return null;
            }
        }

        public void WriteMembers(List<string> Members)
        {
            XmlNode xno = null;

            // SelectNodes returns an empty list, not null, when there is no match, so the removal
            // loop simply does nothing.
            XmlNodeList xnlra = m_xmlDoc.SelectNodes("/ChatSettings/Members");//read the members section

            if (xnlra != null)
            {
                foreach (XmlNode xa in xnlra)
                {
                    xno = m_xmlDoc.SelectSingleNode("/ChatSettings");

                    // The path guarantees each match is a direct child of the root, which
                    // RemoveChild requires.
                    xno.RemoveChild(xa);//remove the xml branch

                }

                // The removal is saved here, and the new Members branch is saved once it has been
                // appended below.
                m_xmlDoc.Save(m_FileName);

                XmlNodeList xnl = m_xmlDoc.SelectNodes("/ChatSettings");

                XmlElement xe1 = m_xmlDoc.CreateElement("Members");//create a new branch
                foreach (string member in Members)
                {
                    XmlElement xe2 = m_xmlDoc.CreateElement("MemberName");//create a new branch
                    xe2.InnerText = member;//add a Value
                    xe1.AppendChild(xe2);//add to the branch
                }

                //write member details
                foreach (XmlNode xn in xnl)
                {
                    xn.AppendChild(xe1);//append the first child
                    // A node can have only one parent, so the branch is appended to the first root
                    // only.
                    break;//end loop
                }

                m_xmlDoc.Save(m_FileName);

            }
        }

        public void SetServerIP(string strserverIP)
        {
            XmlNode xno = null;

            XmlNodeList xnla = m_xmlDoc.SelectNodes("/ChatSettings/Network");//read the server section

            if (xnla != null)
            {
                foreach (XmlNode xa in xnla)
                {
                    xno = m_xmlDoc.SelectSingleNode("/ChatSettings");

                    xno.RemoveChild(xa);//remove the xml branch
                }
            }

            // This save writes the file with the old Network removed. The save at the end then
            // writes it again with the new one.
            m_xmlDoc.Save(m_FileName);//save the file

            XmlNodeList xnl = m_xmlDoc.SelectNodes("/ChatSettings");

            XmlElement xe1 = m_xmlDoc.CreateElement("Network");//create a new branch

            xe1.InnerText = strserverIP;//add a Value
            
            //write server details
            foreach (XmlNode xn in xnl)
            {
                xn.AppendChild(xe1);//append the first child
                break;//end loop
            }

            m_xmlDoc.Save(m_FileName);

        }

        /// <summary>
        /// The path is fixed when the type is first used and points to a config folder beside the
        /// program.
        /// </summary>
        public static string m_FileName = Application.StartupPath + @"\config\ChatSettings.xml";

    }//end class
}//end namespace
