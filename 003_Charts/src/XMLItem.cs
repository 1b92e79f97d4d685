/*
 * Base for values stored as XML child elements named by a fixed tag; subclasses turn their value
 * into text and back.
 */
using System.Xml;
namespace Charts
{
    public abstract class XMLItem
    {
        protected string tag;
        public string Tag { get { return tag; } }

        public XMLItem(string tag)
        {
            this.tag = tag;
        }
        
        /// <summary>
        /// Each call appends a new element, so calling it twice on one node gives duplicate
        /// children.
        /// </summary>
        public void Add(XmlDocument doc, XmlNode node)
        {
            XmlElement sub = doc.CreateElement(tag);
            sub.InnerText = GetText();
            node.AppendChild(sub);
        }
        
        public abstract string GetText();
        
        public abstract void SetText(string v);
    }
}
