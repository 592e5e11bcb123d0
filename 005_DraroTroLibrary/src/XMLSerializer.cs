/*
 * Turns an object into an XML string and back with an XmlSerializer built for the type argument T;
 * Serialize writes into an in-memory StringWriter and DeserializeObject reads that same text
 * through a StringReader, so the pair round-trips.
 */
using System.IO;
using System.Runtime.InteropServices;
using System.Xml.Serialization;

namespace DraroTro.Library
{
    [ComVisible(true)]
    public class XMLSerializer
    {
        [ComVisible(true)]
        public static string Serialize<T>(T item)
        {
            XmlSerializer serializer = new XmlSerializer(typeof(T));
            using (StringWriter writer = new StringWriter())
            {
                serializer.Serialize(writer, item);
                return writer.ToString();
            }
        }

        [ComVisible(true)]
        public static T DeserializeObject<T>(string xml)
        {
            XmlSerializer serializer = new XmlSerializer(typeof(T));
            using (StringReader reader = new StringReader(xml))
            {
                return (T)serializer.Deserialize(reader);
            }
        }
    }
}
