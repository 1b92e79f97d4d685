/*
 * Loads an XML string into a DataSet by reading it through an XmlReader that prohibits DTD
 * processing and has no resolver. An XmlException is rethrown as a new XmlException that carries
 * only the original message.
 */
using System;
using System.IO;
using System.Xml;
using System.Data;

using OMSMessagingAPI.Exceptions;

namespace OMSMessagingAPI.Util
{	
	public class XmlDatasetConverter
	{
		/// <summary>
        /// Default Constructor
        /// </summary>
        public XmlDatasetConverter()
		{
        }

        public static DataSet XmltoDataset(String xmlFile)
        {
            try
            {
                // xmlFile is read as XML text through a StringReader; it is not opened as a file
                // path.
                StringReader theReader = new StringReader(xmlFile);
                XmlReaderSettings settings = new XmlReaderSettings();
                // With DTDs prohibited, a document that contains a DTD makes the reader throw an
                // XmlException instead of processing it.
                settings.DtdProcessing = DtdProcessing.Prohibit;
                settings.XmlResolver = null;
                XmlReader xmlReader = XmlReader.Create(theReader, settings);
                DataSet ds = new DataSet();
                ds.ReadXml(xmlReader);
                return ds;
            }
            catch (XmlException e)
            {
                throw new XmlException(e.Message);
            }
        }
    }
}
