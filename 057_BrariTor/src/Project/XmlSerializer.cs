/*
 * Converts a value of type T to an XML string and back. It uses one serializer instance per T,
 * built when the type is first used and shared by all calls.
 */
using System.IO;
using System.Xml;
using System.Xml.Serialization;

namespace BrariTor.Project
{
    /// <summary>
    /// Writes a part of the model as an XML fragment and reads it back.
    /// </summary>
    internal static class XmlSerializer<T>
    {
        private static readonly System.Xml.Serialization.XmlSerializer s_serializer = new System.Xml.Serialization.XmlSerializer(typeof(T));

        public static string Serialize(T value, XmlSerializerNamespaces namespaces, XmlWriterSettings settings)
        {
            var text = new StringWriter();
            using (var writer = XmlWriter.Create(text, settings))
            {
                s_serializer.Serialize(writer, value, namespaces);
            }
            // ToString is read after the writer is disposed, which flushes it, so the text is
            // complete.
            return text.ToString();
        }

        public static T Deserialize(string xml)
        {
            using (var reader = new StringReader(xml))
            {
                return (T)s_serializer.Deserialize(reader);
            }
        }
    }
}
