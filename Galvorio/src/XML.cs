/*
 * The XML the router's API speaks. Convert.ToXml turns an anonymous object into a <request>
 * element with one child element per property. DynamicXml.Parse gives a dynamic view of a reply in
 * which reading a member gives the text of the root's child element of that name.
 */
using System.Dynamic;
using System.Linq;
using System.Xml.Linq;

namespace XML
{
    public static class Convert
    {
        public static XElement ToXml(object obj)
        {
            return new XElement("request",
                obj.GetType().GetProperties().Select(p => new XElement(p.Name, p.GetValue(obj, null))));
        }
    }

    public class DynamicXml : DynamicObject
    {
        private readonly XElement root;

        private DynamicXml(XElement root)
        {
            this.root = root;
        }

        /// <summary>
        /// Empty text gives a view with no members.
        /// </summary>
        public static dynamic Parse(string text)
        {
            return new DynamicXml(string.IsNullOrWhiteSpace(text) ? new XElement("empty") : XDocument.Parse(text).Root);
        }

        /// <summary>
        /// A name with no child element of that name fails, so the binder throws.
        /// </summary>
        public override bool TryGetMember(GetMemberBinder binder, out object result)
        {
            XElement child = root.Element(binder.Name);
            result = child?.Value;
            return child != null;
        }
    }
}
